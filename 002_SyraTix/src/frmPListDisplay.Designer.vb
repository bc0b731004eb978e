<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPListDisplay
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
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPListDisplay))
        Me.pnlHeader = New SyraTix.TPPanel
        Me.dgvPListDisplay = New System.Windows.Forms.DataGridView
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDevID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colFill = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colDevID2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnForward = New SyraTix.TPButton
        Me.btnBack = New SyraTix.TPButton
        Me.btnPlay = New SyraTix.TPButton
        Me.tmrPageChange = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblError = New System.Windows.Forms.Label
        CType(Me.dgvPListDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.pnlHeader.CornerRadius = 2
        Me.pnlHeader.DrawGlossGradient = False
        Me.pnlHeader.DrawPill = True
        Me.pnlHeader.FillArea = True
        Me.pnlHeader.Location = New System.Drawing.Point(5, 2)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.PillHeight = 41
        Me.pnlHeader.PillInset = 5
        Me.pnlHeader.PillText = Nothing
        Me.pnlHeader.Size = New System.Drawing.Size(988, 51)
        Me.pnlHeader.TabIndex = 2
        Me.pnlHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgvPListDisplay
        '
        Me.dgvPListDisplay.AllowUserToAddRows = False
        Me.dgvPListDisplay.AllowUserToDeleteRows = False
        Me.dgvPListDisplay.AllowUserToResizeColumns = False
        Me.dgvPListDisplay.AllowUserToResizeRows = False
        Me.dgvPListDisplay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvPListDisplay.BackgroundColor = System.Drawing.Color.White
        Me.dgvPListDisplay.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle16.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle16.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPListDisplay.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle16
        Me.dgvPListDisplay.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPListDisplay.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colName, Me.colDevID, Me.colFill, Me.colName2, Me.colDevID2})
        Me.dgvPListDisplay.Location = New System.Drawing.Point(6, 52)
        Me.dgvPListDisplay.MultiSelect = False
        Me.dgvPListDisplay.Name = "dgvPListDisplay"
        Me.dgvPListDisplay.ReadOnly = True
        Me.dgvPListDisplay.RowHeadersVisible = False
        Me.dgvPListDisplay.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPListDisplay.RowsDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvPListDisplay.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvPListDisplay.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.White
        Me.dgvPListDisplay.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvPListDisplay.RowTemplate.Height = 40
        Me.dgvPListDisplay.RowTemplate.ReadOnly = True
        Me.dgvPListDisplay.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvPListDisplay.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPListDisplay.ShowCellErrors = False
        Me.dgvPListDisplay.ShowCellToolTips = False
        Me.dgvPListDisplay.ShowEditingIcon = False
        Me.dgvPListDisplay.ShowRowErrors = False
        Me.dgvPListDisplay.Size = New System.Drawing.Size(987, 449)
        Me.dgvPListDisplay.TabIndex = 3
        '
        'colName
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.Black
        Me.colName.DefaultCellStyle = DataGridViewCellStyle17
        Me.colName.Frozen = True
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        Me.colName.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName.Width = 200
        '
        'colDevID
        '
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.Color.Black
        Me.colDevID.DefaultCellStyle = DataGridViewCellStyle18
        Me.colDevID.Frozen = True
        Me.colDevID.HeaderText = "Device ID"
        Me.colDevID.Name = "colDevID"
        Me.colDevID.ReadOnly = True
        Me.colDevID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDevID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDevID.Width = 140
        '
        'colFill
        '
        DataGridViewCellStyle20.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle20.ForeColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle20.SelectionBackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle20.SelectionForeColor = System.Drawing.Color.Black
        Me.colFill.DefaultCellStyle = DataGridViewCellStyle20
        Me.colFill.Frozen = True
        Me.colFill.HeaderText = ""
        Me.colFill.Name = "colFill"
        Me.colFill.ReadOnly = True
        Me.colFill.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colFill.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'colName2
        '
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle21.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle21.SelectionForeColor = System.Drawing.Color.Black
        Me.colName2.DefaultCellStyle = DataGridViewCellStyle21
        Me.colName2.HeaderText = "Name"
        Me.colName2.Name = "colName2"
        Me.colName2.ReadOnly = True
        Me.colName2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colName2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colName2.Width = 200
        '
        'colDevID2
        '
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle22.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle22.SelectionForeColor = System.Drawing.Color.Black
        Me.colDevID2.DefaultCellStyle = DataGridViewCellStyle22
        Me.colDevID2.HeaderText = "Device ID"
        Me.colDevID2.Name = "colDevID2"
        Me.colDevID2.ReadOnly = True
        Me.colDevID2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDevID2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDevID2.Width = 140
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
        Me.btnForward.Location = New System.Drawing.Point(535, 512)
        Me.btnForward.Name = "btnForward"
        Me.btnForward.Selected = True
        Me.btnForward.ShowFocus = True
        Me.btnForward.Size = New System.Drawing.Size(34, 32)
        Me.btnForward.TabIndex = 4
        Me.btnForward.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnForward.Toggleable = False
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
        Me.btnBack.Location = New System.Drawing.Point(425, 512)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Selected = True
        Me.btnBack.ShowFocus = True
        Me.btnBack.Size = New System.Drawing.Size(34, 32)
        Me.btnBack.TabIndex = 5
        Me.btnBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBack.Toggleable = False
        '
        'btnPlay
        '
        Me.btnPlay.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnPlay.AutoAdjustImageColor = True
        Me.btnPlay.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnPlay.ButtonAlpha = 0
        Me.btnPlay.ButtonText = ""
        Me.btnPlay.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnPlay.DropDownContextMenuStrip = Nothing
        Me.btnPlay.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlay.ForeColor = System.Drawing.Color.White
        Me.btnPlay.Image = My.Resources.Resources.poll
        Me.btnPlay.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPlay.Location = New System.Drawing.Point(474, 507)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Selected = True
        Me.btnPlay.ShowFocus = True
        Me.btnPlay.Size = New System.Drawing.Size(41, 41)
        Me.btnPlay.TabIndex = 6
        Me.btnPlay.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPlay.Toggleable = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblError)
        Me.Panel1.Location = New System.Drawing.Point(6, 52)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(987, 449)
        Me.Panel1.TabIndex = 7
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(35, 29)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(246, 37)
        Me.lblError.TabIndex = 0
        Me.lblError.Text = "Anonymous List"
        '
        'frmPListDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(999, 568)
        Me.Controls.Add(Me.btnPlay)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnForward)
        Me.Controls.Add(Me.pnlHeader)
        Me.Controls.Add(Me.dgvPListDisplay)
        Me.Controls.Add(Me.Panel1)
        Me.DrawDarkGradient = False
        Me.Icon = CType(ComponentResourceManager.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(1010, 595)
        Me.Name = "frmPListDisplay"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Participant List Display"
        CType(Me.dgvPListDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlHeader As TPPanel
    Friend WithEvents dgvPListDisplay As System.Windows.Forms.DataGridView
    Friend WithEvents btnForward As TPButton
    Friend WithEvents btnBack As TPButton
    Friend WithEvents btnPlay As TPButton
    Friend WithEvents tmrPageChange As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDevID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFill As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDevID2 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
