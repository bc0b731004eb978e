Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary

' ResponseWare: the connection window against the stand-in host, and a web device's answer taking
' the way of a keypad press during a poll.
Public Class ResponseWareTests

    <Fact>
    Public Sub AWebResponsePostedDuringAPollLandsAsTheQuestionsResponseAndDisconnectEndsTheSession()
        ' A unique data folder keeps each run's server files apart.
        Dim data As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(data, "webpadhost"))
        ' Each line of the accounts file is a user name and a password separated by a tab.
        File.WriteAllText(Path.Combine(data, "webpadhost", "accounts.txt"), "teacher" & vbTab & "secret" & vbLf)
        Dim port As Integer
        ' StartServer fills port by reference.
        Dim server As Diagnostics.Process = StandInServerTests.StartServer(data, port)
        Try
            InWindow(Sub(f)
                         Find(f, "txtURL").Text = "http://127.0.0.1:" & port & "/webpadhost.asmx"
                         Find(f, "txtUsername").Text = "teacher"
                         Find(f, "txtPassword").Text = "secret"
                         CType(Find(f, "btnLogin"), Button).PerformClick()
                         CType(Find(f, "btnGenerate"), Button).PerformClick()
                     End Sub)
            Dim id As String = ResponseDevices.Session
            ' Generating a session leaves a six-digit session id on ResponseDevices.
            Assert.Matches("^\d{6}$", id)

            ControlModule.m_oSession = New TPSession
            ResponseDevices.PollMultiChoiceQuestion(4)
            Dim q As TPQuestion = ControlModule.m_oSession.CurrentQuestion
            Post(port, id, "W7", "2")
            ' The loop waits up to ten seconds, pumping messages so the response can land, and
            ' sleeps 50 ms between checks.
            Dim until As Date = Now.AddSeconds(10)
            While q.ResponseCount = 0 AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            ResponseDevices.EndPolling()
            Assert.Equal("2", q.Responses("W7").Response)

            ' Once disconnected, the host takes nothing more for the session, not even feedback.
            InWindow(Sub(f) CType(Find(f, "btnDisconnect"), Button).PerformClick())
            Assert.Null(ResponseDevices.Session)
            ' After disconnect the host answers the same post with an error status, which
            ' WebClient raises as a WebException.
            Assert.Throws(Of Net.WebException)(Sub() Post(port, id, "W7", "?still there"))
        Finally
            ' The server is stopped and its data folder removed even when an assertion fails.
            StandInServerTests.StopServer(server, data)
        End Try
    End Sub

    ''' <summary>Opens the connection window, runs act on it once it shows, and closes it.</summary>
    Private Shared Sub InWindow(ByVal act As Action(Of Form))
        ' An exception thrown inside the tick handler would surface in the window's message loop,
        ' so it is kept here and rethrown once ShowResponseWare returns.
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The timer is stopped first so act runs only once.
                                   timer.Stop()
                                   Dim f As Form = Application.OpenForms.OfType(Of frmResponseWare).Single
                                   Try
                                       act(f)
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   ' The window is closed whether act succeeded or failed, so it
                                   ' never stays open.
                                   f.Close()
                               End Sub
        timer.Start()
        ResponseDevices.ShowResponseWare()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        ' The search goes through nested containers and takes the first control with the name.
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>A web participant answers, as README shows with curl.</summary>
    Private Shared Sub Post(ByVal port As Integer, ByVal id As String, ByVal device As String, ByVal keys As String)
        Using web As New Net.WebClient
            web.Headers("Content-Type") = "text/xml; charset=utf-8"
            ' UploadString sends a POST with a SOAP Respond body carrying the session id, the
            ' device id and the keys pressed.
            web.UploadString("http://127.0.0.1:" & port & "/webpadhost.asmx", "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><Respond><sessionID>" & id & "</sessionID><deviceID>" & device & "</deviceID><keys>" & keys & "</keys></Respond></soap:Body></soap:Envelope>")
        End Using
    End Sub

End Class
