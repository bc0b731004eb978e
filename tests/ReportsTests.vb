Imports System.Reflection
Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler

' Tools > Reports (the six reports as CSV and HTML, the participant range) and Session > Session
' Viewer (rescoring), on a session polled in the test.
Public Class ReportsTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temp path, since xUnit builds a new instance
    ''' of the class for every test, and Dispose deletes it again.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The constructor fills this session and then installs it as ControlModule.m_oSession, which
    ''' the report, viewer and extraction forms work from.
    ''' </summary>
    Private ReadOnly oSession As New TPSession

    ' Three participants; a choice question (A correct, B incorrect) answered A, B, A and a fill in
    ' the blank ("Paris" correct) answered paris, Rome; both questions under standard S1.
    Public Sub New()
        ' Creating the Screenshots folder also creates Folder and Current Session, and both
        ' directories point at Folder, so everything the forms read or write stays inside it.
        Directory.CreateDirectory(Folder & "\Current Session\Screenshots")
        ControlModule.m_sWorkingDirectory = Folder
        ControlModule.m_sSessionsDirectory = Folder
        Dim oDoc As New XmlDocument
        ' Participant ids 1 to 3 and their first names become the leading cells of the
        ' per-participant report rows, such as "1","Ann".
        oDoc.LoadXml("<participantlist plistversion=""2008""><headeritems><item type=""field"">Device ID</item><item type=""field"">First Name</item></headeritems><participants>" &
            "<participant id=""1""><firstname>Ann</firstname></participant><participant id=""2""><firstname>Bob</firstname></participant><participant id=""3""><firstname>Cy</firstname></participant></participants></participantlist>")
        oSession.ParticipantList.Load(oDoc)
        Dim oStandard As New TPStandard(Guid.NewGuid, "S1")
        Dim q1 As TPQuestion = oSession.AddSingleQuestion()
        q1.Text = "Pick"
        q1.AddAnswer("A", eValueType.Correct)
        q1.AddAnswer("B", eValueType.Incorrect)
        Dim q2 As TPQuestion = oSession.AddFillBlankQuestion()
        q2.Text = "City"
        q2.SetAnswers({"Paris"})
        q2.ScoringInfo.KeywordValueType = eValueType.Correct
        ' Each tuple holds a participant id, a choice key ("1" is A, "2" is B) and a fill-in text.
        ' Participant 3 has no fill-in, so q2 gets two responses and q1 gets three.
        For Each oCase In {("1", "1", "paris"), ("2", "2", "Rome"), ("3", "1", Nothing)}
            q1.AddResponse(oCase.Item1, oCase.Item2, Now)
            If oCase.Item3 IsNot Nothing Then q2.AddResponse(oCase.Item1, oCase.Item3, Now)
        Next
        For Each q As TPQuestion In oSession.Questions
            ' The standard is attached before Score so that scoring counts each question under S1.
            q.Standards.Add(oStandard)
            q.Score()
        Next
        ' The slide GUID is written in upper case without hyphens, which is the file name the
        ' reports look up. These three bytes are the JPEG data the second report is expected to
        ' embed as base64.
        File.WriteAllBytes(Folder & "\Current Session\Screenshots\" & q1.SlideID.ToString.ToUpper.Replace("-", "") & ".jpg", {1, 2, 3})
        ControlModule.m_oSession = oSession
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing the global session keeps it from leaking into later tests that share
        ' ControlModule.
        ControlModule.m_oSession = Nothing
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub EachReportSavesTheCountsAndScoresOfTheResponsesAsCSVAndHTML()
        ' The rows are grouped report by report. Percentages are worked over the responses given:
        ' A has 2 of 3 choice answers (66.67%), paris has 1 of 2 fill-ins (50%). For S1, Ann has 2
        ' correct, Bob 0 and Cy 1, so 3 of 5 responses are correct, which gives 60%.
        Dim oExpected As String()() = {
            ({"c", "A", "2", "66.67%"}), ({"i", "B", "1", "33.33%"}), ({"", "paris", "1", "50%"}),
            ({"c", "A", "2", "66.67%"}), ({"", "Rome", "1", "50%"}),
            ({"1", "Ann", "", "1 c", "paris c"}), ({"2", "Bob", "", "2 i", "Rome i"}), ({"3", "Cy", "", "1 c", ""}),
            ({"1", "Ann", "", "2", "2", "100%"}), ({"2", "Bob", "", "0", "0", "0%"}), ({"3", "Cy", "", "1", "1", "100%"}),
            ({"1", "Ann", "", "100%"}), ({"2", "Bob", "", "0%"}),
            ({"S1", "60%"})}
        ' Report i owns rows iRows(i) to iRows(i+1)-1. For example, report 2 uses rows 5 to 7, one
        ' for each participant.
        Dim iRows = {0, 3, 5, 8, 11, 13, 14}
        Using oForm As New TPReportsForm2
            Dim lstReports As ListBox = oForm.Controls("lstReports")
            For iReport As Integer = 0 To 5
                lstReports.SelectedIndex = iReport
                ' The second argument picks the format, False for CSV and True for HTML, as the
                ' file extensions show.
                Assert.True(oForm.SaveReport(Folder & "\r.csv", False))
                Assert.True(oForm.SaveReport(Folder & "\r.html", True))
                Dim sCSV As String = File.ReadAllText(Folder & "\r.csv")
                Dim sHTML As String = File.ReadAllText(Folder & "\r.html")
                For iRow As Integer = iRows(iReport) To iRows(iReport + 1) - 1
                    ' A CSV row is every cell double-quoted, joined by commas and ended by
                    ' Environment.NewLine, while an HTML row is a tr of td cells with no spacing
                    ' between them.
                    Assert.Contains(String.Join(",", oExpected(iRow).Select(Function(s) """" & s & """")) & Environment.NewLine, sCSV)
                    Assert.Contains("<tr>" & String.Concat(oExpected(iRow).Select(Function(s) "<td>" & s & "</td>")) & "</tr>", sHTML)
                Next
                ' Only report index 1 carries the screenshot inline, so every other report must
                ' leave it out.
                Assert.Equal(iReport = 1, sHTML.Contains("<img src=""data:image/jpeg;base64,AQID"" />"))
            Next
        End Using

        ' A saved session is listed after the current one and reports from its file.
        Dim oFile As New TPSessionFile
        ' The backup data is saved first and the file is written from it. The file lands in
        ' Folder, which is the sessions directory, so a new form can list it.
        Assert.True(oFile.SaveBackupData(oSession))
        Assert.True(oFile.SilentSaveSession(Folder & "\saved.tpz", True, True))
        Using oForm As New TPReportsForm2
            ' Index 0 is the current session and index 1 is the saved file.
            CType(oForm.Controls("lstSessions"), ListBox).SelectedIndex = 1
            Assert.True(oForm.SaveReport(Folder & "\s.csv", False))
            Assert.Contains("""c"",""A"",""2"",""66.67%""", File.ReadAllText(Folder & "\s.csv"))
        End Using
    End Sub

    <Fact>
    Public Sub ARangeOutsideTheParticipantsIsRefusedAndARangeLimitsTheCounts()
        Using oForm As New TPReportsForm2
            For Each oRange In {("0", "3"), ("2", "11"), ("5", "4"), ("", "3"), ("1", "5001")}
                ' An empty result means the range is accepted. These ranges are refused: a start
                ' below 1, an end past the 10 participants, a reversed range, an empty start, and
                ' 1 to 5001 even with 6000 participants.
                Assert.NotEqual("", oForm.LimitsError(oRange.Item1, oRange.Item2, If(oRange.Item2 = "5001", 6000, 10)))
            Next
            Assert.Equal("", oForm.LimitsError("2", "10", 10))
        End Using
        ' Dropping Ann leaves Bob and Cy. A is then chosen once in 2 (50%), and the only fill-in
        ' is Bob's Rome, 1 of 1 (100%).
        Dim sCSV As String = TPReports.GetReport(oSession, TPReports.eReport.ResultsByQuestion, False, oSession.ParticipantList.Participants.Skip(1).ToList)
        Assert.Contains("""c"",""A"",""1"",""50%""", sCSV)
        Assert.Contains(""""",""Rome"",""1"",""100%""", sCSV)
    End Sub

    <Fact>
    Public Sub TheSessionViewerRescoresAQuestionWhenItsCorrectAnswerChanges()
        Using oForm As New frmSessionViewer
            oForm.Show()
            ' The answer views are searched through every nested container, and the first one that
            ' holds items is taken.
            Dim oAnswers As AnswerView = oForm.Controls.Find("avAnswers", True).Cast(Of AnswerView).First(Function(v) v.Items.Count > 0)
            ' Item 1 is answer B. Its value combo is set to the first entry, which the asserts
            ' below expect to mark B correct.
            oAnswers.Items(1).cboAnsValue.SelectedIndex = 0

            ' Bob answered B, so after the change his response is correct and earns him a point.
            ' With A and B both correct, the first question's list row shows 100%.
            Assert.Equal(eValueType.Correct, oSession(0).Responses("2").State)
            Assert.Equal(1.0, oSession.ParticipantList.Participants("2").Points)
            Assert.Equal("100%", CType(oForm.Controls.Find("lstViewQuestions", True)(0), ListView).Items(0).SubItems(2).Text)
        End Using
    End Sub

    ' Screenshots taken at two polls, saved with the session and extracted from its file by
    ' Tools > Extract Screenshots (its message box closed).
    <Fact>
    Public Sub ScreenshotsOfThePollsAreSavedWithTheSessionAndExtractedUnderTheirQuestions()
        ' Removing the folder the constructor made leaves only the screenshots that AddScreenshot
        ' writes.
        Directory.Delete(Folder & "\Current Session\Screenshots", True)
        For Each q As TPQuestion In oSession.Questions
            Assert.True(New TPSessionFile().AddScreenshot(New Bitmap(8, 8), q.SlideID.ToString()))
        Next
        Dim oFile As New TPSessionFile
        Assert.True(oFile.SaveBackupData(oSession))
        Assert.True(oFile.SilentSaveSession(Folder & "\saved.tpz", True, True))
        Directory.CreateDirectory(Folder & "\out")
        Using oForm As New frmExtractImages, t As New Timer With {.Interval = 200}
            ' The form's own private session file object opens the saved file, so the form holds
            ' the same state it would have after the user picked that file.
            Dim oFormFile As TPSessionFile = GetType(frmExtractImages).GetField("oFile", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(oForm)
            Dim oSaved As TPSession = oFormFile.SilentOpenSession(Folder & "\saved.tpz", False)
            GetType(frmExtractImages).GetField("oSession", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(oForm, oSaved)
            oForm.Controls.Find("lblSessionPath", True)(0).Text = oSaved.LongFileName
            oForm.Controls.Find("lblFolderPath", True)(0).Text = Folder & "\out"
            ' The timer runs on the UI thread even while a message box is modal, and it closes any
            ' message box so the extraction call can return.
            AddHandler t.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList.ForEach(Sub(f) f.Close())
            t.Start()
            GetType(frmExtractImages).GetMethod("btnExtract_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oForm, {Nothing, EventArgs.Empty})
            ' Each image is named after its question's text, in a folder named after the saved
            ' file, and the paths are compared relative to Folder in sorted order.
            Assert.Equal({"/out/Images From saved/City.jpg", "/out/Images From saved/Pick.jpg"}, Directory.GetFiles(Folder & "/out", "*", SearchOption.AllDirectories).Select(Function(s) s.Substring(Folder.Length)).OrderBy(Function(s) s))
        End Using
    End Sub

End Class
