#Region "Imports"

#Region " Imports "

Imports System
Imports System.IO
Imports System.Drawing

Imports SyraTix.TPSettings
Imports SyraTix.TPLicensing
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler
Imports SyraTix.TPQuestionInfo
Imports SyraTix.Globalization
Imports SyraTix.FeedbackForm
Imports Microsoft.Win32

#End Region

#End Region

Partial Public Class frmMain
    Inherits PillBoxForm

#Region "Public Methods - SubRoutines / Functions"

    ''' <summary>
    ''' If the response Grid is not created, then creates a new instance of response grid
    ''' Calls Load participant method 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ToggleResponseGrid()
        ' One grid form serves both the response and non-response views. A form the user has
        ' closed is disposed, so it is recreated here.
        If m_oGrid Is Nothing OrElse m_oGrid.IsDisposed Then
            m_oGrid = New frmResponseGrid
        End If

        If Not mnuResponseGrid.Checked Then
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            m_oGrid.NonResponseGrid = False
            m_oGrid.Show()

            ' Only one of the two grid menu items is checked at a time, because the grid shows a
            ' single mode.
            mnuResponseGrid.Checked = True
            mnuNonResponseGrid.Checked = False
        Else
            mnuResponseGrid.Checked = False
            m_oGrid.Hide()
        End If
    End Sub

    ''' <summary>
    ''' The grid closed with its close box is no longer open, so neither grid menu item is checked.
    ''' </summary>
    Private Sub m_oGrid_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles m_oGrid.FormClosed
        mnuResponseGrid.Checked = False
        mnuNonResponseGrid.Checked = False
    End Sub

    ''' <summary>
    ''' Non response Grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ToggleNonResponseGrid()
        If m_oGrid Is Nothing OrElse m_oGrid.IsDisposed Then
            m_oGrid = New frmResponseGrid
        End If
        If Not mnuNonResponseGrid.Checked Then
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            m_oGrid.NonResponseGrid = True
            m_oGrid.Show()
            mnuNonResponseGrid.Checked = True
            mnuResponseGrid.Checked = False
        Else
            mnuNonResponseGrid.Checked = False
            m_oGrid.Hide()
        End If
    End Sub

#Region " Form Events "

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key handling is delegated entirely to m_oKeyStrokes.
        m_oKeyStrokes.HandleKeyDown(e)
    End Sub

