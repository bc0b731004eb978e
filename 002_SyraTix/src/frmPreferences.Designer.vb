<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
    Inherits TPForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.splContainerSettings = New System.Windows.Forms.SplitContainer()
        Me.settingsViewMaster = New SyraTix.SettingsView()
        Me.pnlPolling = New System.Windows.Forms.Panel()
        Me.PollView = New System.Windows.Forms.ListView()
        Me.colDevID = New System.Windows.Forms.ColumnHeader()
        Me.colResponse = New System.Windows.Forms.ColumnHeader()
        Me.btnPollTest = New System.Windows.Forms.Button()
        Me.settingsViewDetail = New SyraTix.SettingsView()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.btnDefaults = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.splContainerSettings.Panel1.SuspendLayout()
        Me.splContainerSettings.Panel2.SuspendLayout()
        Me.splContainerSettings.SuspendLayout()
        Me.pnlPolling.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'splContainerSettings
        '
        Me.splContainerSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.splContainerSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.splContainerSettings.IsSplitterFixed = True
        Me.splContainerSettings.Location = New System.Drawing.Point(3, 3)
        Me.splContainerSettings.MinimumSize = New System.Drawing.Size(740, 480)
        Me.splContainerSettings.Name = "splContainerSettings"
        '
        'splContainerSettings.Panel1
        '
        Me.splContainerSettings.Panel1.Controls.Add(Me.settingsViewMaster)
        Me.splContainerSettings.Panel1MinSize = 250
        '
        'splContainerSettings.Panel2
        '
        Me.splContainerSettings.Panel2.Controls.Add(Me.pnlPolling)
        Me.splContainerSettings.Panel2.Controls.Add(Me.settingsViewDetail)
        Me.splContainerSettings.Panel2MinSize = 100
        Me.splContainerSettings.Size = New System.Drawing.Size(860, 491)
        Me.splContainerSettings.SplitterDistance = 334
        Me.splContainerSettings.TabIndex = 0
        '
        'settingsViewMaster
        '
        Me.settingsViewMaster.BackColor = System.Drawing.SystemColors.Window
        Me.settingsViewMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.settingsViewMaster.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.settingsViewMaster.ItemHeight = 26
        Me.settingsViewMaster.Location = New System.Drawing.Point(0, 0)
        Me.settingsViewMaster.MarginThickness = 1
        Me.settingsViewMaster.Name = "settingsViewMaster"
        Me.settingsViewMaster.Size = New System.Drawing.Size(332, 489)
        Me.settingsViewMaster.TabIndex = 0
        '
        'pnlPolling
        '
        Me.pnlPolling.Controls.Add(Me.PollView)
        Me.pnlPolling.Controls.Add(Me.btnPollTest)
        Me.pnlPolling.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPolling.Location = New System.Drawing.Point(0, 0)
        Me.pnlPolling.Name = "pnlPolling"
        Me.pnlPolling.Size = New System.Drawing.Size(520, 489)
        Me.pnlPolling.TabIndex = 2
        Me.pnlPolling.Visible = False
        '
        'PollView
        '
        Me.PollView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PollView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PollView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colDevID, Me.colResponse})
        Me.PollView.FullRowSelect = True
        Me.PollView.HideSelection = False
        Me.PollView.Location = New System.Drawing.Point(3, 3)
        Me.PollView.MultiSelect = False
        Me.PollView.Name = "PollView"
        Me.PollView.Size = New System.Drawing.Size(512, 431)
        Me.PollView.TabIndex = 49
        Me.PollView.UseCompatibleStateImageBehavior = False
        Me.PollView.View = System.Windows.Forms.View.Details
        '
        'colDevID
        '
        Me.colDevID.Text = "Device ID"
        Me.colDevID.Width = 268
        '
        'colResponse
        '
        Me.colResponse.Text = "Response"
        Me.colResponse.Width = 235
        '
        'btnPollTest
        '
        Me.btnPollTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPollTest.Location = New System.Drawing.Point(421, 448)
        Me.btnPollTest.Name = "btnPollTest"
        Me.btnPollTest.Size = New System.Drawing.Size(94, 25)
        Me.btnPollTest.TabIndex = 0
        Me.btnPollTest.Text = "Start Test"
        Me.btnPollTest.UseVisualStyleBackColor = True
        '
        'settingsViewDetail
        '
        Me.settingsViewDetail.BackColor = System.Drawing.SystemColors.Window
        Me.settingsViewDetail.CausesValidation = False
        Me.settingsViewDetail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.settingsViewDetail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.settingsViewDetail.ItemHeight = 26
        Me.settingsViewDetail.Location = New System.Drawing.Point(0, 0)
        Me.settingsViewDetail.MarginThickness = 1
        Me.settingsViewDetail.Name = "settingsViewDetail"
        Me.settingsViewDetail.Size = New System.Drawing.Size(520, 489)
        Me.settingsViewDetail.TabIndex = 0
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(150, 500)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(600, 47)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'btnDone
        '
        Me.btnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDone.Location = New System.Drawing.Point(756, 499)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(100, 25)
        Me.btnDone.TabIndex = 1
        Me.btnDone.Text = "btnDone"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'btnDefaults
        '
        Me.btnDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDefaults.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaults.Location = New System.Drawing.Point(9, 500)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(135, 24)
        Me.btnDefaults.TabIndex = 0
        Me.btnDefaults.Text = "btnDefaults"
        Me.btnDefaults.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.lblDescription)
        Me.pnlMain.Controls.Add(Me.splContainerSettings)
        Me.pnlMain.Controls.Add(Me.btnDone)
        Me.pnlMain.Controls.Add(Me.btnDefaults)
        Me.pnlMain.Location = New System.Drawing.Point(12, 12)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(868, 549)
        Me.pnlMain.TabIndex = 1
        '
        'frmPreferences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(892, 573)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPref"
        Me.splContainerSettings.Panel1.ResumeLayout(False)
        Me.splContainerSettings.Panel2.ResumeLayout(False)
        Me.splContainerSettings.ResumeLayout(False)
        Me.pnlPolling.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents splContainerSettings As System.Windows.Forms.SplitContainer
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents settingsViewDetail As SettingsView
    Friend WithEvents settingsViewMaster As SettingsView
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlPolling As System.Windows.Forms.Panel
    Friend WithEvents btnPollTest As System.Windows.Forms.Button
    Friend WithEvents PollView As System.Windows.Forms.ListView
    Friend WithEvents colDevID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colResponse As System.Windows.Forms.ColumnHeader
End Class
