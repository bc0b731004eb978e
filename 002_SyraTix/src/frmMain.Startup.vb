Imports SyraTix.TPFileHandler
Imports SyraTix.TPSessionLibrary

Partial Public Class frmMain

    Private WithEvents m_oGrid As frmResponseGrid
    Friend m_ofrmCountdown As frmCountdown
    ''' <summary>
    ''' The screenshots taken in this session.
    ''' </summary>
    Private m_oScreenshots As New List(Of String)
    Private m_oKeyStrokes As New ShowbarKeyStrokes(Me)
    Private m_bShowingCustom As Boolean
    Private WithEvents oChannelManager As TPResponseSources.TPChannelManager

    ''' <summary>
    ''' What Load needs before it runs: the animation steps, the working folder and the session.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        kEXPAND_TICK = 10
        kCOLLAPSE_TICK = 10
        kRIGHT_TICK = 10
        kLEFT_TICK = 10
        VerifyWorkingDirectory()
        m_oSession = New TPSession
    End Sub

    ''' <summary>
    ''' Start-up work of Load: style, status icon, receivers, settings file, folders, texts and the
    ''' polling state.
    ''' </summary>
    Private Sub Initialize()
        tpStyle = TPStyle.GetInstance
        tpStyle.FormBackColor = TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.BackgroundColor
        nicoTPAW.Visible = TPSettings.TPAllSettings.TPAppSettings.GeneralSettings.ShowStatusItem
        oChannelManager = ResponseDevices.ChannelManager
        IconClickSpan = TimeSpan.FromMilliseconds(GetMouseDoubleClickSpeed())
        VerifySettingsFile()
        TPFileCheck.InitializeDirectories(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation)
        SetFormText()
        UpdatePollingStatus()
    End Sub

    ''' <summary>
    ''' A receiver without a licence: the user is warned.
    ''' </summary>
    Private Sub oChannelManager_LicenseWarning() Handles oChannelManager.LicenseWarning
        DisplayWarning(Globalization.TPLanguage.DISPLAYTEXT("LicenseWarning", Globalization.TPLanguage.TPAWNAME), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
    End Sub

    ''' <summary>
    ''' The presentation can be shown once there is a question to show.
    ''' </summary>
    Private ReadOnly Property CanShowPresentation() As Boolean
        Get
            Return m_oTest IsNot Nothing OrElse m_oSession.CurrentQuestion IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Opens a question list or session through the open dialog. With bReportSkipped the user is
    ''' told of the questions that could not be loaded. A file that is not a question list is reported.
    ''' </summary>
    Private Function LoadQuestionList(ByVal eFileType As TPFile.FileType, ByRef oCounts As QuestionTypeCounts, ByVal bReportSkipped As Boolean) As TPSession
        oCounts = New QuestionTypeCounts
        Dim oFile As New TPQuestionFile
        Dim oList As TPSession = oFile.OpenFile(eFileType, oCounts)
        If oList Is Nothing AndAlso Not oFile.UserCancelled Then DisplayWarning(Globalization.TPLanguage.DISPLAYTEXT("LoadQListErr"), MsgBoxStyle.OkOnly, Globalization.TPLanguage.TPAWNAME)
        If bReportSkipped AndAlso oList IsNot Nothing AndAlso Parser.TPParser.iSkipped > 0 Then Parser.TPParser.DisplayMessage(True, True)
        Return oList
    End Function

    ''' <summary>
    ''' Shows the session's participant list where it is displayed.
    ''' </summary>
    Private Sub ParticipantListChanged()
        If m_oGrid IsNot Nothing AndAlso Not m_oGrid.IsDisposed Then m_oGrid.LoadParticipants(m_oSession.ParticipantList)
        UpdatePollingStatus()
    End Sub

    ''' <summary>
    ''' A press that the question being polled took: the count, the response grid and the chart
    ''' follow it.
    ''' </summary>
    Friend Sub ShowResponse(ByVal oResponse As TPResponse)
        lblResponses.Text = m_oSession.CurrentQuestion.ResponseCount.ToString
        If m_oGrid IsNot Nothing AndAlso Not m_oGrid.IsDisposed Then m_oGrid.Toggle(oResponse.Participant.DeviceID, oResponse.Response)
        UpdateChartFlag = True
    End Sub

    ''' <summary>
    ''' Makes the question being polled anonymous, or not.
    ''' </summary>
    Private Sub SetAnonymous(ByVal bAnonymous As Boolean)
        If m_oSession.CurrentQuestion IsNot Nothing Then m_oSession.CurrentQuestion.Anonymous = bAnonymous
    End Sub

End Class

''' <summary>
''' The showbar's keyboard shortcuts, as the preferences set them ("Ctrl+Shift+F2").
''' </summary>
Public Class ShowbarKeyStrokes
    Private ReadOnly oMain As frmMain

    Public Sub New(ByVal oShowbar As frmMain)
        oMain = oShowbar
    End Sub

    Public Sub HandleKeyDown(ByVal e As KeyEventArgs)
        Dim sKeys As String = ""
        If e.Control Then sKeys &= Globalization.TPLanguage.DISPLAYTEXT("CtrlPlus")
        If e.Shift Then sKeys &= Globalization.TPLanguage.DISPLAYTEXT("ShiftPlus")
        If e.Alt Then sKeys &= Globalization.TPLanguage.DISPLAYTEXT("AltPlus")
        sKeys &= e.KeyCode.ToString
        With TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings
            Select Case sKeys
                Case .StartStopPolling
                    oMain.TogglePolling()
                Case .ToggleResponseGrid
                    oMain.ToggleResponseGrid()
                Case .ToggleNonResponseGrid
                    oMain.ToggleNonResponseGrid()
                Case .CountdownShowHide
                    If oMain.mnuCountdownTimer.Enabled Then oMain.mnuCountdownTimer.PerformClick()
                Case .CountdownPlayPause
                    If oMain.m_ofrmCountdown IsNot Nothing Then oMain.m_ofrmCountdown.ToggleTimer()
                Case Else
                    Return
            End Select
        End With
        e.Handled = True
    End Sub
End Class