#End Region

    ''' <summary>
    ''' Purpose: Get UserName logged In at OS
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserName() As String
        Return Environment.UserName
    End Function

    Private Sub SetBalloonText(ByVal bPollingOpen As Boolean)

        Dim strStatus As String = ""
        Dim strParticipantList As String = ""
        Dim strResponses As String = ""
        Dim strFeedbacks As String = ""
        Dim strQuesType As String = ""

        ' Anonymous takes precedence over an automatic list when naming the participant list.
        If (m_oSession.Anonymous) Then
            strParticipantList = TPLanguage.DISPLAYTEXT("plwiz-Anon")
        ElseIf (m_oSession.ParticipantList.IsAutoList) Then
            strParticipantList = TPLanguage.DISPLAYTEXT("plwiz-Auto")
        Else
            strParticipantList = m_oSession.ParticipantList.Name
        End If

        If (m_oSession.CurrentQuestion IsNot Nothing) Then
            Dim iResponses As Integer = m_oSession.CurrentQuestion.ResponseCount()
            strResponses = iResponses.ToString
            strFeedbacks = CStr(m_oSession.UserSubmittedFeedbackCount)

            If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.FillBlank Then
                strQuesType = TPLanguage.DISPLAYTEXT("FIB")
            ElseIf m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Numeric Then
                strQuesType = TPLanguage.DISPLAYTEXT("NumericResponse")
            Else
                ' The plural text is used only above one answer; zero and one both use the
                ' singular text.
                If m_oSession.CurrentQuestion.AnswerCount > 1 Then
                    strQuesType = CStr(TPLanguage.DISPLAYTEXT("NumberAnswers", CStr(m_oSession.CurrentQuestion.AnswerCount)))
                Else
                    strQuesType = CStr(TPLanguage.DISPLAYTEXT("NumberAnswer", CStr(m_oSession.CurrentQuestion.AnswerCount)))
                End If
            End If

            ' Response and feedback counts appear only once polling is closed. With no current
            ' question, no balloon is shown at all.
            If (bPollingOpen) Then
                strStatus = TPLanguage.DISPLAYTEXT("PollingOpen-ShowbarCollapsed")
                nicoTPAW.BalloonTipText = TPLanguage.DISPLAYTEXT("QuesType") & ": " & strQuesType & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("PollStatus") & ": " & strStatus & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("ParticipantList") & ": " & strParticipantList
            Else
                strStatus = TPLanguage.DISPLAYTEXT("PollingClosed-ShowbarCollapsed")
                nicoTPAW.BalloonTipText = TPLanguage.DISPLAYTEXT("QuesType") & ": " & strQuesType & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("PollStatus") & ": " & strStatus & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("ParticipantList") & ": " & strParticipantList & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("Responses") & ": " & strResponses & vbCrLf & _
                                          TPLanguage.DISPLAYTEXT("Feedback") & ": " & strFeedbacks
            End If
            nicoTPAW.ShowBalloonTip(5)
        End If
    End Sub

    ''' <summary>
    ''' Called from mnuSaveSession_Click event of File Menu
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSession()

        Dim oFile As New TPSessionFile

        ' A missing session, or one with no questions, is not saved; the user gets a message
        ' instead.
        If m_oSession IsNot Nothing AndAlso m_oSession.QuestionCount > 0 Then

            ' The backup is always written before the save itself: a Continue Session that failed
            ' may have removed it.
            'make a backup...
            oFile.SaveBackupData(m_oSession, True)

            ' The dirty flag is cleared only on a successful save. A cancelled or failed save
            ' still counts as unsaved.
            If (oFile.SaveSession(True)) Then
                m_oSession.Clean()
            End If
        Else
            MessageBox.Show(TPLanguage.DISPLAYTEXT("NoSessionData"), "DraleZa AnyWhere")
        End If
    End Sub

    ''' <summary>
    ''' If unsaved data, prompt to save current session data
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ContinueSession()
        'Prior to Continueing a session, if the present session is dirty
        'prompt the user to save it
        If Not _
            CheckForUnsavedData() _
            Then
            Exit Sub
        End If
        'Files are filtered to TP3 Sessions
        Dim oFile As New TPSessionFile
        Dim ptrSession As TPSession = oFile.OpenSession(True)
        ' Cancelling the file dialog exits quietly, without the load-failed warning.
        If oFile.UserCancelled Then
            Exit Sub
        End If

        ' All rejection checks run before the question list and session are touched. A failed or
        ' unsupported load therefore leaves the open session as it was.
        If ptrSession Is Nothing OrElse ptrSession.QuestionCount = 0 Then
            ptrSession = Nothing
            DisplayWarning(TPLanguage.DISPLAYTEXT("SessionLoadFailed"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
            Exit Sub
        End If
        ' Sessions that contain skipped questions are refused outright.
        If ptrSession.SkippedQuestionCount > 0 Then
            ptrSession = Nothing
            DisplayWarning(TPLanguage.DISPLAYTEXT("SessionNotSupported"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
            Exit Sub
        End If
        If ptrSession Is Nothing Then
            Exit Sub
        End If
        CloseQuestionList()
        m_oSession = ptrSession
        ' Old feedback is cleared before the loaded session's feedback is read, so feedback from
        ' the two sessions never mixes.
        FeedbackForm.FeedbackForm.ClearFeedback()
        Me.lblFeedback.Text = m_oSession.UserSubmittedFeedbackCount.ToString
        ' This is zero because the current question is cleared below. The feedback label shows the
        ' loaded session's total instead.
        Me.lblResponses.Text = "0"
        FeedbackForm.FeedbackForm.GetFeedbackFromSession()
        'After loading a session complete this logic
        m_oSession.CurrentQuestion = Nothing

        'Now get the participant list
        If Not m_oSession.Anonymous Then
            Dim oFile2 As New TPPListFile
            ' Slashes and colons from the short date and time become dots, because neither may
            ' appear in a Windows file name. Other separators pass through unchanged.
            Dim sLoadedFilename As String = CStr(TPLanguage.DISPLAYTEXT("NewList", " " & Now.ToShortDateString.Replace("/", ".") _
                & " " & Now.ToShortTimeString.Replace(":", ".")))
            Dim sFileLoc As String = TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation()
            If Not Directory.Exists(sFileLoc) Then
                ' Falls back to the program folder when the configured location does not exist.
                sFileLoc = TPApplicationSettings.EXECPATH
            End If
            If Not Directory.Exists(sFileLoc & "\Participants") Then
                Directory.CreateDirectory(sFileLoc & "\Participants")
            End If
            Dim sFilePath As String = sFileLoc & "\Participants\" & sLoadedFilename & ".tpl"

            ' The list is renamed and added to the menu only after the copy is written. On failure
            ' it keeps its old name and the menu is left alone.
            If oFile2.SilentSave(m_oSession.ParticipantList(), sFilePath) Then
                ' Adding new participant list to Participants menu
                ResetPListMenu()
                m_oSession.ParticipantList.Name = sLoadedFilename
                m_oSession.ParticipantList.LongName = sFilePath
                mnuLoadPList.DropDownItems.Add("-")
                Dim oItem As ToolStripMenuItem = CType(mnuLoadPList.DropDownItems.Add(sLoadedFilename), ToolStripMenuItem)
                oItem.Text = sLoadedFilename
                oItem.Checked = True
                'deselect all other participant list menu items
                mnuAnonymous.Checked = False
                mnuAuto.Checked = False
                mnuRegistrationTool.Enabled = True
                ParticipantListChanged()
            Else
                MessageBox.Show(TPLanguage.DISPLAYTEXT("CopyPListError"), "DraleZa AnyWhere")

            End If
        Else
            mnuAnonymous.Checked = True
            mnuAuto.Checked = False
            ResetPListMenu()
            ParticipantListChanged()
        End If
        FeedbackForm.FeedbackForm.GetFeedbackFromSession()
        'This will cause the session tracking logic
        'To update in the next call to m_oSession.IsDirty
        'That will enable the title bar to show the trailing asterisk
        ptrSession.MakeDirty()
    End Sub

    ''' <summary>
    ''' Reset the session to default settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetSession()

        'If current session has data: Ask user if they
        'Need to save before reset.
        'If there are no polling changes to be saved, no need to save, hence no message
        Dim dr As DialogResult
        ' A clean session is treated like a Yes answer but without saving. No resets without
        ' saving, and Cancel leaves everything untouched.
        If m_oSession.IsDirty() Then
            dr = MessageBox.Show(TPLanguage.DISPLAYTEXT("ResetSessionMsg"), "DraleZa AnyWhere", MessageBoxButtons.YesNoCancel)
            If dr = DialogResult.Yes Then
                SaveSession()
            End If
        Else
            dr = DialogResult.Yes
        End If

        If dr <> DialogResult.Cancel Then

            ' The new session replaces the old one only after the save prompt, because SaveSession
            ' works on m_oSession.
            m_oSession = New TPSession

            ResponseDevices.ResetSession()

            ReLoadParticipantList()
            ParticipantListChanged()


            Me.lblFeedback.Text = "0"
            Me.lblResponses.Text = "0"
            FeedbackForm.FeedbackForm.ClearFeedback()

            ' Each guard matters because Directory.Delete throws when the folder does not exist.
            ' The delete is recursive and removes every file under Current Session.
            If (m_sWorkingDirectory IsNot Nothing) AndAlso (m_sWorkingDirectory <> "") AndAlso Directory.Exists(m_sWorkingDirectory) AndAlso Directory.Exists(m_sWorkingDirectory & "\Current Session") Then
                Directory.Delete(m_sWorkingDirectory & "\Current Session", True)
            End If

            'If presentation open, close it
            If m_ofrmPresentation IsNot Nothing Then
                m_ofrmPresentation.Close()
            End If
            m_oScreenshots.Clear()

            ' The window is closed only when b_ShowCharts is off. The object is disposed and
            ' released in both cases.
            If Not b_ShowCharts AndAlso oResultsForm IsNot Nothing AndAlso Not oResultsForm.IsDisposed Then
                oResultsForm.Close()
            End If
            If oResultsForm IsNot Nothing Then
                oResultsForm.Dispose()
                oResultsForm = Nothing
            End If

            'Resetting Variables created as part of Application Run
            If m_oTest IsNot Nothing AndAlso m_oTest.QuestionCount > 0 Then
                QuestionInfo.ResetQuestionInfo()
            End If

        End If

    End Sub
    ''' <summary>
    ''' If unsaved data, prompt to save current session data
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckForUnsavedData() As Boolean
        ' Returns False only when the user cancels. A clean session, a No answer and a completed
        ' Yes all let the caller go on.
        If m_oSession.IsDirty() Then

            ' Check whether it is the first question and not responded to:

            ' And If the participant list got changed by the user before responding to the first question
            ' then no need to ask user for saving the data
            If (m_oSession.QuestionCount = 1 AndAlso m_oSession.CurrentQuestion IsNot Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0) Then
                Return True
            End If

            Dim dr As DialogResult = MessageBox.Show(TPLanguage.DISPLAYTEXT("UnsavedSessionMsg"), "DraleZa AnyWhere", MessageBoxButtons.YesNoCancel)
            If dr = DialogResult.Yes Then
                ' delete the empty question (without responses on it) before saving
                If m_oSession.CurrentQuestion IsNot Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0 Then
                    m_oSession.CurrentQuestion.Remove()
                End If
                SaveSession()

            ElseIf dr = DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Sub DisplayStartPollingButton()
        If (TPStyle.IsDarkBackground(tpStyle.FormBackColor)) Then
            btnPoll.Image = TPStyle.LightenImage(My.Resources.poll_small4)
        Else
            btnPoll.Image = TPStyle.DarkenImage(My.Resources.poll_small4)
        End If

    End Sub

    Public Sub DisplayStopPollingButton()
        If (TPStyle.IsDarkBackground(tpStyle.FormBackColor)) Then
            btnPoll.Image = TPStyle.LightenImage(My.Resources.stop_small)
        Else
            btnPoll.Image = TPStyle.DarkenImage(My.Resources.stop_small)
        End If

    End Sub

    ''' <summary>
    ''' Set menu properties on the main form as a function of polling status
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdatePollingStatus()

        Dim bIsPolling As Boolean = ResponseDevices.IsPolling

        mnuFIB.Enabled = (Not bIsPolling)
        mnuContinueSession.Enabled = (Not bIsPolling)
        mnuStartPolling.Enabled = (Not bIsPolling)
        mnuSessionViewer.Enabled = (Not bIsPolling)
        mnuResetSession.Enabled = Not bIsPolling
        mnuPreferences.Enabled = Not bIsPolling
        mnuSaveSession.Enabled = Not bIsPolling
        mnuOpenQuestionList.Enabled = Not bIsPolling

        mnuCreateQuestionList.Enabled = Not bIsPolling
        mnuLoadPList.Enabled = Not bIsPolling ''This needs to stay false when polling, otherwise the logic for switching participant lists is not safe.
        mnuPListWiz.Enabled = Not bIsPolling
        mnuPListEd.Enabled = Not bIsPolling
        mnuViewPresentation.Enabled = CanShowPresentation
        mnuCountdownTimer.Enabled = bIsPolling
        mnuExportWiz.Enabled = Not bIsPolling
        mnuReports.Enabled = Not bIsPolling
        mnuLMS.Enabled = Not bIsPolling
        mnuExtractScreenshots.Enabled = Not bIsPolling
        mnuRegistrationTool.Enabled = Not bIsPolling
        mnuCreateQuestionList.Enabled = Not bIsPolling
        mnuOpenQuestionList.Enabled = Not bIsPolling

        If bIsPolling Then
            mnuEditQuestionList.Enabled = False
            mnuCloseQuestionList.Enabled = False
        Else
            mnuEditQuestionList.Enabled = (m_oTest IsNot Nothing)
            mnuCloseQuestionList.Enabled = (m_oTest IsNot Nothing)
        End If


        If ResponseDevices.IsPolling Then
            ' While polling, a checked anonymous-question option is locked and applied. EndPolling
            ' unlocks and clears it.
            If mnuAnonymousQuestion.Checked Then
                mnuAnonymousQuestion.Enabled = False
                SetAnonymous(True)
            End If
            ' The response grid shows only the responders of the question now polled.
            If m_oGrid IsNot Nothing AndAlso Not m_oGrid.IsDisposed Then m_oGrid.Clear()

            DisplayStopPollingButton()

            If m_ofrmPresentation IsNot Nothing AndAlso m_ofrmPresentation.Visible AndAlso m_ofrmMain.Visible Then
                ' With several screens, the toolbar moves to the top-right of the primary screen
                ' only when it lies fully inside the primary working area, so a toolbar on another
                ' monitor stays put. With one screen it always moves.
                If Screen.AllScreens.Length > 1 Then

                    If m_ofrmMain.Left > 0 Then
                        If m_ofrmMain.left + m_ofrmMain.Width < Screen.PrimaryScreen.WorkingArea.Width Then
                            If m_ofrmMain.Height > 0 Then
                                If m_ofrmMain.top + m_ofrmMain.Height < Screen.PrimaryScreen.WorkingArea.Height Then
                                    m_ofrmMain.Top = 0
                                    m_ofrmMain.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
                                End If
                            End If
                        End If
                    End If
                Else
                    m_ofrmMain.Top = 0
                    m_ofrmMain.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width

                End If

            End If

            RefreshQuestionNavigationState()

            lblResponsesCaption.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblResponses.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblFeedbackCaption.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblFeedback.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)

        Else

            DisplayStartPollingButton()

            RefreshQuestionNavigationState()

            lblResponsesCaption.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblResponses.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblFeedbackCaption.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)
            lblFeedback.ForeColor = TPStyle.TextColor(tpStyle.FormBackColor)

        End If

        UpdateStatusLabel(bIsPolling)

        btnPresentation.Visible = CanShowPresentation And ShowbarExpanded
        ' Balloon text is refreshed only when the balloon tip setting is on.
        If (TPAllSettings.TPAppSettings.ApplicationSettings.ShowBalloonTip) Then
            SetBalloonText(bIsPolling)
        End If
        ' Stop Polling is enabled only while polling, the reverse of most items above.
        mnuStopPolling.Enabled = bIsPolling

    End Sub

    ''' <summary>
    ''' Do what is necessary to end polling and then open the results form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndPolling(Optional ByVal OverrideShowResults As Boolean = False)
        ' Polling is ended first so that no response arrives while the results are read below.
        ResponseDevices.EndPolling()
        ' In an anonymous session the anonymous state stays on. A question polled with the
        ' per-question anonymous option is made anonymous, and the option is undone here.
        If Not m_oSession.Anonymous Then
            mnuAnonymousQuestion.Enabled = True
            If mnuAnonymousQuestion.Checked Then m_oSession.CurrentQuestion.MakeAnonymous()
        End If
        mnuAnonymousQuestion.Checked = False

        btnCharts.Enabled = True

        ' Results, screenshots and charts are produced only when new responses came in. Otherwise
        ' the results window is destroyed unless b_ShowCharts is set.
        If ResponseDevices.HasFreshData Then
            Dim oResults As TPResults = m_oSession.CurrentQuestion.GetResults
            ' Answers are truncated only for a poll started from the polling button with no
            ' question list open.
            If bStartPollingButtonFlag AndAlso m_oTest Is Nothing Then
                TruncateAnswers(oResults)
            End If


            If (TPAllSettings.TPAppSettings.GeneralSettings.IncludeScreenShots) Then
                Dim tpFileHandler As New TPSessionFile
                ' The screenshot is taken before any results are shown below, so it does not
                ' include them.
                Dim screenShot As Bitmap = GetScreenShot()
                tpFileHandler.AddScreenshot(screenShot, m_oSession.CurrentQuestion.SlideID.ToString(), True, True)
                screenShot = Nothing
                tpFileHandler = Nothing
            End If

            If Not OverrideShowResults AndAlso (TPAllSettings.TPAppSettings.GeneralSettings.ShowResults() Or b_ShowCharts) Then

                ResponseDevices.ShowResults(oResults)

                ''Changes for mouse click issue
                mnuMain.Enabled = False

                ' Fill-in-the-blank and numeric questions go through ShowResultsForm. Other types
                ' reuse an open frmResults or create one on demand.
                If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.FillBlank OrElse m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Numeric Then


                    ShowResultsForm()

                    oResultsForm.UpdateData(m_oSession.CurrentQuestion)
                Else

                    If (oResultsForm Is Nothing OrElse oResultsForm.IsDisposed) Then
                        oResultsForm = New frmCharts(m_oSession.CurrentQuestion)
                    End If
                    oResultsForm.UpdateData(m_oSession.CurrentQuestion)
                    oResultsForm.Show()

                End If

            End If
            ' Re-enabled on every path that had fresh data, whether or not results were shown.
            mnuMain.Enabled = True
        ElseIf Not b_ShowCharts Then
            DestroyResultsForm()
        End If
        ' Cleared on every path so the next poll does not inherit the start-button mode.
        m_ofrmMain.bStartPollingButtonFlag = False
    End Sub

    Public Sub UpdateStatusLabel(ByVal bPolling As Boolean)
        ' The collapsed toolbar gets its own status text.
        If BPolling Then
            If ShowbarExpanded Then
                lblPollingStatus.Text = TPLanguage.DISPLAYTEXT("PollingOpen")
            Else
                lblPollingStatus.Text = TPLanguage.DISPLAYTEXT("PollingOpen-ShowbarCollapsed")
            End If

        Else
            If ShowbarExpanded Then
                lblPollingStatus.Text = TPLanguage.DISPLAYTEXT("PollingClosed")
            Else
                lblPollingStatus.Text = TPLanguage.DISPLAYTEXT("PollingClosed-ShowbarCollapsed")
            End If
        End If
    End Sub

    ''' <summary>
    ''' 'capture the screen shot without the "Save picture" dialog
    ''' ''' this technique will work for all monitor situations without crashing.
    ''' ''' If half of the TP form is in 1024x768 monitor and the other half outside 1024x768 monitor then it doesnt work well. 
    ''' ''' Ok when there is no TP form on secondary monitor. Works for multiple diaplays. 
    ''' ''' For the TP form on the second monitor - the bounds values needs to be retrieved and then accordingly adjusted based on the coordinate deviation from (0,0)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetScreenShot() As Bitmap
        ' Get screen bounds
        Dim totalSize As Rectangle = Rectangle.Empty
        Dim screens As Screen() = Screen.AllScreens
        Dim startLeft As Integer = Int32.MaxValue
        Dim startTop As Integer = Int32.MaxValue
        For Each oScreen As Screen In Screen.AllScreens
            ' The union spans every monitor, including any gaps between them. Example: a 1920x1080
            ' primary at 0,0 and a 1280x1024 screen at -1280,0 give a 3200x1080 rectangle starting
            ' at -1280,0.
            totalSize = Rectangle.Union(totalSize, oScreen.Bounds)
            If oScreen.Bounds.Left < startLeft Then
                startLeft = oScreen.Bounds.Left
            End If
            If oScreen.Bounds.Top < startTop Then
                startTop = oScreen.Bounds.Top
            End If
        Next

        ' Create bitmap with screen bounds
        Dim bounds As New Size()
        bounds.Width = totalSize.Width
        bounds.Height = totalSize.Height
        ' The caller owns the returned bitmap. Its size grows with the total desktop area.
        Dim screenShotBmp As New Bitmap(totalSize.Width, totalSize.Height)

        Dim screenShotGraph As Graphics = Graphics.FromImage(screenShotBmp)
        ' Copies the whole virtual desktop starting at its top-left corner. That corner is
        ' negative when a monitor sits left of or above the primary one, and it lands at 0,0 of
        ' the bitmap.
        screenShotGraph.CopyFromScreen(startLeft, startTop, 0, 0, bounds, CopyPixelOperation.SourceCopy)
        screenShotGraph.Dispose()
        Return screenShotBmp
    End Function

#End Region ' SubRoutines / Functions -ENDS

#Region " Question Display and State Management "

    Public Property QuestionPanelVisible() As Boolean
        Get
            Return pnlQuestionInfo.Visible
        End Get
        Set(ByVal bVisible As Boolean)
            ' Leaving early on an unchanged value keeps the form height from growing or shrinking
            ' twice.
            If bVisible = pnlQuestionInfo.Visible Then
                Exit Property
            End If

            ' The bar shrinks before the panel and labels are hidden, so the bottom-anchored labels
            ' move with it (a hidden control is not moved) and come back at the bottom edge.
            If Not bVisible Then Me.Height = Me.Height - pnlQuestionInfo.Height
            pnlQuestionInfo.Visible = bVisible
            mnuItemQuestionInfo.Checked = bVisible

            If bVisible Then
                PillGradientOffset = -19
                ' Height changes by the panel height in both directions, so showing and hiding
                ' must stay paired.
                Me.Height = Me.Height + pnlQuestionInfo.Height

                SetCurrentQuestionIndex(QuestionInfo.Index, QuestionInfo.Count)

                If _ShowbarInfoEnabled Then
                    btnPresentation.Visible = CanShowPresentation And ShowbarExpanded
                    lblSlidesSmall.Visible = True ' the label showing "x out of y slides" for the small question label
                    lblSlidesLarge.Visible = False
                Else
                    lblQuestion.Visible = False ' the big question label on the toolbar

                    btnPresentation.Visible = CanShowPresentation And ShowbarExpanded
                    lblSlidesSmall.Visible = False
                    lblSlidesLarge.Visible = True ' the label with the first line of the question itself 
                End If

            Else
                lblSlidesSmall.Visible = bVisible
                btnPresentation.Visible = bVisible
                lblSlidesLarge.Visible = bVisible
                PillGradientOffset = -2
            End If

        End Set
    End Property

    Public Sub setCurrentQuestion(ByVal q As String)
        'Set the question text
        q = ReplaceSpecialChars(q)
        lblQuestion.Text = q
    End Sub


    Public Sub setCurrentQuestionIndex(ByVal c As Integer, ByVal t As Integer)

        'Sets the status text for the slides out of total slides in the question navigation status bar.
        lblSlidesLarge.Text = CStr(TPLanguage.DISPLAYTEXT("LargeSlideCount", CStr(c), CStr(t)))
        lblSlidesSmall.Text = CStr(TPLanguage.DISPLAYTEXT("SmallSlideCount", CStr(c), CStr(t)))
    End Sub

    Public Sub RefreshQuestionNavigationState()
        If Not ResponseDevices.IsPolling Then
            ' Index is 1-based. With 5 questions, Next is enabled at Index 1 to 4 and Previous at
            ' Index 2 to 5.
            btnNext.Enabled = QuestionInfo.Count > QuestionInfo.Index
            btnPrevious.Enabled = QuestionInfo.Index > 1
        Else
            ' Both buttons are disabled during polling so the question cannot change mid-poll.
            btnNext.Enabled = False
            btnPrevious.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' When the next ebutton is clicked, traverse to next question
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        setCurrentQuestion(QuestionInfo.NextQuestion)
        setCurrentQuestionIndex(QuestionInfo.Index, QuestionInfo.Count)

        RefreshQuestionNavigationState()
        If (frmPresentation.IsVisible()) Then
            updatePresentation()
        End If
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        setCurrentQuestion(QuestionInfo.PreviousQuestion)
        setCurrentQuestionIndex(QuestionInfo.Index, QuestionInfo.Count)

        RefreshQuestionNavigationState()
        If (frmPresentation.IsVisible()) Then
            updatePresentation()
        End If
    End Sub

    ''' <summary>
    ''' Open a full screen view of the presentation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPresentation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPresentation.Click
        If frmPresentation.IsVisible() Then
            frmPresentation.MakeHidden()
            Return
        End If
        ' During polling the displayed slide is not replaced, so the slide being polled stays on
        ' screen.
        If Not ResponseDevices.IsPolling Then
            updatePresentation()
        End If
        frmPresentation.MakeVisible()
    End Sub

    ''' <summary>
    ''' A button has been clicked to view the next or previous slide.
    ''' Update the presentation without showing cohort analysis indicator
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub updatePresentation(Optional ByVal bShowCAIndicator As Boolean = False)
        'If there's a base presentation loaded, replace the current visible slide with the next or prev slide
        If m_oTest Is Nothing OrElse m_oTest.QuestionCount <= (QuestionInfo.Index - 1) Then
            Exit Sub
        End If
        frmPresentation.DisplayQuestion(m_oTest.Item(QuestionInfo.Index - 1), bShowCAIndicator)
    End Sub

#End Region

#Region " Question List Management "


    Private Sub mnuEditQuestionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditQuestionList.Click
        'Open the question list for editing.
        frmQuestionEditor.ShowForm(False)
        SetQuestionListState()
    End Sub

    Private Sub mnuOpenQuestionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenQuestionList.Click
        'Get the file
        Dim iReadFileType As Integer = TPFile.FileType.Unknown
        Dim nQuestionTypeCounts As QuestionTypeCounts = Nothing
        'to read and open any type of file
        Dim oList As TPSession = LoadQuestionList(CType(iReadFileType, TPFile.FileType), nQuestionTypeCounts, True)

        If oList Is Nothing Then Exit Sub
        m_oTest = oList
        'If open succeeds, show the question list for editing.
        QuestionInfo.ResetQuestionInfo()
        mnuCloseQuestionList.Enabled = True
        mnuEditQuestionList.Enabled = True
        mnuViewPresentation.Enabled = CanShowPresentation
        SetQuestionListState()
    End Sub

    ''' <summary>
    ''' Open the question editor form, then set the active question list state
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuCreateQuestionList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCreateQuestionList.Click
        frmQuestionEditor.ShowForm(True)
        SetQuestionListState()
    End Sub


    ''' <summary>
    ''' Close the question list editor
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuCloseQuestionList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseQuestionList.Click
        CloseQuestionList()
        mnuViewPresentation.Enabled = CanShowPresentation
    End Sub

    ''' <summary>
    ''' Close the question list editor
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseQuestionList()
        'Close the currently open question list
        m_oTest = Nothing
        SetQuestionListState()
        If m_ofrmPresentation IsNot Nothing Then
            m_ofrmPresentation.Close()
        End If
    End Sub

    ''' <summary>
    ''' Establish proper active question list state
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetQuestionListState()
        ' An empty list is reduced to Nothing, so the rest of the form only needs to test m_oTest
        ' for Nothing.
        If m_oTest Is Nothing OrElse m_oTest.QuestionCount = 0 Then
            m_oTest = Nothing
            QuestionInfo.HideQuestionInfo()
            frmPresentation.MakeHidden()
        Else
            If Not QuestionInfo.IsVisible() Then
                ' Questions are refreshed before the panel is shown, so it never displays the
                ' previous list.
                QuestionInfo.RefreshQuestions()
                QuestionInfo.ShowQuestionInfo()
            Else
                QuestionInfo.RefreshQuestions()
            End If

        End If

        mnuEditQuestionList.Enabled = (m_oTest IsNot Nothing)
        mnuCloseQuestionList.Enabled = (m_oTest IsNot Nothing)

        mnuItemQuestionInfo.Enabled = (m_oTest IsNot Nothing)
        mnuViewPresentation.Enabled = CanShowPresentation
    End Sub

#End Region

End Class
