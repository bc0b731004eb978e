Partial Class frmExportWiz
    Inherits SyraTix.TPForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportWiz))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("")
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Questions (uncheck to exclude)", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Answers", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Participant List Fields", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Scoring Methods", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Select Bonus Questions", System.Windows.Forms.HorizontalAlignment.Left)
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.pnlChoose = New System.Windows.Forms.Panel()
        Me.TpSepSessions = New SYRATIX.TPTitleSeparator()
        Me.btnMenu = New SYRATIX.TPButton()
        Me.lblAsterisk = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.lblScheme = New System.Windows.Forms.Label()
        Me.lvSessions = New System.Windows.Forms.ListView()
        Me.colName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SortMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSessSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelSess = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.optQuick = New System.Windows.Forms.RadioButton()
        Me.optWiz = New System.Windows.Forms.RadioButton()
        Me.cboSchemes = New System.Windows.Forms.ComboBox()
        Me.lblStep1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlTabs = New System.Windows.Forms.Panel()
        Me.lblTabs = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabQues = New System.Windows.Forms.TabPage()
        Me.chkQnA = New System.Windows.Forms.CheckBox()
        Me.splitQnA = New System.Windows.Forms.SplitContainer()
        Me.lvQues = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboAnswers = New System.Windows.Forms.ComboBox()
        Me.lvAnswers = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tabPart = New System.Windows.Forms.TabPage()
        Me.chkPart = New System.Windows.Forms.CheckBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dgvInfo = New System.Windows.Forms.DataGridView()
        Me.tabResps = New System.Windows.Forms.TabPage()
        Me.chkResp = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cboShowRes = New System.Windows.Forms.ComboBox()
        Me.lvResps = New System.Windows.Forms.ListView()
        Me.tabScoring = New System.Windows.Forms.TabPage()
        Me.chkScoring = New System.Windows.Forms.CheckBox()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.lvScoring = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cboF = New System.Windows.Forms.ComboBox()
        Me.lblF = New System.Windows.Forms.Label()
        Me.lblD = New System.Windows.Forms.Label()
        Me.lblC = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblA = New System.Windows.Forms.Label()
        Me.lblScale = New System.Windows.Forms.Label()
        Me.cboDLow = New System.Windows.Forms.ComboBox()
        Me.cboCLow = New System.Windows.Forms.ComboBox()
        Me.cboMax = New System.Windows.Forms.ComboBox()
        Me.cboALow = New System.Windows.Forms.ComboBox()
        Me.cboBLow = New System.Windows.Forms.ComboBox()
        Me.chkTotPts = New System.Windows.Forms.CheckBox()
        Me.lblBonus = New System.Windows.Forms.Label()
        Me.numTotPoints = New System.Windows.Forms.NumericUpDown()
        Me.lvBonus = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cboCalc = New System.Windows.Forms.ComboBox()
        Me.lblExample = New System.Windows.Forms.Label()
        Me.grpJoin = New System.Windows.Forms.GroupBox()
        Me.txtJoin = New System.Windows.Forms.TextBox()
        Me.optJUserDef = New System.Windows.Forms.RadioButton()
        Me.optJSpace = New System.Windows.Forms.RadioButton()
        Me.optJTab = New System.Windows.Forms.RadioButton()
        Me.optJSemi = New System.Windows.Forms.RadioButton()
        Me.optJComma = New System.Windows.Forms.RadioButton()
        Me.lvExportFields = New System.Windows.Forms.ListView()
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.JoinMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuJoin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpTextQual = New System.Windows.Forms.GroupBox()
        Me.cboTextQual = New System.Windows.Forms.ComboBox()
        Me.grpDel = New System.Windows.Forms.GroupBox()
        Me.txtDel = New System.Windows.Forms.TextBox()
        Me.numDel = New System.Windows.Forms.NumericUpDown()
        Me.optDUserDef = New System.Windows.Forms.RadioButton()
        Me.optDSpace = New System.Windows.Forms.RadioButton()
        Me.optDTab = New System.Windows.Forms.RadioButton()
        Me.optDSemi = New System.Windows.Forms.RadioButton()
        Me.optDComma = New System.Windows.Forms.RadioButton()
        Me.txtExample = New System.Windows.Forms.TextBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.pnlExport = New System.Windows.Forms.Panel()
        Me.btnSave = New SYRATIX.TPButton()
        Me.txtExport = New System.Windows.Forms.TextBox()
        Me.lblExport = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnJoinBlank = New SYRATIX.TPButton()
        Me.pnlFormat = New System.Windows.Forms.Panel()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.TpSepTitle = New SYRATIX.TPTitleSeparator()
        Me.SaveMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMain.SuspendLayout
        Me.pnlChoose.SuspendLayout
        Me.SortMenu.SuspendLayout
        Me.pnlTabs.SuspendLayout
        Me.TabControl1.SuspendLayout
        Me.tabQues.SuspendLayout
        Me.splitQnA.Panel1.SuspendLayout
        Me.splitQnA.Panel2.SuspendLayout
        Me.splitQnA.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.tabPart.SuspendLayout
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        CType(Me.dgvInfo,System.ComponentModel.ISupportInitialize).BeginInit
        Me.tabResps.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.tabScoring.SuspendLayout
        Me.SplitContainer3.Panel1.SuspendLayout
        Me.SplitContainer3.Panel2.SuspendLayout
        Me.SplitContainer3.SuspendLayout
        Me.SplitContainer4.Panel1.SuspendLayout
        Me.SplitContainer4.Panel2.SuspendLayout
        Me.SplitContainer4.SuspendLayout
        CType(Me.numTotPoints,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpJoin.SuspendLayout
        Me.JoinMenu.SuspendLayout
        Me.grpTextQual.SuspendLayout
        Me.grpDel.SuspendLayout
        CType(Me.numDel,System.ComponentModel.ISupportInitialize).BeginInit
        Me.pnlExport.SuspendLayout
        Me.pnlFormat.SuspendLayout
        Me.SplitContainer5.Panel1.SuspendLayout
        Me.SplitContainer5.Panel2.SuspendLayout
        Me.SplitContainer5.SuspendLayout
        Me.SaveMenu.SuspendLayout
        Me.SuspendLayout
        '
        'btnBack
        '
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnBack.Location = New System.Drawing.Point(459, 395)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = true
        Me.btnBack.Visible = false
        '
        'btnNext
        '
        Me.btnNext.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnNext.Location = New System.Drawing.Point(535, 395)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = true
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.lblStep)
        Me.pnlMain.Controls.Add(Me.pnlChoose)
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnNext)
        Me.pnlMain.Controls.Add(Me.btnBack)
        Me.pnlMain.Location = New System.Drawing.Point(9, 11)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(616, 432)
        Me.pnlMain.TabIndex = 5
        '
        'lblStep
        '
        Me.lblStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblStep.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblStep.Location = New System.Drawing.Point(173, 395)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(270, 23)
        Me.lblStep.TabIndex = 9
        Me.lblStep.Text = "Step 1 of 4"
        Me.lblStep.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlChoose
        '
        Me.pnlChoose.Controls.Add(Me.TpSepSessions)
        Me.pnlChoose.Controls.Add(Me.btnMenu)
        Me.pnlChoose.Controls.Add(Me.lblAsterisk)
        Me.pnlChoose.Controls.Add(Me.btnBrowse)
        Me.pnlChoose.Controls.Add(Me.lblScheme)
        Me.pnlChoose.Controls.Add(Me.lvSessions)
        Me.pnlChoose.Controls.Add(Me.optQuick)
        Me.pnlChoose.Controls.Add(Me.optWiz)
        Me.pnlChoose.Controls.Add(Me.cboSchemes)
        Me.pnlChoose.Controls.Add(Me.lblStep1)
        Me.pnlChoose.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlChoose.Location = New System.Drawing.Point(0, 0)
        Me.pnlChoose.Name = "pnlChoose"
        Me.pnlChoose.Size = New System.Drawing.Size(616, 386)
        Me.pnlChoose.TabIndex = 7
        '
        'TpSepSessions
        '
        Me.TpSepSessions.BackColor = System.Drawing.Color.Transparent
        Me.TpSepSessions.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TpSepSessions.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.TpSepSessions.LineThickness = 1
        Me.TpSepSessions.Location = New System.Drawing.Point(36, 192)
        Me.TpSepSessions.Name = "TpSepSessions"
        Me.TpSepSessions.Size = New System.Drawing.Size(519, 19)
        Me.TpSepSessions.TabIndex = 20
        Me.TpSepSessions.Text = "Sessions"
        Me.TpSepSessions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnMenu.AutoAdjustImageColor = false
        Me.btnMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnMenu.ButtonAlpha = 0
        Me.btnMenu.ButtonText = Nothing
        Me.btnMenu.DefaultImageColor = SYRATIX.DefaultImageColor.Black
        Me.btnMenu.DropDownContextMenuStrip = Nothing
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"),System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMenu.Location = New System.Drawing.Point(10, 194)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Selected = false
        Me.btnMenu.ShowFocus = true
        Me.btnMenu.Size = New System.Drawing.Size(20, 15)
        Me.btnMenu.TabIndex = 19
        Me.btnMenu.Toggleable = false
        Me.ToolTip1.SetToolTip(Me.btnMenu, "Sort by session or date")
        '
        'lblAsterisk
        '
        Me.lblAsterisk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblAsterisk.Location = New System.Drawing.Point(26, 363)
        Me.lblAsterisk.Name = "lblAsterisk"
        Me.lblAsterisk.Size = New System.Drawing.Size(417, 13)
        Me.lblAsterisk.TabIndex = 11
        Me.lblAsterisk.Text = "* Scheme can't be edited"
        '
        'btnBrowse
        '
        Me.btnBrowse.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(257, 156)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = true
        '
        'lblScheme
        '
        Me.lblScheme.AutoEllipsis = true
        Me.lblScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblScheme.Location = New System.Drawing.Point(29, 121)
        Me.lblScheme.Name = "lblScheme"
        Me.lblScheme.Size = New System.Drawing.Size(557, 30)
        Me.lblScheme.TabIndex = 9
        Me.lblScheme.Text = "Select a previously created scheme for your data export or optionally create a ne"& _ 
    "w scheme"
        Me.lblScheme.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lvSessions
        '
        Me.lvSessions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvSessions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colDate})
        Me.lvSessions.ContextMenuStrip = Me.SortMenu
        Me.lvSessions.FullRowSelect = true
        Me.lvSessions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvSessions.HideSelection = false
        Me.lvSessions.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lvSessions.Location = New System.Drawing.Point(32, 212)
        Me.lvSessions.MultiSelect = false
        Me.lvSessions.Name = "lvSessions"
        Me.lvSessions.ShowGroups = false
        Me.lvSessions.Size = New System.Drawing.Size(573, 134)
        Me.lvSessions.TabIndex = 8
        Me.lvSessions.UseCompatibleStateImageBehavior = false
        Me.lvSessions.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 400
        '
        'colDate
        '
        Me.colDate.Text = "Date"
        Me.colDate.Width = 138
        '
        'SortMenu
        '
        Me.SortMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSessSort, Me.mnuDateSort, Me.ToolStripSeparator1, Me.mnuImport, Me.mnuDelSess, Me.mnuRefresh})
        Me.SortMenu.Name = "SortMenu"
        Me.SortMenu.Size = New System.Drawing.Size(256, 120)
        '
        'mnuSessSort
        '
        Me.mnuSessSort.Name = "mnuSessSort"
        Me.mnuSessSort.Size = New System.Drawing.Size(255, 22)
        Me.mnuSessSort.Text = "Sort by Session"
        '
        'mnuDateSort
        '
        Me.mnuDateSort.Name = "mnuDateSort"
        Me.mnuDateSort.Size = New System.Drawing.Size(255, 22)
        Me.mnuDateSort.Text = "Sort by Date"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(252, 6)
        '
        'mnuImport
        '
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(255, 22)
        Me.mnuImport.Text = "Import Session"
        '
        'mnuDelSess
        '
        Me.mnuDelSess.Name = "mnuDelSess"
        Me.mnuDelSess.Size = New System.Drawing.Size(255, 22)
        Me.mnuDelSess.Text = "Delete Session"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRefresh.Size = New System.Drawing.Size(255, 22)
        Me.mnuRefresh.Text = "Refresh Schemes/Sessions (F5)"
        '
        'optQuick
        '
        Me.optQuick.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optQuick.Location = New System.Drawing.Point(10, 85)
        Me.optQuick.Name = "optQuick"
        Me.optQuick.Size = New System.Drawing.Size(572, 33)
        Me.optQuick.TabIndex = 6
        Me.optQuick.Text = "Use a previously created export scheme and quickly export the data"
        Me.optQuick.UseVisualStyleBackColor = true
        '
        'optWiz
        '
        Me.optWiz.Checked = true
        Me.optWiz.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.optWiz.Location = New System.Drawing.Point(10, 62)
        Me.optWiz.Name = "optWiz"
        Me.optWiz.Size = New System.Drawing.Size(572, 17)
        Me.optWiz.TabIndex = 5
        Me.optWiz.TabStop = true
        Me.optWiz.Text = "Create or Edit Export Schemes"
        Me.optWiz.UseVisualStyleBackColor = true
        '
        'cboSchemes
        '
        Me.cboSchemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSchemes.DropDownWidth = 200
        Me.cboSchemes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboSchemes.FormattingEnabled = true
        Me.cboSchemes.Location = New System.Drawing.Point(32, 157)
        Me.cboSchemes.Name = "cboSchemes"
        Me.cboSchemes.Size = New System.Drawing.Size(219, 21)
        Me.cboSchemes.TabIndex = 7
        '
        'lblStep1
        '
        Me.lblStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblStep1.BackColor = System.Drawing.Color.White
        Me.lblStep1.Font = New System.Drawing.Font("Tahoma", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblStep1.Location = New System.Drawing.Point(4, 3)
        Me.lblStep1.Name = "lblStep1"
        Me.lblStep1.Size = New System.Drawing.Size(608, 41)
        Me.lblStep1.TabIndex = 4
        Me.lblStep1.Text = "Export Wizard"
        Me.lblStep1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnCancel.Location = New System.Drawing.Point(7, 395)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'pnlTabs
        '
        Me.pnlTabs.BackColor = System.Drawing.Color.White
        Me.pnlTabs.Controls.Add(Me.lblTabs)
        Me.pnlTabs.Controls.Add(Me.TabControl1)
        Me.pnlTabs.Location = New System.Drawing.Point(649, 11)
        Me.pnlTabs.Name = "pnlTabs"
        Me.pnlTabs.Size = New System.Drawing.Size(616, 386)
        Me.pnlTabs.TabIndex = 4
        Me.pnlTabs.Visible = false
        '
        'lblTabs
        '
        Me.lblTabs.Font = New System.Drawing.Font("Tahoma", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTabs.Location = New System.Drawing.Point(4, 3)
        Me.lblTabs.Name = "lblTabs"
        Me.lblTabs.Size = New System.Drawing.Size(608, 41)
        Me.lblTabs.TabIndex = 1
        Me.lblTabs.Text = "Data Customization"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabQues)
        Me.TabControl1.Controls.Add(Me.tabPart)
        Me.TabControl1.Controls.Add(Me.tabResps)
        Me.TabControl1.Controls.Add(Me.tabScoring)
        Me.TabControl1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TabControl1.Location = New System.Drawing.Point(7, 47)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(604, 336)
        Me.TabControl1.TabIndex = 0
        '
        'tabQues
        '
        Me.tabQues.Controls.Add(Me.chkQnA)
        Me.tabQues.Controls.Add(Me.splitQnA)
        Me.tabQues.Location = New System.Drawing.Point(4, 22)
        Me.tabQues.Name = "tabQues"
        Me.tabQues.Padding = New System.Windows.Forms.Padding(3)
        Me.tabQues.Size = New System.Drawing.Size(596, 310)
        Me.tabQues.TabIndex = 0
        Me.tabQues.Text = "Questions and Answers"
        Me.tabQues.UseVisualStyleBackColor = true
        '
        'chkQnA
        '
        Me.chkQnA.AutoSize = true
        Me.chkQnA.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkQnA.Location = New System.Drawing.Point(8, 5)
        Me.chkQnA.Name = "chkQnA"
        Me.chkQnA.Size = New System.Drawing.Size(233, 17)
        Me.chkQnA.TabIndex = 2
        Me.chkQnA.Text = "Exclude questions and answers information"
        Me.chkQnA.UseVisualStyleBackColor = true
        '
        'splitQnA
        '
        Me.splitQnA.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.splitQnA.Location = New System.Drawing.Point(3, 26)
        Me.splitQnA.Name = "splitQnA"
        '
        'splitQnA.Panel1
        '
        Me.splitQnA.Panel1.Controls.Add(Me.lvQues)
        '
        'splitQnA.Panel2
        '
        Me.splitQnA.Panel2.Controls.Add(Me.Panel1)
        Me.splitQnA.Panel2.Controls.Add(Me.lvAnswers)
        Me.splitQnA.Size = New System.Drawing.Size(590, 281)
        Me.splitQnA.SplitterDistance = 325
        Me.splitQnA.TabIndex = 1
        '
        'lvQues
        '
        Me.lvQues.CheckBoxes = true
        Me.lvQues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lvQues.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvQues.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lvQues.FullRowSelect = true
        Me.lvQues.GridLines = true
        ListViewGroup1.Header = "Questions (uncheck to exclude)"
        ListViewGroup1.Name = "grpQues"
        Me.lvQues.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1})
        Me.lvQues.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvQues.HideSelection = false
        Me.lvQues.Location = New System.Drawing.Point(0, 0)
        Me.lvQues.MultiSelect = false
        Me.lvQues.Name = "lvQues"
        Me.lvQues.ShowItemToolTips = true
        Me.lvQues.Size = New System.Drawing.Size(325, 281)
        Me.lvQues.TabIndex = 0
        Me.lvQues.UseCompatibleStateImageBehavior = false
        Me.lvQues.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Width = 300
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.cboAnswers)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 235)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(261, 46)
        Me.Panel1.TabIndex = 9
        '
        'cboAnswers
        '
        Me.cboAnswers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnswers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cboAnswers.FormattingEnabled = true
        Me.cboAnswers.Location = New System.Drawing.Point(3, 12)
        Me.cboAnswers.Name = "cboAnswers"
        Me.cboAnswers.Size = New System.Drawing.Size(254, 21)
        Me.cboAnswers.TabIndex = 8
        '
        'lvAnswers
        '
        Me.lvAnswers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader6})
        Me.lvAnswers.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvAnswers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        ListViewGroup2.Header = "Answers"
        ListViewGroup2.Name = "grpAns"
        Me.lvAnswers.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup2})
        Me.lvAnswers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvAnswers.HideSelection = false
        Me.lvAnswers.Location = New System.Drawing.Point(0, 0)
        Me.lvAnswers.MultiSelect = false
        Me.lvAnswers.Name = "lvAnswers"
        Me.lvAnswers.Size = New System.Drawing.Size(261, 234)
        Me.lvAnswers.TabIndex = 1
        Me.lvAnswers.UseCompatibleStateImageBehavior = false
        Me.lvAnswers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Width = 180
        '
        'tabPart
        '
        Me.tabPart.Controls.Add(Me.chkPart)
        Me.tabPart.Controls.Add(Me.SplitContainer1)
        Me.tabPart.Location = New System.Drawing.Point(4, 22)
        Me.tabPart.Name = "tabPart"
        Me.tabPart.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPart.Size = New System.Drawing.Size(596, 310)
        Me.tabPart.TabIndex = 1
        Me.tabPart.Text = "Participant Information"
        Me.tabPart.UseVisualStyleBackColor = true
        '
        'chkPart
        '
        Me.chkPart.AutoSize = true
        Me.chkPart.Location = New System.Drawing.Point(8, 5)
        Me.chkPart.Name = "chkPart"
        Me.chkPart.Size = New System.Drawing.Size(174, 17)
        Me.chkPart.TabIndex = 2
        Me.chkPart.Text = "Exclude participant information"
        Me.chkPart.UseVisualStyleBackColor = true
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvFields)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvInfo)
        Me.SplitContainer1.Size = New System.Drawing.Size(590, 282)
        Me.SplitContainer1.SplitterDistance = 196
        Me.SplitContainer1.TabIndex = 1
        '
        'lvFields
        '
        Me.lvFields.CheckBoxes = true
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.lvFields.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup3.Header = "Participant List Fields"
        ListViewGroup3.Name = "ListViewGroup1"
        Me.lvFields.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup3})
        Me.lvFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFields.Location = New System.Drawing.Point(0, 0)
        Me.lvFields.MultiSelect = false
        Me.lvFields.Name = "lvFields"
        Me.lvFields.Size = New System.Drawing.Size(196, 282)
        Me.lvFields.TabIndex = 0
        Me.lvFields.UseCompatibleStateImageBehavior = false
        Me.lvFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Width = 180
        '
        'dgvInfo
        '
        Me.dgvInfo.AllowUserToAddRows = false
        Me.dgvInfo.AllowUserToDeleteRows = false
        Me.dgvInfo.AllowUserToResizeColumns = false
        Me.dgvInfo.AllowUserToResizeRows = false
        Me.dgvInfo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvInfo.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgvInfo.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.RaisedHorizontal
        Me.dgvInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInfo.Location = New System.Drawing.Point(0, 0)
        Me.dgvInfo.MultiSelect = false
        Me.dgvInfo.Name = "dgvInfo"
        Me.dgvInfo.ReadOnly = true
        Me.dgvInfo.RowHeadersVisible = false
        Me.dgvInfo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInfo.Size = New System.Drawing.Size(390, 282)
        Me.dgvInfo.TabIndex = 0
        '
        'tabResps
        '
        Me.tabResps.Controls.Add(Me.chkResp)
        Me.tabResps.Controls.Add(Me.Panel2)
        Me.tabResps.Controls.Add(Me.lvResps)
        Me.tabResps.Location = New System.Drawing.Point(4, 22)
        Me.tabResps.Name = "tabResps"
        Me.tabResps.Size = New System.Drawing.Size(596, 310)
        Me.tabResps.TabIndex = 2
        Me.tabResps.Text = "Responses"
        Me.tabResps.UseVisualStyleBackColor = true
        '
        'chkResp
        '
        Me.chkResp.AutoSize = true
        Me.chkResp.Location = New System.Drawing.Point(8, 5)
        Me.chkResp.Name = "chkResp"
        Me.chkResp.Size = New System.Drawing.Size(167, 17)
        Me.chkResp.TabIndex = 3
        Me.chkResp.Text = "Exclude response information"
        Me.chkResp.UseVisualStyleBackColor = true
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.cboShowRes)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 268)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(596, 42)
        Me.Panel2.TabIndex = 2
        '
        'cboShowRes
        '
        Me.cboShowRes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShowRes.FormattingEnabled = true
        Me.cboShowRes.Location = New System.Drawing.Point(402, 10)
        Me.cboShowRes.Name = "cboShowRes"
        Me.cboShowRes.Size = New System.Drawing.Size(190, 21)
        Me.cboShowRes.TabIndex = 1
        '
        'lvResps
        '
        Me.lvResps.FullRowSelect = true
        Me.lvResps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvResps.Location = New System.Drawing.Point(0, 24)
        Me.lvResps.MultiSelect = false
        Me.lvResps.Name = "lvResps"
        Me.lvResps.Scrollable = false
        Me.lvResps.Size = New System.Drawing.Size(596, 240)
        Me.lvResps.TabIndex = 0
        Me.lvResps.UseCompatibleStateImageBehavior = false
        Me.lvResps.View = System.Windows.Forms.View.Details
        '
        'tabScoring
        '
        Me.tabScoring.Controls.Add(Me.chkScoring)
        Me.tabScoring.Controls.Add(Me.SplitContainer3)
        Me.tabScoring.Location = New System.Drawing.Point(4, 22)
        Me.tabScoring.Name = "tabScoring"
        Me.tabScoring.Size = New System.Drawing.Size(596, 310)
        Me.tabScoring.TabIndex = 3
        Me.tabScoring.Text = "Scores"
        Me.tabScoring.UseVisualStyleBackColor = true
        '
        'chkScoring
        '
        Me.chkScoring.AutoSize = true
        Me.chkScoring.Location = New System.Drawing.Point(8, 5)
        Me.chkScoring.Name = "chkScoring"
        Me.chkScoring.Size = New System.Drawing.Size(157, 17)
        Me.chkScoring.TabIndex = 1
        Me.chkScoring.Text = "Exclude scoring information"
        Me.chkScoring.UseVisualStyleBackColor = true
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.chkTotPts)
        Me.SplitContainer3.Panel2.Controls.Add(Me.lblBonus)
        Me.SplitContainer3.Panel2.Controls.Add(Me.numTotPoints)
        Me.SplitContainer3.Panel2.Controls.Add(Me.lvBonus)
        Me.SplitContainer3.Panel2.Controls.Add(Me.cboCalc)
        Me.SplitContainer3.Size = New System.Drawing.Size(596, 285)
        Me.SplitContainer3.SplitterDistance = 266
        Me.SplitContainer3.TabIndex = 0
        '
        'SplitContainer4
        '
        Me.SplitContainer4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.IsSplitterFixed = true
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.lvScoring)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboF)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblF)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblD)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblC)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblB)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblA)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblScale)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboDLow)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboCLow)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboMax)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboALow)
        Me.SplitContainer4.Panel2.Controls.Add(Me.cboBLow)
        Me.SplitContainer4.Size = New System.Drawing.Size(266, 285)
        Me.SplitContainer4.SplitterDistance = 99
        Me.SplitContainer4.TabIndex = 0
        '
        'lvScoring
        '
        Me.lvScoring.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvScoring.CheckBoxes = true
        Me.lvScoring.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.lvScoring.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup4.Header = "Scoring Methods"
        ListViewGroup4.Name = "ScoringGroup"
        Me.lvScoring.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup4})
        Me.lvScoring.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvScoring.Location = New System.Drawing.Point(0, 0)
        Me.lvScoring.Name = "lvScoring"
        Me.lvScoring.Size = New System.Drawing.Size(264, 97)
        Me.lvScoring.TabIndex = 4
        Me.lvScoring.UseCompatibleStateImageBehavior = false
        Me.lvScoring.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 264
        '
        'cboF
        '
        Me.cboF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboF.Enabled = false
        Me.cboF.FormattingEnabled = true
        Me.cboF.Location = New System.Drawing.Point(197, 148)
        Me.cboF.Name = "cboF"
        Me.cboF.Size = New System.Drawing.Size(55, 21)
        Me.cboF.TabIndex = 13
        Me.cboF.Text = "0"
        '
        'lblF
        '
        Me.lblF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblF.Location = New System.Drawing.Point(93, 151)
        Me.lblF.Name = "lblF"
        Me.lblF.Size = New System.Drawing.Size(96, 13)
        Me.lblF.TabIndex = 12
        Me.lblF.Text = "F"
        Me.lblF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblD
        '
        Me.lblD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblD.Location = New System.Drawing.Point(93, 124)
        Me.lblD.Name = "lblD"
        Me.lblD.Size = New System.Drawing.Size(96, 13)
        Me.lblD.TabIndex = 10
        Me.lblD.Text = "D"
        Me.lblD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblC
        '
        Me.lblC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblC.Location = New System.Drawing.Point(93, 95)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(96, 13)
        Me.lblC.TabIndex = 9
        Me.lblC.Text = "C"
        Me.lblC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblB
        '
        Me.lblB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblB.Location = New System.Drawing.Point(93, 69)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(96, 13)
        Me.lblB.TabIndex = 8
        Me.lblB.Text = "B"
        Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblA
        '
        Me.lblA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblA.Location = New System.Drawing.Point(93, 42)
        Me.lblA.Name = "lblA"
        Me.lblA.Size = New System.Drawing.Size(96, 13)
        Me.lblA.TabIndex = 7
        Me.lblA.Text = "A"
        Me.lblA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblScale
        '
        Me.lblScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblScale.Location = New System.Drawing.Point(41, 15)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(145, 18)
        Me.lblScale.TabIndex = 6
        Me.lblScale.Text = "Grading scale: from 0 to"
        Me.lblScale.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDLow
        '
        Me.cboDLow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboDLow.FormattingEnabled = true
        Me.cboDLow.Location = New System.Drawing.Point(197, 120)
        Me.cboDLow.Name = "cboDLow"
        Me.cboDLow.Size = New System.Drawing.Size(55, 21)
        Me.cboDLow.TabIndex = 5
        '
        'cboCLow
        '
        Me.cboCLow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboCLow.FormattingEnabled = true
        Me.cboCLow.Location = New System.Drawing.Point(197, 93)
        Me.cboCLow.Name = "cboCLow"
        Me.cboCLow.Size = New System.Drawing.Size(55, 21)
        Me.cboCLow.TabIndex = 4
        '
        'cboMax
        '
        Me.cboMax.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboMax.FormattingEnabled = true
        Me.cboMax.Location = New System.Drawing.Point(197, 12)
        Me.cboMax.Name = "cboMax"
        Me.cboMax.Size = New System.Drawing.Size(55, 21)
        Me.cboMax.TabIndex = 3
        '
        'cboALow
        '
        Me.cboALow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboALow.FormattingEnabled = true
        Me.cboALow.Location = New System.Drawing.Point(197, 39)
        Me.cboALow.Name = "cboALow"
        Me.cboALow.Size = New System.Drawing.Size(55, 21)
        Me.cboALow.TabIndex = 1
        '
        'cboBLow
        '
        Me.cboBLow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboBLow.FormattingEnabled = true
        Me.cboBLow.Location = New System.Drawing.Point(197, 66)
        Me.cboBLow.Name = "cboBLow"
        Me.cboBLow.Size = New System.Drawing.Size(55, 21)
        Me.cboBLow.TabIndex = 0
        '
        'chkTotPts
        '
        Me.chkTotPts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.chkTotPts.AutoSize = true
        Me.chkTotPts.Location = New System.Drawing.Point(106, 37)
        Me.chkTotPts.Name = "chkTotPts"
        Me.chkTotPts.Size = New System.Drawing.Size(145, 17)
        Me.chkTotPts.TabIndex = 7
        Me.chkTotPts.Text = "Include Total Points Field"
        Me.chkTotPts.UseVisualStyleBackColor = true
        '
        'lblBonus
        '
        Me.lblBonus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblBonus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBonus.Location = New System.Drawing.Point(4, 60)
        Me.lblBonus.Name = "lblBonus"
        Me.lblBonus.Size = New System.Drawing.Size(316, 50)
        Me.lblBonus.TabIndex = 1
        Me.lblBonus.Text = "Select questions to be treated as bonus questions. Bonus information is not inclu"& _ 
    "ded in the schemes)"
        Me.lblBonus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numTotPoints
        '
        Me.numTotPoints.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.numTotPoints.Enabled = false
        Me.numTotPoints.Location = New System.Drawing.Point(255, 35)
        Me.numTotPoints.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.numTotPoints.Name = "numTotPoints"
        Me.numTotPoints.Size = New System.Drawing.Size(64, 21)
        Me.numTotPoints.TabIndex = 2
        Me.numTotPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numTotPoints.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'lvBonus
        '
        Me.lvBonus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lvBonus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lvBonus.CheckBoxes = true
        Me.lvBonus.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11})
        ListViewGroup5.Header = "Select Bonus Questions"
        ListViewGroup5.Name = "grpBonus"
        Me.lvBonus.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup5})
        Me.lvBonus.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvBonus.Location = New System.Drawing.Point(4, 113)
        Me.lvBonus.MultiSelect = false
        Me.lvBonus.Name = "lvBonus"
        Me.lvBonus.Size = New System.Drawing.Size(316, 167)
        Me.lvBonus.TabIndex = 0
        Me.lvBonus.UseCompatibleStateImageBehavior = false
        Me.lvBonus.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Width = 295
        '
        'cboCalc
        '
        Me.cboCalc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cboCalc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalc.FormattingEnabled = true
        Me.cboCalc.Location = New System.Drawing.Point(5, 8)
        Me.cboCalc.Name = "cboCalc"
        Me.cboCalc.Size = New System.Drawing.Size(315, 21)
        Me.cboCalc.Sorted = true
        Me.cboCalc.TabIndex = 1
        '
        'lblExample
        '
        Me.lblExample.AutoSize = true
        Me.lblExample.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblExample.Location = New System.Drawing.Point(127, 357)
        Me.lblExample.Name = "lblExample"
        Me.lblExample.Size = New System.Drawing.Size(86, 13)
        Me.lblExample.TabIndex = 24
        Me.lblExample.Text = "Example Export:"
        '
        'grpJoin
        '
        Me.grpJoin.Controls.Add(Me.txtJoin)
        Me.grpJoin.Controls.Add(Me.optJUserDef)
        Me.grpJoin.Controls.Add(Me.optJSpace)
        Me.grpJoin.Controls.Add(Me.optJTab)
        Me.grpJoin.Controls.Add(Me.optJSemi)
        Me.grpJoin.Controls.Add(Me.optJComma)
        Me.grpJoin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grpJoin.Location = New System.Drawing.Point(10, 120)
        Me.grpJoin.Name = "grpJoin"
        Me.grpJoin.Size = New System.Drawing.Size(376, 103)
        Me.grpJoin.TabIndex = 22
        Me.grpJoin.TabStop = false
        Me.grpJoin.Text = "Join Character(s)"
        '
        'txtJoin
        '
        Me.txtJoin.Enabled = false
        Me.txtJoin.Location = New System.Drawing.Point(306, 44)
        Me.txtJoin.Name = "txtJoin"
        Me.txtJoin.Size = New System.Drawing.Size(43, 21)
        Me.txtJoin.TabIndex = 6
        '
        'optJUserDef
        '
        Me.optJUserDef.Location = New System.Drawing.Point(180, 45)
        Me.optJUserDef.Name = "optJUserDef"
        Me.optJUserDef.Size = New System.Drawing.Size(117, 17)
        Me.optJUserDef.TabIndex = 4
        Me.optJUserDef.Text = "User Defined"
        Me.optJUserDef.UseVisualStyleBackColor = true
        '
        'optJSpace
        '
        Me.optJSpace.Location = New System.Drawing.Point(180, 21)
        Me.optJSpace.Name = "optJSpace"
        Me.optJSpace.Size = New System.Drawing.Size(117, 17)
        Me.optJSpace.TabIndex = 3
        Me.optJSpace.Text = "Space"
        Me.optJSpace.UseVisualStyleBackColor = true
        '
        'optJTab
        '
        Me.optJTab.Location = New System.Drawing.Point(16, 68)
        Me.optJTab.Name = "optJTab"
        Me.optJTab.Size = New System.Drawing.Size(158, 17)
        Me.optJTab.TabIndex = 2
        Me.optJTab.Text = "Tab"
        Me.optJTab.UseVisualStyleBackColor = true
        '
        'optJSemi
        '
        Me.optJSemi.Location = New System.Drawing.Point(16, 45)
        Me.optJSemi.Name = "optJSemi"
        Me.optJSemi.Size = New System.Drawing.Size(158, 17)
        Me.optJSemi.TabIndex = 1
        Me.optJSemi.Text = "Semicolon"
        Me.optJSemi.UseVisualStyleBackColor = true
        '
        'optJComma
        '
        Me.optJComma.Checked = true
        Me.optJComma.Location = New System.Drawing.Point(16, 21)
        Me.optJComma.Name = "optJComma"
        Me.optJComma.Size = New System.Drawing.Size(158, 17)
        Me.optJComma.TabIndex = 0
        Me.optJComma.TabStop = true
        Me.optJComma.Text = "Comma"
        Me.optJComma.UseVisualStyleBackColor = true
        '
        'lvExportFields
        '
        Me.lvExportFields.AllowDrop = true
        Me.lvExportFields.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvExportFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader12})
        Me.lvExportFields.ContextMenuStrip = Me.JoinMenu
        Me.lvExportFields.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lvExportFields.FullRowSelect = true
        Me.lvExportFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvExportFields.Location = New System.Drawing.Point(0, 26)
        Me.lvExportFields.MultiSelect = false
        Me.lvExportFields.Name = "lvExportFields"
        Me.lvExportFields.Size = New System.Drawing.Size(198, 243)
        Me.lvExportFields.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.lvExportFields, "Rearrange items by dragging and dropping")
        Me.lvExportFields.UseCompatibleStateImageBehavior = false
        Me.lvExportFields.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Width = 180
        '
        'JoinMenu
        '
        Me.JoinMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJoin, Me.mnuBlank, Me.mnuDelete})
        Me.JoinMenu.Name = "SortMenu"
        Me.JoinMenu.Size = New System.Drawing.Size(168, 70)
        '
        'mnuJoin
        '
        Me.mnuJoin.Name = "mnuJoin"
        Me.mnuJoin.Size = New System.Drawing.Size(167, 22)
        Me.mnuJoin.Text = "Insert Join"
        '
        'mnuBlank
        '
        Me.mnuBlank.Name = "mnuBlank"
        Me.mnuBlank.Size = New System.Drawing.Size(167, 22)
        Me.mnuBlank.Text = "Insert Blank"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(167, 22)
        Me.mnuDelete.Text = "Delete Join/Blank"
        '
        'grpTextQual
        '
        Me.grpTextQual.Controls.Add(Me.cboTextQual)
        Me.grpTextQual.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grpTextQual.Location = New System.Drawing.Point(10, 229)
        Me.grpTextQual.Name = "grpTextQual"
        Me.grpTextQual.Size = New System.Drawing.Size(172, 48)
        Me.grpTextQual.TabIndex = 23
        Me.grpTextQual.TabStop = false
        Me.grpTextQual.Text = "Text Qualifier"
        '
        'cboTextQual
        '
        Me.cboTextQual.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTextQual.FormattingEnabled = true
        Me.cboTextQual.Items.AddRange(New Object() {"""", "'"})
        Me.cboTextQual.Location = New System.Drawing.Point(14, 19)
        Me.cboTextQual.Name = "cboTextQual"
        Me.cboTextQual.Size = New System.Drawing.Size(132, 21)
        Me.cboTextQual.TabIndex = 18
        '
        'grpDel
        '
        Me.grpDel.Controls.Add(Me.txtDel)
        Me.grpDel.Controls.Add(Me.numDel)
        Me.grpDel.Controls.Add(Me.optDUserDef)
        Me.grpDel.Controls.Add(Me.optDSpace)
        Me.grpDel.Controls.Add(Me.optDTab)
        Me.grpDel.Controls.Add(Me.optDSemi)
        Me.grpDel.Controls.Add(Me.optDComma)
        Me.grpDel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.grpDel.Location = New System.Drawing.Point(10, 12)
        Me.grpDel.Name = "grpDel"
        Me.grpDel.Size = New System.Drawing.Size(376, 102)
        Me.grpDel.TabIndex = 21
        Me.grpDel.TabStop = false
        Me.grpDel.Text = "Data Delimiter"
        '
        'txtDel
        '
        Me.txtDel.Enabled = false
        Me.txtDel.Location = New System.Drawing.Point(306, 44)
        Me.txtDel.Name = "txtDel"
        Me.txtDel.Size = New System.Drawing.Size(43, 21)
        Me.txtDel.TabIndex = 6
        '
        'numDel
        '
        Me.numDel.Enabled = false
        Me.numDel.Location = New System.Drawing.Point(306, 18)
        Me.numDel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDel.Name = "numDel"
        Me.numDel.Size = New System.Drawing.Size(43, 21)
        Me.numDel.TabIndex = 5
        Me.numDel.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optDUserDef
        '
        Me.optDUserDef.Location = New System.Drawing.Point(180, 45)
        Me.optDUserDef.Name = "optDUserDef"
        Me.optDUserDef.Size = New System.Drawing.Size(117, 17)
        Me.optDUserDef.TabIndex = 4
        Me.optDUserDef.Text = "User Defined"
        Me.optDUserDef.UseVisualStyleBackColor = true
        '
        'optDSpace
        '
        Me.optDSpace.Location = New System.Drawing.Point(180, 21)
        Me.optDSpace.Name = "optDSpace"
        Me.optDSpace.Size = New System.Drawing.Size(117, 17)
        Me.optDSpace.TabIndex = 3
        Me.optDSpace.Text = "Spaces"
        Me.optDSpace.UseVisualStyleBackColor = true
        '
        'optDTab
        '
        Me.optDTab.Location = New System.Drawing.Point(16, 68)
        Me.optDTab.Name = "optDTab"
        Me.optDTab.Size = New System.Drawing.Size(158, 17)
        Me.optDTab.TabIndex = 2
        Me.optDTab.Text = "Tab"
        Me.optDTab.UseVisualStyleBackColor = true
        '
        'optDSemi
        '
        Me.optDSemi.Location = New System.Drawing.Point(16, 45)
        Me.optDSemi.Name = "optDSemi"
        Me.optDSemi.Size = New System.Drawing.Size(158, 17)
        Me.optDSemi.TabIndex = 1
        Me.optDSemi.Text = "Semicolon"
        Me.optDSemi.UseVisualStyleBackColor = true
        '
        'optDComma
        '
        Me.optDComma.Checked = true
        Me.optDComma.Location = New System.Drawing.Point(16, 21)
        Me.optDComma.Name = "optDComma"
        Me.optDComma.Size = New System.Drawing.Size(158, 17)
        Me.optDComma.TabIndex = 0
        Me.optDComma.TabStop = true
        Me.optDComma.Text = "Comma"
        Me.optDComma.UseVisualStyleBackColor = true
        '
        'txtExample
        '
        Me.txtExample.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtExample.Location = New System.Drawing.Point(213, 352)
        Me.txtExample.Multiline = true
        Me.txtExample.Name = "txtExample"
        Me.txtExample.ReadOnly = true
        Me.txtExample.Size = New System.Drawing.Size(396, 21)
        Me.txtExample.TabIndex = 13
        '
        'lblFormat
        '
        Me.lblFormat.Font = New System.Drawing.Font("Tahoma", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblFormat.Location = New System.Drawing.Point(4, 3)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(608, 41)
        Me.lblFormat.TabIndex = 2
        Me.lblFormat.Text = "Format Your Data Export"
        '
        'pnlExport
        '
        Me.pnlExport.BackColor = System.Drawing.Color.White
        Me.pnlExport.Controls.Add(Me.btnSave)
        Me.pnlExport.Controls.Add(Me.txtExport)
        Me.pnlExport.Controls.Add(Me.lblExport)
        Me.pnlExport.Location = New System.Drawing.Point(9, 461)
        Me.pnlExport.Name = "pnlExport"
        Me.pnlExport.Size = New System.Drawing.Size(616, 386)
        Me.pnlExport.TabIndex = 15
        Me.pnlExport.Visible = false
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnSave.AutoAdjustImageColor = false
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer))
        Me.btnSave.ButtonAlpha = 0
        Me.btnSave.ButtonText = Nothing
        Me.btnSave.DefaultImageColor = SYRATIX.DefaultImageColor.Black
        Me.btnSave.DropDownContextMenuStrip = Nothing
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"),System.Drawing.Image)
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.Location = New System.Drawing.Point(12, 356)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Selected = false
        Me.btnSave.ShowFocus = true
        Me.btnSave.Size = New System.Drawing.Size(20, 15)
        Me.btnSave.TabIndex = 26
        Me.btnSave.Toggleable = false
        Me.ToolTip1.SetToolTip(Me.btnSave, "Sort by session or date")
        '
        'txtExport
        '
        Me.txtExport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtExport.Location = New System.Drawing.Point(12, 50)
        Me.txtExport.Multiline = true
        Me.txtExport.Name = "txtExport"
        Me.txtExport.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtExport.Size = New System.Drawing.Size(593, 306)
        Me.txtExport.TabIndex = 4
        Me.txtExport.WordWrap = false
        '
        'lblExport
        '
        Me.lblExport.Font = New System.Drawing.Font("Tahoma", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblExport.Location = New System.Drawing.Point(4, 3)
        Me.lblExport.Name = "lblExport"
        Me.lblExport.Size = New System.Drawing.Size(608, 41)
        Me.lblExport.TabIndex = 3
        Me.lblExport.Text = "Export Your Data"
        '
        'btnJoinBlank
        '
        Me.btnJoinBlank.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnJoinBlank.AutoAdjustImageColor = false
        Me.btnJoinBlank.BackColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer))
        Me.btnJoinBlank.ButtonAlpha = 0
        Me.btnJoinBlank.ButtonText = Nothing
        Me.btnJoinBlank.DefaultImageColor = SYRATIX.DefaultImageColor.Black
        Me.btnJoinBlank.DropDownContextMenuStrip = Nothing
        Me.btnJoinBlank.Image = CType(resources.GetObject("btnJoinBlank.Image"),System.Drawing.Image)
        Me.btnJoinBlank.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnJoinBlank.Location = New System.Drawing.Point(0, 274)
        Me.btnJoinBlank.Name = "btnJoinBlank"
        Me.btnJoinBlank.Selected = false
        Me.btnJoinBlank.ShowFocus = true
        Me.btnJoinBlank.Size = New System.Drawing.Size(20, 15)
        Me.btnJoinBlank.TabIndex = 25
        Me.btnJoinBlank.Toggleable = false
        Me.ToolTip1.SetToolTip(Me.btnJoinBlank, "Sort by session or date")
        '
        'pnlFormat
        '
        Me.pnlFormat.BackColor = System.Drawing.Color.White
        Me.pnlFormat.Controls.Add(Me.SplitContainer5)
        Me.pnlFormat.Controls.Add(Me.lblExample)
        Me.pnlFormat.Controls.Add(Me.lblFormat)
        Me.pnlFormat.Controls.Add(Me.txtExample)
        Me.pnlFormat.Location = New System.Drawing.Point(649, 461)
        Me.pnlFormat.Name = "pnlFormat"
        Me.pnlFormat.Size = New System.Drawing.Size(616, 386)
        Me.pnlFormat.TabIndex = 16
        Me.pnlFormat.Visible = false
        '
        'SplitContainer5
        '
        Me.SplitContainer5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer5.Location = New System.Drawing.Point(7, 50)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.TpSepTitle)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnJoinBlank)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lvExportFields)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.grpDel)
        Me.SplitContainer5.Panel2.Controls.Add(Me.grpTextQual)
        Me.SplitContainer5.Panel2.Controls.Add(Me.grpJoin)
        Me.SplitContainer5.Size = New System.Drawing.Size(602, 290)
        Me.SplitContainer5.SplitterDistance = 200
        Me.SplitContainer5.TabIndex = 0
        '
        'TpSepTitle
        '
        Me.TpSepTitle.BackColor = System.Drawing.Color.Transparent
        Me.TpSepTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.TpSepTitle.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TpSepTitle.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.TpSepTitle.LineThickness = 1
        Me.TpSepTitle.Location = New System.Drawing.Point(0, 0)
        Me.TpSepTitle.Name = "TpSepTitle"
        Me.TpSepTitle.Size = New System.Drawing.Size(198, 19)
        Me.TpSepTitle.TabIndex = 26
        Me.TpSepTitle.Text = "Export Data"
        Me.TpSepTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SaveMenu
        '
        Me.SaveMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExport, Me.mnuScheme})
        Me.SaveMenu.Name = "SaveMenu"
        Me.SaveMenu.Size = New System.Drawing.Size(181, 48)
        '
        'mnuExport
        '
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(180, 22)
        Me.mnuExport.Text = "Save Export (.txt)"
        '
        'mnuScheme
        '
        Me.mnuScheme.Name = "mnuScheme"
        Me.mnuScheme.Size = New System.Drawing.Size(180, 22)
        Me.mnuScheme.Text = "Save Scheme (.tpx)"
        '
        'frmExportWiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer), CType(CType(18,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(1284, 861)
        Me.Controls.Add(Me.pnlExport)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.pnlFormat)
        Me.Controls.Add(Me.pnlTabs)
        Me.DrawDarkGradient = false
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmExportWiz"
        Me.Text = "Export Wizard"
        Me.pnlMain.ResumeLayout(false)
        Me.pnlChoose.ResumeLayout(false)
        Me.SortMenu.ResumeLayout(false)
        Me.pnlTabs.ResumeLayout(false)
        Me.TabControl1.ResumeLayout(false)
        Me.tabQues.ResumeLayout(false)
        Me.tabQues.PerformLayout
        Me.splitQnA.Panel1.ResumeLayout(false)
        Me.splitQnA.Panel2.ResumeLayout(false)
        Me.splitQnA.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.tabPart.ResumeLayout(false)
        Me.tabPart.PerformLayout
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        Me.SplitContainer1.ResumeLayout(false)
        CType(Me.dgvInfo,System.ComponentModel.ISupportInitialize).EndInit
        Me.tabResps.ResumeLayout(false)
        Me.tabResps.PerformLayout
        Me.Panel2.ResumeLayout(false)
        Me.tabScoring.ResumeLayout(false)
        Me.tabScoring.PerformLayout
        Me.SplitContainer3.Panel1.ResumeLayout(false)
        Me.SplitContainer3.Panel2.ResumeLayout(false)
        Me.SplitContainer3.Panel2.PerformLayout
        Me.SplitContainer3.ResumeLayout(false)
        Me.SplitContainer4.Panel1.ResumeLayout(false)
        Me.SplitContainer4.Panel2.ResumeLayout(false)
        Me.SplitContainer4.ResumeLayout(false)
        CType(Me.numTotPoints,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpJoin.ResumeLayout(false)
        Me.grpJoin.PerformLayout
        Me.JoinMenu.ResumeLayout(false)
        Me.grpTextQual.ResumeLayout(false)
        Me.grpDel.ResumeLayout(false)
        Me.grpDel.PerformLayout
        CType(Me.numDel,System.ComponentModel.ISupportInitialize).EndInit
        Me.pnlExport.ResumeLayout(false)
        Me.pnlExport.PerformLayout
        Me.pnlFormat.ResumeLayout(false)
        Me.pnlFormat.PerformLayout
        Me.SplitContainer5.Panel1.ResumeLayout(false)
        Me.SplitContainer5.Panel2.ResumeLayout(false)
        Me.SplitContainer5.ResumeLayout(false)
        Me.SaveMenu.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
End Class
