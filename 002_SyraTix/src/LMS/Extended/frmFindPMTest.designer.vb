Namespace LMS.Extended
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmFindPMTest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFindPMTest))
        Me.btnSelectTest = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlContainer = New System.Windows.Forms.Panel
        Me.groupResults = New System.Windows.Forms.GroupBox
        Me.lstTestResults = New System.Windows.Forms.ListView
        Me.groupFind = New System.Windows.Forms.GroupBox
        Me.btnFindTests = New System.Windows.Forms.Button
        Me.lstGrades = New System.Windows.Forms.CheckedListBox
        Me.lblGrade = New System.Windows.Forms.Label
        Me.cboSubject = New System.Windows.Forms.ComboBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.pnlContainer.SuspendLayout()
        Me.groupResults.SuspendLayout()
        Me.groupFind.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSelectTest
        '
        Me.btnSelectTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectTest.Enabled = False
        Me.btnSelectTest.Location = New System.Drawing.Point(593, 359)
        Me.btnSelectTest.Name = "btnSelectTest"
        Me.btnSelectTest.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectTest.TabIndex = 1
        Me.btnSelectTest.Text = "Select Test"
        Me.btnSelectTest.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(512, 359)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlContainer
        '
        Me.pnlContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContainer.BackColor = System.Drawing.Color.White
        Me.pnlContainer.Controls.Add(Me.groupResults)
        Me.pnlContainer.Controls.Add(Me.btnCancel)
        Me.pnlContainer.Controls.Add(Me.btnSelectTest)
        Me.pnlContainer.Controls.Add(Me.groupFind)
        Me.pnlContainer.Location = New System.Drawing.Point(12, 12)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Size = New System.Drawing.Size(685, 398)
        Me.pnlContainer.TabIndex = 4
        '
        'groupResults
        '
        Me.groupResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupResults.Controls.Add(Me.lstTestResults)
        Me.groupResults.Location = New System.Drawing.Point(307, 22)
        Me.groupResults.Name = "groupResults"
        Me.groupResults.Size = New System.Drawing.Size(361, 316)
        Me.groupResults.TabIndex = 3
        Me.groupResults.TabStop = False
        Me.groupResults.Text = "Matching Tests"
        '
        'lstTestResults
        '
        Me.lstTestResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTestResults.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstTestResults.HideSelection = False
        Me.lstTestResults.Location = New System.Drawing.Point(6, 19)
        Me.lstTestResults.MultiSelect = False
        Me.lstTestResults.Name = "lstTestResults"
        Me.lstTestResults.Size = New System.Drawing.Size(349, 282)
        Me.lstTestResults.TabIndex = 0
        Me.lstTestResults.UseCompatibleStateImageBehavior = False
        Me.lstTestResults.View = System.Windows.Forms.View.List
        '
        'groupFind
        '
        Me.groupFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.groupFind.Controls.Add(Me.btnFindTests)
        Me.groupFind.Controls.Add(Me.lstGrades)
        Me.groupFind.Controls.Add(Me.lblGrade)
        Me.groupFind.Controls.Add(Me.cboSubject)
        Me.groupFind.Controls.Add(Me.lblSubject)
        Me.groupFind.Location = New System.Drawing.Point(15, 22)
        Me.groupFind.Name = "groupFind"
        Me.groupFind.Size = New System.Drawing.Size(275, 316)
        Me.groupFind.TabIndex = 0
        Me.groupFind.TabStop = False
        Me.groupFind.Text = "Find Test By"
        '
        'btnFindTests
        '
        Me.btnFindTests.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnFindTests.Location = New System.Drawing.Point(183, 278)
        Me.btnFindTests.Name = "btnFindTests"
        Me.btnFindTests.Size = New System.Drawing.Size(75, 23)
        Me.btnFindTests.TabIndex = 7
        Me.btnFindTests.Text = "Find Tests"
        Me.btnFindTests.UseVisualStyleBackColor = True
        '
        'lstGrades
        '
        Me.lstGrades.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGrades.CheckOnClick = True
        Me.lstGrades.FormattingEnabled = True
        Me.lstGrades.Location = New System.Drawing.Point(85, 59)
        Me.lstGrades.Name = "lstGrades"
        Me.lstGrades.Size = New System.Drawing.Size(173, 199)
        Me.lstGrades.Sorted = True
        Me.lstGrades.TabIndex = 6
        '
        'lblGrade
        '
        Me.lblGrade.AutoSize = True
        Me.lblGrade.Location = New System.Drawing.Point(22, 59)
        Me.lblGrade.Name = "lblGrade"
        Me.lblGrade.Size = New System.Drawing.Size(36, 13)
        Me.lblGrade.TabIndex = 5
        Me.lblGrade.Text = "Grade"
        '
        'cboSubject
        '
        Me.cboSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSubject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSubject.FormattingEnabled = True
        Me.cboSubject.Location = New System.Drawing.Point(85, 19)
        Me.cboSubject.Name = "cboSubject"
        Me.cboSubject.Size = New System.Drawing.Size(173, 21)
        Me.cboSubject.TabIndex = 2
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(15, 22)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(43, 13)
        Me.lblSubject.TabIndex = 0
        Me.lblSubject.Text = "Subject"
        '
        'frmFindPMTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(709, 422)
        Me.Controls.Add(Me.pnlContainer)
        Me.DrawDarkGradient = False
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(639, 423)
        Me.Name = "frmFindPMTest"
        Me.Text = "Find Performance Matters Test"
        Me.pnlContainer.ResumeLayout(False)
        Me.groupResults.ResumeLayout(False)
        Me.groupFind.ResumeLayout(False)
        Me.groupFind.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSelectTest As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlContainer As System.Windows.Forms.Panel
    Friend WithEvents groupResults As System.Windows.Forms.GroupBox
    Friend WithEvents lstTestResults As System.Windows.Forms.ListView
    Friend WithEvents groupFind As System.Windows.Forms.GroupBox
    Friend WithEvents lstGrades As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblGrade As System.Windows.Forms.Label
    Friend WithEvents cboSubject As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents btnFindTests As System.Windows.Forms.Button
End Class
End Namespace
