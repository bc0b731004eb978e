' The standards a state is downloaded by: the real proxy against the stand-in server under Mono.
Public Class StandInServerTests

    <Fact>
    Public Sub TheProxyListsTheStatesTheServerHoldsAndTheirZipDownloads()
        Dim data As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(data, "standards"))
        ' An empty zip: just its end-of-central-directory record.
        Dim zip() As Byte = New Byte(21) {}
        zip(0) = &H50 : zip(1) = &H4B : zip(2) = 5 : zip(3) = 6
        File.WriteAllBytes(Path.Combine(data, "standards", "AL.zip"), zip)

        Dim port As Integer
        Using server As Diagnostics.Process = Start(data, port)
            Try
                Dim ws As New SyraTix.WSStandards.StandardsDownload
                ws.Url = "http://127.0.0.1:" & port & "/standardsdownload.asmx"
                Assert.Equal({"AL"}, ws.AvailableStandards().Select(Function(s) s.StateCode))
                Using web As New Net.WebClient
                    Assert.Equal(zip, web.DownloadData(ws.DownloadPath("AL")))
                End Using
            Finally
                server.Kill()
                server.WaitForExit()
                Directory.Delete(data, True)
            End Try
        End Using
    End Sub

    ''' <summary>Starts the stand-in server on a free port with its data in data; it is listening on return.</summary>
    Friend Shared Function Start(ByVal data As String, ByRef port As Integer) As Diagnostics.Process
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        port = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()

        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandInServer.exe")
        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & port & " """ & data & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim server As Diagnostics.Process = Diagnostics.Process.Start(psi)
        Assert.StartsWith("Listening on", server.StandardOutput.ReadLine())
        Return server
    End Function

End Class
