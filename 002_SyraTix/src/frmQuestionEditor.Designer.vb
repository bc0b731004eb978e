<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuestionEditor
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
        Me.tsEditor = New System.Windows.Forms.ToolStrip()
        Me.btnAddQuestion = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuAddMC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddNumeric = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddFIB = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDeleteQuestion = New System.Windows.Forms.ToolStripButton()
        Me.btnStandards = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.scEditor = New System.Windows.Forms.SplitContainer()
        Me.qlQuestions = New SyraTix.TTQuestionList()
        Me.qvQuestion = New SyraTix.TTQuestionViewer()
        Me.qsSettings = New SyraTix.TTQuestionSettings()
        Me.tsEditor.SuspendLayout()
        CType(Me.scEditor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEditor.Panel1.SuspendLayout()
        Me.scEditor.Panel2.SuspendLayout()
        Me.scEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsEditor
        '
        Me.tsEditor.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsEditor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddQuestion, Me.btnDeleteQuestion, Me.btnStandards, Me.btnSave, Me.btnSaveAs, Me.btnClose})
        Me.tsEditor.Location = New System.Drawing.Point(0, 0)
        Me.tsEditor.Name = "tsEditor"
        Me.tsEditor.Size = New System.Drawing.Size(900, 25)
        Me.tsEditor.TabIndex = 0
        '
        'btnAddQuestion
        '
        Me.btnAddQuestion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAddQuestion.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddMC, Me.mnuAddNumeric, Me.mnuAddFIB})
        Me.btnAddQuestion.Name = "btnAddQuestion"
        Me.btnAddQuestion.Text = "Add Question"
        '
        'mnuAddMC
        '
        Me.mnuAddMC.Name = "mnuAddMC"
        Me.mnuAddMC.Text = "Add Multiple Choice Question"
        '
        'mnuAddNumeric
        '
        Me.mnuAddNumeric.Name = "mnuAddNumeric"
        Me.mnuAddNumeric.Text = "Add Numeric Response Question"
        '
        'mnuAddFIB
        '
        Me.mnuAddFIB.Name = "mnuAddFIB"
        Me.mnuAddFIB.Text = "Add Fill in the Blank Question"
        '
        'btnDeleteQuestion
        '
        Me.btnDeleteQuestion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDeleteQuestion.Name = "btnDeleteQuestion"
        Me.btnDeleteQuestion.Text = "Delete Question"
        '
        'btnStandards
        '
        Me.btnStandards.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnStandards.Name = "btnStandards"
        Me.btnStandards.Text = "Standards"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "Save"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Text = "Save As..."
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Text = "Close"
        '
        'scEditor
        '
        Me.scEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEditor.Location = New System.Drawing.Point(0, 25)
        Me.scEditor.Name = "scEditor"
        '
        'scEditor.Panel1
        '
        Me.scEditor.Panel1.Controls.Add(Me.qlQuestions)
        '
        'scEditor.Panel2
        '
        Me.scEditor.Panel2.Controls.Add(Me.qvQuestion)
        Me.scEditor.Panel2.Controls.Add(Me.qsSettings)
        Me.scEditor.Size = New System.Drawing.Size(900, 575)
        Me.scEditor.SplitterDistance = 280
        Me.scEditor.TabIndex = 1
        '
        'qlQuestions
        '
        Me.qlQuestions.AllowDelete = True
        Me.qlQuestions.AllowReorder = True
        Me.qlQuestions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.qlQuestions.Location = New System.Drawing.Point(0, 0)
        Me.qlQuestions.Name = "qlQuestions"
        Me.qlQuestions.ShowPercentCorrect = False
        Me.qlQuestions.Size = New System.Drawing.Size(280, 575)
        Me.qlQuestions.TabIndex = 0
        '
        'qvQuestion
        '
        Me.qvQuestion.CanAddDeleteAnswers = True
        Me.qvQuestion.CanChangeAnswers = True
        Me.qvQuestion.CanReorderAnswers = True
        Me.qvQuestion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.qvQuestion.IsQuestionList = True
        Me.qvQuestion.Location = New System.Drawing.Point(0, 0)
        Me.qvQuestion.Name = "qvQuestion"
        Me.qvQuestion.Size = New System.Drawing.Size(616, 395)
        Me.qvQuestion.TabIndex = 0
        '
        'qsSettings
        '
        Me.qsSettings.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.qsSettings.IsQuestionList = True
        Me.qsSettings.Location = New System.Drawing.Point(0, 395)
        Me.qsSettings.Name = "qsSettings"
        Me.qsSettings.Size = New System.Drawing.Size(616, 180)
        Me.qsSettings.TabIndex = 1
        '
        'frmQuestionEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 600)
        Me.Controls.Add(Me.scEditor)
        Me.Controls.Add(Me.tsEditor)
        Me.Name = "frmQuestionEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Question Editor"
        Me.tsEditor.ResumeLayout(False)
        Me.tsEditor.PerformLayout()
        Me.scEditor.Panel1.ResumeLayout(False)
        Me.scEditor.Panel2.ResumeLayout(False)
        CType(Me.scEditor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEditor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsEditor As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddQuestion As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuAddMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddNumeric As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddFIB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDeleteQuestion As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnStandards As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents scEditor As System.Windows.Forms.SplitContainer
    Friend WithEvents qlQuestions As SyraTix.TTQuestionList
    Friend WithEvents qvQuestion As SyraTix.TTQuestionViewer
    Friend WithEvents qsSettings As SyraTix.TTQuestionSettings

End Class
