<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractImages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtractImages))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnExtract = New System.Windows.Forms.Button
        Me.lblFolderPath = New System.Windows.Forms.Label
        Me.lblSessionPath = New System.Windows.Forms.Label
        Me.lblHeader = New System.Windows.Forms.Label
        Me.btnBrowseFolder = New System.Windows.Forms.Button
        Me.btnBrowseSession = New System.Windows.Forms.Button
        Me.lblSelectFolder = New System.Windows.Forms.Label
        Me.lblSelectSession = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnExtract)
        Me.Panel1.Controls.Add(Me.lblFolderPath)
        Me.Panel1.Controls.Add(Me.lblSessionPath)
        Me.Panel1.Controls.Add(Me.lblHeader)
        Me.Panel1.Controls.Add(Me.btnBrowseFolder)
        Me.Panel1.Controls.Add(Me.btnBrowseSession)
        Me.Panel1.Controls.Add(Me.lblSelectFolder)
        Me.Panel1.Controls.Add(Me.lblSelectSession)
        Me.Panel1.Location = New System.Drawing.Point(13, 13)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(698, 206)
        Me.Panel1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(580, 165)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 26)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnExtract
        '
        Me.btnExtract.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExtract.Enabled = False
        Me.btnExtract.Location = New System.Drawing.Point(461, 165)
        Me.btnExtract.Name = "btnExtract"
        Me.btnExtract.Size = New System.Drawing.Size(113, 26)
        Me.btnExtract.TabIndex = 2
        Me.btnExtract.Text = "Extract Screenshots"
        Me.btnExtract.UseVisualStyleBackColor = True
        '
        'lblFolderPath
        '
        Me.lblFolderPath.AutoEllipsis = True
        Me.lblFolderPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFolderPath.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lblFolderPath.Location = New System.Drawing.Point(20, 114)
        Me.lblFolderPath.Name = "lblFolderPath"
        Me.lblFolderPath.Size = New System.Drawing.Size(577, 23)
        Me.lblFolderPath.TabIndex = 8
        Me.lblFolderPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSessionPath
        '
        Me.lblSessionPath.AutoEllipsis = True
        Me.lblSessionPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSessionPath.ForeColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.lblSessionPath.Location = New System.Drawing.Point(20, 64)
        Me.lblSessionPath.Name = "lblSessionPath"
        Me.lblSessionPath.Size = New System.Drawing.Size(577, 23)
        Me.lblSessionPath.TabIndex = 7
        Me.lblSessionPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeader.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblHeader.Location = New System.Drawing.Point(16, 11)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(355, 30)
        Me.lblHeader.TabIndex = 6
        Me.lblHeader.Text = "Extract Screenshots"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.Enabled = False
        Me.btnBrowseFolder.Location = New System.Drawing.Point(603, 114)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseFolder.TabIndex = 5
        Me.btnBrowseFolder.Text = "Browse"
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'btnBrowseSession
        '
        Me.btnBrowseSession.Location = New System.Drawing.Point(603, 64)
        Me.btnBrowseSession.Name = "btnBrowseSession"
        Me.btnBrowseSession.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseSession.TabIndex = 4
        Me.btnBrowseSession.Text = "Browse"
        Me.btnBrowseSession.UseVisualStyleBackColor = True
        '
        'lblSelectFolder
        '
        Me.lblSelectFolder.Location = New System.Drawing.Point(20, 90)
        Me.lblSelectFolder.Name = "lblSelectFolder"
        Me.lblSelectFolder.Size = New System.Drawing.Size(482, 23)
        Me.lblSelectFolder.TabIndex = 1
        Me.lblSelectFolder.Text = "Select Folder"
        Me.lblSelectFolder.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblSelectSession
        '
        Me.lblSelectSession.Location = New System.Drawing.Point(20, 38)
        Me.lblSelectSession.Name = "lblSelectSession"
        Me.lblSelectSession.Size = New System.Drawing.Size(482, 23)
        Me.lblSelectSession.TabIndex = 0
        Me.lblSelectSession.Text = "Select Session"
        Me.lblSelectSession.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frmExtractImages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(728, 231)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(734, 263)
        Me.Name = "frmExtractImages"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmExtractImages"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSelectFolder As System.Windows.Forms.Label
    Friend WithEvents lblSelectSession As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnExtract As System.Windows.Forms.Button
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents btnBrowseSession As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents lblFolderPath As System.Windows.Forms.Label
    Friend WithEvents lblSessionPath As System.Windows.Forms.Label
End Class
