<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblIncorrectValue = New System.Windows.Forms.Label
        Me.lblCorrectValue = New System.Windows.Forms.Label
        Me.chkAnonymous = New System.Windows.Forms.CheckBox
        Me.chkUseCAIndicator = New System.Windows.Forms.CheckBox
        Me.pnlMain = New System.Windows.Forms.Panel
        Me.pnlPresentation = New System.Windows.Forms.Panel
        Me.lblTime = New System.Windows.Forms.Label
        Me.chkCountDown = New System.Windows.Forms.CheckBox
        Me.pnlEmpty = New System.Windows.Forms.Panel
        Me.lblNoQuestion = New System.Windows.Forms.Label
        Me.lblPresentationHeader = New SyraTix.TPTitleSeparator
        Me.txtSeconds = New SyraTix.TTNumericBox
        Me.lblQuestionHeader = New SyraTix.TPTitleSeparator
        Me.txtIncorrectValue = New SyraTix.TTNumericBox
        Me.txtCorrectValue = New SyraTix.TTNumericBox
        Me.pnlMain.SuspendLayout()
        Me.pnlPresentation.SuspendLayout()
        Me.pnlEmpty.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIncorrectValue
        '
        Me.lblIncorrectValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncorrectValue.ForeColor = System.Drawing.Color.Black
        Me.lblIncorrectValue.Location = New System.Drawing.Point(21, 120)
        Me.lblIncorrectValue.Name = "lblIncorrectValue"
        Me.lblIncorrectValue.Size = New System.Drawing.Size(118, 18)
        Me.lblIncorrectValue.TabIndex = 32
        Me.lblIncorrectValue.Text = "Incorrect Value"
        Me.lblIncorrectValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCorrectValue
        '
        Me.lblCorrectValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCorrectValue.ForeColor = System.Drawing.Color.Black
        Me.lblCorrectValue.Location = New System.Drawing.Point(21, 90)
        Me.lblCorrectValue.Name = "lblCorrectValue"
        Me.lblCorrectValue.Size = New System.Drawing.Size(119, 18)
        Me.lblCorrectValue.TabIndex = 30
        Me.lblCorrectValue.Text = "Correct Value"
        Me.lblCorrectValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkAnonymous
        '
        Me.chkAnonymous.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAnonymous.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnonymous.ForeColor = System.Drawing.Color.Black
        Me.chkAnonymous.Location = New System.Drawing.Point(21, 55)
        Me.chkAnonymous.Name = "chkAnonymous"
        Me.chkAnonymous.Size = New System.Drawing.Size(181, 21)
        Me.chkAnonymous.TabIndex = 29
        Me.chkAnonymous.Text = "Anonymous"
        Me.chkAnonymous.UseVisualStyleBackColor = True
        '
        'chkUseCAIndicator
        '
        Me.chkUseCAIndicator.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseCAIndicator.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseCAIndicator.ForeColor = System.Drawing.Color.Black
        Me.chkUseCAIndicator.Location = New System.Drawing.Point(21, 55)
        Me.chkUseCAIndicator.Name = "chkUseCAIndicator"
        Me.chkUseCAIndicator.Size = New System.Drawing.Size(189, 29)
        Me.chkUseCAIndicator.TabIndex = 34
        Me.chkUseCAIndicator.Text = "Use Correct Answer Indicator"
        Me.chkUseCAIndicator.UseVisualStyleBackColor = True
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.lblQuestionHeader)
        Me.pnlMain.Controls.Add(Me.chkAnonymous)
        Me.pnlMain.Controls.Add(Me.lblCorrectValue)
        Me.pnlMain.Controls.Add(Me.txtIncorrectValue)
        Me.pnlMain.Controls.Add(Me.txtCorrectValue)
        Me.pnlMain.Controls.Add(Me.lblIncorrectValue)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(217, 185)
        Me.pnlMain.TabIndex = 35
        Me.pnlMain.Visible = False
        '
        'pnlPresentation
        '
        Me.pnlPresentation.Controls.Add(Me.lblPresentationHeader)
        Me.pnlPresentation.Controls.Add(Me.txtSeconds)
        Me.pnlPresentation.Controls.Add(Me.lblTime)
        Me.pnlPresentation.Controls.Add(Me.chkCountDown)
        Me.pnlPresentation.Controls.Add(Me.chkUseCAIndicator)
        Me.pnlPresentation.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlPresentation.Location = New System.Drawing.Point(0, 185)
        Me.pnlPresentation.Name = "pnlPresentation"
        Me.pnlPresentation.Size = New System.Drawing.Size(217, 185)
        Me.pnlPresentation.TabIndex = 36
        Me.pnlPresentation.Visible = False
        '
        'lblTime
        '
        Me.lblTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.Black
        Me.lblTime.Location = New System.Drawing.Point(30, 120)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(72, 18)
        Me.lblTime.TabIndex = 36
        Me.lblTime.Text = "Seconds"
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkCountDown
        '
        Me.chkCountDown.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCountDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCountDown.ForeColor = System.Drawing.Color.Black
        Me.chkCountDown.Location = New System.Drawing.Point(21, 85)
        Me.chkCountDown.Name = "chkCountDown"
        Me.chkCountDown.Size = New System.Drawing.Size(189, 25)
        Me.chkCountDown.TabIndex = 35
        Me.chkCountDown.Text = "Display Countdown Timer"
        Me.chkCountDown.UseVisualStyleBackColor = True
        '
        'pnlEmpty
        '
        Me.pnlEmpty.Controls.Add(Me.lblNoQuestion)
        Me.pnlEmpty.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlEmpty.Location = New System.Drawing.Point(0, 370)
        Me.pnlEmpty.Name = "pnlEmpty"
        Me.pnlEmpty.Size = New System.Drawing.Size(217, 100)
        Me.pnlEmpty.TabIndex = 37
        '
        'lblNoQuestion
        '
        Me.lblNoQuestion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNoQuestion.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoQuestion.ForeColor = System.Drawing.Color.DarkGray
        Me.lblNoQuestion.Location = New System.Drawing.Point(4, 7)
        Me.lblNoQuestion.Name = "lblNoQuestion"
        Me.lblNoQuestion.Size = New System.Drawing.Size(210, 68)
        Me.lblNoQuestion.TabIndex = 0
        Me.lblNoQuestion.Text = "No Question"
        Me.lblNoQuestion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPresentationHeader
        '
        Me.lblPresentationHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPresentationHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblPresentationHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPresentationHeader.ForeColor = System.Drawing.Color.Black
        Me.lblPresentationHeader.Gradient = True
        Me.lblPresentationHeader.LineThickness = 2
        Me.lblPresentationHeader.Location = New System.Drawing.Point(5, 15)
        Me.lblPresentationHeader.Name = "lblPresentationHeader"
        Me.lblPresentationHeader.Size = New System.Drawing.Size(205, 30)
        Me.lblPresentationHeader.TabIndex = 40
        Me.lblPresentationHeader.Text = "Presentation Properties"
        Me.lblPresentationHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSeconds
        '
        Me.txtSeconds.Enabled = False
        Me.txtSeconds.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeconds.Location = New System.Drawing.Point(108, 115)
        Me.txtSeconds.Maximum = 999
        Me.txtSeconds.MaxLength = 8
        Me.txtSeconds.Minimum = 1
        Me.txtSeconds.Multiline = True
        Me.txtSeconds.Name = "txtSeconds"
        Me.txtSeconds.RevertOnBlank = True
        Me.txtSeconds.Size = New System.Drawing.Size(60, 23)
        Me.txtSeconds.TabIndex = 37
        Me.txtSeconds.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblQuestionHeader
        '
        Me.lblQuestionHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblQuestionHeader.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestionHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestionHeader.ForeColor = System.Drawing.Color.Black
        Me.lblQuestionHeader.Gradient = True
        Me.lblQuestionHeader.LineThickness = 2
        Me.lblQuestionHeader.Location = New System.Drawing.Point(5, 15)
        Me.lblQuestionHeader.Name = "lblQuestionHeader"
        Me.lblQuestionHeader.Size = New System.Drawing.Size(205, 30)
        Me.lblQuestionHeader.TabIndex = 39
        Me.lblQuestionHeader.Text = "Question Properties"
        Me.lblQuestionHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIncorrectValue
        '
        Me.txtIncorrectValue.AllowDecimal = True
        Me.txtIncorrectValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIncorrectValue.Location = New System.Drawing.Point(142, 115)
        Me.txtIncorrectValue.Maximum = 10000
        Me.txtIncorrectValue.MaxLength = 8
        Me.txtIncorrectValue.Minimum = -10000
        Me.txtIncorrectValue.Multiline = True
        Me.txtIncorrectValue.Name = "txtIncorrectValue"
        Me.txtIncorrectValue.RevertOnBlank = True
        Me.txtIncorrectValue.Size = New System.Drawing.Size(60, 23)
        Me.txtIncorrectValue.TabIndex = 33
        Me.txtIncorrectValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtCorrectValue
        '
        Me.txtCorrectValue.AllowDecimal = True
        Me.txtCorrectValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCorrectValue.Location = New System.Drawing.Point(142, 85)
        Me.txtCorrectValue.Maximum = 10000
        Me.txtCorrectValue.MaxLength = 8
        Me.txtCorrectValue.Minimum = -10000
        Me.txtCorrectValue.Multiline = True
        Me.txtCorrectValue.Name = "txtCorrectValue"
        Me.txtCorrectValue.RevertOnBlank = True
        Me.txtCorrectValue.Size = New System.Drawing.Size(60, 23)
        Me.txtCorrectValue.TabIndex = 31
        Me.txtCorrectValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TTQuestionSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.pnlEmpty)
        Me.Controls.Add(Me.pnlPresentation)
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "TTQuestionSettings"
        Me.Size = New System.Drawing.Size(217, 445)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.pnlPresentation.ResumeLayout(False)
        Me.pnlPresentation.PerformLayout()
        Me.pnlEmpty.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtIncorrectValue As TTNumericBox
    Friend WithEvents lblIncorrectValue As System.Windows.Forms.Label
    Friend WithEvents txtCorrectValue As TTNumericBox
    Friend WithEvents lblCorrectValue As System.Windows.Forms.Label
    Friend WithEvents chkAnonymous As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseCAIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents pnlPresentation As System.Windows.Forms.Panel
    Friend WithEvents txtSeconds As TTNumericBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents chkCountDown As System.Windows.Forms.CheckBox
    Friend WithEvents lblQuestionHeader As SyraTix.TPTitleSeparator
    Friend WithEvents lblPresentationHeader As SyraTix.TPTitleSeparator
    Friend WithEvents pnlEmpty As System.Windows.Forms.Panel
    Friend WithEvents lblNoQuestion As System.Windows.Forms.Label

End Class
