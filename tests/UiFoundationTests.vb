Imports System.Windows.Forms
Imports SyraTix.Animation

Public Class UiFoundationTests

    ' The TPButton hover fade: the animator steps ButtonAlpha 0 -> 255, raises animationStopped,
    ' and with ReverseOnStop a Stop runs it back to 0 and raises it again.
    <Fact>
    Public Sub AnimatorStepsButtonAlphaToEndAndBack()
        Dim button As New SyraTix.TPButton
        Dim prop As [Property].AnimatedProperty = New [Property].IntegerProperty
        prop.propertyName = "ButtonAlpha"
        prop.targetObject = button
        Dim anim As New Animator(prop, 0, 255, 150)
        anim.ReverseOnStop = True
        Dim stops As Integer = 0
        Dim values As New List(Of Integer)
        AddHandler anim.animationStopped, Sub() stops += 1
        AddHandler button.BackColorChanged, Sub() values.Add(button.ButtonAlpha)

        anim.Start()
        Assert.False(anim.finished)
        Pump(anim)
        Assert.Equal(255, button.ButtonAlpha)
        Assert.Equal(1, stops)
        Assert.True(values.Count > 2, "stepped in " & values.Count & " steps")

        anim.Stop()
        Pump(anim)
        Assert.Equal(0, button.ButtonAlpha)
        Assert.Equal(2, stops)
    End Sub

    ' The pointer resting on a button: once the hover fade ends, repaints leave its colour alone
    ' (it flipped between the hover and form colour, each paint asking for the next).
    <Fact>
    Public Sub HoveredButtonKeepsItsColourOverRepaintsAfterTheFade()
        Using f As New Form, button As New SyraTix.TPButton, bmp As New Bitmap(75, 23), g As Graphics = Graphics.FromImage(bmp)
            f.Controls.Add(button)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(Control).GetMethod("OnMouseEnter", flags).Invoke(button, {EventArgs.Empty})
            Dim sw As Stopwatch = Stopwatch.StartNew()
            Do While sw.ElapsedMilliseconds < 1000
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            Loop
            Dim colours As New List(Of Integer)
            For i As Integer = 1 To 3
                GetType(Control).GetMethod("OnPaintBackground", flags).Invoke(button, {New PaintEventArgs(g, button.ClientRectangle)})
                colours.Add(button.BackColor.ToArgb)
            Next
            Assert.Single(colours.Distinct())
        End Using
    End Sub

    Private Sub Pump(ByVal anim As Animator)
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until anim.finished OrElse sw.ElapsedMilliseconds > 5000
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Assert.True(anim.finished)
    End Sub

End Class
