Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPSettings

' The results chart (frmCharts) of a polled question.
Public Class ResultsChartTests

    ' Presses 1,1,1,1,2,2,4,1,2 on a four-answer question draw bars of 5, 3, 0 and 1 votes: each
    ' bar's area in its answer colour follows its count, and the zero bar is only a line.
    <Fact>
    Public Sub ChartOfAPolledQuestionDrawsBarsInProportionToTheCounts()
        Dim oSession As New TPSession
        Dim q As TPQuestion = oSession.AddSingleQuestion()
        q.Text = "Which colour?"
        q.SetAnswers({"Red", "Green", "Blue", "Yellow"})
        Dim keys() As String = {"1", "1", "1", "1", "2", "2", "4", "1", "2"}
        For i As Integer = 0 To keys.Length - 1
            q.AddResponse(CStr(100 + i), keys(i), #1/2/2024 10:00:00 AM#)
        Next
        TPAllSettings.TPAppSettings.GeneralSettings.ChartType = TPGeneralSettings.TPAWChartType.Chart2D

        Using f As New frmCharts(q), bmp As New Bitmap(f.Width, f.Height), g As Graphics = Graphics.FromImage(bmp)
            f.DrawRect(New PaintEventArgs(g, New Rectangle(0, 0, f.Width, f.Height)))
            Dim colours() As Integer = Enumerable.Range(0, 4).Select(Function(i) TPAllSettings.TPAppSettings.GeneralSettings(i).ToArgb).ToArray
            Dim area(3) As Double
            For x As Integer = 0 To bmp.Width - 1 Step 2
                For y As Integer = 0 To bmp.Height - 1
                    Dim k As Integer = Array.IndexOf(colours, bmp.GetPixel(x, y).ToArgb)
                    If k >= 0 Then area(k) += 1
                Next
            Next
            Assert.InRange(area(1) / area(0), 0.55, 0.65)
            Assert.InRange(area(3) / area(0), 0.15, 0.25)
            Assert.InRange(area(2), 1, area(3) / 10)
        End Using
    End Sub

End Class
