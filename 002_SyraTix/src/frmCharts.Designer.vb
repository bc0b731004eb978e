<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCharts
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCharts))
        Me.cmsRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetAsCorrectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmsToggle = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PercentageNoDecimalPlacesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PercentageOneDecimalPlaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PercentageTwoDecimalPlacesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AbsoluteCountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnToggle = New SyraTix.TPButton
        Me.cmsRightClick.SuspendLayout()
        Me.cmsToggle.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsRightClick
        '
        Me.cmsRightClick.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetAsCorrectToolStripMenuItem})
        Me.cmsRightClick.Name = "cmsRightClick"
        Me.cmsRightClick.Size = New System.Drawing.Size(177, 30)
        '
        'SetAsCorrectToolStripMenuItem
        '
        Me.SetAsCorrectToolStripMenuItem.Name = "SetAsCorrectToolStripMenuItem"
        Me.SetAsCorrectToolStripMenuItem.Size = New System.Drawing.Size(176, 26)
        Me.SetAsCorrectToolStripMenuItem.Text = "Set as Correct"
        '
        'cmsToggle
        '
        Me.cmsToggle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PercentageNoDecimalPlacesToolStripMenuItem, Me.PercentageOneDecimalPlaceToolStripMenuItem, Me.PercentageTwoDecimalPlacesToolStripMenuItem, Me.AbsoluteCountToolStripMenuItem})
        Me.cmsToggle.Name = "cmsToggle"
        Me.cmsToggle.Size = New System.Drawing.Size(273, 92)
        '
        'PercentageNoDecimalPlacesToolStripMenuItem
        '
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Name = "PercentageNoDecimalPlacesToolStripMenuItem"
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.PercentageNoDecimalPlacesToolStripMenuItem.Text = "0%    (Percentage: No Decimal Places)"
        '
        'PercentageOneDecimalPlaceToolStripMenuItem
        '
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Name = "PercentageOneDecimalPlaceToolStripMenuItem"
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.PercentageOneDecimalPlaceToolStripMenuItem.Text = "0.0%  (Percentage: One Decimal Place)"
        '
        'PercentageTwoDecimalPlacesToolStripMenuItem
        '
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Name = "PercentageTwoDecimalPlacesToolStripMenuItem"
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.PercentageTwoDecimalPlacesToolStripMenuItem.Text = "0.00% (Percentage: Two Decimal Places)"
        '
        'AbsoluteCountToolStripMenuItem
        '
        Me.AbsoluteCountToolStripMenuItem.Name = "AbsoluteCountToolStripMenuItem"
        Me.AbsoluteCountToolStripMenuItem.Size = New System.Drawing.Size(272, 22)
        Me.AbsoluteCountToolStripMenuItem.Text = "0     (Absolute Count)"
        '
        'btnToggle
        '
        Me.btnToggle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnToggle.AutoAdjustImageColor = False
        Me.btnToggle.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnToggle.ButtonText = Nothing
        Me.btnToggle.DefaultImageColor = SyraTix.DefaultImageColor.Black
        Me.btnToggle.DropDownContextMenuStrip = Nothing
        Me.btnToggle.Image = CType(resources.GetObject("btnToggle.Image"), System.Drawing.Image)
        Me.btnToggle.Location = New System.Drawing.Point(12, 781)
        Me.btnToggle.Name = "btnToggle"
        Me.btnToggle.Selected = False
        Me.btnToggle.ShowFocus = True
        Me.btnToggle.Size = New System.Drawing.Size(43, 30)
        Me.btnToggle.TabIndex = 1
        Me.btnToggle.Toggleable = False
        '
        'frmCharts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1177, 823)
        Me.Controls.Add(Me.btnToggle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(345, 375)
        Me.Name = "frmCharts"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TPAW 1.1 Chart Engine"
        Me.cmsRightClick.ResumeLayout(False)
        Me.cmsToggle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetAsCorrectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnToggle As SyraTix.TPButton
    Friend WithEvents cmsToggle As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PercentageNoDecimalPlacesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercentageOneDecimalPlaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PercentageTwoDecimalPlacesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AbsoluteCountToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
