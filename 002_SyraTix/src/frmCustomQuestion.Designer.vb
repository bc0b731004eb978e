<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCustomQuestion
    Inherits TPForm

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomQuestion))
		Me.txtTitle = New System.Windows.Forms.TextBox
		Me.txtBody = New System.Windows.Forms.TextBox
		Me.btnInsert = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.lblAnswerInstructions = New System.Windows.Forms.Label
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'txtTitle
		'
		Me.txtTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtTitle.Location = New System.Drawing.Point(13, 14)
		Me.txtTitle.MaxLength = 500
		Me.txtTitle.Multiline = True
		Me.txtTitle.Name = "txtTitle"
		Me.txtTitle.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtTitle.Size = New System.Drawing.Size(420, 74)
		Me.txtTitle.TabIndex = 0
		'
		'txtBody
		'
		Me.txtBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.txtBody.Location = New System.Drawing.Point(13, 94)
		Me.txtBody.MaxLength = 500
		Me.txtBody.Multiline = True
		Me.txtBody.Name = "txtBody"
		Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtBody.Size = New System.Drawing.Size(420, 166)
		Me.txtBody.TabIndex = 1
		'
		'btnInsert
		'
		Me.btnInsert.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnInsert.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnInsert.Location = New System.Drawing.Point(358, 307)
		Me.btnInsert.Name = "btnInsert"
		Me.btnInsert.Size = New System.Drawing.Size(74, 24)
		Me.btnInsert.TabIndex = 2
		Me.btnInsert.Text = "Insert"
		'
		'btnCancel
		'
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.Location = New System.Drawing.Point(278, 307)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(74, 24)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "Cancel"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.White
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.Panel1.Controls.Add(Me.lblAnswerInstructions)
		Me.Panel1.Controls.Add(Me.txtBody)
		Me.Panel1.Controls.Add(Me.btnCancel)
		Me.Panel1.Controls.Add(Me.txtTitle)
		Me.Panel1.Controls.Add(Me.btnInsert)
		Me.Panel1.Location = New System.Drawing.Point(12, 12)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(448, 345)
		Me.Panel1.TabIndex = 4
		'
		'lblAnswerInstructions
		'
		Me.lblAnswerInstructions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAnswerInstructions.Location = New System.Drawing.Point(13, 267)
		Me.lblAnswerInstructions.Name = "lblAnswerInstructions"
		Me.lblAnswerInstructions.Size = New System.Drawing.Size(420, 37)
		Me.lblAnswerInstructions.TabIndex = 4
		'
		'frmCustomQuestion
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(42, Byte), Integer), CType(CType(113, Byte), Integer))
		Me.ClientSize = New System.Drawing.Size(472, 369)
		Me.ControlBox = False
		Me.Controls.Add(Me.Panel1)
		Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCustomQuestion"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "DraleZa - Custom Question"
		Me.TopMost = True
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
	Friend WithEvents txtTitle As System.Windows.Forms.TextBox
	Friend WithEvents txtBody As System.Windows.Forms.TextBox
	Friend WithEvents btnInsert As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblAnswerInstructions As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
