<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTQuestionList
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
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"100.", "Question 1", "30.65%"}, -1)
        Me.lstViewQuestions = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.SuspendLayout()
        '
        'lstViewQuestions
        '
        Me.lstViewQuestions.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lstViewQuestions.AllowDrop = True
        Me.lstViewQuestions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstViewQuestions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstViewQuestions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstViewQuestions.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstViewQuestions.FullRowSelect = True
        Me.lstViewQuestions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstViewQuestions.HideSelection = False
        Me.lstViewQuestions.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
        Me.lstViewQuestions.Location = New System.Drawing.Point(0, 0)
        Me.lstViewQuestions.Name = "lstViewQuestions"
        Me.lstViewQuestions.Size = New System.Drawing.Size(150, 150)
        Me.lstViewQuestions.TabIndex = 1
        Me.lstViewQuestions.UseCompatibleStateImageBehavior = False
        Me.lstViewQuestions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 33
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = ""
        Me.ColumnHeader1.Width = 139
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 75
        '
        'TTQuestionList
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lstViewQuestions)
        Me.Name = "TTQuestionList"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstViewQuestions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader

End Class
