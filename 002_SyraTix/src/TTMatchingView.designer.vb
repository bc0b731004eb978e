<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTMatchingView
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
        Me.pnlLinks = New System.Windows.Forms.Panel
        Me.avMatches = New SyraTix.AnswerView
        Me.avAnswers = New SyraTix.AnswerView
        Me.SuspendLayout()
        '
        'pnlLinks
        '
        Me.pnlLinks.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.pnlLinks.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlLinks.Location = New System.Drawing.Point(271, 0)
        Me.pnlLinks.Name = "pnlLinks"
        Me.pnlLinks.Size = New System.Drawing.Size(59, 397)
        Me.pnlLinks.TabIndex = 26
        '
        'avMatches
        '
        Me.avMatches.AllowReorder = False
        Me.avMatches.BackColor = System.Drawing.Color.Transparent
        Me.avMatches.CanEdit = True
        Me.avMatches.Dock = System.Windows.Forms.DockStyle.Right
        Me.avMatches.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.avMatches.ItemHeight = 37
        Me.avMatches.Location = New System.Drawing.Point(382, 0)
        Me.avMatches.Margin = New System.Windows.Forms.Padding(3, 4, 4, 2)
        Me.avMatches.MarginThickness = 4
        Me.avMatches.Name = "avMatches"
        Me.avMatches.ScrollbarValue = 0
        Me.avMatches.ShowValue = False
        Me.avMatches.Size = New System.Drawing.Size(290, 397)
        Me.avMatches.TabIndex = 27
        '
        'avAnswers
        '
        Me.avAnswers.AllowReorder = False
        Me.avAnswers.BackColor = System.Drawing.Color.Transparent
        Me.avAnswers.CanEdit = True
        Me.avAnswers.Dock = System.Windows.Forms.DockStyle.Left
        Me.avAnswers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.avAnswers.ItemHeight = 37
        Me.avAnswers.Location = New System.Drawing.Point(0, 0)
        Me.avAnswers.Margin = New System.Windows.Forms.Padding(3, 4, 4, 2)
        Me.avAnswers.MarginThickness = 4
        Me.avAnswers.Name = "avAnswers"
        Me.avAnswers.ScrollbarValue = 0
        Me.avAnswers.ShowScrollbar = False
        Me.avAnswers.Size = New System.Drawing.Size(218, 397)
        Me.avAnswers.TabIndex = 25
        '
        'TTMatchingView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlLinks)
        Me.Controls.Add(Me.avMatches)
        Me.Controls.Add(Me.avAnswers)
        Me.Name = "TTMatchingView"
        Me.Size = New System.Drawing.Size(672, 397)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLinks As System.Windows.Forms.Panel
    Friend WithEvents avMatches As SyraTix.AnswerView
    Friend WithEvents avAnswers As SyraTix.AnswerView

End Class
