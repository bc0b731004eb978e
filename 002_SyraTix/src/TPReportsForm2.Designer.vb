<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TPReportsForm2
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
        Me.lblSessions = New System.Windows.Forms.Label()
        Me.lstSessions = New System.Windows.Forms.ListBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.lblReports = New System.Windows.Forms.Label()
        Me.lstReports = New System.Windows.Forms.ListBox()
        Me.btnSaveHTML = New System.Windows.Forms.Button()
        Me.btnSaveCSV = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSessions
        '
        Me.lblSessions.Location = New System.Drawing.Point(12, 9)
        Me.lblSessions.Name = "lblSessions"
        Me.lblSessions.Size = New System.Drawing.Size(300, 20)
        '
        'lstSessions
        '
        Me.lstSessions.Location = New System.Drawing.Point(12, 32)
        Me.lstSessions.Name = "lstSessions"
        Me.lstSessions.Size = New System.Drawing.Size(300, 160)
        Me.lstSessions.HorizontalScrollbar = True
        Me.lstSessions.TabIndex = 0
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(12, 198)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(120, 23)
        Me.btnLoad.TabIndex = 1
        '
        'lblReports
        '
        Me.lblReports.Location = New System.Drawing.Point(324, 9)
        Me.lblReports.Name = "lblReports"
        Me.lblReports.Size = New System.Drawing.Size(260, 20)
        '
        'lstReports
        '
        Me.lstReports.Location = New System.Drawing.Point(324, 32)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(260, 160)
        Me.lstReports.TabIndex = 2
        '
        'btnSaveHTML
        '
        Me.btnSaveHTML.Location = New System.Drawing.Point(324, 198)
        Me.btnSaveHTML.Name = "btnSaveHTML"
        Me.btnSaveHTML.Size = New System.Drawing.Size(125, 23)
        Me.btnSaveHTML.TabIndex = 3
        '
        'btnSaveCSV
        '
        Me.btnSaveCSV.Location = New System.Drawing.Point(459, 198)
        Me.btnSaveCSV.Name = "btnSaveCSV"
        Me.btnSaveCSV.Size = New System.Drawing.Size(125, 23)
        Me.btnSaveCSV.TabIndex = 4
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(509, 235)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        '
        'TPReportsForm2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 270)
        Me.Controls.Add(Me.lblSessions)
        Me.Controls.Add(Me.lstSessions)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.lblReports)
        Me.Controls.Add(Me.lstReports)
        Me.Controls.Add(Me.btnSaveHTML)
        Me.Controls.Add(Me.btnSaveCSV)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TPReportsForm2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSessions As System.Windows.Forms.Label
    Friend WithEvents lstSessions As System.Windows.Forms.ListBox
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents lblReports As System.Windows.Forms.Label
    Friend WithEvents lstReports As System.Windows.Forms.ListBox
    Friend WithEvents btnSaveHTML As System.Windows.Forms.Button
    Friend WithEvents btnSaveCSV As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
