Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPResponseSources

''' <summary>
''' Polling. While a poll is open each keypad press goes to its target: the current question of the
''' session, or a TPPollingObject. A press whose keys start with "?" is feedback, the text after the
''' "?" its message; feedback is taken whether or not a poll is open.
''' </summary>
Public Module ResponseDevices

    Private WithEvents oSource As TPResponseSource
    Private oPollingObject As TPPollingObject
    Private bPolling As Boolean = False
    Private bFreshData As Boolean = False
    Private oResponseWare As frmResponseWare
    Private WithEvents oWebTimer As New Timer With {.Interval = 1000}

    ''' <summary>
    ''' The receivers are looked for on first use, on the thread that uses them first: the user
    ''' interface's.
    ''' </summary>
    Private ReadOnly Property Source() As TPResponseSource
        Get
            If oSource Is Nothing Then oSource = New TPResponseSource
            Return oSource
        End Get
    End Property

    Public ReadOnly Property ChannelManager() As TPChannelManager
        Get
            Return Source.ChannelManager
        End Get
    End Property

    ''' <summary>
    ''' The participants the receivers' licences allow.
    ''' </summary>
    Public ReadOnly Property Capacity() As Integer
        Get
            Return Source.iCapacity
        End Get
    End Property

    Public ReadOnly Property Unlimited() As Boolean
        Get
            Return Source.bUnlimited
        End Get
    End Property

    Public ReadOnly Property IsPolling() As Boolean
        Get
            Return bPolling
        End Get
    End Property

    ''' <summary>
    ''' True once the question polled last has taken a response.
    ''' </summary>
    Public ReadOnly Property HasFreshData() As Boolean
        Get
            Return bFreshData
        End Get
    End Property

    Public ReadOnly Property HasNetworkConnection() As Boolean
        Get
            Return Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
        End Get
    End Property

    ''' <summary>
    ''' Only IR receivers are present.
    ''' </summary>
    Public ReadOnly Property UsingIR() As Boolean
        Get
            Return ChannelManager.RFReceivers.Count = 0 AndAlso ChannelManager.IRReceivers.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' No receiver is present.
    ''' </summary>
    Public ReadOnly Property Simulated() As Boolean
        Get
            Return ChannelManager.RFReceivers.Count = 0 AndAlso ChannelManager.IRReceivers.Count = 0
        End Get
    End Property

    ''' <summary>
    ''' The channels of the RF receivers, such as "41, 46", or Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property Channels() As String
        Get
            If ChannelManager.RFReceivers.Count = 0 Then Return Nothing
            Return String.Join(", ", ChannelManager.RFReceivers.Select(Function(o) CStr(o.Channel)))
        End Get
    End Property

    ''' <summary>
    ''' The session ID that web devices join with, or Nothing while none is connected.
    ''' </summary>
    Public ReadOnly Property Session() As String
        Get
            If oResponseWare Is Nothing Then Return Nothing
            Return oResponseWare.SessionID
        End Get
    End Property

    ''' <summary>
    ''' The ResponseWare connection window. Closing it keeps the connection.
    ''' </summary>
    Public Sub ShowResponseWare()
        If oResponseWare Is Nothing Then oResponseWare = New frmResponseWare
        oResponseWare.ShowDialog()
    End Sub

    ''' <summary>
    ''' What the connection window shows: the session and the channels.
    ''' </summary>
    Public ReadOnly Property LoginInfo() As String
        Get
            Return Trim(Session & " " & Channels)
        End Get
    End Property

    ''' <summary>
    ''' Opens a poll whose presses go to oTarget, or to the session's current question when oTarget
    ''' is Nothing.
    ''' </summary>
    Public Sub StartPolling(ByVal oTarget As TPPollingObject)
        If Source Is Nothing Then Return
        oPollingObject = oTarget
        bFreshData = False
        bPolling = True
        CallHost(Sub(oHost, sTicket)
                     If oTarget IsNot Nothing Then
                         oHost.SetQuestionData(sTicket, "", oTarget.Title, New String() {})
                     Else
                         oHost.SetQuestionData(sTicket, m_oSession.CurrentQuestion.TPQuestionType.ToString, m_oSession.CurrentQuestion.Text, m_oSession.CurrentQuestion.Answers.Select(Function(o) o.Text).ToArray)
                     End If
                     oHost.StartPolling(sTicket)
                     oWebTimer.Start()
                 End Sub)
        Showbar()?.UpdatePollingStatus()
    End Sub

    Public Sub EndPolling()
        oWebTimer.Stop()
        CallHost(Sub(oHost, sTicket) AddWebData(oHost.EndPolling(sTicket)))
        ' A poll that took responses is scored and written to the backup, which the next start offers back.
        If bPolling AndAlso bFreshData Then
            m_oSession.CurrentQuestion.Score()
            ' Fix2006 rebuilds every participant's points from their responses.
            m_oSession.ParticipantList.Fix2006()
            Call New TPFileHandler.TPSessionFile().SaveBackupData(m_oSession)
        End If
        bPolling = False
        oPollingObject = Nothing
        Showbar()?.UpdatePollingStatus()
    End Sub

    ''' <summary>
    ''' The showbar, while it is open.
    ''' </summary>
    Private Function Showbar() As frmMain
        Return Application.OpenForms.OfType(Of frmMain)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Polls the question of the question list that the showbar shows.
    ''' </summary>
    Public Sub PollQuestion()
        If m_oTest Is Nothing OrElse TPQuestionInfo.QuestionInfo.Index = 0 Then Return
        TPQuestionInfo.QuestionInfo.CurrentPolledQuestion = TPQuestionInfo.QuestionInfo.Index - 1
        m_oSession.CopyQuestion(m_oTest(TPQuestionInfo.QuestionInfo.Index - 1))
        StartPolling(Nothing)
    End Sub

    ''' <summary>
    ''' Adds a multiple choice question with iAnswers answers, named by their keys, and polls it.
    ''' </summary>
    Public Sub PollMultiChoiceQuestion(ByVal iAnswers As Integer)
        Dim saAnswers(iAnswers - 1) As String
        For i As Integer = 0 To iAnswers - 1
            saAnswers(i) = TPQuestion.kVALID.Substring(i + 1, 1)
        Next
        PollMultiChoiceQuestion(Globalization.TPLanguage.DISPLAYTEXT("Question") & " " & (m_oSession.QuestionCount + 1), saAnswers)
    End Sub

    Public Sub PollMultiChoiceQuestion(ByVal sTitle As String, ByVal saAnswers() As String)
        Dim oQuestion As TPQuestion = m_oSession.AddSingleQuestion()
        oQuestion.Text = sTitle
        oQuestion.SetAnswers(saAnswers)
        StartPolling(Nothing)
    End Sub

    Public Sub PollShortAnswerQuestion()
        m_oSession.AddFillBlankQuestion().Text = Globalization.TPLanguage.DISPLAYTEXT("FIBQues")
        StartPolling(Nothing)
    End Sub

    Public Sub PollNumericResponseQuestion()
        m_oSession.AddNumericResponseQuestion().Text = Globalization.TPLanguage.DISPLAYTEXT("NumericResponse")
        StartPolling(Nothing)
    End Sub

    ''' <summary>
    ''' Opens the poll of the current question again; its responses are kept.
    ''' </summary>
    Public Sub RePoll()
        If m_oSession.CurrentQuestion IsNot Nothing Then StartPolling(Nothing)
    End Sub

    ''' <summary>
    ''' A new session: any poll ends.
    ''' </summary>
    Public Sub ResetSession()
        EndPolling()
        bFreshData = False
    End Sub

    ''' <summary>
    ''' Results, messages and the web connection are for web devices (ResponseWare); keypads show
    ''' none of them.
    ''' </summary>
    Public Sub ShowResults(ByVal oResults As TPResults)
        CallHost(Sub(oHost, sTicket) oHost.ShowResults(sTicket, oResults.Title, oResults.GetAnswers, oResults.GetCounts))
    End Sub

    Public Sub SendSessionMessage(ByVal sMessage As String)
        CallHost(Sub(oHost, sTicket) oHost.ShowMessage(sTicket, "", sMessage))
    End Sub

    Public Sub SendDeviceMessage(ByVal sDeviceID As String, ByVal sMessage As String)
        CallHost(Sub(oHost, sTicket) oHost.ShowMessage(sTicket, sDeviceID, sMessage))
    End Sub

    ''' <summary>
    ''' One call to the ResponseWare host while a session is connected. A host that doesn't answer
    ''' ends the connection.
    ''' </summary>
    Private Sub CallHost(ByVal oCall As Action(Of RWWHostService.WebPadHost, String))
        If Session Is Nothing Then Return
        Try
            oCall(oResponseWare.Host, oResponseWare.SessionTicket)
        Catch ex As Exception
            oWebTimer.Stop()
            oResponseWare.Disconnect()
            DisplayWarning(Globalization.TPLanguage.DISPLAYTEXT("RWW-Disconnect"), MsgBoxStyle.OkOnly, Globalization.TPLanguage.RWARENAME)
        End Try
    End Sub

    Private Sub oWebTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles oWebTimer.Tick
        CallHost(Sub(oHost, sTicket) AddWebData(oHost.GetData(sTicket)))
    End Sub

    ''' <summary>
    ''' Web feedback and responses take the way of keypad presses.
    ''' </summary>
    Private Sub AddWebData(ByVal oData As RWWHostService.WebPadData)
        Dim oNone() As RWWHostService.ResponseStruct = {}
        For Each oResponse As RWWHostService.ResponseStruct In If(oData.Feedback, oNone)
            AddPress(Globalization.TPLanguage.RWARENAME, oResponse.DeviceID, "?" & oResponse.Response)
        Next
        For Each oResponse As RWWHostService.ResponseStruct In If(oData.Responses, oNone)
            AddPress(Globalization.TPLanguage.RWARENAME, oResponse.DeviceID, oResponse.Response)
        Next
        If oData.NewDevices IsNot Nothing Then oResponseWare.Connections += oData.NewDevices.Length
    End Sub

    Private Sub oSource_Response(ByVal Source As String, ByVal DeviceID As String, ByVal Keys As String) Handles oSource.Response
        AddPress(Source, DeviceID, Keys)
    End Sub

    Private Sub AddPress(ByVal Source As String, ByVal DeviceID As String, ByVal Keys As String)
        If Keys.StartsWith("?") Then
            If bPolling AndAlso oPollingObject IsNot Nothing Then
                oPollingObject.Feedback(Source, DeviceID, Keys.Substring(1))
            ElseIf m_oSession IsNot Nothing Then
                m_oSession.AddFeedback(DeviceID, Keys.Substring(1), Now)
                m_oSession.MakeDirty()
                FeedbackForm.FeedbackForm.AddFeedback(DeviceID, "", Keys.Substring(1))
                Dim oShowbar As frmMain = Showbar()
                If oShowbar IsNot Nothing Then oShowbar.lblFeedback.Text = m_oSession.UserSubmittedFeedbackCount.ToString
            End If
        ElseIf bPolling AndAlso oPollingObject IsNot Nothing Then
            oPollingObject.Response(Source, DeviceID, Keys)
        ElseIf bPolling AndAlso m_oSession.CurrentQuestion IsNot Nothing Then
            Dim oResponse As TPResponse = m_oSession.CurrentQuestion.AddResponse(DeviceID, Keys, Now)
            If oResponse IsNot Nothing Then
                bFreshData = True
                m_oSession.MakeDirty()
                Showbar()?.ShowResponse(oResponse)
            End If
        End If
    End Sub

End Module
