Partial Class frmMain
    Inherits PillBoxForm

    Friend WithEvents mnuStartPolling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStopPolling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents HereToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblPollingStatus As SyraTix.TPLabel
    Friend WithEvents btnInfo As SyraTix.TPButton
    Friend WithEvents btnCharts As SyraTix.TPButton
    Friend WithEvents btnPoll As SyraTix.TPButton
    Friend WithEvents pnlDivider As System.Windows.Forms.Panel
    Friend WithEvents btnMenu As SyraTix.TPButton
    Friend WithEvents nicoTPAW As System.Windows.Forms.NotifyIcon
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdateChart As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents mnuSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQuestion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuParticipant As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractScreenshots As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLMS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuResponseWare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadPList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnonymous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBrowse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPListWiz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPListEd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuLoginInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuItemQuestionInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFeedback As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSessionViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuResetSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContinueSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveSession As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditQuestionList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseQuestionList As System.Windows.Forms.ToolStripMenuItem
End Class
