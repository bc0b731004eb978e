' Lets the user pick a saved or in-memory session and a gradebook CSV layout, then writes
' participant scores to a text file. On load the form fills the layout list and preselects the
' layout stored in application settings. It also lists the .tpz files from the session folder,
' with the in-memory session pinned to the top. Save runs ExportCSV, which stores the chosen
' layout back into settings, opens or reuses the session, and passes it to SaveCSVFile, which
' builds the text with GetCSVFormat. The toolbar's open button copies outside session files into
' the folder through CopySession and refreshes the list, and column clicks re-sort it through
' ListViewSort while keeping the current-session row first.
Imports System.Text
Imports System.Xml
Imports System.IO


Public Class frmExport
    Inherits TPForm


    ''' <summary>
    ''' Column index of the last header click; a click on a different column resets the sort order
    ''' to 1.
    ''' </summary>
    Private m_iLastColClicked As Integer
    ''' <summary>
    ''' Sort direction code kept between clicks, either 1 or 2; ListViewSort flips it on repeated
    ''' clicks on the same column.
    ''' </summary>
    Private m_iSortOrder As Integer
    ''' <summary>
    ''' Folder the session list is read from and imported sessions are copied into. Load sets it to
    ''' the configured sessions directory, or to a Sessions folder under My Documents when that
    ''' directory does not exist.
    ''' </summary>
    Private m_sCustomSaveLoc As String = ""


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetFormText()

    End Sub

    Private Sub SetFormText()
        ' Captions are looked up by key through DISPLAYTEXT, so the form follows the current
        ' language.
        Me.Text = "DraleZa AnyWhere" & " - " & Globalization.TPLanguage.DISPLAYTEXT("SaveCSVSession")
        btnCancel.Text = Globalization.TPLanguage.DISPLAYTEXT("Close")
        btnSave.Text = Globalization.TPLanguage.DISPLAYTEXT("Save")
        lblFormat.Text = Globalization.TPLanguage.DISPLAYTEXT("CSVFormat")
        lblSelectSession.Text = Globalization.TPLanguage.DISPLAYTEXT("SelectSession")
    End Sub


    Private Sub frmExport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cboExportFormat.Items.Clear()

        ' The text of each item is what ExportCSV maps back to a format enum, so these strings
        ' must match its Select Case labels exactly.
        cboExportFormat.Items.Add("Blackboard")
        cboExportFormat.Items.Add("WebCT")
        cboExportFormat.Items.Add("Sakai")
        cboExportFormat.Items.Add("Desire2Learn")

        'select default export format
        Select Case TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat
            Case TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard
                cboExportFormat.SelectedItem = "Blackboard"
            Case TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT
                cboExportFormat.SelectedItem = "WebCT"
            Case TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai
                cboExportFormat.SelectedItem = "Sakai"
            Case TPSettings.TPApplicationSettings.CSVSaveFormat.D2L
                cboExportFormat.SelectedItem = "Desire2Learn"
            ' A stored value of None or anything unmatched falls back to the first entry, so the
            ' combo always has a selection after Load.
            Case Else
                cboExportFormat.SelectedIndex = 0
        End Select

        m_sCustomSaveLoc = ControlModule.m_sSessionsDirectory
        ' The fallback path is used for listing and copying; FillSessions creates it if it is
        ' missing.
        If Not System.IO.Directory.Exists(m_sCustomSaveLoc) Then m_sCustomSaveLoc = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) & "\DraleZa AnyWhere\Sessions"

        FillSessions()

        ' Save stays disabled when no sessions are listed, since ExportCSV needs a selected row.
        If SessionView.Items.Count > 0 Then
            SessionView.Items(0).Selected = True
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Each failed check only shows a warning and returns; export runs only with a format and a
        ' selected row.
        If cboExportFormat.SelectedItem = "" Then
            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("SelFormat"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
        ElseIf SessionView.SelectedItems.Count <= 0 Then
            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("SelSessionBeforeExp"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
        Else
            ExportCSV()
        End If
    End Sub

    Private Sub tbMenu_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMenu.ButtonClick

        ' Buttons are identified by position, so only the first toolbar button acts; reordering
        ' the toolbar changes which button opens sessions.
        Dim ndx As Integer = tbMenu.Buttons.IndexOf(e.Button)
        Select Case ndx
            Case 0 'Open session
                System.Threading.Thread.Sleep(200)
                LoadSession()
            Case Else
        End Select

    End Sub

    Private Sub SessionView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles SessionView.ColumnClick

        ' An empty list is not sorted because ListViewSort ends by selecting item 0.
        If SessionView.Items.Count > 0 Then

            Dim colType As Integer
            ' Column 0 (file name) uses comparer type 1 and column 1 (date text) uses type 2; any
            ' other column falls back to type 1.
            Select Case e.Column
                Case 0
                    colType = 1
                Case 1
                    colType = 2
                Case Else
                    colType = 1
            End Select

            ListViewSort(SessionView, e.Column, colType)

        End If

    End Sub

    Private Sub ExportCSV()

        Dim FileName As String = Nothing


        Dim File As New SaveFileDialog
        File.Title = "DraleZa AnyWhere" & " - " & Globalization.TPLanguage.DISPLAYTEXT("SaveCSVFile")
        ' The dialog starts in the configured sessions directory rather than m_sCustomSaveLoc and
        ' defaults to .txt. SaveCSVFile later strips the extension from this name to form the
        ' score column title.
        File.DefaultExt = ".txt"
        File.OverwritePrompt = True
        File.ValidateNames = True
        File.CheckPathExists = True
        File.Filter = "DraleZa AnyWhere " & Globalization.TPLanguage.DISPLAYTEXT("CSVExpFile") & " (*.txt) |*.txt"
        File.FilterIndex = 0
        File.InitialDirectory = ControlModule.m_sSessionsDirectory
        Dim result As DialogResult = File.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then

            FileName = File.FileName

            Dim csvFormat As String = cboExportFormat.SelectedItem
            Dim tpCSVFormat As SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.None

            'set the new application default
            Try

                ' The combo text is mapped back to the enum and stored as the new application
                ' default, so the next Load preselects it. If this block throws, tpCSVFormat stays
                ' None, GetCSVFormat returns an empty string and no file is written.
                Select Case csvFormat
                    Case "Blackboard"
                        SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard
                    Case "WebCT"
                        SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT
                    Case "Sakai"
                        SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai
                    Case "Desire2Learn"
                        SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.D2L
                    Case Else
                        SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat = SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.None
                End Select

                tpCSVFormat = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat


            Catch ex As Exception

            End Try

            Try

                Dim Session As New SyraTix.TPSessionLibrary.TPSession

                Dim ParentDoc As New XmlDocument


                If SessionView.SelectedItems.Count > 0 Then

                    ' The in-memory session row is recognised by comparing its text with the
                    ' localized CurrentSession caption. Any other row is opened from
                    ' m_sCustomSaveLoc by its file name.
                    If Not SessionView.SelectedItems(0).Text = Globalization.TPLanguage.DISPLAYTEXT("CurrentSession") Then

                        'use the selected session in the list view
                        Dim SessionFile As New SyraTix.TPFileHandler.TPSessionFile
                        Session = SessionFile.SilentOpenSession(m_sCustomSaveLoc & "\" & SessionView.SelectedItems.Item(0).Text, False, Nothing)

                        ' Sessions with skipped questions are rejected before export; SaveCSVFile
                        ' repeats the same check for callers that reach it directly.
                        If Session.SkippedQuestionCount > 0 Then
                            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("SessionNotSupported"), , "DraleZa AnyWhere")
                            Session = Nothing
                            Exit Sub
                        End If

                    Else

                        Session = ControlModule.m_oSession
                        If Session.SkippedQuestionCount > 0 Then
                            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("SessionNotSupported"), , "DraleZa AnyWhere")
                            Session = Nothing
                            Exit Sub
                        End If

                    End If

                    Session.Load(ParentDoc, Nothing)

                    'save final session selection -Blackboard, etc.
                    If SaveCSVFile(FileName, Session, tpCSVFormat) Then
                        ' The form closes only after a successful write. A False result (empty CSV
                        ' text) leaves it open so the user can pick another format or session.
                        MsgBox(Globalization.TPLanguage.DISPLAYTEXT("LMSGUI-SuccessfulExportMsg"), , "DraleZa AnyWhere")
                        Me.Close()
                    End If
                End If

            Catch ex As Exception
                ' Any exception from opening, loading or writing lands here and is reported with
                ' the same no-data message.
                MsgBox(Globalization.TPLanguage.DISPLAYTEXT("NoDataExp"), , "DraleZa AnyWhere")
            End Try

        End If

    End Sub

    Private Sub FillSessions(Optional ByVal Refresh As Boolean = False)

        With SessionView

            ' The sorter is cleared before refilling so added rows keep insertion order and the
            ' current-session row stays at index 0.
            .Items.Clear()
            .ListViewItemSorter = Nothing

            Dim i As Integer
            Dim li As ListViewItem

            Dim sSessionDirectory As String = m_sCustomSaveLoc

            ' Creating the folder lets GetFiles succeed the first time the fallback path is used.
            If Not Directory.Exists(sSessionDirectory) Then
                Directory.CreateDirectory(sSessionDirectory)
            End If

            Dim s As String() = Directory.GetFiles(sSessionDirectory)
            Dim args As String() = Environment.GetCommandLineArgs()

            ' The in-memory session is listed only if it has at least one question. It gets
            ' today's date because it has no file, and its red colour and selection mark it as the
            ' default export source.
            If Not ControlModule.m_oSession Is Nothing Then
                If ControlModule.m_oSession.QuestionCount > 0 Then
                    li = SessionView.Items.Insert(0, Globalization.TPLanguage.DISPLAYTEXT("CurrentSession"), 10)
                    li.Tag = "Current Session"
                    li.SubItems.Add(DateAndTime.Now.ToShortDateString)
                    li.ForeColor = Color.Red
                    li.Selected = True
                End If
            End If

            For i = 0 To s.Length - 1
                Try
                    ' Only names ending in exactly ".tpz" (case-sensitive) are listed. For a file
                    ' name with no dot, LastIndexOf gives -1 and Substring throws, and the empty
                    ' Catch skips that file.
                    If s(i).Substring(s(i).LastIndexOf(".")) = ".tpz" Then

                        ' The row text is the file name without its folder; ExportCSV rebuilds the
                        ' path from it, and LoadSession finds the imported row by it.
                        li = .Items.Add(s(i).Substring(s(i).LastIndexOfAny("\/".ToCharArray) + 1), 10)
                        li.Name = li.Text
                        li.SubItems.Add(File.GetCreationTime(s(i)).ToShortDateString)

                    End If
                Catch exc As Exception
                End Try
            Next

            li = Nothing

        End With

    End Sub

    Private Sub LoadSession()


        Dim FileDialog As New OpenFileDialog

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        FileDialog.Title = Globalization.TPLanguage.DISPLAYTEXT("LoadTPAWSess")
        FileDialog.DefaultExt = ".tpz"
        FileDialog.Filter = Globalization.TPLanguage.DISPLAYTEXT("TPAWSess") & " (*.tpz) |*.tpz"
        FileDialog.FilterIndex = 0

        ' m_sCustomSaveLoc is non-empty after Load in both of its branches, so the dialog normally
        ' opens in the configured sessions directory.
        If Not m_sCustomSaveLoc = "" Then
            FileDialog.InitialDirectory = ControlModule.m_sSessionsDirectory
        Else
            FileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
        End If
        If FileDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Me.Cursor = Cursors.Default   'Change back to normal
            Exit Sub
        End If


        Dim I As Integer
        Dim strFileName As String
        Dim str As String
        Dim sel_Session As String
        Dim sel_Scheme As String
        Dim row As Integer

        Dim Files As String() = FileDialog.FileNames

        Try
        ' A UBound of 0 means one file was chosen. The returned copy name, or the plain file name
        ' when no rename was needed, becomes the row to select afterwards.
        If UBound(Files) = 0 Then      'One File Selected

            strFileName = FileDialog.FileName
            strFileName = strFileName.Substring(strFileName.LastIndexOfAny("\/".ToCharArray) + 1)

            sel_Session = CopySession(Files(0), strFileName)

            If sel_Session Is Nothing Then sel_Session = strFileName

            sel_Scheme = FileDialog.FileName

        Else
            ' With several files each one is copied, and only the last one decides the selection.
            ' If it was not renamed its full path is kept, and the selection loop below reduces it
            ' to the file name.
            For I = 0 To UBound(Files)
                strFileName = Files(I)
                strFileName = strFileName.Substring(strFileName.LastIndexOfAny("\/".ToCharArray) + 1)
                If I = UBound(Files) Then 'save last schedule and return filename of last saved scheme

                    sel_Session = CopySession(Files(I), strFileName)

                    If sel_Session Is Nothing Then
                        sel_Session = Files(I)
                    End If
                Else
                    CopySession(Files(I), strFileName)
                End If

                If I = 1 Then
                    sel_Scheme = Files(I)
                End If
            Next
        End If
        Catch ex As Exception
            ' A failed copy is reported, and a null selection name becomes an empty string for the
            ' Substring call below. LastIndexOfAny then returns -1, Substring(0) gives "", and no
            ' row matches.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
            If sel_Session Is Nothing Then sel_Session = ""
        End Try


        ' The list is rebuilt from disk so copied files appear before the matching row is searched
        ' for.
        FillSessions()

        ' The matching row is selected and the rows before it are deselected; rows after the match
        ' keep their state.
        For I = 0 To SessionView.Items.Count - 1
            If SessionView.Items(I).Text = sel_Session.Substring(sel_Session.LastIndexOfAny("\/".ToCharArray) + 1) Then
                SessionView.Items(I).Selected = True
                row = I
                Exit For
            Else
                SessionView.Items(I).Selected = False
            End If
        Next

        If SessionView.Items.Count > 0 Then
            ' Save is enabled again whenever the refreshed list has rows, even if no imported row
            ' matched.
            btnSave.Enabled = True
        Else
            btnSave.Enabled = False
        End If
        Me.Cursor = Cursors.Default   'Change back to normal
        Application.DoEvents()

    End Sub

    Private Function CopySession(ByVal SourcePath As String, ByVal SessionName As String) As String

        Dim sTargetPath As String = m_sCustomSaveLoc
        Dim newFileName As String
        Dim fileExists As Boolean
        ' The name clash is checked in the target folder, and each taken name gets another "Copy
        ' of " prefix. With a.tpz and Copy of a.tpz both present, the file is saved as Copy of
        ' Copy of a.tpz.
        If File.Exists(sTargetPath & "\" & SessionName) Then
            fileExists = True
            newFileName = "Copy of " & SessionName
            While File.Exists(sTargetPath & "\" & newFileName)
                newFileName = "Copy of " & newFileName
            End While
            File.Copy(SourcePath, sTargetPath & "\" & newFileName, True)
        Else
            File.Copy(SourcePath, sTargetPath & "\" & SessionName, True)
        End If
        ' newFileName is assigned only when a rename happened, so the function returns Nothing
        ' when the file kept its own name; LoadSession uses that to fall back to the original
        ' name.
        Return newFileName

    End Function

    'Sorts a listview according to column and type of data
    Private Sub ListViewSort(ByRef CurView As ListView, ByVal Index As Integer, ByVal ColType As Integer)

        ' Clicking a new column starts at order 1; each further click on the same column flips
        ' between 1 and 2.
        If Not m_iLastColClicked = Index Then
            m_iLastColClicked = Index
            m_iSortOrder = 1
        ElseIf m_iSortOrder = 1 Then
            m_iSortOrder = 2
        Else
            m_iSortOrder = 1
        End If

        ' Type 1 only assigns the comparer. Type 2 also sets Sorting (1 maps to Descending, 2 to
        ' Ascending) and calls Sort, and type 3 does nothing.
        Select Case ColType

            Case 1 '--------------------String---------------------

                CurView.ListViewItemSorter = New MyComparer(Index, m_iSortOrder, 1)

            Case 2 '--------------------Integer--------------------

                CurView.ListViewItemSorter = New MyComparer(Index, m_iSortOrder, 2)

                Select Case m_iSortOrder

                    Case 1 'Descending
                        CurView.Sorting = SortOrder.Descending
                    Case 2 'Ascending
                        CurView.Sorting = SortOrder.Ascending

                End Select


                CurView.Sort()

            Case 3 '----------Decimal----------


        End Select

        Dim j As Integer
        Dim curSel As Integer
        Dim liCur As ListViewItem
        ' After sorting, the current-session row is found by its caption, and if it is anywhere
        ' but index 0 it is moved back to the top.
        For j = 0 To CurView.Items.Count - 1
            If CurView.Items(j).Text = Globalization.TPLanguage.DISPLAYTEXT("CurrentSession") Then
                If Not j = 0 Then
                    liCur = CurView.Items(j)
                    curSel = j
                    Exit For
                End If
            End If
        Next
        ' curSel stays 0 when the row is missing or already first, so nothing moves in those
        ' cases.
        If Not curSel = 0 Then

            ' The sorter is dropped first so the comparer no longer applies when the row is
            ' reinserted at index 0.
            CurView.ListViewItemSorter = Nothing
            CurView.Items(curSel).Remove()
            CurView.Items.Insert(0, liCur)

        End If
        ' Item 0 is selected unconditionally, which is why the column-click handler only sorts a
        ' non-empty list.
        CurView.Items(0).Selected = True

    End Sub

    ''' <summary>
    ''' Save Scores data in CSV file for LMS update
    ''' </summary>
    ''' <param name="SessionFileName"></param>
    ''' <param name="oSession"></param>
    ''' <param name="csvFormat"></param>
    ''' <returns>True if success</returns>
    ''' <remarks></remarks>
    Public Function SaveCSVFile(ByVal SessionFileName As String, ByVal oSession As TPSessionLibrary.TPSession, ByVal csvFormat As TPSettings.TPApplicationSettings.CSVSaveFormat) As Boolean

        ' Sessions with skipped questions are refused here as well, with the same message
        ' ExportCSV shows.
        If oSession.SkippedQuestionCount > 0 Then
            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("SessionNotSupported"), , "DraleZa AnyWhere")
            Return False
        End If

        Dim CSVFile As String
        Dim SessionName As String = SessionFileName

        CSVFile = ""
        ' The column title comes from the output file name: the folder is cut off, then the last
        ' dot and the three characters after it are removed, so C:\Out\Quiz 3.txt gives Quiz 3.
        SessionName = SessionFileName.Substring(SessionFileName.LastIndexOfAny("\/".ToCharArray) + 1)
        'remove the file extension
        SessionName = SessionName.Remove(SessionName.LastIndexOf("."), 4)

        CSVFile = GetCSVFormat(SessionName, oSession, csvFormat)

        ' An empty result means no rows could be built, so nothing is written and False is
        ' returned. Otherwise File.WriteAllText replaces any existing file, which the save dialog
        ' has already asked about.
        If Not CSVFile = "" Then
            System.IO.File.WriteAllText(SessionFileName, CSVFile)

            Return True
        End If
        Return False

    End Function

    Private Function GetCSVFormat(ByVal SessionName As String,
                                  ByVal oSession As TPSessionLibrary.TPSession,
                                  ByVal csvFormat As TPSettings.TPApplicationSettings.CSVSaveFormat) As String

        ' sbCSV collects one line per participant with an ID; missingLMSID records that at least
        ' one participant lacked it, and bFoundLMSID that at least one had it.
        Dim sbCSV As New System.Text.StringBuilder
        Dim missingLMSID As Boolean

        missingLMSID = False

        ' A session with no questions skips every format and gets the no-ID message below.
        If oSession.QuestionCount > 0 Then

            ' A comma in the session name would split the header into extra columns, so each comma
            ' becomes a hyphen.
            SessionName = SessionName.Replace(",", "-")

            Dim bFoundLMSID As Boolean = False

            Dim p As TPSessionLibrary.TPParticipant
            Select Case csvFormat

                Case TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard

                    ' This branch quotes every field, header included; participants with an empty
                    ' ID header are left out and only flagged.
                    sbCSV.AppendLine("""Username"",""" & SessionName & """")
                    For Each p In oSession.ParticipantList.Participants
                        If p.Header("Blackboard User ID") <> "" Then
                            sbCSV.AppendLine("""" & p.Header("Blackboard User ID") & """,""" & p.Score & """")
                            bFoundLMSID = True
                        Else
                            'raise flag
                            missingLMSID = True
                        End If
                    Next
                    ' If no participant has an ID, an empty string is returned and SaveCSVFile
                    ' writes nothing. If only some IDs are missing, a warning is shown and the
                    ' rows found are still written.
                    If Not bFoundLMSID Then
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                        'no scores are saved  
                        Return ""
                    End If
                    If missingLMSID Then
                        'at least one score is saved 
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                    End If

                Case TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT

                    ' Same rules as the quoted branch above, but the header and rows are written
                    ' without quotes.
                    sbCSV.AppendLine("User ID," & SessionName)
                    For Each p In oSession.ParticipantList.Participants
                        If p.Header("WebCT ID") <> "" Then
                            'WebCT
                            sbCSV.AppendLine(p.Header("WebCT ID") & "," & p.Score)
                            bFoundLMSID = True
                        Else
                            'raise flag
                            missingLMSID = True
                        End If
                    Next
                    If Not bFoundLMSID Then
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                        'no scores are saved  
                        Return ""
                    End If
                    If missingLMSID Then
                        'at least one score is saved 
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                    End If

                Case TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai

                    'get maximum possible score
                    Dim TotalPoints As Double = 0
                    Dim q As TPSessionLibrary.TPQuestion
                    ' The maximum score is the sum of MaxPoints over non-anonymous questions.
                    ' Questions worth 4 and 6 plus an anonymous 5 give 10.
                    For Each q In oSession.Questions
                        If Not q.Anonymous Then
                            TotalPoints += q.MaxPoints
                        End If
                    Next

                    'SAKAI: EID,Total Points,Max Points <EOL>
                    '000034, 8, 10  
                    Dim PaddedDeviceID As String = ""
                    For Each p In oSession.ParticipantList.Participants


                        ' This branch has no header row and no found-ID check, and each row is ID,
                        ' score, maximum. Presence is tested on DeviceID, while the written ID is
                        ' the Device ID header left-padded with zeros to six characters, so 34
                        ' becomes 000034. If no participant qualifies, the builder stays empty and
                        ' SaveCSVFile writes nothing.
                        If Not p.DeviceID = "" Then
                            'Sakai; recommended DeviceID as the EID field, but there is a missing export of AT and RF devices
                            PaddedDeviceID = p.Header("Device ID").PadLeft(6, "0"c)
                            sbCSV.AppendLine(PaddedDeviceID & "," & p.Score & "," & TotalPoints)
                        Else
                            'raise flag
                            missingLMSID = True
                        End If
                    Next
                    'for Sakai, scores are still saved OK without missingLMSID.
                    If missingLMSID Then
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                    End If

                Case TPSettings.TPApplicationSettings.CSVSaveFormat.D2L
                    'Username,Last Name,First Name,REP1_Session 4 Grade,End-of-Line Indicator

                    sbCSV.AppendLine("Username,Last Name,First Name," & SessionName & " Points Grade,End-of-Line Indicator")
                    ' Each row carries Userinfo as the user name, then last and first name, then
                    ' CalculatePoints rather than Score. It ends with # to fill the End-of-Line
                    ' Indicator column of the header.
                    For Each p In oSession.ParticipantList.Participants
                        If Not p.Userinfo = "" Then

                            sbCSV.AppendLine(p.Userinfo & "," & p.LastName & "," & p.FirstName & "," & p.CalculatePoints() & ",#")

                            bFoundLMSID = True
                        Else
                            'raise flag
                            missingLMSID = True
                        End If
                    Next
                    ' Same rule as the other ID-based branches: no IDs at all means no file, and
                    ' partial gaps only warn, with a different message key.
                    If Not bFoundLMSID Then
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                        'no scores are saved  
                        Return ""
                    End If
                    If missingLMSID Then
                        'at least one score is saved 
                        MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MissingLMSMultiple"), "DraleZa AnyWhere")
                    End If
                ' None or any unlisted format returns an empty string without a message.
                Case Else
                    'no value
                    Return ""
            End Select

            Return sbCSV.ToString

        Else
            ' A session with no questions gets the no-ID message and an empty result, so nothing
            ' is saved.
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
            Return ""
        End If
    End Function


End Class
