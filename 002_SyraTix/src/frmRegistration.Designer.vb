<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistration
    Inherits SyraTix.TPForm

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistration))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlHeader = New SyraTix.TPPanel()
        Me.btnRegistration = New SyraTix.TPButton()
        Me.btnSave = New SyraTix.TPButton()
        Me.btnLoad = New SyraTix.TPButton()
        Me.dgvRegistration = New System.Windows.Forms.DataGridView()
        Me.lblPartRegister = New SyraTix.TPLabel()
        Me.lblPartCount = New SyraTix.TPLabel()
        Me.tmrPageChange = New System.Windows.Forms.Timer(Me.components)
        Me.RegisterToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCycle = New SyraTix.TPButton()
        Me.btnBack = New SyraTix.TPButton()
        Me.btnForward = New SyraTix.TPButton()
        Me.colRegNum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDevID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlHeader.SuspendLayout()
        CType(Me.dgvRegistration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.btnRegistration)
        Me.pnlHeader.Controls.Add(Me.btnSave)
        Me.pnlHeader.Controls.Add(Me.btnLoad)
        Me.pnlHeader.CornerRadius = 2
        Me.pnlHeader.DrawGlossGradient = False
        Me.pnlHeader.DrawPill = True
        Me.pnlHeader.FillArea = True
        Me.pnlHeader.Location = New System.Drawing.Point(1, 2)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PillHeight = 41
        Me.pnlHeader.PillInset = 5
        Me.pnlHeader.PillText = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(686, 51)
        Me.pnlHeader.TabIndex = 2
        Me.pnlHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnRegistration
        '
        Me.btnRegistration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRegistration.AutoAdjustImageColor = True
        Me.btnRegistration.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRegistration.ButtonAlpha = 0
        Me.btnRegistration.ButtonText = "Registration Closed"
        Me.btnRegistration.CornerRadius = 0
        Me.btnRegistration.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnRegistration.DropDownContextMenuStrip = Nothing
        Me.btnRegistration.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegistration.Image = My.Resources.Resources.reddot
        Me.btnRegistration.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRegistration.Location = New System.Drawing.Point(552, 10)
        Me.btnRegistration.Name = "btnRegistration"
        Me.btnRegistration.RoundCorners = SyraTix.Corners.All
        Me.btnRegistration.Selected = False
        Me.btnRegistration.ShowFocus = True
        Me.btnRegistration.Size = New System.Drawing.Size(124, 32)
        Me.btnRegistration.TabIndex = 2
        Me.btnRegistration.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRegistration.Toggleable = True
        '
        'btnSave
        '
        Me.btnSave.AutoAdjustImageColor = True
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSave.BackgroundImage = CType(resources.GetObject("btnSave.BackgroundImage"), System.Drawing.Image)
        Me.btnSave.ButtonAlpha = 0
        Me.btnSave.ButtonText = "Save Participant List"
        Me.btnSave.CornerRadius = 0
        Me.btnSave.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnSave.DropDownContextMenuStrip = Nothing
        Me.btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = My.Resources.Resources.save2
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(158, 10)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RoundCorners = SyraTix.Corners.All
        Me.btnSave.Selected = False
        Me.btnSave.ShowFocus = True
        Me.btnSave.Size = New System.Drawing.Size(138, 32)
        Me.btnSave.TabIndex = 1
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.Toggleable = False
        Me.btnSave.Visible = False
        '
        'btnLoad
        '
        Me.btnLoad.AutoAdjustImageColor = True
        Me.btnLoad.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnLoad.ButtonAlpha = 0
        Me.btnLoad.ButtonText = "Load Participant List"
        Me.btnLoad.CornerRadius = 0
        Me.btnLoad.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnLoad.DropDownContextMenuStrip = Nothing
        Me.btnLoad.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoad.Image = My.Resources.Resources.participant_viewer
        Me.btnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnLoad.Location = New System.Drawing.Point(11, 10)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.RoundCorners = SyraTix.Corners.All
        Me.btnLoad.Selected = False
        Me.btnLoad.ShowFocus = True
        Me.btnLoad.Size = New System.Drawing.Size(141, 32)
        Me.btnLoad.TabIndex = 0
        Me.btnLoad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLoad.Toggleable = False
        Me.btnLoad.Visible = False
        '
        'dgvRegistration
        '
        Me.dgvRegistration.AllowUserToAddRows = False
        Me.dgvRegistration.AllowUserToDeleteRows = False
        Me.dgvRegistration.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvRegistration.BackgroundColor = System.Drawing.Color.White
        Me.dgvRegistration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRegistration.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvRegistration.ColumnHeadersHeight = 30
        Me.dgvRegistration.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRegNum, Me.colName, Me.colDevID})
        Me.dgvRegistration.Location = New System.Drawing.Point(2, 52)
        Me.dgvRegistration.MultiSelect = False
        Me.dgvRegistration.Name = "dgvRegistration"
        Me.dgvRegistration.RowHeadersVisible = False
        Me.dgvRegistration.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRegistration.RowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvRegistration.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvRegistration.RowTemplate.Height = 40
        Me.dgvRegistration.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvRegistration.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvRegistration.Size = New System.Drawing.Size(685, 435)
        Me.dgvRegistration.TabIndex = 3
        '
        'lblPartRegister
        '
        Me.lblPartRegister.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartRegister.AutoSize = True
        Me.lblPartRegister.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblPartRegister.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartRegister.ForeColor = System.Drawing.Color.White
        Me.lblPartRegister.Location = New System.Drawing.Point(12, 495)
        Me.lblPartRegister.Name = "lblPartRegister"
        Me.lblPartRegister.Size = New System.Drawing.Size(139, 16)
        Me.lblPartRegister.TabIndex = 17
        Me.lblPartRegister.Text = "Participants Registered"
        Me.lblPartRegister.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPartRegister.Visible = False
        '
        'lblPartCount
        '
        Me.lblPartCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartCount.AutoSize = True
        Me.lblPartCount.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblPartCount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartCount.ForeColor = System.Drawing.Color.White
        Me.lblPartCount.Location = New System.Drawing.Point(54, 514)
        Me.lblPartCount.Name = "lblPartCount"
        Me.lblPartCount.Size = New System.Drawing.Size(45, 16)
        Me.lblPartCount.TabIndex = 18
        Me.lblPartCount.Text = "(0 / 0)"
        Me.lblPartCount.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPartCount.Visible = False
        '
        'tmrPageChange
        '
        '
        'btnCycle
        '
        Me.btnCycle.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCycle.AutoAdjustImageColor = True
        Me.btnCycle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCycle.BackgroundImage = CType(resources.GetObject("btnCycle.BackgroundImage"), System.Drawing.Image)
        Me.btnCycle.ButtonAlpha = 0
        Me.btnCycle.ButtonText = ""
        Me.btnCycle.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnCycle.DropDownContextMenuStrip = Nothing
        Me.btnCycle.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCycle.ForeColor = System.Drawing.Color.White
        Me.btnCycle.Image = My.Resources.Resources.poll
        Me.btnCycle.Location = New System.Drawing.Point(330, 493)
        Me.btnCycle.Name = "btnCycle"
        Me.btnCycle.Selected = False
        Me.btnCycle.ShowFocus = True
        Me.btnCycle.Size = New System.Drawing.Size(50, 38)
        Me.btnCycle.TabIndex = 2
        Me.btnCycle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCycle.Toggleable = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBack.AutoAdjustImageColor = True
        Me.btnBack.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBack.ButtonAlpha = 0
        Me.btnBack.ButtonText = ""
        Me.btnBack.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnBack.DropDownContextMenuStrip = Nothing
        Me.btnBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.Image = My.Resources.Resources.back3
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.Location = New System.Drawing.Point(280, 499)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Selected = False
        Me.btnBack.ShowFocus = True
        Me.btnBack.Size = New System.Drawing.Size(34, 32)
        Me.btnBack.TabIndex = 5
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBack.Toggleable = False
        '
        'btnForward
        '
        Me.btnForward.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnForward.AutoAdjustImageColor = True
        Me.btnForward.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnForward.ButtonAlpha = 0
        Me.btnForward.ButtonText = ""
        Me.btnForward.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnForward.DropDownContextMenuStrip = Nothing
        Me.btnForward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnForward.ForeColor = System.Drawing.Color.White
        Me.btnForward.Image = My.Resources.Resources.forward3
        Me.btnForward.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnForward.Location = New System.Drawing.Point(404, 499)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Selected = False
        Me.btnForward.ShowFocus = True
        Me.btnForward.Size = New System.Drawing.Size(34, 32)
        Me.btnForward.TabIndex = 4
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnForward.Toggleable = False
        '
        'colRegNum
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.colRegNum.DefaultCellStyle = DataGridViewCellStyle4
        Me.colRegNum.Frozen = True
        Me.colRegNum.HeaderText = ""
        Me.colRegNum.Name = "colRegNum"
        Me.colRegNum.ReadOnly = True
        Me.colRegNum.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colRegNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colName
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colName.DefaultCellStyle = DataGridViewCellStyle6
        Me.colName.Frozen = True
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName.Width = 415
        '
        'colDevID
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.colDevID.DefaultCellStyle = DataGridViewCellStyle8
        Me.colDevID.Frozen = True
        Me.colDevID.HeaderText = "Device ID"
        Me.colDevID.Name = "colDevID"
        Me.colDevID.ReadOnly = True
        Me.colDevID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDevID.Width = 130
        '
        'frmRegistration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 545)
        Me.Controls.Add(Me.btnCycle)
        Me.Controls.Add(Me.lblPartCount)
        Me.Controls.Add(Me.lblPartRegister)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnForward)
        Me.Controls.Add(Me.dgvRegistration)
        Me.Controls.Add(Me.pnlHeader)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(685, 433)
        Me.Name = "frmRegistration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Real-Time Registration Tool"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.dgvRegistration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlHeader As SyraTix.TPPanel
    Friend WithEvents btnSave As SyraTix.TPButton
    Friend WithEvents btnLoad As SyraTix.TPButton
    Friend WithEvents dgvRegistration As System.Windows.Forms.DataGridView
    Friend WithEvents btnForward As SyraTix.TPButton
    Friend WithEvents btnBack As SyraTix.TPButton
    Friend WithEvents lblPartRegister As SyraTix.TPLabel
    Friend WithEvents lblPartCount As SyraTix.TPLabel
    Friend WithEvents btnCycle As SyraTix.TPButton
    Friend WithEvents btnRegistration As SyraTix.TPButton
    Friend WithEvents tmrPageChange As System.Windows.Forms.Timer
    Friend WithEvents RegisterToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents colRegNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDevID As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
