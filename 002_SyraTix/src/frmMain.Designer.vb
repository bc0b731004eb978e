Partial Class frmMain
    Inherits SyraTix.PillBoxForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.mnuStartPolling = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStartPollingContainer = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuItemCustomQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFIB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNumericResponse = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnu10Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu9Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu8Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu7Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu6Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu5Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu4Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu3Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnu2Answers = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStopPolling = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCountdownTimer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAnonymousQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSessionViewer = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuResetSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuContinueSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuestion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpenQuestionList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCloseQuestionList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCreateQuestionList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditQuestionList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParticipant = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadPList = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAnonymous = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBrowse = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPListWiz = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPListEd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelPList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuRegistrationTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPListDisplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowbar = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuResponseGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNonResponseGrid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLoginInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuItemQuestionInfo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewPresentation = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFeedback = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReports = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExtractScreenshots = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLMS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExportWiz = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuResponseWare = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPreferences = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTTalk = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.HereToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblPollingStatus = New SyraTix.TPLabel
        Me.lblResponsesCaption = New SyraTix.TPLabel
        Me.pnlDivider = New System.Windows.Forms.Panel
        Me.lblFeedback = New SyraTix.TPLabel
        Me.lblFeedbackCaption = New SyraTix.TPLabel
        Me.nicoTPAW = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblResponses = New SyraTix.TPLabel
        Me.tmrUpdateChart = New System.Windows.Forms.Timer(Me.components)
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.mnuQuestionList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Question1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Question2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlQuestionInfo = New System.Windows.Forms.Panel
        Me.btnPrevious = New SyraTix.TPButton
        Me.lblSlidesLarge = New System.Windows.Forms.Label
        Me.btnNext = New SyraTix.TPButton
        Me.pnlBlockRight = New System.Windows.Forms.Panel
        Me.pnlBlockLeft = New System.Windows.Forms.Panel
        Me.pnlPollInfo = New System.Windows.Forms.Panel
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tmrMarquee = New System.Windows.Forms.Timer(Me.components)
        Me.lblSlidesSmall = New System.Windows.Forms.Label
        Me.lblSeparator = New SyraTix.TPLabel
        Me.btnFormIcon = New SyraTix.TPButton
        Me.btnMinimize = New SyraTix.TPButton
        Me.btnClose = New SyraTix.TPButton
        Me.btnPresentation = New SyraTix.TPButton
        Me.btnMenu = New SyraTix.TPButton
        Me.btnInfo = New SyraTix.TPButton
        Me.btnCharts = New SyraTix.TPButton
        Me.btnPoll = New SyraTix.TPButton
        Me.mnuStartPollingContainer.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.mnuQuestionList.SuspendLayout()
        Me.pnlQuestionInfo.SuspendLayout()
        Me.pnlPollInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuStartPolling
        '
        Me.mnuStartPolling.DropDown = Me.mnuStartPollingContainer
        Me.mnuStartPolling.Name = "mnuStartPolling"
        Me.mnuStartPolling.Size = New System.Drawing.Size(190, 22)
        Me.mnuStartPolling.Text = "Start Polling"
        '
        'mnuStartPollingContainer
        '
        Me.mnuStartPollingContainer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuItemCustomQuestion, Me.ToolStripSeparator8, Me.mnuFIB, Me.mnuNumericResponse, Me.ToolStripMenuItem1, Me.mnu10Answers, Me.mnu9Answers, Me.mnu8Answers, Me.mnu7Answers, Me.mnu6Answers, Me.mnu5Answers, Me.mnu4Answers, Me.mnu3Answers, Me.mnu2Answers})
        Me.mnuStartPollingContainer.Name = "mnuStartPollingContainer"
        Me.mnuStartPollingContainer.OwnerItem = Me.mnuStartPolling
        Me.mnuStartPollingContainer.Size = New System.Drawing.Size(174, 280)
        '
        'mnuItemCustomQuestion
        '
        Me.mnuItemCustomQuestion.Name = "mnuItemCustomQuestion"
        Me.mnuItemCustomQuestion.Size = New System.Drawing.Size(173, 22)
        Me.mnuItemCustomQuestion.Text = "Custom"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(170, 6)
        '
        'mnuFIB
        '
        Me.mnuFIB.Name = "mnuFIB"
        Me.mnuFIB.Size = New System.Drawing.Size(173, 22)
        Me.mnuFIB.Text = "Fill in the Blank"
        '
        'mnuNumericResponse
        '
        Me.mnuNumericResponse.Name = "mnuNumericResponse"
        Me.mnuNumericResponse.Size = New System.Drawing.Size(173, 22)
        Me.mnuNumericResponse.Text = "Numeric Response"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(170, 6)
        '
        'mnu10Answers
        '
        Me.mnu10Answers.Name = "mnu10Answers"
        Me.mnu10Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu10Answers.Text = "10 Answers"
        '
        'mnu9Answers
        '
        Me.mnu9Answers.Name = "mnu9Answers"
        Me.mnu9Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu9Answers.Text = "9 Answers"
        '
        'mnu8Answers
        '
        Me.mnu8Answers.Name = "mnu8Answers"
        Me.mnu8Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu8Answers.Text = "8 Answers"
        '
        'mnu7Answers
        '
        Me.mnu7Answers.Name = "mnu7Answers"
        Me.mnu7Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu7Answers.Text = "7 Answers"
        '
        'mnu6Answers
        '
        Me.mnu6Answers.Name = "mnu6Answers"
        Me.mnu6Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu6Answers.Text = "6 Answers"
        '
        'mnu5Answers
        '
        Me.mnu5Answers.Name = "mnu5Answers"
        Me.mnu5Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu5Answers.Text = "5 Answers"
        '
        'mnu4Answers
        '
        Me.mnu4Answers.Name = "mnu4Answers"
        Me.mnu4Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu4Answers.Text = "4 Answers"
        '
        'mnu3Answers
        '
        Me.mnu3Answers.Name = "mnu3Answers"
        Me.mnu3Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu3Answers.Text = "3 Answers"
        '
        'mnu2Answers
        '
        Me.mnu2Answers.Name = "mnu2Answers"
        Me.mnu2Answers.Size = New System.Drawing.Size(173, 22)
        Me.mnu2Answers.Text = "2 Answers"
        '
        'mnuStopPolling
        '
        Me.mnuStopPolling.Enabled = False
        Me.mnuStopPolling.Name = "mnuStopPolling"
        Me.mnuStopPolling.Size = New System.Drawing.Size(190, 22)
        Me.mnuStopPolling.Text = "Stop Polling"
        '
        'mnuMain
        '
        Me.mnuMain.BackColor = System.Drawing.Color.White
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStartPolling, Me.mnuStopPolling, Me.ToolStripSeparator12, Me.mnuCountdownTimer, Me.mnuAnonymousQuestion, Me.ToolStripSeparator2, Me.mnuSession, Me.mnuQuestion, Me.mnuParticipant, Me.mnuView, Me.mnuTools, Me.ToolStripMenuItem8, Me.mnuTTalk, Me.mnuHelp, Me.mnuAbout, Me.ToolStripSeparator9, Me.mnuExit})
        Me.mnuMain.Name = "ContextMenuStrip1"
        Me.mnuMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.mnuMain.Size = New System.Drawing.Size(191, 336)
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(187, 6)
        '
        'mnuCountdownTimer
        '
        Me.mnuCountdownTimer.Name = "mnuCountdownTimer"
        Me.mnuCountdownTimer.Size = New System.Drawing.Size(190, 22)
        Me.mnuCountdownTimer.Text = "Countdown Timer"
        '
        'mnuAnonymousQuestion
        '
        Me.mnuAnonymousQuestion.Name = "mnuAnonymousQuestion"
        Me.mnuAnonymousQuestion.Size = New System.Drawing.Size(190, 22)
        Me.mnuAnonymousQuestion.Text = "Anonymous Question"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(187, 6)
        '
        'mnuSession
        '
        Me.mnuSession.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSessionViewer, Me.ToolStripSeparator6, Me.mnuResetSession, Me.mnuContinueSession, Me.mnuSaveSession})
        Me.mnuSession.Name = "mnuSession"
        Me.mnuSession.Size = New System.Drawing.Size(190, 22)
        Me.mnuSession.Text = "Session"
        '
        'mnuSessionViewer
        '
        Me.mnuSessionViewer.Name = "mnuSessionViewer"
        Me.mnuSessionViewer.Size = New System.Drawing.Size(202, 22)
        Me.mnuSessionViewer.Text = "Session Viewer"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(199, 6)
        '
        'mnuResetSession
        '
        Me.mnuResetSession.Name = "mnuResetSession"
        Me.mnuResetSession.Size = New System.Drawing.Size(202, 22)
        Me.mnuResetSession.Text = "Reset Session"
        '
        'mnuContinueSession
        '
        Me.mnuContinueSession.Name = "mnuContinueSession"
        Me.mnuContinueSession.Size = New System.Drawing.Size(202, 22)
        Me.mnuContinueSession.Text = "Continue Prior Session..."
        '
        'mnuSaveSession
        '
        Me.mnuSaveSession.Name = "mnuSaveSession"
        Me.mnuSaveSession.Size = New System.Drawing.Size(202, 22)
        Me.mnuSaveSession.Text = "Save Session As..."
        '
        'mnuQuestion
        '
        Me.mnuQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenQuestionList, Me.mnuCloseQuestionList, Me.ToolStripSeparator7, Me.mnuCreateQuestionList, Me.mnuEditQuestionList})
        Me.mnuQuestion.Name = "mnuQuestion"
        Me.mnuQuestion.Size = New System.Drawing.Size(190, 22)
        Me.mnuQuestion.Text = "Question"
        '
        'mnuOpenQuestionList
        '
        Me.mnuOpenQuestionList.Name = "mnuOpenQuestionList"
        Me.mnuOpenQuestionList.Size = New System.Drawing.Size(133, 22)
        Me.mnuOpenQuestionList.Text = "Load QList"
        '
        'mnuCloseQuestionList
        '
        Me.mnuCloseQuestionList.Enabled = False
        Me.mnuCloseQuestionList.Name = "mnuCloseQuestionList"
        Me.mnuCloseQuestionList.Size = New System.Drawing.Size(133, 22)
        Me.mnuCloseQuestionList.Text = "Close QList"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(130, 6)
        '
        'mnuCreateQuestionList
        '
        Me.mnuCreateQuestionList.Name = "mnuCreateQuestionList"
        Me.mnuCreateQuestionList.Size = New System.Drawing.Size(133, 22)
        Me.mnuCreateQuestionList.Text = "New QList"
        '
        'mnuEditQuestionList
        '
        Me.mnuEditQuestionList.Enabled = False
        Me.mnuEditQuestionList.Name = "mnuEditQuestionList"
        Me.mnuEditQuestionList.Size = New System.Drawing.Size(133, 22)
        Me.mnuEditQuestionList.Text = "Edit QList"
        '
        'mnuParticipant
        '
        Me.mnuParticipant.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoadPList, Me.mnuPListWiz, Me.mnuPListEd, Me.mnuDelPList, Me.ToolStripSeparator3, Me.mnuRegistrationTool, Me.mnuPListDisplay})
        Me.mnuParticipant.Name = "mnuParticipant"
        Me.mnuParticipant.Size = New System.Drawing.Size(190, 22)
        Me.mnuParticipant.Text = "Participant"
        '
        'mnuLoadPList
        '
        Me.mnuLoadPList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAuto, Me.mnuAnonymous, Me.mnuBrowse})
        Me.mnuLoadPList.Name = "mnuLoadPList"
        Me.mnuLoadPList.Size = New System.Drawing.Size(221, 22)
        Me.mnuLoadPList.Text = "Load Participant List"
        '
        'mnuAuto
        '
        Me.mnuAuto.Name = "mnuAuto"
        Me.mnuAuto.Size = New System.Drawing.Size(139, 22)
        Me.mnuAuto.Text = "Auto"
        '
        'mnuAnonymous
        '
        Me.mnuAnonymous.Name = "mnuAnonymous"
        Me.mnuAnonymous.Size = New System.Drawing.Size(139, 22)
        Me.mnuAnonymous.Text = "Anonymous"
        '
        'mnuBrowse
        '
        Me.mnuBrowse.Name = "mnuBrowse"
        Me.mnuBrowse.Size = New System.Drawing.Size(139, 22)
        Me.mnuBrowse.Text = "Browse"
        '
        'mnuPListWiz
        '
        Me.mnuPListWiz.Name = "mnuPListWiz"
        Me.mnuPListWiz.Size = New System.Drawing.Size(221, 22)
        Me.mnuPListWiz.Text = "Participant List Wizard"
        '
        'mnuPListEd
        '
        Me.mnuPListEd.Name = "mnuPListEd"
        Me.mnuPListEd.Size = New System.Drawing.Size(221, 22)
        Me.mnuPListEd.Text = "Participant List Editor"
        '
        'mnuDelPList
        '
        Me.mnuDelPList.Name = "mnuDelPList"
        Me.mnuDelPList.Size = New System.Drawing.Size(221, 22)
        Me.mnuDelPList.Text = "Delete Participant List"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(218, 6)
        '
        'mnuRegistrationTool
        '
        Me.mnuRegistrationTool.Name = "mnuRegistrationTool"
        Me.mnuRegistrationTool.Size = New System.Drawing.Size(221, 22)
        Me.mnuRegistrationTool.Text = "Real-Time Registration Tool"
        '
        'mnuPListDisplay
        '
        Me.mnuPListDisplay.Name = "mnuPListDisplay"
        Me.mnuPListDisplay.Size = New System.Drawing.Size(221, 22)
        Me.mnuPListDisplay.Text = "Participant Display"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowbar, Me.mnuResponseGrid, Me.mnuNonResponseGrid, Me.ToolStripSeparator1, Me.mnuLoginInfo, Me.mnuItemQuestionInfo, Me.mnuViewPresentation, Me.ToolStripSeparator5, Me.mnuFeedback})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(190, 22)
        Me.mnuView.Text = "View"
        '
        'mnuShowbar
        '
        Me.mnuShowbar.Name = "mnuShowbar"
        Me.mnuShowbar.Size = New System.Drawing.Size(207, 22)
        Me.mnuShowbar.Text = "Showbar"
        '
        'mnuResponseGrid
        '
        Me.mnuResponseGrid.Name = "mnuResponseGrid"
        Me.mnuResponseGrid.Size = New System.Drawing.Size(207, 22)
        Me.mnuResponseGrid.Text = "Response Grid"
        '
        'mnuNonResponseGrid
        '
        Me.mnuNonResponseGrid.Name = "mnuNonResponseGrid"
        Me.mnuNonResponseGrid.Size = New System.Drawing.Size(207, 22)
        Me.mnuNonResponseGrid.Text = "Nonresponse Grid"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(204, 6)
        '
        'mnuLoginInfo
        '
        Me.mnuLoginInfo.Name = "mnuLoginInfo"
        Me.mnuLoginInfo.Size = New System.Drawing.Size(207, 22)
        Me.mnuLoginInfo.Text = "Connection Info"
        '
        'mnuItemQuestionInfo
        '
        Me.mnuItemQuestionInfo.Name = "mnuItemQuestionInfo"
        Me.mnuItemQuestionInfo.Size = New System.Drawing.Size(207, 22)
        Me.mnuItemQuestionInfo.Text = "Question Info"
        '
        'mnuViewPresentation
        '
        Me.mnuViewPresentation.Name = "mnuViewPresentation"
        Me.mnuViewPresentation.Size = New System.Drawing.Size(207, 22)
        Me.mnuViewPresentation.Text = "View Presentation"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(204, 6)
        '
        'mnuFeedback
        '
        Me.mnuFeedback.Name = "mnuFeedback"
        Me.mnuFeedback.Size = New System.Drawing.Size(207, 22)
        Me.mnuFeedback.Text = "Messaging and Feedback"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReports, Me.mnuExtractScreenshots, Me.ToolStripSeparator10, Me.mnuLMS, Me.mnuExportWiz, Me.ToolStripSeparator11, Me.mnuResponseWare, Me.ToolStripSeparator4, Me.mnuPreferences})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(190, 22)
        Me.mnuTools.Text = "Tools"
        '
        'mnuReports
        '
        Me.mnuReports.Name = "mnuReports"
        Me.mnuReports.Size = New System.Drawing.Size(235, 22)
        Me.mnuReports.Text = "Reports"
        '
        'mnuExtractScreenshots
        '
        Me.mnuExtractScreenshots.Name = "mnuExtractScreenshots"
        Me.mnuExtractScreenshots.Size = New System.Drawing.Size(235, 22)
        Me.mnuExtractScreenshots.Text = "Extract Screenshots"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(232, 6)
        '
        'mnuLMS
        '
        Me.mnuLMS.Name = "mnuLMS"
        Me.mnuLMS.Size = New System.Drawing.Size(235, 22)
        Me.mnuLMS.Text = "Learning Management System"
        '
        'mnuExportWiz
        '
        Me.mnuExportWiz.Name = "mnuExportWiz"
        Me.mnuExportWiz.Size = New System.Drawing.Size(235, 22)
        Me.mnuExportWiz.Text = "Export Wizard"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(232, 6)
        '
        'mnuResponseWare
        '
        Me.mnuResponseWare.Name = "mnuResponseWare"
        Me.mnuResponseWare.Size = New System.Drawing.Size(235, 22)
        Me.mnuResponseWare.Text = "ResponseWare"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(232, 6)
        '
        'mnuPreferences
        '
        Me.mnuPreferences.Name = "mnuPreferences"
        Me.mnuPreferences.Size = New System.Drawing.Size(235, 22)
        Me.mnuPreferences.Text = "Preferences..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(187, 6)
        '
        'mnuTTalk
        '
        Me.mnuTTalk.Name = "mnuTTalk"
        Me.mnuTTalk.Size = New System.Drawing.Size(190, 22)
        Me.mnuTTalk.Text = "TTalk"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(190, 22)
        Me.mnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(190, 22)
        Me.mnuAbout.Text = "About"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(187, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(190, 22)
        Me.mnuExit.Text = "Exit"
        '
        'HereToolStripMenuItem
        '
        Me.HereToolStripMenuItem.Name = "HereToolStripMenuItem"
        Me.HereToolStripMenuItem.Size = New System.Drawing.Size(32, 19)
        '
        'lblPollingStatus
        '
        Me.lblPollingStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPollingStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblPollingStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPollingStatus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblPollingStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPollingStatus.ForeColor = System.Drawing.Color.White
        Me.lblPollingStatus.Location = New System.Drawing.Point(35, 116)
        Me.lblPollingStatus.Name = "lblPollingStatus"
        Me.lblPollingStatus.Size = New System.Drawing.Size(312, 18)
        Me.lblPollingStatus.TabIndex = 6
        Me.lblPollingStatus.Text = "Polling Closed"
        Me.lblPollingStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblResponsesCaption
        '
        Me.lblResponsesCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResponsesCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblResponsesCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResponsesCaption.ForeColor = System.Drawing.Color.White
        Me.lblResponsesCaption.Location = New System.Drawing.Point(3, 4)
        Me.lblResponsesCaption.Name = "lblResponsesCaption"
        Me.lblResponsesCaption.Size = New System.Drawing.Size(106, 19)
        Me.lblResponsesCaption.TabIndex = 13
        Me.lblResponsesCaption.Text = "Responses"
        Me.lblResponsesCaption.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlDivider
        '
        Me.pnlDivider.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.pnlDivider.BackColor = System.Drawing.Color.White
        Me.pnlDivider.Location = New System.Drawing.Point(110, 4)
        Me.pnlDivider.Name = "pnlDivider"
        Me.pnlDivider.Size = New System.Drawing.Size(2, 34)
        Me.pnlDivider.TabIndex = 15
        '
        'lblFeedback
        '
        Me.lblFeedback.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFeedback.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFeedback.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFeedback.ForeColor = System.Drawing.Color.White
        Me.lblFeedback.Location = New System.Drawing.Point(133, 23)
        Me.lblFeedback.Name = "lblFeedback"
        Me.lblFeedback.Size = New System.Drawing.Size(64, 19)
        Me.lblFeedback.TabIndex = 17
        Me.lblFeedback.Text = "0"
        Me.lblFeedback.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblFeedbackCaption
        '
        Me.lblFeedbackCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblFeedbackCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblFeedbackCaption.ForeColor = System.Drawing.Color.White
        Me.lblFeedbackCaption.Location = New System.Drawing.Point(118, 4)
        Me.lblFeedbackCaption.Name = "lblFeedbackCaption"
        Me.lblFeedbackCaption.Size = New System.Drawing.Size(93, 19)
        Me.lblFeedbackCaption.TabIndex = 16
        Me.lblFeedbackCaption.Text = "Feedback"
        Me.lblFeedbackCaption.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'nicoTPAW
        '
        Me.nicoTPAW.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.nicoTPAW.BalloonTipText = "Polling Status = Closed" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Current Participant List = None" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Responses = 0" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fee" & _
            "dback = 0"
        Me.nicoTPAW.ContextMenuStrip = Me.mnuMain
        Me.nicoTPAW.Icon = CType(resources.GetObject("nicoTPAW.Icon"), System.Drawing.Icon)
        Me.nicoTPAW.Text = "DraleZa Anywhere"
        '
        'lblResponses
        '
        Me.lblResponses.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblResponses.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblResponses.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblResponses.ForeColor = System.Drawing.Color.White
        Me.lblResponses.Location = New System.Drawing.Point(26, 23)
        Me.lblResponses.Name = "lblResponses"
        Me.lblResponses.Size = New System.Drawing.Size(64, 19)
        Me.lblResponses.TabIndex = 14
        Me.lblResponses.Text = "0"
        Me.lblResponses.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tmrUpdateChart
        '
        Me.tmrUpdateChart.Interval = 500
        '
        'lblQuestion
        '
        Me.lblQuestion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQuestion.AutoSize = True
        Me.lblQuestion.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.lblQuestion.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion.ForeColor = System.Drawing.Color.White
        Me.lblQuestion.Location = New System.Drawing.Point(52, 5)
        Me.lblQuestion.MaximumSize = New System.Drawing.Size(0, 31)
        Me.lblQuestion.MinimumSize = New System.Drawing.Size(267, 31)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(267, 31)
        Me.lblQuestion.TabIndex = 21
        Me.lblQuestion.Text = "Question Text"
        Me.lblQuestion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'mnuQuestionList
        '
        Me.mnuQuestionList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Question1ToolStripMenuItem, Me.Question2ToolStripMenuItem})
        Me.mnuQuestionList.Name = "mnuQuestionList"
        Me.mnuQuestionList.Size = New System.Drawing.Size(132, 48)
        '
        'Question1ToolStripMenuItem
        '
        Me.Question1ToolStripMenuItem.Name = "Question1ToolStripMenuItem"
        Me.Question1ToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.Question1ToolStripMenuItem.Text = "Question 1"
        '
        'Question2ToolStripMenuItem
        '
        Me.Question2ToolStripMenuItem.Name = "Question2ToolStripMenuItem"
        Me.Question2ToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.Question2ToolStripMenuItem.Text = "Question 2"
        '
        'pnlQuestionInfo
        '
        Me.pnlQuestionInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlQuestionInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlQuestionInfo.Controls.Add(Me.btnPrevious)
        Me.pnlQuestionInfo.Controls.Add(Me.lblSlidesLarge)
        Me.pnlQuestionInfo.Controls.Add(Me.btnNext)
        Me.pnlQuestionInfo.Controls.Add(Me.pnlBlockRight)
        Me.pnlQuestionInfo.Controls.Add(Me.pnlBlockLeft)
        Me.pnlQuestionInfo.Controls.Add(Me.lblQuestion)
        Me.pnlQuestionInfo.Location = New System.Drawing.Point(3, 70)
        Me.pnlQuestionInfo.Name = "pnlQuestionInfo"
        Me.pnlQuestionInfo.Size = New System.Drawing.Size(372, 39)
        Me.pnlQuestionInfo.TabIndex = 22
        '
        'btnPrevious
        '
        Me.btnPrevious.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnPrevious.AutoAdjustImageColor = True
        Me.btnPrevious.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPrevious.ButtonAlpha = 0
        Me.btnPrevious.ButtonText = Nothing
        Me.btnPrevious.DefaultImageColor = DefaultImageColor.Black
        Me.btnPrevious.DropDownContextMenuStrip = Nothing
        Me.btnPrevious.ForeColor = System.Drawing.Color.White
        Me.btnPrevious.Image = CType(resources.GetObject("btnPrevious.Image"), System.Drawing.Image)
        Me.btnPrevious.Location = New System.Drawing.Point(23, 12)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Selected = False
        Me.btnPrevious.ShowFocus = True
        Me.btnPrevious.Size = New System.Drawing.Size(20, 20)
        Me.btnPrevious.TabIndex = 19
        Me.btnPrevious.Toggleable = False
        '
        'lblSlidesLarge
        '
        Me.lblSlidesLarge.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSlidesLarge.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.lblSlidesLarge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlidesLarge.ForeColor = System.Drawing.Color.White
        Me.lblSlidesLarge.Location = New System.Drawing.Point(49, 12)
        Me.lblSlidesLarge.Name = "lblSlidesLarge"
        Me.lblSlidesLarge.Size = New System.Drawing.Size(270, 16)
        Me.lblSlidesLarge.TabIndex = 26
        Me.lblSlidesLarge.Text = "1/4"
        Me.lblSlidesLarge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSlidesLarge.Visible = False
        '
        'btnNext
        '
        Me.btnNext.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnNext.AutoAdjustImageColor = True
        Me.btnNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNext.ButtonAlpha = 0
        Me.btnNext.ButtonText = Nothing
        Me.btnNext.DefaultImageColor = DefaultImageColor.Black
        Me.btnNext.DropDownContextMenuStrip = Nothing
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.Location = New System.Drawing.Point(325, 12)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Selected = False
        Me.btnNext.ShowFocus = True
        Me.btnNext.Size = New System.Drawing.Size(20, 20)
        Me.btnNext.TabIndex = 20
        Me.btnNext.Toggleable = False
        '
        'pnlBlockRight
        '
        Me.pnlBlockRight.Location = New System.Drawing.Point(336, 1)
        Me.pnlBlockRight.Name = "pnlBlockRight"
        Me.pnlBlockRight.Size = New System.Drawing.Size(51, 39)
        Me.pnlBlockRight.TabIndex = 23
        '
        'pnlBlockLeft
        '
        Me.pnlBlockLeft.Location = New System.Drawing.Point(0, 1)
        Me.pnlBlockLeft.Name = "pnlBlockLeft"
        Me.pnlBlockLeft.Size = New System.Drawing.Size(31, 39)
        Me.pnlBlockLeft.TabIndex = 22
        '
        'pnlPollInfo
        '
        Me.pnlPollInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnlPollInfo.Controls.Add(Me.lblResponsesCaption)
        Me.pnlPollInfo.Controls.Add(Me.lblFeedbackCaption)
        Me.pnlPollInfo.Controls.Add(Me.lblFeedback)
        Me.pnlPollInfo.Controls.Add(Me.lblResponses)
        Me.pnlPollInfo.Controls.Add(Me.pnlDivider)
        Me.pnlPollInfo.Location = New System.Drawing.Point(132, 25)
        Me.pnlPollInfo.Name = "pnlPollInfo"
        Me.pnlPollInfo.Size = New System.Drawing.Size(214, 40)
        Me.pnlPollInfo.TabIndex = 23
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'tmrMarquee
        '
        Me.tmrMarquee.Interval = 30
        '
        'lblSlidesSmall
        '
        Me.lblSlidesSmall.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSlidesSmall.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.lblSlidesSmall.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSlidesSmall.ForeColor = System.Drawing.Color.White
        Me.lblSlidesSmall.Location = New System.Drawing.Point(266, 115)
        Me.lblSlidesSmall.Name = "lblSlidesSmall"
        Me.lblSlidesSmall.Size = New System.Drawing.Size(65, 18)
        Me.lblSlidesSmall.TabIndex = 29
        Me.lblSlidesSmall.Text = "1/3"
        Me.lblSlidesSmall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSeparator
        '
        Me.lblSeparator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSeparator.BackColor = System.Drawing.Color.Transparent
        Me.lblSeparator.ForeColor = System.Drawing.Color.White
        Me.lblSeparator.Image = CType(resources.GetObject("lblSeparator.Image"), System.Drawing.Image)
        Me.lblSeparator.Location = New System.Drawing.Point(21, 110)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.Size = New System.Drawing.Size(331, 2)
        Me.lblSeparator.TabIndex = 33
        '
        'btnFormIcon
        '
        Me.btnFormIcon.AutoAdjustImageColor = False
        Me.btnFormIcon.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnFormIcon.ButtonAlpha = 0
        Me.btnFormIcon.ButtonText = Nothing
        Me.btnFormIcon.DefaultImageColor = DefaultImageColor.Black
        Me.btnFormIcon.DropDownContextMenuStrip = Nothing
        Me.btnFormIcon.Image = My.Resources.Resources.tp_icon
        Me.btnFormIcon.Location = New System.Drawing.Point(5, 5)
        Me.btnFormIcon.Name = "btnFormIcon"
        Me.btnFormIcon.Selected = False
        Me.btnFormIcon.ShowFocus = False
        Me.btnFormIcon.Size = New System.Drawing.Size(16, 16)
        Me.btnFormIcon.TabIndex = 32
        Me.btnFormIcon.Toggleable = False
        '
        'btnMinimize
        '
        Me.btnMinimize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMinimize.AutoAdjustImageColor = True
        Me.btnMinimize.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMinimize.ButtonAlpha = 0
        Me.btnMinimize.ButtonText = Nothing
        Me.btnMinimize.DefaultImageColor = DefaultImageColor.Black
        Me.btnMinimize.DropDownContextMenuStrip = Nothing
        Me.btnMinimize.ForeColor = System.Drawing.Color.White
        Me.btnMinimize.Image = CType(resources.GetObject("btnMinimize.Image"), System.Drawing.Image)
        Me.btnMinimize.Location = New System.Drawing.Point(339, 4)
        Me.btnMinimize.Name = "btnMinimize"
        Me.btnMinimize.Selected = False
        Me.btnMinimize.ShowFocus = True
        Me.btnMinimize.Size = New System.Drawing.Size(15, 15)
        Me.btnMinimize.TabIndex = 31
        Me.btnMinimize.Toggleable = False
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.AutoAdjustImageColor = True
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.ButtonAlpha = 0
        Me.btnClose.ButtonText = Nothing
        Me.btnClose.DefaultImageColor = DefaultImageColor.Black
        Me.btnClose.DropDownContextMenuStrip = Nothing
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(355, 4)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Selected = False
        Me.btnClose.ShowFocus = True
        Me.btnClose.Size = New System.Drawing.Size(16, 16)
        Me.btnClose.TabIndex = 30
        Me.btnClose.Toggleable = False
        '
        'btnPresentation
        '
        Me.btnPresentation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPresentation.AutoAdjustImageColor = True
        Me.btnPresentation.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPresentation.ButtonAlpha = 0
        Me.btnPresentation.ButtonText = Nothing
        Me.btnPresentation.DefaultImageColor = DefaultImageColor.Black
        Me.btnPresentation.DropDownContextMenuStrip = Nothing
        Me.btnPresentation.ForeColor = System.Drawing.Color.White
        Me.btnPresentation.Image = CType(resources.GetObject("btnPresentation.Image"), System.Drawing.Image)
        Me.btnPresentation.Location = New System.Drawing.Point(331, 116)
        Me.btnPresentation.Name = "btnPresentation"
        Me.btnPresentation.Selected = False
        Me.btnPresentation.ShowFocus = True
        Me.btnPresentation.Size = New System.Drawing.Size(21, 18)
        Me.btnPresentation.TabIndex = 28
        Me.btnPresentation.Toggleable = True
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.AutoAdjustImageColor = False
        Me.btnMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnMenu.ButtonAlpha = 0
        Me.btnMenu.ButtonText = Nothing
        Me.btnMenu.DefaultImageColor = DefaultImageColor.Black
        Me.btnMenu.DropDownContextMenuStrip = Nothing
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMenu.Location = New System.Drawing.Point(5, 118)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Selected = False
        Me.btnMenu.ShowFocus = True
        Me.btnMenu.Size = New System.Drawing.Size(20, 15)
        Me.btnMenu.TabIndex = 0
        Me.btnMenu.Toggleable = False
        '
        'btnInfo
        '
        Me.btnInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInfo.AutoAdjustImageColor = True
        Me.btnInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnInfo.ButtonAlpha = 0
        Me.btnInfo.ButtonText = Nothing
        Me.btnInfo.DefaultImageColor = DefaultImageColor.Black
        Me.btnInfo.DropDownContextMenuStrip = Nothing
        Me.btnInfo.ForeColor = System.Drawing.Color.White
        Me.btnInfo.Image = CType(resources.GetObject("btnInfo.Image"), System.Drawing.Image)
        Me.btnInfo.Location = New System.Drawing.Point(353, 116)
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Selected = False
        Me.btnInfo.ShowFocus = True
        Me.btnInfo.Size = New System.Drawing.Size(21, 18)
        Me.btnInfo.TabIndex = 10
        Me.btnInfo.Toggleable = False
        '
        'btnCharts
        '
        Me.btnCharts.AutoAdjustImageColor = True
        Me.btnCharts.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCharts.ButtonAlpha = 0
        Me.btnCharts.ButtonText = Nothing
        Me.btnCharts.DefaultImageColor = DefaultImageColor.Black
        Me.btnCharts.DropDownContextMenuStrip = Nothing
        Me.btnCharts.ForeColor = System.Drawing.Color.White
        Me.btnCharts.Image = CType(resources.GetObject("btnCharts.Image"), System.Drawing.Image)
        Me.btnCharts.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCharts.Location = New System.Drawing.Point(88, 29)
        Me.btnCharts.Name = "btnCharts"
        Me.btnCharts.Selected = False
        Me.btnCharts.ShowFocus = True
        Me.btnCharts.Size = New System.Drawing.Size(36, 36)
        Me.btnCharts.TabIndex = 11
        Me.btnCharts.Toggleable = True
        '
        'btnPoll
        '
        Me.btnPoll.AutoAdjustImageColor = True
        Me.btnPoll.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPoll.ButtonAlpha = 0
        Me.btnPoll.ButtonText = Nothing
        Me.btnPoll.DefaultImageColor = DefaultImageColor.Black
        Me.btnPoll.DropDownContextMenuStrip = Nothing
        Me.btnPoll.ForeColor = System.Drawing.Color.White
        Me.btnPoll.Image = My.Resources.Resources.poll_small4
        Me.btnPoll.Location = New System.Drawing.Point(45, 29)
        Me.btnPoll.Name = "btnPoll"
        Me.btnPoll.Selected = False
        Me.btnPoll.ShowFocus = True
        Me.btnPoll.Size = New System.Drawing.Size(36, 36)
        Me.btnPoll.TabIndex = 12
        Me.btnPoll.Toggleable = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(376, 136)
        Me.Controls.Add(Me.lblSeparator)
        Me.Controls.Add(Me.btnFormIcon)
        Me.Controls.Add(Me.btnMinimize)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblSlidesSmall)
        Me.Controls.Add(Me.btnPresentation)
        Me.Controls.Add(Me.pnlPollInfo)
        Me.Controls.Add(Me.pnlQuestionInfo)
        Me.Controls.Add(Me.btnMenu)
        Me.Controls.Add(Me.btnInfo)
        Me.Controls.Add(Me.btnCharts)
        Me.Controls.Add(Me.btnPoll)
        Me.Controls.Add(Me.lblPollingStatus)
        Me.CornerRadius = 50
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.FormTitle = "Test Title"
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.PillGradientOffset = -19
        Me.PillHeight = 45
        Me.PillInset = 25
        Me.Text = "   "
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.mnuStartPollingContainer.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuQuestionList.ResumeLayout(False)
        Me.pnlQuestionInfo.ResumeLayout(False)
        Me.pnlQuestionInfo.PerformLayout()
        Me.pnlPollInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
