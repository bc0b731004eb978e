Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary

' The response grid: responders take a response colour, and the non-response grid shows only those
' who have not answered.
Public Class ResponseGridTests

    ''' <summary>
    ''' The form is rendered to a bitmap and the ARGB value of every second pixel in each direction
    ''' is collected. That sample is enough to find the colours that fill the cells.
    ''' </summary>
    Private Shared Function Colours(oGrid As frmResponseGrid) As HashSet(Of Integer)
        Using oBitmap As New Bitmap(oGrid.Width, oGrid.Height)
            oGrid.DrawToBitmap(oBitmap, New Rectangle(0, 0, oGrid.Width, oGrid.Height))
            Dim oFound As New HashSet(Of Integer)
            For x As Integer = 0 To oBitmap.Width - 1 Step 2
                For y As Integer = 0 To oBitmap.Height - 1 Step 2
                    oFound.Add(oBitmap.GetPixel(x, y).ToArgb)
                Next
            Next
            Return oFound
        End Using
    End Function

    <Fact>
    Public Sub RespondersAreMarkedAndTheNonResponseGridShowsTheOthers()
        Dim oSession As New TPSession
        oSession.AddParticipant("A1")
        oSession.AddParticipant("B2")
        ' Full alpha is forced so the setting compares equal to the opaque pixels that GetPixel
        ' returns.
        Dim iAnswered As Integer = Color.FromArgb(255, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1).ToArgb
        Dim iBlank As Integer = TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor.ToArgb
        Using oGrid As New frmResponseGrid
            oGrid.Show()
            oGrid.LoadParticipants(oSession.ParticipantList)
            ' Before any toggle, no cell may carry the response colour.
            Assert.DoesNotContain(iAnswered, Colours(oGrid))
            ' A1 answers "1". B2 stays blank, so both colours should now appear.
            oGrid.Toggle("A1", "1")
            Dim oResponseGrid As HashSet(Of Integer) = Colours(oGrid)
            Assert.Contains(iAnswered, oResponseGrid)
            Assert.Contains(iBlank, oResponseGrid)
            ' In the non-response view A1's cell goes away, and only the blank B2 is left.
            oGrid.NonResponseGrid = True
            Dim oNonResponseGrid As HashSet(Of Integer) = Colours(oGrid)
            Assert.DoesNotContain(iAnswered, oNonResponseGrid)
            Assert.Contains(iBlank, oNonResponseGrid)
            oGrid.Hide()
        End Using
    End Sub

    ' A drag that shrinks the grid to one cell and ends there: Forward shows the second
    ' participant, not the first again.
    <Fact>
    Public Sub ForwardAfterADragResizeShowsTheNextParticipant()
        Dim oSession As New TPSession
        oSession.AddParticipant("A1")
        oSession.AddParticipant("B2")
        Dim iAnswered As Integer = Color.FromArgb(255, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1).ToArgb
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Using oGrid As New frmResponseGrid
            oGrid.Show()
            oGrid.LoadParticipants(oSession.ParticipantList)
            oGrid.Toggle("B2", "1")
            Dim oSize As Size = oGrid.Size
            ' The protected resize hooks are called through reflection to act out a user's drag,
            ' and the size changes between them.
            GetType(Form).GetMethod("OnResizeBegin", flags).Invoke(oGrid, {EventArgs.Empty})
            oGrid.Size = oGrid.MinimumSize
            ' The grid is rendered once while it is shrunk to one cell, as it would be painted
            ' during the drag.
            Colours(oGrid)
            GetType(Form).GetMethod("OnResizeEnd", flags).Invoke(oGrid, {EventArgs.Empty})
            ' Clicking Forward moves from A1 to B2. B2 answered, so the response colour has to
            ' appear.
            GetType(Control).GetMethod("OnClick", flags).Invoke(oGrid.btnForward, {EventArgs.Empty})
            Assert.Contains(iAnswered, Colours(oGrid))
            ' The drag's end saved the one-cell size for the grids of later tests.
            oGrid.Size = oSize
            ' The original size is written back to the stored form data, so later grids do not
            ' open at one cell.
            TPFormInfo.FormData(oGrid.Name).Update()
            oGrid.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub APollsStartShowsOnlyItsOwnResponders()
        ControlModule.m_oSession = New TPSession
        Dim oShowbar As frmMain = ParticipantListTests.Shown(ControlModule.m_ofrmMain)
        oShowbar.ToggleResponseGrid()
        ' Single asserts that toggling opened exactly one grid.
        Dim oGrid As frmResponseGrid = Application.OpenForms.OfType(Of frmResponseGrid).Single
        Dim iAnswered As Integer = Color.FromArgb(255, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1).ToArgb
        ResponseDevices.PollMultiChoiceQuestion(4)
        ' A line with device K1 and key 1 goes into the file named by SYRATIX_KEYPADS. The loop
        ' then pumps messages until that press is recorded.
        File.AppendAllText(Environment.GetEnvironmentVariable("SYRATIX_KEYPADS"), "K1 1" & vbLf)
        While ControlModule.m_oSession.CurrentQuestion.ResponseCount = 0
            Application.DoEvents()
        End While
        oShowbar.EndPolling(True)
        Assert.Contains(iAnswered, Colours(oGrid))
        ResponseDevices.PollMultiChoiceQuestion(4)
        ' A new poll clears the previous responders from the grid.
        Assert.DoesNotContain(iAnswered, Colours(oGrid))
        oShowbar.EndPolling(True)
        oShowbar.ToggleResponseGrid()
    End Sub

    <Fact>
    Public Sub ViewResponseGridOpensOnTheFirstClickAfterTheGridWasClosed()
        ControlModule.m_oSession = New TPSession
        Dim oShowbar As frmMain = ParticipantListTests.Shown(ControlModule.m_ofrmMain)
        oShowbar.mnuResponseGrid.PerformClick()
        ' The grid is closed directly rather than through the menu, so the menu check mark must
        ' follow that close.
        Application.OpenForms.OfType(Of frmResponseGrid).Single.Close()
        Assert.False(oShowbar.mnuResponseGrid.Checked)
        oShowbar.mnuResponseGrid.PerformClick()
        Assert.True(Application.OpenForms.OfType(Of frmResponseGrid).Single.Visible)
        Assert.True(oShowbar.mnuResponseGrid.Checked)
        ' The last click closes the grid again so no grid stays open for other tests.
        oShowbar.mnuResponseGrid.PerformClick()
    End Sub

End Class
