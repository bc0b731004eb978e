Imports System.Reflection
Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler

' The Export Wizard (frmExportWiz) on a polled session saved as .tpz: the wizard's export, its
' schemes, the *Blackboard quick export, and the layout options. The form's members are private,
' so the tests call the methods its buttons call by reflection and give the file paths directly.
Public Class ExportWizardTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh random temp folder for each test, since xUnit makes a new instance of the class per
    ''' test.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' NonPublic is included because the form's controls and methods are private.
    ''' </summary>
    Private ReadOnly Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private oForm As Form

    Public Sub New()
        Directory.CreateDirectory(Folder & "/Sessions")
        ' The program's working, sessions and settings paths all point into the temp folder, so
        ' the wizard reads and writes there.
        ControlModule.m_sWorkingDirectory = Folder
        ControlModule.m_sSessionsDirectory = Folder & "/Sessions"
        ' Cleared so no earlier test's current session carries over; tests that need one set it
        ' themselves.
        ControlModule.m_oSession = Nothing
        TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation = Folder

        ' Two questions worth 2 points; 7 answers both right, 8 only the first.
        Dim oSession As New TPSession
        Dim oDoc As New XmlDocument
        ' The Blackboard User ID custom field feeds the Blackboard quick export and the custom
        ' field test below.
        oDoc.LoadXml("<participantlist plistversion=""2008""><headeritems><item type=""field"">Device ID</item>" &
            "<item type=""field"">First Name</item><item type=""field"">Blackboard User ID</item></headeritems><participants>" &
            "<participant id=""7""><firstname>Ann</firstname><custom name=""Blackboard User ID"">bb7</custom></participant>" &
            "<participant id=""8""><firstname>Bob</firstname><custom name=""Blackboard User ID"">bb8</custom></participant></participants></participantlist>")
        oSession.ParticipantList.Load(oDoc)
        ' sSecond is the answer device 8 gives: answer 1, Yes, is correct, so device 7 scores 2 on
        ' both questions and device 8 on the first only, totalling 4 and 2.
        For Each sSecond As String In {"1", "2"}
            Dim q As TPQuestion = oSession.AddSingleQuestion()
            q.Text = "Q" & sSecond
            q.AddAnswer("Yes", eValueType.Correct)
            q.AddAnswer("No", eValueType.Incorrect)
            q.ScoringInfo.Correct = 2
            q.AddResponse("7", "1", Now)
            q.AddResponse("8", sSecond, Now)
            q.Score()
        Next
        Dim oFile As New TPSessionFile
        oFile.SaveBackupData(oSession)
        ' The .tpz goes into the sessions folder the wizard was pointed at.
        oFile.SilentSaveSession(Folder & "/Sessions/quiz.tpz", True, True)

        ' The form is created by its type name from the program's assembly.
        oForm = Activator.CreateInstance(GetType(TPForm).Assembly.GetType("SyraTix.frmExportWiz"))
        oForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oForm.Dispose()
        ' Deleting recursively removes the session, schemes and outputs a test wrote.
        Directory.Delete(Folder, True)
    End Sub

    Private Function Ctl(ByVal sName As String) As Object
        ' Reads a member of the form as a property by name, which is how its controls are reached
        ' here.
        Return oForm.GetType().GetProperty(sName, Flags).GetValue(oForm)
    End Function

    Private Function CallForm(ByVal sName As String, ParamArray args() As Object) As Object
        ' The first method with that name and parameter count is called, so overloads are told
        ' apart by count alone.
        Return oForm.GetType().GetMethods(Flags).First(Function(m) m.Name = sName AndAlso m.GetParameters().Length = args.Length).Invoke(oForm, args)
    End Function

    Private Function Export() As Object
        ' m_oExport holds the settings the wizard builds.
        Return oForm.GetType().GetField("m_oExport", Flags).GetValue(oForm)
    End Function

    ' Next from the session step, then onto the Export step; returns the saved .txt.
    Private Function SaveThroughWizard(ByVal sScheme As String) As String()
        Ctl("cboSchemes").SelectedItem = sScheme
        CallForm("ChangeStep", False)
        CallForm("ChangeStep", False)
        CallForm("ChangeStep", False)
        ' SaveExport returns True when the file was written.
        Assert.True(CallForm("SaveExport", Folder & "/out.txt"))
        Return File.ReadAllLines(Folder & "/out.txt")
    End Function

    Private Sub WriteScheme(ByVal sOrder As String, Optional ByVal sAttributes As String = "")
        ' A comma-delimited horizontal scheme with percent scores on a 100 scale; sOrder sets the
        ' columns and sAttributes adds attributes to the root element.
        File.WriteAllText(Folder & "\Export Schemes/comma.tpx",
            "<exportscheme questions=""True"" participants=""True"" responses=""True"" scores=""True"" showanswers=""0"" horizontal=""True"" calctype=""1"" totpoints=""100"" " & sAttributes & ">" &
            "<participantinfo><field>firstname</field><field>deviceid</field></participantinfo><exportorder>" & sOrder & "</exportorder><qualifier></qualifier>" &
            "<delimiter-fixed delimiterformat=""True"" delimiter="","">0</delimiter-fixed><join joindelimiter="","">0</join>" &
            "<scoreformat alow=""90"" blow=""80"" clow=""70"" dlow=""60"" max=""100"">1</scoreformat></exportscheme>")
        ' The scheme list is filled again so the new file can be chosen by name.
        CallForm("FillcboSchemes")
    End Sub

    <Fact>
    Public Sub ASavedSessionExportedWithACommaSchemeGivesOneRowPerParticipant()
        WriteScheme("<item index=""0"">firstname</item><item index=""1"">R</item><item index=""2"">Sp</item>")
        ' Ann answered 1 twice for 100 percent; Bob answered 1 then 2 for 50.
        Assert.Equal({"First Name,Responses 1,Responses 2,Scores (percent)", "Ann,1,1,100", "Bob,1,2,50"}, SaveThroughWizard("comma"))
    End Sub

    <Fact>
    Public Sub ASchemeSavedAndLoadedAgainGivesTheSameOptions()
        CallForm("ChangeStep", False)
        ' Each option is moved off its default, so a setting left unsaved or unloaded would show
        ' as a difference.
        Ctl("optDSemi").Checked = True
        Ctl("optJSpace").Checked = True
        Ctl("cboTextQual").SelectedIndex = 1
        Ctl("cboAnswers").SelectedIndex = 1
        Ctl("lvScoring").Items(0).Checked = False
        Ctl("lvScoring").Items(1).Checked = True
        Ctl("cboCalc").SelectedIndex = 1
        Ctl("chkTotPts").Checked = True
        Ctl("cboALow").Text = "85"
        CallForm("ChangeStep", False)
        ' The scheme is saved after the options step so m_oExport already holds these choices.
        CallForm("SaveScheme", Folder & "\Export Schemes/mine.tpx")
        Dim oSaved As Object = Export()

        ' Back to the first step, where the saved scheme can be chosen, then forward so it is
        ' loaded.
        CallForm("ChangeStep", True)
        CallForm("ChangeStep", True)
        CallForm("FillcboSchemes")
        Ctl("cboSchemes").SelectedItem = "mine"
        CallForm("ChangeStep", False)
        Dim oLoaded As Object = Export()
        ' Every field of the Format and Scale parts of the two exports must match.
        For Each sPart As String In {"Format", "Scale"}
            Dim oField As FieldInfo = oSaved.GetType().GetField(sPart)
            For Each f As FieldInfo In oField.FieldType.GetFields()
                Assert.Equal(f.GetValue(oField.GetValue(oSaved)), f.GetValue(oField.GetValue(oLoaded)))
            Next
        Next
        Assert.True(oLoaded.GetType().GetField("SchemeLoaded").GetValue(oLoaded))
    End Sub

    ' The saved session opened as the current one (its points come with it), exported at once with
    ' a quick scheme.
    Private Function QuickExport(ByVal sScheme As String) As String()
        ' Opened as the current session, so the quick export uses it and its points.
        ControlModule.m_oSession = New TPSessionFile().SilentOpenSession(Folder & "/Sessions/quiz.tpz", False)
        CallForm("FillSessions")
        Ctl("optQuick").Checked = True
        Ctl("cboSchemes").SelectedItem = sScheme
        Assert.True(CallForm("LoadExport"))
        Assert.True(CallForm("SaveExport", Folder & "/quick.txt"))
        Return File.ReadAllLines(Folder & "/quick.txt")
    End Function

    <Fact>
    Public Sub TheBlackboardQuickExportWritesItsHeaderAndARowPerParticipant()
        ' Usernames come from the Blackboard User ID custom field, and the session column holds
        ' each participant's points, 4 and 2.
        Assert.Equal({"""Username"",""Current Session""", """bb7"",""4""", """bb8"",""2"""}, QuickExport("*Blackboard"))
    End Sub

    <Fact>
    Public Sub ResponsesGoOneColumnPerQuestionHorizontallyAndOneRowPerQuestionVertically()
        WriteScheme("<item index=""0"">deviceid</item><item index=""1"">Q</item><item index=""2"">R</item>")
        ' Horizontally each participant gets one row and each question its own numbered column.
        Assert.Equal({"Device ID,Questions 1,Questions 2,Responses 1,Responses 2", "7,Q1,Q2,1,1", "8,Q1,Q2,1,2"}, SaveThroughWizard("comma"))
        CallForm("ChangeStep", True)
        CallForm("ChangeStep", True)
        Ctl("cboShowRes").SelectedIndex = 1
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the handler is
        ' called directly.
        CallForm("cboShowRes_SelectionChangeCommitted", Nothing, EventArgs.Empty)
        CallForm("ChangeStep", False)
        CallForm("ChangeStep", False)
        ' Vertically each participant has one row per question; txtExport shows the text with CRLF
        ' line ends.
        Assert.Equal({"Device ID,Questions,Responses", "7,Q1,1", "7,Q2,1", "8,Q1,1", "8,Q2,2"}, Ctl("txtExport").Text.Split({vbCrLf}, StringSplitOptions.None))
    End Sub

    <Fact>
    Public Sub ScoresComeAsPercentLetterPointsAndTotalWithQualifiedJoinedFields()
        ' Points out of 5: Ann 4 (80%, B), Bob 2 (40%, F). First name and device ID joined by a space.
        WriteScheme("<item index=""0"">firstname</item><item index=""1"">J</item><item index=""2"">deviceid</item><item index=""3"">Sp</item><item index=""4"">Sl</item><item index=""5"">Sv</item><item index=""6"">Tp</item>")
        ' The scheme is edited in place: points on a scale of 5 with total points shown, a double
        ' quote as text qualifier, and a space as join delimiter.
        File.WriteAllText(Folder & "\Export Schemes/comma.tpx", File.ReadAllText(Folder & "\Export Schemes/comma.tpx").Replace("calctype=""1"" totpoints=""100""", "calctype=""2"" totpoints=""5"" usetotpoints=""True""").Replace(">1</scoreformat>", ">4</scoreformat>").Replace("<qualifier></qualifier>", "<qualifier>""</qualifier>").Replace("<join joindelimiter="","">0", "<join joindelimiter="" "">3"))
        ' Ann's 80 percent falls in the B band from blow 80 to alow 90; Bob's 40 is below dlow 60,
        ' so F. Numbers stay unquoted while text is quoted.
        Assert.Equal({"""First Name Device ID"",""Scores (percent)"",""Scores (letter)"",""Scores (points)"",""Total Points""", """Ann 7"",80,""B"",4,5", """Bob 8"",40,""F"",2,5"}, SaveThroughWizard("comma"))
    End Sub

    <Fact>
    Public Sub AnAnswerListHoldingTheDelimiterIsQualifiedAsOneField()
        ControlModule.m_oSession = New TPSessionFile().SilentOpenSession(Folder & "/Sessions/quiz.tpz", False)
        For Each q As TPQuestion In ControlModule.m_oSession.Questions
            ' Answer texts 1 and 2 make the answer list read 1,2, which holds the comma delimiter.
            q.Answers(0).Text = "1"
            q.Answers(1).Text = "2"
        Next
        CallForm("FillSessions")
        ' Row 1 is Ann's under the first scheme in the list; each answer list comes out quoted as
        ' a single field.
        Assert.Equal("7,""Ann"",""bb7"",""Q1"",""Q2"",""1,2"",""1,2"",1,1,100", SaveThroughWizard(Ctl("cboSchemes").Items(0))(1))
    End Sub

    <Fact>
    Public Sub TheSakaiQuickExportEndsEachRowWithTheMaximumOfTheCorrectAnswers()
        ' Device IDs padded to six digits, then the points, then 4, the two correct answers' 2
        ' points added together.
        Assert.Equal({"000007,4,4", "000008,2,4"}, QuickExport("*Sakai"))
    End Sub

    <Fact>
    Public Sub ASavedSchemeBringsBackTheCustomFieldsTickedInIt()
        CallForm("ChangeStep", False)
        CallForm("ChangeStep", False)
        ' A scheme is saved from the default options without choosing one first.
        CallForm("SaveScheme", Folder & "\Export Schemes/mine.tpx")
        CallForm("ChangeStep", True)
        CallForm("ChangeStep", True)
        CallForm("FillcboSchemes")
        Ctl("optQuick").Checked = True
        Ctl("cboSchemes").SelectedItem = "mine"
        Assert.True(CallForm("LoadExport"))
        ' The export fields are filled again after loading, which is where the ticked custom
        ' fields come back.
        CallForm("FillExportFields")
        Assert.True(CallForm("SaveExport", Folder & "/mine.txt"))
        ' Every header is quoted, and the Blackboard User ID custom field follows the device ID
        ' and first name.
        Assert.StartsWith("""Device ID"",""First Name"",""Blackboard User ID"",", File.ReadAllLines(Folder & "/mine.txt")(0))
    End Sub

    <Fact>
    Public Sub TheWizardsButtonsLieInsideItsWindow()
        For Each sPanel As String In {"pnlMain", "pnlExport"}
            ' Each panel's bounds must fit within the client area, keeping its buttons visible.
            Assert.True(oForm.ClientRectangle.Contains(CType(oForm.Controls(sPanel), Control).Bounds), sPanel)
        Next
    End Sub

    <Fact>
    Public Sub ASessionPolledWithNoParticipantListExportsARowPerAnsweringKeypad()
        ' A new session without a participant list, set as current; keypads K1 to K3 answer 1, 2
        ' and 2.
        ControlModule.m_oSession = New TPSession
        Dim q As TPQuestion = ControlModule.m_oSession.AddSingleQuestion()
        q.SetAnswers({"1", "2", "3", "4"})
        ' Each string holds a keypad ID and its answer, split on the space.
        For Each s As String In {"K1 1", "K2 2", "K3 2"}
            q.AddResponse(s.Split(" "c)(0), s.Split(" "c)(1), Now)
        Next
        CallForm("FillSessions")
        ' The responses column, next to last in each row after the header.
        Assert.Equal({"1", "2", "2"}, SaveThroughWizard(Ctl("cboSchemes").Items(0)).Skip(1).Select(Function(l) l.Split(","c).Reverse()(1)))
    End Sub

End Class
