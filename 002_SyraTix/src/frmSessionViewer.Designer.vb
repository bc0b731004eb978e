<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSessionViewer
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tqlQuestions = New SyraTix.TTQuestionList()
        Me.tqvQuestion = New SyraTix.TTQuestionViewer()
        Me.tqsSettings = New SyraTix.TTQuestionSettings()
        Me.lblQuestionType = New System.Windows.Forms.Label()
        Me.lblOverall = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tqlQuestions
        '
        Me.tqlQuestions.Dock = System.Windows.Forms.DockStyle.Left
        Me.tqlQuestions.Name = "tqlQuestions"
        Me.tqlQuestions.Size = New System.Drawing.Size(300, 500)
        Me.tqlQuestions.TabIndex = 0
        '
        'tqvQuestion
        '
        Me.tqvQuestion.CanChangeAnswers = True
        Me.tqvQuestion.CanAddDeleteAnswers = True
        Me.tqvQuestion.CanReorderAnswers = False
        Me.tqvQuestion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tqvQuestion.Name = "tqvQuestion"
        Me.tqvQuestion.TabIndex = 1
        '
        'tqsSettings
        '
        Me.tqsSettings.Dock = System.Windows.Forms.DockStyle.Right
        Me.tqsSettings.Name = "tqsSettings"
        Me.tqsSettings.Size = New System.Drawing.Size(280, 500)
        Me.tqsSettings.TabIndex = 2
        '
        'lblQuestionType
        '
        Me.lblQuestionType.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblQuestionType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblQuestionType.Name = "lblQuestionType"
        Me.lblQuestionType.Size = New System.Drawing.Size(900, 24)
        Me.lblQuestionType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOverall
        '
        Me.lblOverall.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblOverall.Name = "lblOverall"
        Me.lblOverall.Size = New System.Drawing.Size(900, 24)
        Me.lblOverall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSessionViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(960, 548)
        Me.Controls.Add(Me.tqvQuestion)
        Me.Controls.Add(Me.tqsSettings)
        Me.Controls.Add(Me.tqlQuestions)
        Me.Controls.Add(Me.lblQuestionType)
        Me.Controls.Add(Me.lblOverall)
        Me.MinimizeBox = False
        Me.Name = "frmSessionViewer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tqlQuestions As SyraTix.TTQuestionList
    Friend WithEvents tqvQuestion As SyraTix.TTQuestionViewer
    Friend WithEvents tqsSettings As SyraTix.TTQuestionSettings
    Friend WithEvents lblQuestionType As System.Windows.Forms.Label
    Friend WithEvents lblOverall As System.Windows.Forms.Label
End Class
