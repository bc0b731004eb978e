<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TTQuestionViewer))
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.txtQuestion = New System.Windows.Forms.TextBox
        Me.pnlMultiChoice = New System.Windows.Forms.Panel
        Me.pnlMCBottom = New System.Windows.Forms.Panel
        Me.btnAddAnswer = New System.Windows.Forms.Button
        Me.pnlFIB = New System.Windows.Forms.Panel
        Me.txtKeywords = New System.Windows.Forms.TextBox
        Me.lblKeyword = New System.Windows.Forms.Label
        Me.lblKeywordDescription = New System.Windows.Forms.Label
        Me.cboKeywordVal = New System.Windows.Forms.ComboBox
        Me.lblValueDescription = New System.Windows.Forms.Label
        Me.lblKeywordValue = New System.Windows.Forms.Label
        Me.lblUnsupported = New System.Windows.Forms.Label
        Me.pnlMatching = New System.Windows.Forms.Panel
        Me.pnlNumericResponse = New System.Windows.Forms.Panel
        Me.txtAcceptableVal = New System.Windows.Forms.TextBox
        Me.txtMaxVal = New System.Windows.Forms.TextBox
        Me.txtMinVal = New System.Windows.Forms.TextBox
        Me.lblRangeDesc = New System.Windows.Forms.Label
        Me.lblMaxVal = New System.Windows.Forms.Label
        Me.lblMinVal = New System.Windows.Forms.Label
        Me.lblRange = New System.Windows.Forms.Label
        Me.lblAcceptableNumVal = New System.Windows.Forms.Label
        Me.lblAcceptableValDesc = New System.Windows.Forms.Label
        Me.cboNumRespAnsVal = New System.Windows.Forms.ComboBox
        Me.lblNumRespAnsValDesc = New System.Windows.Forms.Label
        Me.lblNumRespAnsVal = New System.Windows.Forms.Label
        Me.tmvMatching = New SyraTix.TTMatchingView
        Me.avAnswers = New SyraTix.AnswerView
        Me.pnlTop.SuspendLayout()
        Me.pnlMultiChoice.SuspendLayout()
        Me.pnlMCBottom.SuspendLayout()
        Me.pnlFIB.SuspendLayout()
        Me.pnlMatching.SuspendLayout()
        Me.pnlNumericResponse.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.txtQuestion)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(973, 71)
        Me.pnlTop.TabIndex = 22
        Me.pnlTop.Visible = False
        '
        'txtQuestion
        '
        Me.txtQuestion.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtQuestion.Location = New System.Drawing.Point(3, 6)
        Me.txtQuestion.Multiline = True
        Me.txtQuestion.Name = "txtQuestion"
        Me.txtQuestion.Size = New System.Drawing.Size(967, 62)
        Me.txtQuestion.TabIndex = 24
        '
        'pnlMultiChoice
        '
        Me.pnlMultiChoice.BackColor = System.Drawing.Color.Transparent
        Me.pnlMultiChoice.Controls.Add(Me.avAnswers)
        Me.pnlMultiChoice.Controls.Add(Me.pnlMCBottom)
        Me.pnlMultiChoice.Location = New System.Drawing.Point(269, 100)
        Me.pnlMultiChoice.Name = "pnlMultiChoice"
        Me.pnlMultiChoice.Size = New System.Drawing.Size(683, 326)
        Me.pnlMultiChoice.TabIndex = 23
        '
        'pnlMCBottom
        '
        Me.pnlMCBottom.Controls.Add(Me.btnAddAnswer)
        Me.pnlMCBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlMCBottom.Location = New System.Drawing.Point(0, 266)
        Me.pnlMCBottom.Name = "pnlMCBottom"
        Me.pnlMCBottom.Size = New System.Drawing.Size(683, 60)
        Me.pnlMCBottom.TabIndex = 25
        '
        'btnAddAnswer
        '
        Me.btnAddAnswer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddAnswer.Font = New System.Drawing.Font("Tahoma", 8.75!)
        Me.btnAddAnswer.Location = New System.Drawing.Point(14, 18)
        Me.btnAddAnswer.Name = "btnAddAnswer"
        Me.btnAddAnswer.Size = New System.Drawing.Size(185, 27)
        Me.btnAddAnswer.TabIndex = 19
        Me.btnAddAnswer.Text = "Add Answer Choice"
        Me.btnAddAnswer.UseVisualStyleBackColor = True
        '
        'pnlFIB
        '
        Me.pnlFIB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFIB.BackColor = System.Drawing.Color.Transparent
        Me.pnlFIB.Controls.Add(Me.txtKeywords)
        Me.pnlFIB.Controls.Add(Me.lblKeyword)
        Me.pnlFIB.Controls.Add(Me.lblKeywordDescription)
        Me.pnlFIB.Controls.Add(Me.cboKeywordVal)
        Me.pnlFIB.Controls.Add(Me.lblValueDescription)
        Me.pnlFIB.Controls.Add(Me.lblKeywordValue)
        Me.pnlFIB.Location = New System.Drawing.Point(132, 158)
        Me.pnlFIB.Name = "pnlFIB"
        Me.pnlFIB.Size = New System.Drawing.Size(628, 504)
        Me.pnlFIB.TabIndex = 24
        '
        'txtKeywords
        '
        Me.txtKeywords.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtKeywords.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtKeywords.Location = New System.Drawing.Point(3, 32)
        Me.txtKeywords.MaxLength = 500
        Me.txtKeywords.Multiline = True
        Me.txtKeywords.Name = "txtKeywords"
        Me.txtKeywords.Size = New System.Drawing.Size(617, 53)
        Me.txtKeywords.TabIndex = 13
        '
        'lblKeyword
        '
        Me.lblKeyword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeyword.BackColor = System.Drawing.Color.Transparent
        Me.lblKeyword.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeyword.Location = New System.Drawing.Point(6, 6)
        Me.lblKeyword.Name = "lblKeyword"
        Me.lblKeyword.Size = New System.Drawing.Size(614, 23)
        Me.lblKeyword.TabIndex = 12
        Me.lblKeyword.Text = "Keywords"
        Me.lblKeyword.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblKeywordDescription
        '
        Me.lblKeywordDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeywordDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblKeywordDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeywordDescription.Location = New System.Drawing.Point(3, 88)
        Me.lblKeywordDescription.Name = "lblKeywordDescription"
        Me.lblKeywordDescription.Size = New System.Drawing.Size(617, 47)
        Me.lblKeywordDescription.TabIndex = 14
        Me.lblKeywordDescription.Text = resources.GetString("lblKeywordDescription.Text")
        Me.lblKeywordDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboKeywordVal
        '
        Me.cboKeywordVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboKeywordVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboKeywordVal.FormattingEnabled = True
        Me.cboKeywordVal.Location = New System.Drawing.Point(250, 167)
        Me.cboKeywordVal.Name = "cboKeywordVal"
        Me.cboKeywordVal.Size = New System.Drawing.Size(143, 21)
        Me.cboKeywordVal.TabIndex = 16
        '
        'lblValueDescription
        '
        Me.lblValueDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblValueDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblValueDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValueDescription.Location = New System.Drawing.Point(3, 191)
        Me.lblValueDescription.Name = "lblValueDescription"
        Me.lblValueDescription.Size = New System.Drawing.Size(617, 52)
        Me.lblValueDescription.TabIndex = 17
        Me.lblValueDescription.Text = "Used to grade resopnses that match one of the keywords. POssible values are ""No V" & _
            "alue"", Correct"" or a number from -10,000 to 10,000."
        Me.lblValueDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblKeywordValue
        '
        Me.lblKeywordValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblKeywordValue.BackColor = System.Drawing.Color.Transparent
        Me.lblKeywordValue.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeywordValue.Location = New System.Drawing.Point(6, 141)
        Me.lblKeywordValue.Name = "lblKeywordValue"
        Me.lblKeywordValue.Size = New System.Drawing.Size(614, 23)
        Me.lblKeywordValue.TabIndex = 15
        Me.lblKeywordValue.Text = "Keyword Answer Value"
        Me.lblKeywordValue.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblUnsupported
        '
        Me.lblUnsupported.BackColor = System.Drawing.Color.Transparent
        Me.lblUnsupported.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnsupported.Location = New System.Drawing.Point(62, -19)
        Me.lblUnsupported.Name = "lblUnsupported"
        Me.lblUnsupported.Size = New System.Drawing.Size(322, 239)
        Me.lblUnsupported.TabIndex = 25
        Me.lblUnsupported.Text = "No additional information is available to be displayed for this question."
        Me.lblUnsupported.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblUnsupported.Visible = False
        '
        'pnlMatching
        '
        Me.pnlMatching.AutoScroll = True
        Me.pnlMatching.Controls.Add(Me.tmvMatching)
        Me.pnlMatching.Controls.Add(Me.lblUnsupported)
        Me.pnlMatching.Location = New System.Drawing.Point(19, 206)
        Me.pnlMatching.Name = "pnlMatching"
        Me.pnlMatching.Size = New System.Drawing.Size(572, 413)
        Me.pnlMatching.TabIndex = 26
        '
        'pnlNumericResponse
        '
        Me.pnlNumericResponse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlNumericResponse.BackColor = System.Drawing.Color.Transparent
        Me.pnlNumericResponse.Controls.Add(Me.txtAcceptableVal)
        Me.pnlNumericResponse.Controls.Add(Me.txtMaxVal)
        Me.pnlNumericResponse.Controls.Add(Me.txtMinVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblRangeDesc)
        Me.pnlNumericResponse.Controls.Add(Me.lblMaxVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblMinVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblRange)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableNumVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblAcceptableValDesc)
        Me.pnlNumericResponse.Controls.Add(Me.cboNumRespAnsVal)
        Me.pnlNumericResponse.Controls.Add(Me.lblNumRespAnsValDesc)
        Me.pnlNumericResponse.Controls.Add(Me.lblNumRespAnsVal)
        Me.pnlNumericResponse.Location = New System.Drawing.Point(22, 187)
        Me.pnlNumericResponse.Name = "pnlNumericResponse"
        Me.pnlNumericResponse.Size = New System.Drawing.Size(628, 504)
        Me.pnlNumericResponse.TabIndex = 27
        '
        'txtAcceptableVal
        '
        Me.txtAcceptableVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtAcceptableVal.Location = New System.Drawing.Point(240, 32)
        Me.txtAcceptableVal.MaxLength = 14
        Me.txtAcceptableVal.Name = "txtAcceptableVal"
        Me.txtAcceptableVal.Size = New System.Drawing.Size(143, 20)
        Me.txtAcceptableVal.TabIndex = 1
        Me.txtAcceptableVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxVal
        '
        Me.txtMaxVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtMaxVal.Location = New System.Drawing.Point(355, 150)
        Me.txtMaxVal.MaxLength = 14
        Me.txtMaxVal.Name = "txtMaxVal"
        Me.txtMaxVal.Size = New System.Drawing.Size(120, 20)
        Me.txtMaxVal.TabIndex = 3
        Me.txtMaxVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMinVal
        '
        Me.txtMinVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtMinVal.Location = New System.Drawing.Point(125, 150)
        Me.txtMinVal.MaxLength = 14
        Me.txtMinVal.Name = "txtMinVal"
        Me.txtMinVal.Size = New System.Drawing.Size(120, 20)
        Me.txtMinVal.TabIndex = 2
        Me.txtMinVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRangeDesc
        '
        Me.lblRangeDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRangeDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblRangeDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRangeDesc.Location = New System.Drawing.Point(3, 179)
        Me.lblRangeDesc.Name = "lblRangeDesc"
        Me.lblRangeDesc.Size = New System.Drawing.Size(617, 52)
        Me.lblRangeDesc.TabIndex = 24
        Me.lblRangeDesc.Text = "Used to grade resopnses that match one of the keywords. Possible values are ""No V" & _
            "alue"", Correct"" or a number from -10,000 to 10,000."
        '
        'lblMaxVal
        '
        Me.lblMaxVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblMaxVal.BackColor = System.Drawing.Color.Transparent
        Me.lblMaxVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxVal.Location = New System.Drawing.Point(352, 128)
        Me.lblMaxVal.Name = "lblMaxVal"
        Me.lblMaxVal.Size = New System.Drawing.Size(120, 19)
        Me.lblMaxVal.TabIndex = 22
        Me.lblMaxVal.Text = "Maximum Value:"
        Me.lblMaxVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMinVal
        '
        Me.lblMinVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblMinVal.BackColor = System.Drawing.Color.Transparent
        Me.lblMinVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinVal.Location = New System.Drawing.Point(125, 128)
        Me.lblMinVal.Name = "lblMinVal"
        Me.lblMinVal.Size = New System.Drawing.Size(120, 19)
        Me.lblMinVal.TabIndex = 20
        Me.lblMinVal.Text = "Minimum Value:"
        Me.lblMinVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRange
        '
        Me.lblRange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRange.BackColor = System.Drawing.Color.Transparent
        Me.lblRange.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRange.Location = New System.Drawing.Point(6, 102)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(614, 23)
        Me.lblRange.TabIndex = 19
        Me.lblRange.Text = "Correct Range"
        Me.lblRange.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAcceptableNumVal
        '
        Me.lblAcceptableNumVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAcceptableNumVal.BackColor = System.Drawing.Color.Transparent
        Me.lblAcceptableNumVal.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcceptableNumVal.Location = New System.Drawing.Point(6, 6)
        Me.lblAcceptableNumVal.Name = "lblAcceptableNumVal"
        Me.lblAcceptableNumVal.Size = New System.Drawing.Size(614, 23)
        Me.lblAcceptableNumVal.TabIndex = 12
        Me.lblAcceptableNumVal.Text = "Correct Value"
        Me.lblAcceptableNumVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAcceptableValDesc
        '
        Me.lblAcceptableValDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAcceptableValDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblAcceptableValDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcceptableValDesc.Location = New System.Drawing.Point(3, 55)
        Me.lblAcceptableValDesc.Name = "lblAcceptableValDesc"
        Me.lblAcceptableValDesc.Size = New System.Drawing.Size(617, 47)
        Me.lblAcceptableValDesc.TabIndex = 14
        Me.lblAcceptableValDesc.Text = resources.GetString("lblAcceptableValDesc.Text")
        '
        'cboNumRespAnsVal
        '
        Me.cboNumRespAnsVal.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboNumRespAnsVal.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNumRespAnsVal.FormattingEnabled = True
        Me.cboNumRespAnsVal.Location = New System.Drawing.Point(240, 268)
        Me.cboNumRespAnsVal.Name = "cboNumRespAnsVal"
        Me.cboNumRespAnsVal.Size = New System.Drawing.Size(143, 21)
        Me.cboNumRespAnsVal.TabIndex = 4
        '
        'lblNumRespAnsValDesc
        '
        Me.lblNumRespAnsValDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumRespAnsValDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRespAnsValDesc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRespAnsValDesc.Location = New System.Drawing.Point(3, 292)
        Me.lblNumRespAnsValDesc.Name = "lblNumRespAnsValDesc"
        Me.lblNumRespAnsValDesc.Size = New System.Drawing.Size(617, 52)
        Me.lblNumRespAnsValDesc.TabIndex = 17
        Me.lblNumRespAnsValDesc.Text = "Used to grade resopnses that match one of the keywords. Possible values are ""No V" & _
            "alue"", Correct"" or a number from -10,000 to 10,000."
        '
        'lblNumRespAnsVal
        '
        Me.lblNumRespAnsVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumRespAnsVal.BackColor = System.Drawing.Color.Transparent
        Me.lblNumRespAnsVal.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumRespAnsVal.Location = New System.Drawing.Point(10, 242)
        Me.lblNumRespAnsVal.Name = "lblNumRespAnsVal"
        Me.lblNumRespAnsVal.Size = New System.Drawing.Size(598, 23)
        Me.lblNumRespAnsVal.TabIndex = 15
        Me.lblNumRespAnsVal.Text = "Numeric Response Answer Value"
        Me.lblNumRespAnsVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tmvMatching
        '
        Me.tmvMatching.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tmvMatching.Location = New System.Drawing.Point(0, 0)
        Me.tmvMatching.Name = "tmvMatching"
        Me.tmvMatching.Size = New System.Drawing.Size(572, 413)
        Me.tmvMatching.TabIndex = 0
        Me.tmvMatching.Visible = False
        '
        'avAnswers
        '
        Me.avAnswers.AllowReorder = True
        Me.avAnswers.BackColor = System.Drawing.Color.Transparent
        Me.avAnswers.CanEdit = True
        Me.avAnswers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.avAnswers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.avAnswers.ItemHeight = 37
        Me.avAnswers.Location = New System.Drawing.Point(0, 0)
        Me.avAnswers.Margin = New System.Windows.Forms.Padding(3, 4, 4, 2)
        Me.avAnswers.MarginThickness = 4
        Me.avAnswers.Name = "avAnswers"
        Me.avAnswers.ScrollbarValue = 0
        Me.avAnswers.Size = New System.Drawing.Size(683, 266)
        Me.avAnswers.TabIndex = 21
        '
        'TTQuestionViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlNumericResponse)
        Me.Controls.Add(Me.pnlFIB)
        Me.Controls.Add(Me.pnlMatching)
        Me.Controls.Add(Me.pnlMultiChoice)
        Me.Controls.Add(Me.pnlTop)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "TTQuestionViewer"
        Me.Size = New System.Drawing.Size(973, 619)
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.pnlMultiChoice.ResumeLayout(False)
        Me.pnlMCBottom.ResumeLayout(False)
        Me.pnlFIB.ResumeLayout(False)
        Me.pnlFIB.PerformLayout()
        Me.pnlMatching.ResumeLayout(False)
        Me.pnlNumericResponse.ResumeLayout(False)
        Me.pnlNumericResponse.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents txtQuestion As System.Windows.Forms.TextBox
    Friend WithEvents pnlMultiChoice As System.Windows.Forms.Panel
    Friend WithEvents avAnswers As SyraTix.AnswerView
    Friend WithEvents pnlMCBottom As System.Windows.Forms.Panel
    Friend WithEvents btnAddAnswer As System.Windows.Forms.Button
    Friend WithEvents pnlFIB As System.Windows.Forms.Panel
    Friend WithEvents txtKeywords As System.Windows.Forms.TextBox
    Friend WithEvents lblKeyword As System.Windows.Forms.Label
    Friend WithEvents lblKeywordDescription As System.Windows.Forms.Label
    Friend WithEvents cboKeywordVal As System.Windows.Forms.ComboBox
    Friend WithEvents lblValueDescription As System.Windows.Forms.Label
    Friend WithEvents lblKeywordValue As System.Windows.Forms.Label
    Friend WithEvents lblUnsupported As System.Windows.Forms.Label
    Friend WithEvents pnlMatching As System.Windows.Forms.Panel
    Friend WithEvents tmvMatching As SyraTix.TTMatchingView
    Friend WithEvents pnlNumericResponse As System.Windows.Forms.Panel
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableNumVal As System.Windows.Forms.Label
    Friend WithEvents lblAcceptableValDesc As System.Windows.Forms.Label
    Friend WithEvents cboNumRespAnsVal As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumRespAnsValDesc As System.Windows.Forms.Label
    Friend WithEvents lblNumRespAnsVal As System.Windows.Forms.Label
    Friend WithEvents lblRangeDesc As System.Windows.Forms.Label
    Friend WithEvents lblMaxVal As System.Windows.Forms.Label
    Friend WithEvents lblMinVal As System.Windows.Forms.Label
    Friend WithEvents txtMaxVal As System.Windows.Forms.TextBox
    Friend WithEvents txtMinVal As System.Windows.Forms.TextBox
    Friend WithEvents txtAcceptableVal As System.Windows.Forms.TextBox

End Class
