<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResponseWare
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
        Me.lblURL = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.lblUsername = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.chkRememberMe = New System.Windows.Forms.CheckBox()
        Me.lblEventCode = New System.Windows.Forms.Label()
        Me.txtEventCode = New System.Windows.Forms.TextBox()
        Me.btnLogin = New System.Windows.Forms.Button()
        Me.lblWelcome = New System.Windows.Forms.Label()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.lblReservedID = New System.Windows.Forms.Label()
        Me.txtReservedID = New System.Windows.Forms.TextBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblSessionID = New System.Windows.Forms.Label()
        Me.lblConnections = New System.Windows.Forms.Label()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblURL
        '
        Me.lblURL.Location = New System.Drawing.Point(12, 12)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(130, 20)
        Me.lblURL.TabIndex = 0
        Me.lblURL.Text = "lblURL"
        Me.lblURL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(148, 12)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(250, 20)
        Me.txtURL.TabIndex = 1
        '
        'lblUsername
        '
        Me.lblUsername.Location = New System.Drawing.Point(12, 40)
        Me.lblUsername.Name = "lblUsername"
        Me.lblUsername.Size = New System.Drawing.Size(130, 20)
        Me.lblUsername.TabIndex = 2
        Me.lblUsername.Text = "lblUsername"
        Me.lblUsername.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(148, 40)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(250, 20)
        Me.txtUsername.TabIndex = 3
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(12, 68)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(130, 20)
        Me.lblPassword.TabIndex = 4
        Me.lblPassword.Text = "lblPassword"
        Me.lblPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(148, 68)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(250, 20)
        Me.txtPassword.TabIndex = 5
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'chkRememberMe
        '
        Me.chkRememberMe.Location = New System.Drawing.Point(148, 94)
        Me.chkRememberMe.Name = "chkRememberMe"
        Me.chkRememberMe.Size = New System.Drawing.Size(250, 20)
        Me.chkRememberMe.TabIndex = 6
        Me.chkRememberMe.Text = "chkRememberMe"
        '
        'lblEventCode
        '
        Me.lblEventCode.Location = New System.Drawing.Point(12, 122)
        Me.lblEventCode.Name = "lblEventCode"
        Me.lblEventCode.Size = New System.Drawing.Size(130, 20)
        Me.lblEventCode.TabIndex = 7
        Me.lblEventCode.Text = "lblEventCode"
        Me.lblEventCode.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEventCode
        '
        Me.txtEventCode.Location = New System.Drawing.Point(148, 122)
        Me.txtEventCode.Name = "txtEventCode"
        Me.txtEventCode.Size = New System.Drawing.Size(250, 20)
        Me.txtEventCode.TabIndex = 8
        '
        'btnLogin
        '
        Me.btnLogin.Location = New System.Drawing.Point(148, 150)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(120, 23)
        Me.btnLogin.TabIndex = 9
        Me.btnLogin.Text = "btnLogin"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'lblWelcome
        '
        Me.lblWelcome.Location = New System.Drawing.Point(274, 150)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(124, 23)
        Me.lblWelcome.TabIndex = 10
        Me.lblWelcome.Text = "lblWelcome"
        Me.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGenerate
        '
        Me.btnGenerate.Location = New System.Drawing.Point(12, 188)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(130, 23)
        Me.btnGenerate.TabIndex = 11
        Me.btnGenerate.Text = "btnGenerate"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'lblReservedID
        '
        Me.lblReservedID.Location = New System.Drawing.Point(12, 219)
        Me.lblReservedID.Name = "lblReservedID"
        Me.lblReservedID.Size = New System.Drawing.Size(130, 20)
        Me.lblReservedID.TabIndex = 12
        Me.lblReservedID.Text = "lblReservedID"
        Me.lblReservedID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtReservedID
        '
        Me.txtReservedID.Location = New System.Drawing.Point(148, 219)
        Me.txtReservedID.Name = "txtReservedID"
        Me.txtReservedID.Size = New System.Drawing.Size(120, 20)
        Me.txtReservedID.TabIndex = 13
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(274, 217)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(124, 23)
        Me.btnConnect.TabIndex = 14
        Me.btnConnect.Text = "btnConnect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lblSessionID
        '
        Me.lblSessionID.Location = New System.Drawing.Point(12, 254)
        Me.lblSessionID.Name = "lblSessionID"
        Me.lblSessionID.Size = New System.Drawing.Size(386, 20)
        Me.lblSessionID.TabIndex = 15
        Me.lblSessionID.Text = "lblSessionID"
        '
        'lblConnections
        '
        Me.lblConnections.Location = New System.Drawing.Point(12, 278)
        Me.lblConnections.Name = "lblConnections"
        Me.lblConnections.Size = New System.Drawing.Size(386, 20)
        Me.lblConnections.TabIndex = 16
        Me.lblConnections.Text = "lblConnections"
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(148, 312)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(120, 23)
        Me.btnDisconnect.TabIndex = 17
        Me.btnDisconnect.Text = "btnDisconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(274, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(124, 23)
        Me.btnClose.TabIndex = 18
        Me.btnClose.Text = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmResponseWare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 350)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.lblConnections)
        Me.Controls.Add(Me.lblSessionID)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.txtReservedID)
        Me.Controls.Add(Me.lblReservedID)
        Me.Controls.Add(Me.btnGenerate)
        Me.Controls.Add(Me.lblWelcome)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.txtEventCode)
        Me.Controls.Add(Me.lblEventCode)
        Me.Controls.Add(Me.chkRememberMe)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.lblUsername)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.lblURL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmResponseWare"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmResponseWare"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblUsername As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkRememberMe As System.Windows.Forms.CheckBox
    Friend WithEvents lblEventCode As System.Windows.Forms.Label
    Friend WithEvents txtEventCode As System.Windows.Forms.TextBox
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblWelcome As System.Windows.Forms.Label
    Friend WithEvents btnGenerate As System.Windows.Forms.Button
    Friend WithEvents lblReservedID As System.Windows.Forms.Label
    Friend WithEvents txtReservedID As System.Windows.Forms.TextBox
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents lblSessionID As System.Windows.Forms.Label
    Friend WithEvents lblConnections As System.Windows.Forms.Label
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
