<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLimits
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLimits))
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnDone = New System.Windows.Forms.Button()
        Me.lblLowerLimit = New System.Windows.Forms.Label()
        Me.lblUpperLimit = New System.Windows.Forms.Label()
        Me.txtLower = New System.Windows.Forms.TextBox()
        Me.txtUpper = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(14, 12)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(388, 74)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Label1"
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnDone
        '
        Me.btnDone.Location = New System.Drawing.Point(317, 159)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(75, 23)
        Me.btnDone.TabIndex = 1
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'lblLowerLimit
        '
        Me.lblLowerLimit.Location = New System.Drawing.Point(12, 89)
        Me.lblLowerLimit.Name = "lblLowerLimit"
        Me.lblLowerLimit.Size = New System.Drawing.Size(150, 23)
        Me.lblLowerLimit.TabIndex = 2
        Me.lblLowerLimit.Text = "Label1"
        Me.lblLowerLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUpperLimit
        '
        Me.lblUpperLimit.Location = New System.Drawing.Point(12, 127)
        Me.lblUpperLimit.Name = "lblUpperLimit"
        Me.lblUpperLimit.Size = New System.Drawing.Size(150, 23)
        Me.lblUpperLimit.TabIndex = 3
        Me.lblUpperLimit.Text = "Label1"
        Me.lblUpperLimit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLower
        '
        Me.txtLower.Location = New System.Drawing.Point(168, 89)
        Me.txtLower.MaxLength = 6
        Me.txtLower.Name = "txtLower"
        Me.txtLower.Size = New System.Drawing.Size(100, 20)
        Me.txtLower.TabIndex = 4
        '
        'txtUpper
        '
        Me.txtUpper.Location = New System.Drawing.Point(168, 127)
        Me.txtUpper.MaxLength = 6
        Me.txtUpper.Name = "txtUpper"
        Me.txtUpper.Size = New System.Drawing.Size(100, 20)
        Me.txtUpper.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(236, 159)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmLimits
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 205)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtUpper)
        Me.Controls.Add(Me.txtLower)
        Me.Controls.Add(Me.lblUpperLimit)
        Me.Controls.Add(Me.lblLowerLimit)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(420, 230)
        Me.MinimumSize = New System.Drawing.Size(420, 230)
        Me.Name = "frmLimits"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmLimits"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnDone As System.Windows.Forms.Button
    Friend WithEvents lblLowerLimit As System.Windows.Forms.Label
    Friend WithEvents lblUpperLimit As System.Windows.Forms.Label
    Friend WithEvents txtLower As System.Windows.Forms.TextBox
    Friend WithEvents txtUpper As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
