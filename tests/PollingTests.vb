Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary

' Polling through the receiver stand-in: presses appended to the SYRATIX_KEYPADS file (set by
' test.runsettings) reach the poll's target as the program routes them.
Public Class PollingTests
    Implements TPPollingObject

    ''' <summary>
    ''' The path of the press file comes from the environment. Each line is a device ID and a key
    ''' separated by a space, such as "D1 2".
    ''' </summary>
    Private ReadOnly KeypadFile As String = Environment.GetEnvironmentVariable("SYRATIX_KEYPADS")
    ''' <summary>
    ''' Records, in arrival order, what this class receives while it is the polling target.
    ''' </summary>
    Private ReadOnly Taken As New List(Of String)

    Private Sub Press(ParamArray lines() As String)
        ' The lines are joined with LF and one more LF is added, so each appended press ends as a
        ' complete line.
        File.AppendAllText(KeypadFile, String.Join(vbLf, lines) & vbLf)
    End Sub

    ''' <summary>Lets the user interface's thread take the presses until test is True.</summary>
    Private Shared Sub WaitFor(test As Func(Of Boolean), Optional seconds As Integer = 10)
        ' WaitFor gives up at the deadline even if test never turns True, so a missed press fails
        ' at the asserts instead of hanging. With Function() False it is simply a timed pump.
        Dim until As Date = Now.AddSeconds(seconds)
        While Not test() AndAlso Now < until
            ' DoEvents lets the UI thread's handlers deliver presses, and the 20 ms sleep keeps
            ' the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub New()
        ' Each test gets a fresh session, and the assert makes sure receivers exist before any
        ' poll starts.
        ControlModule.m_oSession = New TPSession
        Assert.NotNull(ResponseDevices.ChannelManager)
    End Sub

    <Fact>
    Public Sub PressesDuringAPollBecomeTheQuestionsResponsesAndResults()
        ResponseDevices.PollMultiChoiceQuestion(4)
        Dim q As TPQuestion = ControlModule.m_oSession.CurrentQuestion
        ' Worked example with four answers. D1 presses 2 and then 4, and only 4 counts. D3's 7 is
        ' outside 1 to 4 and is not taken. That leaves D1, D2 and D4, giving counts {1, 0, 1, 1}.
        Press("D1 2", "D2 3", "D1 4", "D3 7", "D4 1")
        WaitFor(Function() q.ResponseCount = 3)
        ResponseDevices.EndPolling()
        ' This press comes after EndPolling. The one-second wait gives it time to arrive, and the
        ' count staying at 3 shows it was ignored.
        Press("D5 2")
        WaitFor(Function() False, 1)

        Assert.True(ResponseDevices.HasFreshData)
        Assert.True(ControlModule.m_oSession.IsDirty)
        Assert.Equal(3, q.ResponseCount)
        Assert.Equal("4", q.Responses("D1").Response)
        Assert.Equal(New Double() {1, 0, 1, 1}, q.GetResults().GetCounts())
    End Sub

    <Fact>
    Public Sub APollIsScoredIntoTheParticipantsPointsWhenItEnds()
        ResponseDevices.PollMultiChoiceQuestion("Capital?", {"Paris", "Lyon"})
        Dim q As TPQuestion = ControlModule.m_oSession.CurrentQuestion
        ' The answers are marked after the poll starts. Scoring happens when the poll ends, so
        ' these marks still count.
        q.Answers(0).ValueType = eValueType.Correct
        q.Answers(1).ValueType = eValueType.Incorrect
        Press("K1 1", "K2 2")
        WaitFor(Function() q.ResponseCount = 2)
        ResponseDevices.EndPolling()
        ' K1 chose Paris, the correct answer, and scores 1. K2 chose Lyon and scores 0. Both
        ' devices must now be in the participant list.
        Assert.Equal({1.0, 0.0}, {"K1", "K2"}.Select(Function(id) ControlModule.m_oSession.ParticipantList.Participants(id).Score))
        Assert.Equal(eValueType.Correct, q.Responses("K1").State)
    End Sub

    ' A custom question whose answer box holds only empty lines closes with no answers to poll.
    <Fact>
    Public Sub ACustomQuestionWithOnlyEmptyAnswerLinesClosesWithNoAnswers()
        Using oForm As New frmCustomQuestion
            oForm.Show()
            oForm.Controls.Find("txtTitle", True)(0).Text = "Capital?"
            ' Only line breaks, no answer text.
            oForm.Controls.Find("txtBody", True)(0).Text = vbCrLf & vbCrLf
            CType(oForm.Controls.Find("btnInsert", True)(0), Button).PerformClick()
            Assert.Equal("", oForm.Body)
        End Using
    End Sub

    <Fact>
    Public Sub APollingObjectTakesThePressesAndFeedbackInsteadOfTheSession()
        ' Me becomes the target, so presses go to Response and Feedback below instead of the
        ' session, whose UserFeedBack must stay empty.
        ResponseDevices.StartPolling(Me)
        ' A press text starting with "?" arrives as feedback without the "?". Feedback puts the
        ' "?" back, so "E2:?lost" shows the route it took.
        Press("E1 5", "E2 ?lost")
        WaitFor(Function() Taken.Count = 2)
        ResponseDevices.EndPolling()
        Assert.Equal({"E1:5", "E2:?lost"}, Taken)
        Assert.Equal(0, ControlModule.m_oSession.UserFeedBack.Count)
    End Sub

    <Fact>
    Public Sub TheRegistrationToolGivesAPressedDeviceToTheRowOfItsKeyAndZeroIsRowTen()
        ' Points the working directory at the temp path, so the registration tool's files go
        ' there.
        ControlModule.m_sWorkingDirectory = Path.GetTempPath()
        With ControlModule.m_oSession.ParticipantList
            .AddHeader("First Name")
            .AddHeader("Last Name")
            For i As Integer = 1 To 10
                ' Ten participants with IDs X1 to X10 and last names P1 to P10.
                ControlModule.m_oSession.AddParticipant("X" & i).LastName = "P" & i
            Next
        End With
        Using oTool As New frmRegistration
            oTool.Show()
            ResponseDevices.StartPolling(oTool)
            ' Key 3 selects row index 2, and key 0 selects the tenth row, index 9. The wait is for
            ' R3, the later of the two presses.
            Press("R9 0", "R3 3")
            WaitFor(Function() "R3".Equals(oTool.dgvRegistration.Rows(2).Cells(2).Value))
            ResponseDevices.EndPolling()
            ' Cell 2 holds the claimed device and cell 1 the participant's name.
            Assert.Equal("R9", oTool.dgvRegistration.Rows(9).Cells(2).Value)
            Assert.Equal("P10", oTool.dgvRegistration.Rows(9).Cells(1).Value.ToString.Trim)
            Assert.False(oTool.btnForward.Enabled)
            oTool.Hide()
        End Using
    End Sub

    <Fact>
    Public Sub AnAnonymousQuestionIsSavedWithoutItsDeviceIDs()
        ' Uses the program's own showbar with its start messages answered.
        Dim oShowbar As frmMain = ParticipantListTests.Shown(ControlModule.m_ofrmMain)
        ResponseDevices.PollMultiChoiceQuestion(4)
        ' Marks the running poll as anonymous.
        oShowbar.mnuAnonymousQuestion.PerformClick()
        Dim q As TPQuestion = ControlModule.m_oSession.CurrentQuestion
        Press("A1 1", "A2 2", "A3 3")
        WaitFor(Function() q.ResponseCount = 3)
        oShowbar.EndPolling(True)
        Dim sSaved As String = ControlModule.m_oSession.Save().OuterXml
        Assert.Contains("anonymous=""True""", sSaved)
        ' The saved XML carries the anonymous flag but no response entry keyed by A1.
        Assert.DoesNotContain("<response id=""A1""", sSaved)
        ' The menu is unchecked once polling ends, so anonymity applies to that one question.
        Assert.False(oShowbar.mnuAnonymousQuestion.Checked)
    End Sub

    Public ReadOnly Property Title As String Implements TPPollingObject.Title
        Get
            ' Returns the fixed title "test".
            Return "test"
        End Get
    End Property

    Public Sub Feedback(Source As String, DeviceID As String, Feedback As String) Implements TPPollingObject.Feedback
        ' Prefixes "?" so that feedback can be told apart from responses in Taken.
        Taken.Add(DeviceID & ":?" & Feedback)
    End Sub

    Public Sub Response(Source As String, DeviceID As String, Response As String) Implements TPPollingObject.Response
        ' Records the response as "device:key".
        Taken.Add(DeviceID & ":" & Response)
    End Sub

End Class
