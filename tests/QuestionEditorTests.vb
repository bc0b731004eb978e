Imports System.Reflection
Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary

' The question editor's jobs: a question list built in the editor and saved as .tpq, a custom
' standards list assigned to a question; and the rules of its controls.
Public Class QuestionEditorTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    ''' <summary>Types text into a box and leaves it, as a user would.</summary>
    Private Shared Sub Enter(oParent As Control, sName As String, sText As String)
        ' Finds the control recursively and takes the first match, so the test fails with an index
        ' error if the name is absent.
        Dim c As Control = oParent.Controls.Find(sName, True)(0)
        c.Text = sText
        ' Raising LostFocus runs the control's commit-on-leave logic, which is how typed text
        ' reaches the question.
        GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Rows(oParent As Control, sName As String) As String()
        Dim oView As AnswerView = oParent.Controls.Find(sName, True)(0)
        ' Reads each row's answer text in display order.
        Return Enumerable.Range(0, oView.Items.Count).Select(Function(i) oView.Items(i).AnswerText).ToArray()
    End Function

    ''' <summary>Types text into a box that keeps the focus, as a user would before clicking the toolbar.</summary>
    Private Shared Sub Type(oBox As TextBox, sText As String)
        ' Focus returns False if the box cannot take focus, so the test stops here instead of
        ' failing later for an unclear reason.
        Assert.True(oBox.Focus())
        oBox.Text = sText
        ' Setting Text from code clears Modified, so it is set back to True to match what typing
        ' leaves.
        oBox.Modified = True
    End Sub

    ' Each text is typed and not left before the toolbar is clicked: it reaches its own question.
    <Fact>
    Public Sub AListBuiltInTheEditorSavesAsTpqAndLoadsBack()
        ' The file name ends in .tpq, so Save writes a question list.
        Dim oSession As New TPSession With {.FileName = Folder & "\quiz.tpq"}
        Using oEditor As New frmQuestionEditor(oSession)
            oEditor.Show()
            Dim oTools As ToolStrip = oEditor.Controls.Find("tsEditor", True)(0)
            Dim oAdd As ToolStripDropDownButton = oTools.Items("btnAddQuestion")
            oAdd.DropDownItems("mnuAddMC").PerformClick()
            Type(oEditor.Controls.Find("txtQuestion", True)(0), "Capital of France?")
            Dim oAnswers As AnswerView = oEditor.Controls.Find("pnlMultiChoice", True)(0).Controls.Find("avAnswers", True)(0)
            ' Items(1) is the second answer row, which holds exactly one TextBox.
            Type(oAnswers.Items(1).Controls.OfType(Of TextBox).Single(), "Lyon")
            ' Adding the numeric question while the MC text box still has focus. The typed text
            ' must be committed to the MC question before the editor switches, as the loaded list
            ' later shows.
            oAdd.DropDownItems("mnuAddNumeric").PerformClick()
            Type(oEditor.Controls.Find("txtQuestion", True)(0), "2 + 2?")
            Type(oEditor.Controls.Find("txtAcceptableVal", True)(0), "4")
            oTools.Items("btnSave").PerformClick()
            ' Saving clears IsDirty.
            Assert.False(oSession.IsDirty)
            Type(oEditor.Controls.Find("txtAcceptableVal", True)(0), "5")
            ' Typing 5 after the save leaves an unsaved change, so closing raises one modal window
            ' carrying the editor's title. The file still holds 4 afterwards, so pressing that
            ' window's accept button does not write the 5.
            Assert.Equal({oEditor.Text}, Answering("", AddressOf oTools.Items("btnClose").PerformClick))
        End Using

        Dim oDoc As New XmlDocument
        oDoc.Load(Folder & "\quiz.tpq")
        Dim oLoaded As TPSession = TPSession.LoadQuestionList(oDoc)
        Assert.Equal({"Capital of France?", "2 + 2?"}, oLoaded.Questions.Select(Function(q) q.Text))
        ' The multiple-choice question is saved with exactly two answers, the second of them being
        ' Lyon.
        Assert.Equal(2, oLoaded(0).AnswerCount)
        Assert.Equal("Lyon", oLoaded(0).Answers(1).Text)
        Assert.Equal(4.0, CType(oLoaded(1), NumericResponseQuestion).CorrectValue)
    End Sub

    <Fact>
    Public Sub ACustomStandardsListIsCreatedAssignedToAQuestionAndSavedWithTheSession()
        ' Custom standards lists are written under the test folder.
        ControlModule.m_sStandardsDirectory = Folder & "\Standards"
        Dim oSession As New TPSession
        oSession.AddSingleQuestion().Text = "Half of 8?"
        Dim oForm As New frmStandards(oSession, False)
        ' Answers the input boxes and the save prompt the form raises.
        Dim sInput As String = Nothing
        Dim oAnswerer As New Timer With {.Interval = 50}
        AddHandler oAnswerer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           ' Skips the standards form itself and answers only the
                                           ' windows it opens.
                                           If f Is oForm Then Continue For
                                           Dim oButton As IButtonControl = f.AcceptButton
                                           For Each c As Control In f.Controls
                                               If TypeOf c Is TextBox AndAlso sInput IsNot Nothing Then c.Text = sInput
                                               ' The accept button is the default. A button
                                               ' captioned Yes, once its mnemonic ampersand is
                                               ' removed, takes its place, so save prompts are
                                               ' answered Yes.
                                               If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = "Yes" Then oButton = c
                                           Next
                                           If oButton IsNot Nothing Then oButton.PerformClick()
                                       Next
                                   End Sub
        ' Shown fires inside ShowWizard's modal loop, so every step below runs with the answering
        ' timer already going.
        AddHandler oForm.Shown, Sub()
                                    oAnswerer.Start()
                                    Dim oTabs As TabControl = oForm.Controls.Find("tabStandardType", True)(0)
                                    ' Index 1 is the second tab, where custom lists are made.
                                    oTabs.SelectedIndex = 1
                                    ' With sInput still Nothing, the new list keeps its default
                                    ' name, the language's "Standards-NewList" text that the file
                                    ' check below expects.
                                    CType(oForm.Controls.Find("btnNew", True)(0), Button).PerformClick()
                                    sInput = "Fractions"
                                    CType(oForm.Controls.Find("btnAddStandard", True)(0), Button).PerformClick()
                                    Dim oTree As TreeView = oForm.Controls.Find("tvwStans", True)(0)
                                    ' Selects the first standard under the first list node.
                                    oTree.SelectedNode = oTree.Nodes(0).Nodes(0)
                                    ' Double-clicking the tree attaches the selected standard to
                                    ' the question.
                                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oTree, {EventArgs.Empty})
                                    CType(oForm.Controls.Find("btnDone", True)(0), Button).PerformClick()
                                End Sub
        oForm.ShowWizard()
        ' ShowWizard has returned once btnDone closed the form, so the answerer is no longer
        ' needed.
        oAnswerer.Stop()

        Assert.Contains("<Standard>Fractions</Standard>", File.ReadAllText(Folder & "\Standards\" & Globalization.TPLanguage.DISPLAYTEXT("Standards-NewList") & ".tps"))
        Dim oReloaded As New TPSession
        ' Saving and reloading the session keeps the standard's text. A custom standard carries
        ' Guid.Empty as its GUID.
        Assert.True(oReloaded.Load(oSession.Save()))
        Assert.Equal("Fractions", oReloaded(0).Standards.Single().Text)
        Assert.Equal(Guid.Empty, oReloaded(0).Standards.Single().GUID)
    End Sub

    <Fact>
    Public Sub TheBuiltInTabDownloadsAStateFromTheStandardsServiceAndListsIt()
        ' Clears the built-in standards folder, so the state list can only come from the download.
        If Directory.Exists(TPSettings.TPApplicationSettings.STANDARDSPATH) Then Directory.Delete(TPSettings.TPApplicationSettings.STANDARDSPATH, True)
        ControlModule.m_sStandardsDirectory = Folder
        Directory.CreateDirectory(Folder & "/zip")
        Directory.CreateDirectory(Folder & "/data/standards")
        ' The archive holds one empty STANDARDS document for AL. It is built under data/standards,
        ' which is the tree the server serves.
        File.WriteAllText(Folder & "/zip/AL_math.xml", "<STANDARDS />")
        Dim oZip As New Chilkat.Zip
        oZip.NewZip(Folder & "/data/standards/AL.zip")
        oZip.AppendFiles(Folder & "/zip", False)
        oZip.WriteZipAndClose()
        Dim iPort As Integer
        ' StartServer serves the data folder and returns the port it chose through iPort.
        Dim oServer As Diagnostics.Process = StandInServerTests.StartServer(Folder & "/data", iPort)
        ' Points the standards web service setting at the local server.
        SyraTix.My.MySettings.Default("SyraTix_WSStandards_StandardsDownload") = "http://127.0.0.1:" & iPort & "/standardsdownload.asmx"
        Dim oSession As New TPSession
        oSession.AddSingleQuestion().Text = "Half of 8?"
        Dim oForm As New frmStandards(oSession, False)
        Dim oStates() As String = Nothing
        Dim oAnswerer As New Timer With {.Interval = 50}
        AddHandler oAnswerer.Tick, Sub()
                                       ' The state-selection dialog is answered by ticking Alabama
                                       ' and pressing Done.
                                       For Each f As StandardsSelection In Application.OpenForms.OfType(Of StandardsSelection).ToArray()
                                           CType(f.Controls.Find("ckbAlabama", True)(0), CheckBox).Checked = True
                                           CType(f.Controls.Find("btnDone", True)(0), Button).PerformClick()
                                       Next
                                   End Sub
        AddHandler oForm.Shown, Sub()
                                    oAnswerer.Start()
                                    ' OnClick is protected, so it is invoked by reflection on
                                    ' PictureBox9. This starts the selection and the download.
                                    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm.Controls.Find("PictureBox9", True)(0), {EventArgs.Empty})
                                    ' The state list is copied before btnDone closes the form.
                                    oStates = CType(oForm.Controls.Find("cboState", True)(0), ComboBox).Items.Cast(Of String).ToArray()
                                    CType(oForm.Controls.Find("btnDone", True)(0), Button).PerformClick()
                                End Sub
        ' Uses this class's Answering, so any modal window with an accept button, such as a
        ' message, is accepted while the wizard runs.
        Answering(Nothing, AddressOf oForm.ShowWizard)
        oAnswerer.Stop()
        ' The server is stopped before the assert, so it does not keep running when the assert
        ' fails.
        StandInServerTests.StopServer(oServer, Folder & "/data")
        ' Only the downloaded state is listed, shown as its code and its name.
        Assert.Equal({"AL - Alabama"}, oStates)
    End Sub

    <Fact>
    Public Sub AChosenBuiltInStateGivesItsSubjectGradeAndTreeAndAStandardIsAttached()
        Dim sStandards As String = TPSettings.TPApplicationSettings.STANDARDSPATH
        If Directory.Exists(sStandards) Then Directory.Delete(sStandards, True)
        Directory.CreateDirectory(sStandards)
        Dim gId As Guid = Guid.NewGuid()
        ' The file has a title, a subject with a code, a year and a grade with a code. One topic
        ' holds two linkable subtopics, and gId is the first one's ID.
        File.WriteAllText(sStandards & "\TX_science.xml", "<STANDARDS><TITLE>TEKS</TITLE><SUBJECT code=""SCI"">Science</SUBJECT><YEAR>2010</YEAR><STANDARD><GRADE code=""5"">Grade 5</GRADE>" &
            "<TOPIC state_num=""5.9""><![CDATA[Organisms]]><TOPIC state_num=""5.9A"" linkable=""Y"" id=""" & gId.ToString() & """><![CDATA[Food webs]]></TOPIC>" &
            "<TOPIC state_num=""5.9B"" linkable=""Y"" id=""" & Guid.NewGuid().ToString() & """><![CDATA[Ecosystems]]></TOPIC></TOPIC></STANDARD></STANDARDS>")
        Dim oSession As New TPSession
        oSession.AddSingleQuestion().Text = "Who eats whom?"
        Dim oForm As New frmStandards(oSession, False)
        Dim oBoxes() As String = Nothing, oTree() As String = Nothing
        AddHandler oForm.Shown, Sub()
                                    ' OnActivated is invoked so the form loads its states as it
                                    ' would on becoming active.
                                    GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, {EventArgs.Empty})
                                    CType(oForm.Controls.Find("cboState", True)(0), ComboBox).SelectedItem = "TX - Texas"
                                    ' Worked example: the topic box shows TITLE "TEKS", the
                                    ' subject box "SCI - Science 2010" (code, name and year), and
                                    ' the grade box "5 - Grade 5".
                                    oBoxes = {"cboTopic", "cboSubject", "cboGrade"}.Select(Function(s) oForm.Controls.Find(s, True)(0).Text).ToArray()
                                    Dim oView As TreeView = oForm.Controls.Find("tvwStans", True)(0)
                                    ' The tree's third level holds the children of topic 5.9, each
                                    ' shown as "state_num - text".
                                    oTree = oView.Nodes(0).Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
                                    oView.SelectedNode = oView.Nodes(0).Nodes(0).Nodes(0)
                                    ' Double-clicking attaches the selected Food webs topic.
                                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oView, {EventArgs.Empty})
                                    CType(oForm.Controls.Find("btnDone", True)(0), Button).PerformClick()
                                End Sub
        oForm.ShowWizard()
        Assert.Equal({"TEKS", "SCI - Science 2010", "5 - Grade 5"}, oBoxes)
        Assert.Equal({"5.9A - Food webs", "5.9B - Ecosystems"}, oTree)
        ' The attached standard keeps the topic's GUID from the file and its displayed text.
        Assert.Equal((gId, "5.9A - Food webs"), (oSession(0).Standards.Single().GUID, oSession(0).Standards.Single().Text))
    End Sub

    <Fact>
    Public Sub DeletingRenumbersTheRestAndReorderingMovesTheQuestionInTheSession()
        Dim oSession As New TPSession
        For Each s As String In {"A", "B", "C"}
            oSession.AddSingleQuestion().Text = s
        Next
        Using oForm As New Form
            Dim oList As New TTQuestionList
            oForm.Controls.Add(oList)
            oForm.Show()
            oList.Populate(oSession)
            ' AllowDelete is still off, so this delete is ignored and all three questions stay.
            oList.DeleteQuestion(oSession(1))
            Assert.Equal(3, oSession.QuestionCount)
            oList.AllowDelete = True
            oList.DeleteQuestion(oSession(1))
            Dim oRows As ListView = oList.Controls.Find("lstViewQuestions", True)(0)
            ' After B is removed, the rows are renumbered as "1." A and "2." C.
            Assert.Equal({"1.", "A", "2.", "C"}, oRows.Items.Cast(Of ListViewItem).SelectMany(Function(r) {r.Text, r.SubItems(1).Text}))
            Assert.Equal({"A", "C"}, oSession.Questions.Select(Function(q) q.Text))
        End Using
        oSession.AddSingleQuestion().Text = "D"
        ' Worked example with A, C, D: MoveQuestion(0, 1) gives C, A, D. MoveQuestion(0, 5) then
        ' sends C to the end although 5 is past the last index, giving A, D, C.
        oSession.MoveQuestion(0, 1)
        oSession.MoveQuestion(0, 5)
        Assert.Equal({"A", "D", "C"}, oSession.Questions.Select(Function(q) q.Text))
    End Sub

    <Fact>
    Public Sub NumericRangeBoxesKeepTheCorrectValueInsideTheRange()
        Dim q As NumericResponseQuestion = New TPSession().AddNumericResponseQuestion()
        q.ValueType = NumericResponseValueType.CorrectOnly
        q.CorrectValue = 7
        Using oForm As New Form
            Dim oViewer As New TTQuestionViewer
            oForm.Controls.Add(oViewer)
            oForm.Show()
            oViewer.SetQuestion(q)
            ' Reads the question's type, correct value, minimum and maximum as one tuple after
            ' each edit.
            Dim State = Function() (q.ValueType, q.CorrectValue, q.MinimumValue, q.MaximumValue)
            Enter(oViewer, "txtMaxVal", "10")
            ' Entering only a maximum of 10 switches to CorrectAndRange and sets the minimum to 10
            ' as well, while the correct value stays 7.
            Assert.Equal((NumericResponseValueType.CorrectAndRange, 7.0, 10.0, 10.0), State())
            Enter(oViewer, "txtMinVal", "5")
            Assert.Equal((NumericResponseValueType.CorrectAndRange, 7.0, 5.0, 10.0), State())
            Enter(oViewer, "txtMaxVal", "6")
            ' A maximum of 6 is below the correct value 7, so the correct value is pulled down to
            ' 6.
            Assert.Equal((NumericResponseValueType.CorrectAndRange, 6.0, 5.0, 6.0), State())
            Enter(oViewer, "txtAcceptableVal", "")
            ' Clearing the correct value leaves RangeOnly with 5 to 6.
            Assert.Equal((NumericResponseValueType.RangeOnly, 5.0, 6.0), (q.ValueType, q.MinimumValue, q.MaximumValue))
            Enter(oViewer, "txtMinVal", "")
            ' Clearing the minimum as well returns to CorrectOnly, with all three values reset to
            ' 0.
            Assert.Equal((NumericResponseValueType.CorrectOnly, 0.0, 0.0, 0.0), State())
        End Using
    End Sub

    ' Tabbing through a score field keeps its fraction where the culture writes a comma.
    <Fact>
    Public Sub AFractionalScoreKeepsItsFractionWhenItsFieldIsLeftInACommaCulture()
        Dim oCulture As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE writes 1.5 as "1,5". The box's own text is entered again and must parse back to
        ' 1.5.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
        Try
            Dim q As TPQuestion = New TPSession().AddSingleQuestion()
            q.ScoringInfo.Correct = 1.5
            Using oForm As New Form
                Dim oSettings As New TTQuestionSettings
                oForm.Controls.Add(oSettings)
                oForm.Show()
                oSettings.SetQuestion(q)
                Enter(oSettings, "txtCorrectValue", oSettings.Controls.Find("txtCorrectValue", True)(0).Text)
                Assert.Equal(1.5, q.ScoringInfo.Correct)
            End Using
        Finally
            ' The thread's culture is restored in Finally, so a failure does not leave de-DE
            ' behind for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = oCulture
        End Try
    End Sub

    <Fact>
    Public Sub MatchingShowsEachAnswerBesideItsMatchAndStoresTheValuesTyped()
        Dim q As New MatchingQuestion(New TPSession)
        q.AddAnswer("Paris")
        q.AddAnswer("Rome")
        ' SetMatch pairs a match text and a number with an answer.
        q.SetMatch("France", 1, q(0))
        q.SetMatch("Italy", 2, q(1))
        Using oForm As New Form
            Dim oView As New TTMatchingView
            oForm.Controls.Add(oView)
            oForm.Show()
            oView.Populate(q)
            Assert.Equal({"Paris", "Rome"}, Rows(oView, "avAnswers"))
            Assert.Equal({"France", "Italy"}, Rows(oView, "avMatches"))

            Dim oAnswers As AnswerView = oView.Controls.Find("avAnswers", True)(0)
            ' Worked cases: typing "correct" gives the Correct type, and the box shows the
            ' language's word for it. Typing "2.50" gives a Value of 2.5, and the box is rewritten
            ' as "2.5".
            For Each oCase In {(0, "correct", eValueType.Correct, Globalization.TPLanguage.DISPLAYTEXT("Correct")), (1, "2.50", eValueType.Value, "2.5")}
                Dim oBox As ComboBox = oAnswers.Items(oCase.Item1).cboAnsValue
                oBox.Text = oCase.Item2
                ' OnLeave is invoked by reflection, because the box commits its value when it is
                ' left.
                GetType(Control).GetMethod("OnLeave", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oBox, {EventArgs.Empty})
                Assert.Equal((oCase.Item3, oCase.Item4), (q(oCase.Item1).ValueType, oBox.Text))
            Next
            Assert.Equal(2.5, q(1).Points)
        End Using
    End Sub

    ''' <summary>Runs oAction while modal windows are answered: a file dialog with sFile, a message with OK. Returns their titles.</summary>
    Private Shared Function Answering(sFile As String, oAction As Action) As List(Of String)
        Dim oTitles As New List(Of String)
        Dim oAnswerer As New Timer With {.Interval = 50}
        Dim Below As Func(Of Control, IEnumerable(Of Control)) = Nothing
        ' Below is declared first as Nothing so the lambda can call itself. It yields every
        ' control nested at any depth.
        Below = Function(c) c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Below(x)))
        AddHandler oAnswerer.Tick, Sub()
                                       ' Only modal forms with an accept button are answered, so
                                       ' the showbar and editors are left alone.
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.AcceptButton IsNot Nothing).ToArray()
                                           ' The title of every form answered is collected and
                                           ' returned to the caller.
                                           oTitles.Add(f.Text)
                                           ' Editable drop-down combos, such as a file dialog's
                                           ' name box, get sFile before the form is accepted.
                                           For Each c As ComboBox In Below(f).OfType(Of ComboBox).Where(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown)
                                               c.Text = sFile
                                           Next
                                           f.AcceptButton.PerformClick()
                                       Next
                                   End Sub
        oAnswerer.Start()
        oAction()
        oAnswerer.Stop()
        Return oTitles
    End Function

    Private Function OpenQuiz() As frmMain
        ' A list file with one multiple-choice slide.
        File.WriteAllText(Folder & "/quiz.tpq", "<slides><slide type=""Q""><question>Capital of France?</question><answers><answer>Paris</answer><answer>Lyon</answer></answers></slide></slides>")
        ControlModule.m_oSession = New TPSession
        ControlModule.m_sSessionsDirectory = Folder
        Dim oShowbar As frmMain = ParticipantListTests.Shown(ControlModule.m_ofrmMain)
        ' Opens the list through the showbar, choosing quiz.tpq in its dialog.
        Answering(Folder & "/quiz.tpq", AddressOf oShowbar.mnuOpenQuestionList.PerformClick)
        Return oShowbar
    End Function

    <Fact>
    Public Sub AFileThatIsNotAQuestionListIsReportedAndTheLoadedListStays()
        Dim oShowbar As frmMain = OpenQuiz()
        ' m_oTest holds the question list currently loaded.
        Dim oLoaded As TPSession = ControlModule.m_oTest
        File.WriteAllText(Folder & "/notes.txt", "just text")
        Dim oTitles As List(Of String) = Answering(Folder & "/notes.txt", AddressOf oShowbar.mnuOpenQuestionList.PerformClick)
        ' The failure is reported in a window titled with the application's name.
        Assert.Contains(Globalization.TPLanguage.TPAWNAME, oTitles)
        ' The same object is still loaded, so the failed open did not replace it.
        Assert.Same(oLoaded, ControlModule.m_oTest)
    End Sub

    <Fact>
    Public Sub AnOpenedListIsSavedBackToItsFile()
        OpenQuiz()
        ' The file is deleted first, and the save dialog would be answered with other.tpq.
        ' quiz.tpq existing afterwards shows the list was written back to the path it was opened
        ' from.
        File.Delete(Folder & "/quiz.tpq")
        Using oEditor As New frmQuestionEditor(ControlModule.m_oTest)
            oEditor.Show()
            Dim oTools As ToolStrip = oEditor.Controls.Find("tsEditor", True)(0)
            Answering(Folder & "/other.tpq", AddressOf oTools.Items("btnSave").PerformClick)
        End Using
        Assert.True(File.Exists(Folder & "/quiz.tpq"))
    End Sub

    <Fact>
    Public Sub ANewListLeavesViewPresentationEnabled()
        ControlModule.m_oSession = New TPSession
        ' Starts with no question list loaded.
        ControlModule.m_oTest = Nothing
        ControlModule.m_sSessionsDirectory = Folder
        Dim oShowbar As frmMain = ParticipantListTests.Shown(ControlModule.m_ofrmMain)
        Dim oEditing As New Timer With {.Interval = 50}
        AddHandler oEditing.Tick, Sub()
                                      ' Waits until the editor opened by the menu is visible, then
                                      ' stops the timer so the steps below run only once.
                                      If ControlModule.m_ofrmQuestionEditor Is Nothing OrElse Not ControlModule.m_ofrmQuestionEditor.Visible Then Return
                                      oEditing.Stop()
                                      Dim oTools As ToolStrip = ControlModule.m_ofrmQuestionEditor.Controls.Find("tsEditor", True)(0)
                                      CType(oTools.Items("btnAddQuestion"), ToolStripDropDownButton).DropDownItems("mnuAddMC").PerformClick()
                                      Answering(Folder & "/new.tpq", AddressOf oTools.Items("btnSave").PerformClick)
                                      oTools.Items("btnClose").PerformClick()
                                  End Sub
        oEditing.Start()
        ' The menu click returns once the timer's steps have saved and closed the editor.
        oShowbar.mnuCreateQuestionList.PerformClick()
        Assert.True(File.Exists(Folder & "/new.tpq"))
        ' After the new list is saved and the editor closed, View Presentation must be enabled.
        Assert.True(oShowbar.mnuViewPresentation.Enabled)
    End Sub

    <Fact>
    Public Sub ALoadedListsCountAndPresentationButtonSitInsideTheShowbar()
        Dim oShowbar As frmMain = OpenQuiz()
        ' Closes the list and opens it again, so the labels are laid out for a freshly loaded
        ' list.
        oShowbar.mnuCloseQuestionList.PerformClick()
        Answering(Folder & "/quiz.tpq", AddressOf oShowbar.mnuOpenQuestionList.PerformClick)
        ' Each bottom edge must lie between 1 and the client height, that is, inside the visible
        ' showbar.
        Assert.InRange(oShowbar.lblSlidesSmall.Bottom, 1, oShowbar.ClientSize.Height)
        Assert.InRange(oShowbar.btnPresentation.Bottom, 1, oShowbar.ClientSize.Height)
    End Sub

End Class
