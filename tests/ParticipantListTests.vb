Imports System.Windows.Forms
Imports SyraTix
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler

' The Participant menu's jobs: the wizard's templates, the editor's import and save, and the
' delete dialog.
Public Class ParticipantListTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    ''' <summary>
    ''' Points the program's participant-list directory at this test's folder, so the wizard, editor
    ''' and delete dialog read and write lists there rather than in the user's own directory.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(Folder)
        ControlModule.m_sParticipantsDirectory = Folder
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes every list, session and backup a test left in the folder.
        ' It throws if any of those files is still held open.
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Function Headers(oList As TPParticipantList) As String()
        ' Returns the header names in list order, so the Assert.Equal arrays that use it check
        ' order as well as content.
        Return oList.oHeaders.Select(Function(h) h.Name).ToArray()
    End Function

    ' Answers the modal windows a step opens: Import in the text preview, sFile in a file dialog,
    ' then Yes in any message box.
    Friend Shared Function Answering(Optional sFile As String = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread, so its handler runs inside the message
        ' loop of whatever modal window the step opens. It scans every 200 ms. Callers wrap it in
        ' Using, and disposal stops further ticks once the step returns.
        Dim t As New Timer With {.Interval = 200}
        ' Limits the Import click to once per timer. The preview can still be open on the next
        ' tick, and without this flag a second click would be queued.
        Dim bImported As Boolean = False
        AddHandler t.Tick, Sub()
                               ' The snapshot made by ToList is needed because clicking or closing
                               ' a form changes Application.OpenForms while it is being walked.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If TypeOf f Is frmTxtImport AndAlso Not bImported Then
                                       bImported = True
                                       ' BeginInvoke posts the click instead of running it inside
                                       ' the tick, so the import's work and any message box it
                                       ' raises do not run nested in this handler.
                                       f.BeginInvoke(New Action(AddressOf CType(f, frmTxtImport).btnImport.PerformClick))
                                   ElseIf f.GetType().Name = "DialogForm" AndAlso sFile IsNot Nothing Then
                                       ' Takes the second ComboBox whose type is exactly ComboBox,
                                       ' which skips derived combo types, puts the path in it, and
                                       ' then presses the dialog's accept button.
                                       f.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox))(1).Text = sFile
                                       CType(f.AcceptButton, Button).PerformClick()
                                   ElseIf f.GetType().Name.Contains("MessageBox") Then
                                       ' Setting DialogResult on a modal form closes it, and the
                                       ' code that showed it receives Yes.
                                       f.DialogResult = DialogResult.Yes
                                   End If
                               Next
                           End Sub
        ' The timer is started before it is returned, so it is already ticking when the caller
        ' enters the modal step.
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub WizardAllFieldsTemplateGivesDeviceIdAndTheFieldsItNames()
        Using oWizard As New frmParticipantListWizard("")
            oWizard.Show()
            oWizard.btnAllFields.Checked = True
            ' Choosing the all-fields template and pressing Next sets up the wizard.
            ' LoadIntoParticipantListInOjbect then builds the list named "Class" that
            ' ReturnParticipantListObject hands back.
            oWizard.btnNext.PerformClick()
            oWizard.LoadIntoParticipantListInOjbect("Class")

            ' Device ID comes first, followed by the template's fields in exactly this order,
            ' twenty names in all.
            Assert.Equal({"Device ID", "Last Name", "First Name", "Voting Weight", "Address 1", "Address 2", "City", "State/Province",
                          "Zip/Postal Code", "Country", "Phone", "Mobile", "Fax", "Company", "Title", "Email", "Department",
                          "Student ID", "Initial Points", "User ID"}, Headers(oWizard.ReturnParticipantListObject()))
        End Using
    End Sub

    <Fact>
    Public Sub ImportedTextFileGivesItsRowsInTheEditor()
        Dim oList As New TPParticipantList
        oList.AddHeader("Device ID")
        oList.AddHeader("First Name")
        ' Runs the same import once with CR LF line ends and once with bare LF. Both must split
        ' into the same two rows.
        For Each sEnd As String In {vbCrLf, vbLf}
            ' The IDs are written as "0A1" and "0B2", but the asserts look them up as "A1" and
            ' "B2". The import therefore must not keep the leading zero in the key.
            File.WriteAllText(Folder & "\class.txt", "0A1" & vbTab & "Ann" & sEnd & "0B2" & vbTab & "Bob" & sEnd)

            Using oEditor As New frmParticipantListEditor(oList, "", frmParticipantListEditor.TTProducts.None)
                oEditor.Show()
                ' The timer clicks Import in the text preview that ImportFile opens modally and
                ' answers any message with Yes. It is disposed as soon as ImportFile returns.
                Using t As Timer = Answering()
                    oEditor.ImportFile(Folder & "\class.txt")
                End Using
                Dim oResult As TPParticipantList = oEditor.ReturnParticipantListObject()

                ' Exactly two participants are expected, so the trailing line end must not produce
                ' an empty third row.
                Assert.Equal(2, oResult.Count)
                Assert.Equal("Ann", oResult.Participants("A1").Header("First Name"))
                Assert.Equal("Bob", oResult.Participants("B2").Header("First Name"))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub TheImportDialogNamesItsImportButtonAndOtherOption()
        ' The constructor takes the text to preview and a file path. Only the captions are
        ' checked, so the dialog never has to be shown.
        Using oImport As New frmTxtImport("A" & vbTab & "B" & vbCrLf, Folder & "/class.txt")
            Assert.Equal({"Import", "Other"}, {oImport.btnImport.Text, oImport.radOther.Text})
        End Using
    End Sub

    <Fact>
    Public Sub TheImportDialogTakesALineOfMoreThanFiftyFields()
        ' Enumerable.Range(1, 51) joined by tabs gives one line with the fields "1" to "51". Cell
        ' 50 is the last of them, so a preview that dropped fields past fifty would fail here.
        Using oImport As New frmTxtImport(String.Join(vbTab, Enumerable.Range(1, 51)) & vbCrLf, Folder & "/class.txt")
            Assert.Equal("51", oImport.PVGridView.Rows(0).Cells(50).Value.ToString)
        End Using
    End Sub

    ' A list file of one participant, P0, P1..., for each ID.
    Private Shared Function ListFile(sFile As String, ParamArray ids() As String) As String
        ' Writes a minimal list file with two header fields and one participant per ID. Each
        ' participant's first name is "P" followed by its position, so the entry at index 1 is
        ' "P1" whatever its ID.
        File.WriteAllText(sFile, "<participantlist><headeritems><item type=""field"">Device ID</item><item type=""field"">First Name</item></headeritems><participants>" &
            String.Concat(ids.Select(Function(id, i) "<participant id=""" & id & """><firstname>P" & i & "</firstname></participant>")) & "</participants></participantlist>")
        ' Returns the path so a call can be passed straight to Choose.
        Return sFile
    End Function

    ' A showbar working in sFolder.
    Friend Shared Function Showbar(sFolder As String) As frmMain
        ' FileLocation is set before frmMain is constructed. The working directory is set after
        ' construction, so any value the constructor puts there is replaced by sFolder.
        TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation = sFolder
        Dim oMain As New frmMain
        ControlModule.m_sWorkingDirectory = sFolder
        Return Shown(oMain)
    End Function

    ' The showbar shown, its start's messages answered: a recovery prompt, and the licence warning
    ' of the stand-in's receiver, which reaches the showbar just after its start.
    Friend Shared Function Shown(oMain As frmMain) As frmMain
        ' Answering stays active around Show, so prompts raised while the showbar starts are
        ' answered.
        Using t As Timer = Answering()
            oMain.Show()
            ' Pumps messages for a full second instead of returning right after Show. Messages
            ' that arrive shortly after the start must still find the timer running.
            Dim until As Date = Now.AddSeconds(1)
            While Now < until
                Application.DoEvents()
            End While
        End Using
        Return oMain
    End Function

    ' Runs the showbar's menu handler (Load > Browse, Continue Session...), choosing sFile in its dialog.
    Friend Shared Sub Choose(oMain As frmMain, sHandler As String, Optional sFile As String = Nothing)
        Using t As Timer = Answering(sFile)
            ' The handler is private, so it is found by reflection with NonPublic and Instance. It
            ' is called with a null sender and empty EventArgs, as a menu click would call it, and
            ' the file dialog it opens is answered with sFile.
            GetType(frmMain).GetMethod(sHandler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(oMain, {Nothing, EventArgs.Empty})
        End Using
    End Sub

    <Fact>
    Public Sub ABrowsedListIsNamedByItsFileAndOpensInTheRegistrationTool()
        Using oMain As frmMain = Showbar(Folder)
            ' The list has two participants without IDs, and the file's base name "Algebra 1" must
            ' become the session list's name.
            Choose(oMain, "mnuBrowse_Click", ListFile(Folder & "/Algebra 1.tpl", "", ""))
            Assert.Equal("Algebra 1", ControlModule.m_oSession.ParticipantList.Name)
            Using oTool As New frmRegistration
                oTool.Show()
                ' Row 1 is the second participant, so cell 1 must read P1. The value is trimmed so
                ' that spacing in the cell does not affect the check.
                Assert.Equal("P1", oTool.dgvRegistration.Rows(1).Cells(1).Value.ToString.Trim)
            End Using
        End Using
    End Sub

    ' The registration tool gives sDevice the row of sKey, and is closed with its claims kept.
    Private Shared Sub Register(sDevice As String, sKey As String)
        Using oTool As New frmRegistration
            oTool.Show()
            ' Gives sDevice the row that sKey selects. Closing the tool raises a question that the
            ' timer answers Yes, and that answer keeps the claims.
            oTool.SetDevice(sDevice, sKey)
            Using t As Timer = Answering()
                oTool.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationKeepsEachPersonOnceWithTheClaimedId()
        Using oMain As frmMain = Showbar(Folder)
            ' Three participants: two without an ID and a third that already holds "7".
            Choose(oMain, "mnuBrowse_Click", ListFile(Folder & "/class.tpl", "", "", "7"))
            ' Worked example: key "2" selects the second row, which is P1, and device "05" is
            ' stored as "5". The next assert expects {"", "5", "7"}, so the claim fills P1's ID in
            ' place and no fourth person is added.
            Register("05", "2")
            Dim oList As TPParticipantList = ControlModule.m_oSession.ParticipantList
            Assert.Equal({"", "5", "7"}, oList.Participants.Select(Function(p) p.DeviceID))
            Assert.Equal("P1", oList.Participants("5").FirstName)
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationOnAContinuedSessionKeepsTheClaimsInItsList()
        ' Set before saving, so the backup data and s.tpz are written into the test folder.
        ControlModule.m_sWorkingDirectory = Folder
        Dim oSession As New TPSession
        ' SilentOpen reads the list file into an XML document, and Load fills the session's list
        ' from that document.
        oSession.ParticipantList.Load(New TPPListFile().SilentOpen(ListFile(Folder & "/class.tpl", "", "")))
        oSession.AddSingleQuestion().AddAnswer("A", eValueType.Correct)
        Dim oFile As New TPSessionFile
        ' The session's backup data is stored first, and SilentSaveSession then writes it out as
        ' s.tpz. The test depends on this order.
        oFile.SaveBackupData(oSession, False)
        oFile.SilentSaveSession(Folder & "/s.tpz", False, True)

        Using oMain As frmMain = Showbar(Folder)
            ' After continuing the saved session, the assert reads the list from m_oSession. The
            ' registration's claim must therefore land in the continued session's own list.
            Choose(oMain, "mnuContinueSession_Click", Folder & "/s.tpz")
            Register("5", "2")
            Assert.Equal("P1", ControlModule.m_oSession.ParticipantList.Participants("5").FirstName)
        End Using
    End Sub

    <Fact>
    Public Sub ABrowsedListMendedForRepeatedIdsKeepsItsNameAndFile()
        ' This timer plays the user in the editor that the showbar opens for a list with repeated
        ' IDs: it changes an ID, saves and closes. The 300 ms interval leaves time for the editor
        ' to appear.
        Using t As New Timer With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each oEditor As frmParticipantListEditor In Application.OpenForms.OfType(Of frmParticipantListEditor).ToList()
                                       ' Row 1, cell 0 is the second participant's Device ID.
                                       ' Changing its "7" to "8" ends the repetition before the
                                       ' save.
                                       oEditor.dgvList.Rows(1).Cells(0).Value = "8"
                                       oEditor.SaveList(False)
                                       oEditor.Close()
                                   Next
                               End Sub
            t.Start()
            Using oMain As frmMain = Showbar(Folder)
                ' Both participants hold "7", and that repetition is what sends the browsed list
                ' through the editor.
                Choose(oMain, "mnuBrowse_Click", ListFile(Folder & "/dup.tpl", "7", "7"))
                ' After the mend, the list must keep its name taken from the file and its LongName
                ' as the full path. Both are compared as one tuple.
                Assert.Equal(("dup", Folder & "/dup.tpl"), (ControlModule.m_oSession.ParticipantList.Name, ControlModule.m_oSession.ParticipantList.LongName))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EditorRefusesToSaveARepeatedDeviceId()
        Dim oList As New TPParticipantList
        oList.AddHeader("Device ID")
        ' A fresh list-file control with its save path set, so SaveList writes dup.tpl into the
        ' test folder.
        ParticipantMethods.m_oTPListFileControl = New TPPListFile
        ParticipantMethods.m_oTPListFileControl.ParticipantListSavePath = Folder & "\dup.tpl"

        Using oEditor As New frmParticipantListEditor(oList, "", frmParticipantListEditor.TTProducts.None)
            oEditor.Show()
            ' A cleared cell holds a database null.
            oEditor.dgvList.Rows.Add(DBNull.Value)
            oEditor.dgvList.Rows.Add("12")
            ' "12" and "012" count as the same device ID, so the first save must be refused.
            oEditor.dgvList.Rows.Add("012")
            Using t As Timer = Answering()
                ' The timer answers the refusal message. SaveList returns False, no file is
                ' written and Edited stays False.
                Assert.False(oEditor.SaveList(False))
            End Using
            Assert.False(File.Exists(Folder & "\dup.tpl"))
            Assert.False(oEditor.Edited)

            ' Changing the third ID to "13" removes the clash, so the second save succeeds and
            ' sets Edited.
            oEditor.dgvList.Rows(2).Cells(0).Value = "13"
            Assert.True(oEditor.SaveList(False))
            Assert.True(oEditor.Edited)
            ' All three rows are written, including the one with the null ID.
            Assert.Equal(3, New TPPListFile().SilentOpen(Folder & "\dup.tpl").GetElementsByTagName("participant").Count)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheChosenListAndFlagsTheSessionsOwn()
        File.WriteAllText(Folder & "\keep.tpl", "<participantlist/>")
        File.WriteAllText(Folder & "\gone.tpl", "<participantlist/>")
        ControlModule.m_oSession = New TPSession
        ' Setting LongName to gone.tpl makes that file the session's own list, which is what the
        ' delete dialog must flag.
        ControlModule.m_oSession.ParticipantList.LongName = Folder & "\gone.tpl"

        Using oForm As New frmDelPList
            oForm.Show()
            ' The list box shows list names without their folder or extension.
            oForm.lstLists.SelectedItem = "gone"
            oForm.DeleteSelected()

            Assert.False(File.Exists(Folder & "\gone.tpl"))
            Assert.True(File.Exists(Folder & "\keep.tpl"))
            Assert.Equal({"keep"}, oForm.lstLists.Items.Cast(Of String)())
            ' Deleting the session's own list sets SessionListDeleted, and the list box drops the
            ' entry while keep.tpl stays on disk.
            Assert.True(oForm.SessionListDeleted)
        End Using
        ' Clears the shared session so later tests do not inherit a list whose file is gone.
        ControlModule.m_oSession = Nothing
    End Sub
End Class
