''' <summary>
''' A notice shown over every other window: a borderless, top-most window with the text, which
''' closes itself after a few seconds.
''' </summary>
Public Module OverlayForm

    Public Sub ShowOverlay(ByVal sText As String)
        Dim oForm As New Form
        oForm.FormBorderStyle = FormBorderStyle.None
        oForm.TopMost = True
        oForm.ShowInTaskbar = False
        oForm.StartPosition = FormStartPosition.CenterScreen
        oForm.Size = New Size(400, 120)
        oForm.BackColor = Color.White

        Dim oLabel As New Label
        oLabel.Dock = DockStyle.Fill
        oLabel.TextAlign = ContentAlignment.MiddleCenter
        oLabel.Font = New Font("Arial", 24)
        oLabel.Text = sText
        oForm.Controls.Add(oLabel)

        ' The window closes itself after three seconds.
        Dim oTimer As New Timer
        oTimer.Interval = 3000
        AddHandler oTimer.Tick, Sub()
                                    oTimer.Dispose()
                                    oForm.Close()
                                End Sub
        oTimer.Start()
        oForm.Show()
    End Sub

End Module
