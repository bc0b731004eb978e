<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPresMenu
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
        Me.btnShowbar = New TPButton
        Me.btnWindowMode = New TPButton
        Me.SuspendLayout()
        '
        'btnShowbar
        '
        Me.btnShowbar.AutoAdjustImageColor = False
        Me.btnShowbar.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnShowbar.ButtonAlpha = 0
        Me.btnShowbar.ButtonText = Nothing
        Me.btnShowbar.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnShowbar.DropDownContextMenuStrip = Nothing
        Me.btnShowbar.Image = My.Resources.Resources.showbar
        Me.btnShowbar.Location = New System.Drawing.Point(57, 4)
        Me.btnShowbar.Name = "btnShowbar"
        Me.btnShowbar.Selected = False
        Me.btnShowbar.ShowFocus = True
        Me.btnShowbar.Size = New System.Drawing.Size(39, 26)
        Me.btnShowbar.TabIndex = 1
        Me.btnShowbar.Toggleable = True
        '
        'btnWindowMode
        '
        Me.btnWindowMode.AutoAdjustImageColor = False
        Me.btnWindowMode.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnWindowMode.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnWindowMode.ButtonAlpha = 0
        Me.btnWindowMode.ButtonText = Nothing
        Me.btnWindowMode.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnWindowMode.DropDownContextMenuStrip = Nothing
        Me.btnWindowMode.Image = My.Resources.Resources.presentation_min
        Me.btnWindowMode.Location = New System.Drawing.Point(12, 4)
        Me.btnWindowMode.Name = "btnWindowMode"
        Me.btnWindowMode.Selected = False
        Me.btnWindowMode.ShowFocus = True
        Me.btnWindowMode.Size = New System.Drawing.Size(39, 26)
        Me.btnWindowMode.TabIndex = 0
        Me.btnWindowMode.Toggleable = False
        '
        'frmPresMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(114, 34)
        Me.Controls.Add(Me.btnShowbar)
        Me.Controls.Add(Me.btnWindowMode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmPresMenu"
        Me.ShowInTaskbar = False
        Me.Text = "frmPresMenu"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnWindowMode As TPButton
    Friend WithEvents btnShowbar As TPButton


End Class
