Partial Class frmParticipantListWizard
    Inherits TPForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParticipantListWizard))
        Me.pnlStep2 = New System.Windows.Forms.Panel()
        Me.lvFieldsAdded = New System.Windows.Forms.ListView()
        Me.colFieldsAdded = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvFields = New System.Windows.Forms.ListView()
        Me.colAvailable = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.CmnuListBox = New System.Windows.Forms.ContextMenu()
        Me.mnuDel = New System.Windows.Forms.MenuItem()
        Me.mnuDelAll = New System.Windows.Forms.MenuItem()
        Me.pnlStep1 = New System.Windows.Forms.Panel()
        Me.optBlank = New System.Windows.Forms.RadioButton()
        Me.txtCustom = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.btnCustom = New System.Windows.Forms.RadioButton()
        Me.btnAllFields = New System.Windows.Forms.RadioButton()
        Me.btnCorp = New System.Windows.Forms.RadioButton()
        Me.btnEdu = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pnlStep3 = New System.Windows.Forms.Panel()
        Me.lblSummary = New System.Windows.Forms.Label()
        Me.pnlParticipantListDetail = New System.Windows.Forms.Panel()
        Me.txtNamePlist = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblCFieldNum = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.pnlStep2.SuspendLayout()
        Me.pnlStep1.SuspendLayout()
        Me.pnlStep3.SuspendLayout()
        Me.pnlParticipantListDetail.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlStep2
        '
        Me.pnlStep2.BackColor = System.Drawing.Color.White
        Me.pnlStep2.Controls.Add(Me.lvFieldsAdded)
        Me.pnlStep2.Controls.Add(Me.lvFields)
        Me.pnlStep2.Controls.Add(Me.btnRemove)
        Me.pnlStep2.Controls.Add(Me.btnAdd)
        Me.pnlStep2.Controls.Add(Me.Label2)
        Me.pnlStep2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlStep2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.pnlStep2.Location = New System.Drawing.Point(0, 3)
        Me.pnlStep2.Name = "pnlStep2"
        Me.pnlStep2.Size = New System.Drawing.Size(457, 246)
        Me.pnlStep2.TabIndex = 0
        Me.pnlStep2.Visible = False
        '
        'lvFieldsAdded
        '
        Me.lvFieldsAdded.AllowDrop = True
        Me.lvFieldsAdded.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvFieldsAdded.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFieldsAdded})
        Me.lvFieldsAdded.ForeColor = System.Drawing.Color.Black
        Me.lvFieldsAdded.LabelEdit = True
        Me.lvFieldsAdded.Location = New System.Drawing.Point(243, 29)
        Me.lvFieldsAdded.Name = "lvFieldsAdded"
        Me.lvFieldsAdded.Size = New System.Drawing.Size(198, 180)
        Me.lvFieldsAdded.TabIndex = 32
        Me.lvFieldsAdded.UseCompatibleStateImageBehavior = False
        Me.lvFieldsAdded.View = System.Windows.Forms.View.Details
        '
        'colFieldsAdded
        '
        Me.colFieldsAdded.Text = "Fields Added"
        Me.colFieldsAdded.Width = 187
        '
        'lvFields
        '
        Me.lvFields.AllowDrop = True
        Me.lvFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colAvailable})
        Me.lvFields.ForeColor = System.Drawing.Color.Black
        Me.lvFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvFields.Location = New System.Drawing.Point(16, 29)
        Me.lvFields.Name = "lvFields"
        Me.lvFields.Size = New System.Drawing.Size(205, 180)
        Me.lvFields.TabIndex = 31
        Me.lvFields.UseCompatibleStateImageBehavior = False
        Me.lvFields.View = System.Windows.Forms.View.Details
        '
        'colAvailable
        '
        Me.colAvailable.Text = "Available Fields"
        Me.colAvailable.Width = 187
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Location = New System.Drawing.Point(267, 215)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(25, 23)
        Me.btnRemove.TabIndex = 30
        Me.btnRemove.Text = "-"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(242, 215)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(25, 23)
        Me.btnAdd.TabIndex = 29
        Me.btnAdd.Text = "+"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(15, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(419, 23)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Please select your Participant List Fields"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        '
        'CmnuListBox
        '
        Me.CmnuListBox.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDel, Me.mnuDelAll})
        '
        'mnuDel
        '
        Me.mnuDel.Index = 0
        Me.mnuDel.Text = "Delete"
        '
        'mnuDelAll
        '
        Me.mnuDelAll.Index = 1
        Me.mnuDelAll.Text = "Delete All"
        '
        'pnlStep1
        '
        Me.pnlStep1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStep1.BackColor = System.Drawing.Color.White
        Me.pnlStep1.Controls.Add(Me.optBlank)
        Me.pnlStep1.Controls.Add(Me.txtCustom)
        Me.pnlStep1.Controls.Add(Me.btnBrowse)
        Me.pnlStep1.Controls.Add(Me.btnCustom)
        Me.pnlStep1.Controls.Add(Me.btnAllFields)
        Me.pnlStep1.Controls.Add(Me.btnCorp)
        Me.pnlStep1.Controls.Add(Me.btnEdu)
        Me.pnlStep1.Controls.Add(Me.Label4)
        Me.pnlStep1.Location = New System.Drawing.Point(0, 3)
        Me.pnlStep1.Name = "pnlStep1"
        Me.pnlStep1.Size = New System.Drawing.Size(455, 246)
        Me.pnlStep1.TabIndex = 19
        Me.pnlStep1.Tag = "none"
        Me.pnlStep1.Visible = False
        '
        'optBlank
        '
        Me.optBlank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.optBlank.Location = New System.Drawing.Point(18, 113)
        Me.optBlank.Name = "optBlank"
        Me.optBlank.Size = New System.Drawing.Size(465, 24)
        Me.optBlank.TabIndex = 24
        Me.optBlank.TabStop = True
        Me.optBlank.Text = "Blank Template"
        Me.optBlank.UseVisualStyleBackColor = True
        '
        'txtCustom
        '
        Me.txtCustom.BackColor = System.Drawing.Color.White
        Me.txtCustom.Location = New System.Drawing.Point(35, 171)
        Me.txtCustom.Name = "txtCustom"
        Me.txtCustom.ReadOnly = True
        Me.txtCustom.Size = New System.Drawing.Size(221, 21)
        Me.txtCustom.TabIndex = 26
        Me.txtCustom.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.White
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.ForeColor = System.Drawing.SystemColors.Highlight
        Me.btnBrowse.Location = New System.Drawing.Point(263, 170)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(98, 24)
        Me.btnBrowse.TabIndex = 27
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = False
        Me.btnBrowse.Visible = False
        '
        'btnCustom
        '
        Me.btnCustom.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCustom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCustom.Location = New System.Drawing.Point(18, 141)
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.Size = New System.Drawing.Size(465, 24)
        Me.btnCustom.TabIndex = 25
        Me.btnCustom.Tag = "3"
        Me.btnCustom.Text = "Custom Template"
        '
        'btnAllFields
        '
        Me.btnAllFields.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAllFields.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnAllFields.Location = New System.Drawing.Point(18, 85)
        Me.btnAllFields.Name = "btnAllFields"
        Me.btnAllFields.Size = New System.Drawing.Size(465, 24)
        Me.btnAllFields.TabIndex = 23
        Me.btnAllFields.Tag = "2"
        Me.btnAllFields.Text = "Available Fields Template"
        '
        'btnCorp
        '
        Me.btnCorp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCorp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCorp.Location = New System.Drawing.Point(18, 57)
        Me.btnCorp.Name = "btnCorp"
        Me.btnCorp.Size = New System.Drawing.Size(465, 24)
        Me.btnCorp.TabIndex = 22
        Me.btnCorp.Tag = "1"
        Me.btnCorp.Text = "Corporate Template"
        '
        'btnEdu
        '
        Me.btnEdu.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEdu.Location = New System.Drawing.Point(18, 29)
        Me.btnEdu.Name = "btnEdu"
        Me.btnEdu.Size = New System.Drawing.Size(465, 24)
        Me.btnEdu.TabIndex = 21
        Me.btnEdu.Tag = "0"
        Me.btnEdu.Text = "Education Template"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(492, 24)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Please select a Participant List Template"
        '
        'pnlStep3
        '
        Me.pnlStep3.BackColor = System.Drawing.Color.White
        Me.pnlStep3.Controls.Add(Me.lblSummary)
        Me.pnlStep3.Controls.Add(Me.pnlParticipantListDetail)
        Me.pnlStep3.Controls.Add(Me.Label10)
        Me.pnlStep3.Controls.Add(Me.Label11)
        Me.pnlStep3.Enabled = False
        Me.pnlStep3.Location = New System.Drawing.Point(-1, 3)
        Me.pnlStep3.Name = "pnlStep3"
        Me.pnlStep3.Size = New System.Drawing.Size(457, 246)
        Me.pnlStep3.TabIndex = 22
        '
        'lblSummary
        '
        Me.lblSummary.Location = New System.Drawing.Point(20, 29)
        Me.lblSummary.Name = "lblSummary"
        Me.lblSummary.Size = New System.Drawing.Size(426, 17)
        Me.lblSummary.TabIndex = 45
        Me.lblSummary.Text = "Summary"
        Me.lblSummary.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pnlParticipantListDetail
        '
        Me.pnlParticipantListDetail.BackColor = System.Drawing.Color.White
        Me.pnlParticipantListDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlParticipantListDetail.Controls.Add(Me.txtNamePlist)
        Me.pnlParticipantListDetail.Controls.Add(Me.Label14)
        Me.pnlParticipantListDetail.Controls.Add(Me.Label18)
        Me.pnlParticipantListDetail.Controls.Add(Me.lblCFieldNum)
        Me.pnlParticipantListDetail.Location = New System.Drawing.Point(17, 49)
        Me.pnlParticipantListDetail.Name = "pnlParticipantListDetail"
        Me.pnlParticipantListDetail.Size = New System.Drawing.Size(432, 74)
        Me.pnlParticipantListDetail.TabIndex = 44
        '
        'txtNamePlist
        '
        Me.txtNamePlist.Location = New System.Drawing.Point(78, 5)
        Me.txtNamePlist.Name = "txtNamePlist"
        Me.txtNamePlist.Size = New System.Drawing.Size(250, 21)
        Me.txtNamePlist.TabIndex = 43
        Me.txtNamePlist.Text = "New Participant List 5-19-1983"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 25)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "Name:"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(9, 39)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 25)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "Number of Fields:"
        '
        'lblCFieldNum
        '
        Me.lblCFieldNum.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblCFieldNum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCFieldNum.ForeColor = System.Drawing.Color.Black
        Me.lblCFieldNum.Location = New System.Drawing.Point(153, 39)
        Me.lblCFieldNum.Name = "lblCFieldNum"
        Me.lblCFieldNum.Size = New System.Drawing.Size(112, 16)
        Me.lblCFieldNum.TabIndex = 39
        Me.lblCFieldNum.Text = "19"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(14, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(431, 23)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Participant List Information"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(17, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(432, 84)
        Me.Label11.TabIndex = 33
        Me.Label11.Text = "Click ""Finish"" to generate your Participant List and launch the Participant List " & _
            "Editor."
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.Location = New System.Drawing.Point(366, 255)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(74, 24)
        Me.btnNext.TabIndex = 42
        Me.btnNext.Text = "Next"
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Enabled = False
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.Location = New System.Drawing.Point(286, 255)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(74, 24)
        Me.btnBack.TabIndex = 41
        Me.btnBack.Text = "Back"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(15, 255)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 24)
        Me.btnCancel.TabIndex = 43
        Me.btnCancel.Text = "Cancel"
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMain.Controls.Add(Me.btnCancel)
        Me.pnlMain.Controls.Add(Me.btnNext)
        Me.pnlMain.Controls.Add(Me.btnBack)
        Me.pnlMain.Controls.Add(Me.pnlStep2)
        Me.pnlMain.Controls.Add(Me.pnlStep1)
        Me.pnlMain.Controls.Add(Me.pnlStep3)
        Me.pnlMain.Location = New System.Drawing.Point(12, 8)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(457, 295)
        Me.pnlMain.TabIndex = 44
        '
        'frmParticipantListWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(77, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(105, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(481, 315)
        Me.Controls.Add(Me.pnlMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmParticipantListWizard"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TP - PList Wiz"
        Me.pnlStep2.ResumeLayout(False)
        Me.pnlStep1.ResumeLayout(False)
        Me.pnlStep1.PerformLayout()
        Me.pnlStep3.ResumeLayout(False)
        Me.pnlParticipantListDetail.ResumeLayout(False)
        Me.pnlParticipantListDetail.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents txtNamePlist As System.Windows.Forms.TextBox
    Friend WithEvents btnCustom As System.Windows.Forms.RadioButton
    Friend WithEvents txtCustom As System.Windows.Forms.TextBox
    Friend WithEvents optBlank As System.Windows.Forms.RadioButton
    Friend WithEvents pnlParticipantListDetail As System.Windows.Forms.Panel
    Friend WithEvents lblSummary As System.Windows.Forms.Label
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lvFields As System.Windows.Forms.ListView
    Friend WithEvents lvFieldsAdded As System.Windows.Forms.ListView
    Friend WithEvents colAvailable As System.Windows.Forms.ColumnHeader
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents colFieldsAdded As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEdu As System.Windows.Forms.RadioButton
    Friend WithEvents btnCorp As System.Windows.Forms.RadioButton
    Friend WithEvents btnAllFields As System.Windows.Forms.RadioButton
    Friend WithEvents pnlStep1 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CmnuListBox As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelAll As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents pnlStep2 As System.Windows.Forms.Panel
    Friend WithEvents pnlStep3 As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblCFieldNum As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
