Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler

' The session library's jobs: a session saved to .tpz and opened again, participant lists
' (.tpl) and templates (.tpc), question lists (.tpq), and scoring.
Public Class SessionTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own random folder under the temp path, made by the constructor
    ''' and removed by Dispose, so files written by one test never reach another.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' One fixed timestamp is used for every response, so no result depends on the clock.
    ''' </summary>
    Private ReadOnly T As Date = #1/2/2024 10:00:00 AM#

    Public Sub New()
        Directory.CreateDirectory(Folder)
        ' The working directory is shared state: SilentSave on the template file and
        ' SaveBackupData are expected to write into it (fields.tpc and Current
        ' Session\TPSession.xml are looked for under Folder).
        ControlModule.m_sWorkingDirectory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes subfolders the library created, such as Current
        ' Session.
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Builds a list with the Device ID and First Name fields and one participant per id, named "N"
    ''' plus the id; ListDoc("7", "8") gives N7 and N8. Ids go into the XML unescaped, so they must
    ''' not hold quotes or angle brackets.
    ''' </summary>
    Private Shared Function ListDoc(ParamArray ids() As String) As XmlDocument
        Dim oDoc As New XmlDocument
        oDoc.LoadXml("<participantlist plistversion=""2008""><headeritems><item type=""field"">Device ID</item>" &
            "<item type=""field"">First Name</item></headeritems><participants>" &
            String.Concat(ids.Select(Function(id) "<participant id=""" & id & """><firstname>N" & id & "</firstname></participant>")) &
            "</participants></participantlist>")
        Return oDoc
    End Function

    ''' <summary>
    ''' Answers are named A0, A1, … in order; responses pick them by 1-based digit, so "1" selects
    ''' A0.
    ''' </summary>
    Private Shared Function MultiChoice(oSession As TPSession, ParamArray values() As eValueType) As TPQuestion
        Dim q As TPQuestion = oSession.AddSingleQuestion()
        For i As Integer = 0 To values.Length - 1
            q.AddAnswer("A" & i, values(i))
        Next
        Return q
    End Function

    <Fact>
    Public Sub ASessionSavedAsTpzOpensWithItsQuestionsResponsesScoresFeedbackAndList()
        Dim oSession As New TPSession
        oSession.ParticipantList.Load(ListDoc("7", "8"))
        Dim q As TPQuestion = MultiChoice(oSession, eValueType.Correct, eValueType.Incorrect)
        q.Text = "Capital?"
        q.TextAlias = "Q1"
        q.ScoringInfo.Correct = 2
        ' Sent as "0007" but later looked up as "7", so the test expects leading zeros to be
        ' dropped from device IDs.
        q.AddResponse("0007", "1", T)
        q.AddResponse("8", "2", T)
        q.Score()
        oSession.AddFeedback("7", "Too fast", T)

        Dim oFile As New TPSessionFile
        ' The backup is written before the .tpz save; the test's last line expects that backup
        ' file to exist in the working folder.
        Assert.True(oFile.SaveBackupData(oSession))
        Assert.True(oFile.SilentSaveSession(Folder & "\s.tpz", True, True))
        ' Everything asserted below is read from this reopened session, not from the one built
        ' above.
        Dim oOpened As TPSession = oFile.SilentOpenSession(Folder & "\s.tpz", False)

        Dim r As TPQuestion = oOpened(0)
        Assert.Equal(1, oOpened.QuestionCount)
        Assert.Equal(("Capital?", "Q1"), (r.Text, r.TextAlias))
        ' Answer values are expected back as the lowercase strings "correct" and "incorrect".
        Assert.Equal({"correct", "incorrect"}, r.Answers.Select(Function(a) a.Value))
        Assert.Equal(2.0, r.Responses("7").Points)
        Assert.Equal(eValueType.Incorrect, r.Responses("8").State)
        Assert.Equal("N8", oOpened.ParticipantList.Participants("8").FirstName)
        Assert.Equal(2.0, oOpened.ParticipantList.Participants("7").Score)
        ' Assert.Same requires the reopened participant to hold the very response object the
        ' question holds, keyed by the question's Key, not a copy.
        Assert.Same(r.Responses("7"), oOpened.ParticipantList.Participants("7")(r.Key))
        Assert.Equal("Too fast", oOpened.UserFeedBack(0).Message)
        Assert.False(oOpened.Anonymous)
        Assert.True(New TPSession().LoadFile(Folder & "\Current Session\TPSession.xml"))
    End Sub

    <Fact>
    Public Sub ASessionFileOfTheOldLayoutWithAnXmlDeclarationOpens()
        ' The old layout has a session root with name and id attributes, and an XML declaration
        ' before it.
        File.WriteAllText(Folder & "\old.xml", "<?xml version=""1.0""?><session id=""S6"" name=""Old""><questions><question type=""F""><text>City</text></question></questions></session>")
        Dim oOld As New TPSession
        Assert.True(oOld.LoadFile(Folder & "\old.xml"))
        Assert.Equal(("Old", "City"), (oOld.Name, oOld(0).Text))
    End Sub

    <Fact>
    Public Sub AParticipantListAndATemplateSaveAndLoadBack()
        Dim oSession As New TPSession
        oSession.ParticipantList.MakeAutoList()
        oSession.ParticipantList.AddHeader("First Name")
        ' The second argument makes Team A a group header; after the round trip the header at
        ' index 2 is expected to report Group.
        oSession.ParticipantList.AddHeader("Team A", True)
        ' Added as "0042" and found again as "42".
        oSession.AddParticipant("0042").FirstName = "Ann"
        oSession.ParticipantList.Participants("42").Header("Team A") = "TRUE"
        Assert.True(New TPPListFile().SilentSave(oSession.ParticipantList, Folder & "\class.tpl"))

        Dim oList As New TPParticipantList
        oList.Load(New TPPListFile().SilentOpen(Folder & "\class.tpl"))
        Assert.Equal(1, oList.Count)
        Assert.Equal("Ann", oList.Participants("42").FirstName)
        Assert.Equal("TRUE", oList.Participants(0).Header("Team A"))
        Assert.True(oList(2).Group)

        Dim oTemplate As New TPPListTemplateFile
        ' No template has been saved in this fresh folder yet, so opening it gives Nothing.
        Assert.Null(oTemplate.SilentOpen(Folder & "\fields.tpc"))
        Dim oDoc As New XmlDocument
        oDoc.LoadXml("<template><field>First Name</field><field>Email</field></template>")
        ' SilentSave takes no path; the file is then found as fields.tpc in the working directory
        ' set by the constructor.
        Assert.True(oTemplate.SilentSave(oDoc))
        ' The reloaded side is compared by its document element only, so a declaration added on
        ' save does not affect the check.
        Assert.Equal(oDoc.OuterXml, New TPPListTemplateFile().SilentOpen(Folder & "\fields.tpc").DocumentElement.OuterXml)
    End Sub

    <Fact>
    Public Sub AQuestionListLoadsItsQuestionsAnswersAndScoring()
        ' Four slides: a single-response question worth 3, a numeric one with min and max, a
        ' fill-in with value "2", and an essay. The essay is expected to load as Unknown, and the
        ' "No Value" answer as Incorrect.
        File.WriteAllText(Folder & "\quiz.tpq",
            "<slides count=""4""><slide type=""Q"" cvalue=""3""><question>Pick</question><answers>" &
            "<answer value=""Correct"">Yes</answer><answer value=""No Value"">No</answer></answers></slide>" &
            "<slide type=""N""><question>How many?</question><answers><min value=""Correct"">5</min><max value=""Correct"">10</max></answers></slide>" &
            "<slide type=""F""><question>City</question><answers><answer value=""2"">Paris</answer></answers></slide>" &
            "<slide type=""E""><question>Essay</question></slide></slides>")
        Dim oDoc As New XmlDocument
        oDoc.Load(Folder & "\quiz.tpq")
        Dim oList As TPSession = TPSession.LoadQuestionList(oDoc)

        Assert.Equal("SingleResponse Numeric FillBlank Unknown", String.Join(" ", oList.Questions.Select(Function(q) q.TPQuestionType)))
        Assert.Equal(3.0, oList(0).ScoringInfo.Correct)
        Assert.Equal("Correct Incorrect", String.Join(" ", oList(0).Answers.Select(Function(a) a.ValueType)))
        Dim oNumeric As NumericResponseQuestion = oList(1)
        ' Both a min and a max being given yields RangeOnly, with 10 as the maximum.
        Assert.Equal(NumericResponseValueType.RangeOnly, oNumeric.ValueType)
        Assert.Equal(10.0, oNumeric.MaximumValue)
        Assert.Equal("Paris", oList(2).KeywordString)
        Assert.Equal(eValueType.Value, oList(2).ScoringInfo.KeywordValueType)
        ' Saving the list and loading it again keeps the first question's text.
        Assert.Equal("Pick", TPSession.LoadQuestionList(TPSession.SaveQuestionList(oList))(0).Text)
    End Sub

    <Fact>
    Public Sub EachQuestionTypeScoresItsResponsesIntoTheParticipantsPoints()
        Dim oSession As New TPSession
        Dim oSingle As TPQuestion = MultiChoice(oSession, eValueType.Correct, eValueType.Incorrect)
        ' With ResponseLength 2 the question takes two picks; A0 and A1 are correct, A2 is
        ' incorrect.
        Dim oMulti As TPQuestion = MultiChoice(oSession, eValueType.Correct, eValueType.Correct, eValueType.Incorrect)
        oMulti.ResponseLength = 2
        Dim oBlank As TPQuestion = oSession.AddFillBlankQuestion()
        oBlank.SetAnswers({"Paris"})
        oBlank.ScoringInfo.KeywordValueType = eValueType.Correct
        Dim oNumeric As NumericResponseQuestion = oSession.AddNumericResponseQuestion()
        oNumeric.SetAnswers({"4"})
        oNumeric.ScoringInfo.KeywordValueType = eValueType.Value
        oNumeric.ScoringInfo.KeywordValue = 5
        ' Each row holds one device's four answers, and the device ID doubles as its single-choice
        ' pick. Device 1 answers right everywhere (paris matches Paris with case ignored). Device
        ' 2 misses everything except A0 in its pick "13".
        For Each sResponse As String() In {({"1", "12", "paris", "4"}), ({"2", "13", "Rome", "4.5"})}
            Dim sDevice As String = sResponse(0)
            oSingle.AddResponse(sDevice, sResponse(0), T)
            oMulti.AddResponse(sDevice, sResponse(1), T)
            oBlank.AddResponse(sDevice, sResponse(2), T)
            oNumeric.AddResponse(sDevice, sResponse(3), T)
        Next
        For Each q As TPQuestion In oSession.Questions
            q.Score()
        Next

        ' That is 9 = 5 from the numeric keyword value plus 4 from the other three questions;
        ' device 2 gets only 1.
        Assert.Equal(9.0, oSession.ParticipantList.Participants("1").CalculatePoints())
        Assert.Equal(1.0, oSession.ParticipantList.Participants("2").CalculatePoints())
        ' Exactly one device fully answers each question, so every question counts one correct.
        Assert.Equal({1, 1, 1, 1}, oSession.Questions.Select(Function(q) q.TotalCorrect()))
        Assert.Equal({"A0", "A1"}, oSingle.GetResults().GetAnswers())
        Assert.Equal({1.0, 1.0}, oSingle.GetResults().GetCounts())
    End Sub

    <Fact>
    Public Sub ChoicesScoreCorrectIncorrectNoValueOrTheirPoints()
        Dim oSession As New TPSession
        Dim q As TPQuestion = MultiChoice(oSession, eValueType.Correct, eValueType.Incorrect, eValueType.NoValue)
        q.AddAnswer("D", eValueType.Value, 3)
        q.AddAnswer("E", eValueType.Value, -2)
        q.ScoringInfo.Correct = 5
        q.ScoringInfo.Incorrect = -1
        ' Value answers are reported by the sign of their points: 3 as Correct, -2 as Incorrect.
        Dim oExpected = {(5.0, eValueType.Correct), (-1.0, eValueType.Incorrect), (0.0, eValueType.NoValue), (3.0, eValueType.Correct), (-2.0, eValueType.Incorrect)}
        ' Device Di picks answer i, so each case uses a new device.
        For i As Integer = 1 To 5
            Dim r As TPResponse = q.AddResponse("D" & i, CStr(i), T)
            q.Score(r)
            Assert.Equal(oExpected(i - 1), (r.Points, r.State))
        Next

        q.ResponseLength = 2
        ' Picks 1 and 4 give 5 + 3 = 8, reported as Correct.
        Dim oBoth As TPResponse = q.AddResponse("M", "14", T)
        q.Score(oBoth)
        Assert.Equal((8.0, eValueType.Correct), (oBoth.Points, oBoth.State))
        ' A second response from the same device M is expected to be stored as "42", scored 3 +
        ' (-1) = 2 and Incorrect.
        oBoth = q.AddResponse("M", "2", T)
        q.Score(oBoth)
        Assert.Equal(("42", 2.0, eValueType.Incorrect), (oBoth.Response, oBoth.Points, oBoth.State))
    End Sub

    <Fact>
    Public Sub NumericAnswersScoreByTheirValueOrRange()
        Dim q As NumericResponseQuestion = New TPSession().AddNumericResponseQuestion()
        q.ScoringInfo.KeywordValueType = eValueType.Correct
        q.ScoringInfo.Incorrect = -1
        ' Compared as numbers, so "10.0" matches 10, while text that is not a number is Incorrect.
        q.SetAnswers({"7", "5", "10"})
        For Each oCase In {("5", eValueType.Correct), ("10.0", eValueType.Correct), ("10.5", eValueType.Incorrect), ("ten", eValueType.Incorrect)}
            Dim r As TPResponse = q.AddResponse("D" & oCase.Item1, oCase.Item1, T)
            q.Score(r)
            Assert.Equal(oCase.Item2, r.State)
        Next
        q.SetAnswers({"7"})
        ' Score returns the points, so the -1 set as the Incorrect value comes back; D5 replies
        ' again here.
        Assert.Equal(-1.0, q.Score(q.AddResponse("D5", "5", T)))
        Assert.Equal(1.0, q.Score(q.AddResponse("D5", "7.0", T)))
        ' Switching the keyword type to NoValue rescores the stored response as NoValue.
        q.ScoringInfo.KeywordValueType = eValueType.NoValue
        q.Score(q.Responses("D5"))
        Assert.Equal(eValueType.NoValue, q.Responses("D5").State)
    End Sub

    <Fact>
    Public Sub FillInTheBlankMatchesItsKeywordsWithOrWithoutCase()
        Dim q As TPQuestion = New TPSession().AddFillBlankQuestion()
        ' With no keywords set, any text gets the keyword type, here Incorrect.
        q.ScoringInfo.KeywordValueType = eValueType.Incorrect
        Assert.Equal(eValueType.Incorrect, ScoreOf(q, "anything"))
        q.SetAnswers({"Paris", "Lyon"})
        ' KeywordValue is set as a string; a match ignoring case ("lyon" against Lyon) scores 4.
        q.KeywordValue = "4"
        Assert.Equal(4.0, q.Score(q.AddResponse("A", "lyon", T)))
        Assert.Equal(eValueType.Incorrect, ScoreOf(q, "Rome"))
        q.CaseSensitive = True
        Assert.Equal(eValueType.Incorrect, ScoreOf(q, "paris"))
        Assert.Equal(eValueType.Correct, ScoreOf(q, "Paris"))
    End Sub

    <Fact>
    Public Sub AFillInTheBlankAnswerOfTheSecondKeywordStaysCorrectWhenTheSessionIsReadBack()
        Dim oSession As New TPSession
        Dim q As TPQuestion = oSession.AddFillBlankQuestion()
        q.ScoringInfo.KeywordValueType = eValueType.Correct
        q.SetAnswers({"blue", "azure"})
        q.CaseSensitive = True
        ' Score is never called; after Save and Load the response is still expected to be Correct
        ' for the second keyword, and CaseSensitive to be kept.
        q.AddResponse("K2", "azure", T)
        Dim oRead As New TPSession
        Assert.True(oRead.Load(oSession.Save()))
        Assert.Equal((eValueType.Correct, True), (oRead(0).Responses("K2").State, oRead(0).CaseSensitive))
    End Sub

    ''' <summary>
    ''' Every call answers as device "A", adding a further response from that same device each time.
    ''' </summary>
    Private Function ScoreOf(q As TPQuestion, sText As String) As eValueType
        Dim r As TPResponse = q.AddResponse("A", sText, T)
        q.Score(r)
        Return r.State
    End Function

    <Fact>
    Public Sub MatchingNeedsEveryAnswerOnItsMatch()
        Dim q As New MatchingQuestion(New TPSession)
        ' Answers A1, A2 and A0 get MatchIndex 1, 2 and 0. The expected counts fit each response
        ' digit being the MatchIndex + 1 of the answer at that position, so "231" matches all
        ' three.
        For Each iMatch As Integer In {1, 2, 0}
            q.AddAnswer("A" & iMatch, eValueType.Correct)
            q(q.AnswerCount - 1).MatchIndex = iMatch
        Next
        ' "213" matches only its first position; "23" matches two positions but leaves the third
        ' out, so both are Incorrect. Points equal the good matches.
        For Each oCase In {("231", 3, eValueType.Correct), ("213", 1, eValueType.Incorrect), ("23", 2, eValueType.Incorrect)}
            Dim r As TPResponse = q.AddResponse(oCase.Item1, oCase.Item1, T)
            q.Score(r)
            Assert.Equal((CDbl(oCase.Item2), oCase.Item2, oCase.Item3), (r.Points, r.GoodMatches, r.State))
        Next
        ' After SetMatch the same "231" response still scores 3.
        q.SetMatch("M0", 1, q(2))
        Assert.Equal(3.0, q.Score(q.AddResponse("231", "231", T)))
    End Sub

    <Fact>
    Public Sub AfterAFailedContinueSessionSaveStillWritesTheSession()
        ' The .tpz holds plain text, so continuing from it is expected to fail.
        File.WriteAllText(Folder & "/notes.tpz", "not a session")
        Using oMain As frmMain = ParticipantListTests.Showbar(Folder)
            MultiChoice(ControlModule.m_oSession, eValueType.Correct)
            ' Marks the session dirty so that the save has unsaved work to write.
            ControlModule.m_oSession.MakeDirty()
            ParticipantListTests.Choose(oMain, "mnuSaveSession_Click", Folder & "/first.tpz")
            ' Continue Session on the broken file comes between two saves; the second save must
            ' still write its file.
            ParticipantListTests.Choose(oMain, "mnuContinueSession_Click", Folder & "/notes.tpz")
            ParticipantListTests.Choose(oMain, "mnuSaveSession_Click", Folder & "/again.tpz")
            Assert.True(File.Exists(Folder & "/again.tpz"))
        End Using
    End Sub

    <Fact>
    Public Sub APollTakenAfterTheLastSaveIsOfferedBackAtTheNextStart()
        ControlModule.m_oSession = New TPSession
        ResponseDevices.PollMultiChoiceQuestion(2)
        ' SYRATIX_KEYPADS names a file; appending "S22 1" feeds device S22 answering "1" into the
        ' running poll.
        File.AppendAllText(Environment.GetEnvironmentVariable("SYRATIX_KEYPADS"), "S22 1" & vbLf)
        Dim dUntil As Date = Now.AddSeconds(10)
        ' Pumps window messages for up to 10 seconds until the poll records a response.
        While ControlModule.m_oSession.CurrentQuestion.ResponseCount = 0 AndAlso Now < dUntil
            Windows.Forms.Application.DoEvents()
        End While
        ResponseDevices.EndPolling()

        ' A fresh main window is started after polling ended; the polled response is expected in
        ' its session.
        Using oMain As frmMain = ParticipantListTests.Showbar(Folder)
            Assert.Equal("1", ControlModule.m_oSession(0).Responses("S22").Response)
        End Using
    End Sub

    <Fact>
    Public Sub AnEnforcedListRefusesUnknownDevicesUntilItBecomesAnAutoList()
        Dim oSession As New TPSession
        Dim oLoaded As New TPParticipantList
        oLoaded.Load(ListDoc("5"))
        ' The list holds only device 5, and AcceptNewDevices is off, so the list is enforced.
        oSession.ParticipantList.MergeParticipantList(oLoaded)
        oSession.AcceptNewDevices = False
        Dim oChoice As TPQuestion = MultiChoice(oSession, eValueType.Correct)
        Dim oBlank As TPQuestion = oSession.AddFillBlankQuestion()

        ' "005" matches device 5 and is accepted; device 99 is refused with Nothing for both
        ' question types, and no participant is added.
        Assert.NotNull(oChoice.AddResponse("005", "1", T))
        Assert.Null(oChoice.AddResponse("99", "1", T))
        Assert.Null(oBlank.AddResponse("99", "x", T))
        Assert.Equal(1, oSession.ParticipantList.Count)

        ' Once the list is auto, device 99 is taken and is expected at index 0.
        oSession.ParticipantList.MakeAutoList()
        Assert.NotNull(oBlank.AddResponse("99", "x", T))
        Assert.Equal("99", oSession.ParticipantList.Participants(0).DeviceID)
    End Sub

End Class
