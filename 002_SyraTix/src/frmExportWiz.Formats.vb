' Holds the export wizard's format options, grading scale and per-question data, along with the
' form handlers that edit them. The delimiter, join, qualifier and text-box handlers write into
' m_oExport.Format. Once a session with at least one question is loaded, they call
' BuildExport(True) to regenerate the export; the scoring and total-points checkboxes call
' MakeDirty instead. The grade-cutoff combo boxes are clamped on Leave so that Max > ALow > BLow >
' CLow > DLow >= 1. Join and blank markers live in lvExportFields as ordinary items tagged "J" or
' "B", and MyComparer orders ListView rows by one column as text, date or number.
Imports System.IO
Imports ChilkatDotNet
Imports System.Collections.Generic
Imports SyraTix.TPFileHandler.TPDataListInfoFile
Imports SyraTix.TPFileHandler
Imports SyraTix.Globalization

Partial Friend Class frmExportWiz
    Inherits TPForm


    ''' <summary>
    ''' Compares two ListViewItems by the text of sub-item iCol. Sort type 1 compares as strings, 2
    ''' converts with CDate, 3 converts with CDbl, and any other type reports every pair as equal.
    ''' Order 2 is descending; order 1 and any other order are ascending.
    ''' </summary>
    Public Class MyComparer
        Implements IComparer
        ''' <summary>
        ''' Index into SubItems that both items are compared on; it must exist on every row being
        ''' sorted.
        ''' </summary>
        Private iCol As Integer
        ''' <summary>
        ''' 1 is ascending and 2 is descending; any other value falls through to each sort type's
        ''' Case Else branch.
        ''' </summary>
        Private iOrder As Integer
        ''' <summary>
        ''' 1 is text, 2 is date and 3 is numeric; other values disable ordering.
        ''' </summary>
        Private iSortType As Integer

        ''' <summary>
        ''' With order 0, text comparison takes the Case Else branch, which compares without
        ''' trimming leading spaces.
        ''' </summary>
        Public Sub New()
            iCol = 0
            iOrder = 0
            iSortType = 1
        End Sub

        Public Sub New(ByVal ColumnIndex As Integer, ByVal Order As Integer, ByVal SortType As Integer)
            iCol = ColumnIndex
            iOrder = Order
            iSortType = SortType
        End Sub

        ''' <summary>
        ''' Returns negative, zero or positive in the usual IComparer sense; x and y must be
        ''' ListViewItems or the CType casts throw.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Select Case iSortType
                Case 1
                    Select Case iOrder
                        Case 1
                            ' LTrim drops leading spaces, so "  apple" sorts with "apple" rather
                            ' than ahead of every unpadded entry.
                            Return [String].Compare(LTrim(CType(x, ListViewItem).SubItems(iCol).Text), LTrim(CType(y, ListViewItem).SubItems(iCol).Text))
                        Case 2
                            ' Descending order is produced by swapping the arguments rather than
                            ' negating the result.
                            Return [String].Compare(LTrim(CType(y, ListViewItem).SubItems(iCol).Text), LTrim(CType(x, ListViewItem).SubItems(iCol).Text))
                        Case Else
                            ' Unlike orders 1 and 2, this branch keeps leading spaces, so padded
                            ' text sorts first.
                            Return [String].Compare(CType(x, ListViewItem).SubItems(iCol).Text, CType(y, ListViewItem).SubItems(iCol).Text)
                    End Select
                Case 2
                    Dim lItem1, lItem2 As ListViewItem
                    Dim Item1, Item2 As Date

                    lItem1 = CType(x, ListViewItem)
                    lItem2 = CType(y, ListViewItem)

                    ' CDate parses with the current culture; a cell whose text is not a date makes
                    ' this throw and aborts the sort.
                    Item1 = CDate(lItem1.SubItems(iCol).Text)
                    Item2 = CDate(lItem2.SubItems(iCol).Text)

                    Select Case iOrder
                        Case 1
                            If Item1 < Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                        Case 2
                            ' Descending: the later date returns -1 so it is placed first.
                            If Item1 > Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                        Case Else
                            If Item1 < Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                    End Select
                Case 3
                    Dim lItem1, lItem2 As ListViewItem
                    Dim Item1, Item2 As Double

                    lItem1 = CType(x, ListViewItem)
                    lItem2 = CType(y, ListViewItem)

                    ' CDbl also depends on the current culture's number format; text such as an
                    ' empty cell throws here.
                    Item1 = CDbl(lItem1.SubItems(iCol).Text)
                    Item2 = CDbl(lItem2.SubItems(iCol).Text)

                    Select Case iOrder
                        Case 1
                            If Item1 < Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                        Case 2
                            If Item1 > Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                        Case Else
                            If Item1 < Item2 Then Return -1
                            If Item1 = Item2 Then Return 0
                            Return 1
                    End Select
                Case Else
                    ' Every pair compares equal, so no ordering is imposed for an unknown sort
                    ' type.
                    Compare = 0
            End Select

        End Function
    End Class


    ''' <summary>
    ''' Output options chosen in the wizard; the handlers below fill it and BuildExport reads it.
    ''' </summary>
    Private Structure ExportFormat
        Public Questions As Boolean
        Public JustCorrect As Boolean
        Public ShowAnswers As Boolean
        Public Participants As Boolean
        Public Responses As Boolean
        Public Scores As Boolean
        Public HorizontalResults As Boolean
        ''' <summary>
        ''' Set True by SetDefault; nothing in this file changes it.
        ''' </summary>
        Public DelimiterFormat As Boolean
        ''' <summary>
        ''' The string written between fields. It is the text-box text for a user-defined delimiter,
        ''' otherwise it comes from ReturnJoinDelimiterStr.
        ''' </summary>
        Public Delimiter As String
        ''' <summary>
        ''' Only a double quote, a single quote or an empty string is ever assigned by the qualifier
        ''' combo handler.
        ''' </summary>
        Public Qualifier As String
        ''' <summary>
        ''' Separator placed between the values of fields joined with a "J" marker.
        ''' </summary>
        Public JoinDelimiter As String
        Public CalcType As CalculationType
        Public DelimType As DelimType
        Public JoinType As JoinType
        Public IncludePercent As Boolean
        Public IncludeLetter As Boolean
        Public IncludePoints As Boolean
        Public IncludeTotPoints As Boolean

        ''' <summary>
        ''' JustCorrect is not assigned here, so it keeps whatever value the structure already had;
        ''' in a freshly constructed DataExport that is False.
        ''' </summary>
        Public Sub SetDefault()
            Me.Questions = True
            Me.ShowAnswers = True
            Me.Participants = True
            Me.Responses = True
            Me.Scores = True
            Me.HorizontalResults = True
            Me.DelimiterFormat = True
            Me.IncludePercent = True
            Me.IncludeLetter = False
            Me.IncludePoints = False
            Me.IncludeTotPoints = False
            Me.Delimiter = ","
            Me.JoinDelimiter = ","
            Me.DelimType = frmExportWiz.DelimType.Comma
            Me.JoinType = frmExportWiz.JoinType.Comma
            Me.Qualifier = """" 'using same qualifier as TPData for continuity
            Me.CalcType = frmExportWiz.CalculationType.UseCI
        End Sub

        ''' <summary>
        ''' Maps a delimiter type to its literal separator. Space and Fixed both give SpaceCount
        ''' spaces, so a count of 3 gives "   ". UserDefined and unknown values give "", because
        ''' callers use the text-box text for UserDefined.
        ''' </summary>
        Public Function ReturnJoinDelimiterStr(ByVal val As DelimType, Optional ByVal SpaceCount As Integer = 1) As String
            Select Case val
                Case frmExportWiz.DelimType.Comma
                    Return ","
                Case frmExportWiz.DelimType.Semicolon
                    Return ";"
                Case frmExportWiz.DelimType.Space, frmExportWiz.DelimType.Fixed
                    Return Space(SpaceCount)
                Case frmExportWiz.DelimType.Tab
                    Return vbTab
                Case Else
                    Return ""
            End Select
        End Function


    End Structure

    ''' <summary>
    ''' Lowest score for each letter grade, plus the points total used for point-based scoring.
    ''' </summary>
    Private Structure GradingScale
        Public Max As Integer
        Public ALow As Integer
        Public BLow As Integer
        Public CLow As Integer
        Public DLow As Integer
        ''' <summary>
        ''' Replaced from numTotPoints only when that control loses focus.
        ''' </summary>
        Public TotalPoints As Double

        Public Sub SetDefault()
            Me.Max = 100
            Me.ALow = 90
            Me.BLow = 80
            Me.CLow = 70
            Me.DLow = 60
            Me.TotalPoints = 100
        End Sub
    End Structure

    ''' <summary>
    ''' Per-question data for the export; as a structure, its Responses and Devices lists stay
    ''' Nothing until InitializeLists is called.
    ''' </summary>
    Private Structure QnAInfo
        Public Question As String
        Public SlideType As String
        Public ZeroBased As Boolean
        Public AnswerCnt As Long
        Public Answers() As AnswerInfo
        Public Responses As List(Of String)
        Public Devices As List(Of String)
        Public DefaultCorrect As Integer
        Public DefaultIncorrect As Integer
        ''' <summary>
        ''' Must run before anything is added to Responses or Devices, or those calls fail on a
        ''' Nothing list.
        ''' </summary>
        Public Sub InitializeLists()
            Responses = New List(Of String)
            Devices = New List(Of String)
        End Sub
    End Structure

    Partial Private Structure DataExport
        Public SchemeLoaded As Boolean
        Public Is2003Scheme As Boolean
        Public SchemeName As String
        Public Scale As GradingScale
        ''' <summary>
        ''' Order of items in the export; it is only meant to apply when UseItemOrder is set.
        ''' </summary>
        Public ItemOrder() As ExportOrderInfo
        ''' <summary>
        ''' Check state of each participant field, sized in the constructor.
        ''' </summary>
        Public PartChecked() As Boolean
        Public UseItemOrder As Boolean
        Public PartCheckedFields() As String
        Public Format As ExportFormat
        Public SessionData As TPSessionLibrary.TPSession
        ''' <summary>
        ''' Holds the complete text of the generated export.
        ''' </summary>
        Public FullExportString As String
        Public DataChanged As Boolean

        ''' <summary>
        ''' ReDim with an upper bound of PartFieldsArraySize creates one more element than that
        ''' number: passing 5 gives indices 0 through 5. The structure then starts from default
        ''' format and scale and is marked dirty.
        ''' </summary>
        Public Sub New(ByVal PartFieldsArraySize As Integer)
            ReDim PartChecked(PartFieldsArraySize)
            Me.Format.SetDefault()
            Me.Scale.SetDefault()
            Me.MakeDirty()
        End Sub
        ''' <summary>
        ''' SessionData is replaced on each call, and the handlers below only rebuild the export
        ''' once it is not Nothing.
        ''' </summary>
        Public Sub LoadSessionData(ByVal path As String)
            Dim SessionFile As New TPFileHandler.TPSessionFile
            SessionData = SessionFile.SilentOpenSession(path, True, Nothing)
        End Sub
    End Structure

    ''' <summary>
    ''' Folder of saved export schemes under the application's configured file location, fixed when
    ''' the form is created.
    ''' </summary>
    Private SCHEMESPATH As String = TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation & "\Export Schemes"
    ''' <summary>
    ''' Eight spaces used for indentation.
    ''' </summary>
    Private IndentSpaces As String = Space(8)
    ''' <summary>
    ''' Two spaces and a plus sign, the same text mnuJoin_Click gives its join markers; keep the two
    ''' in step.
    ''' </summary>
    Private JoinStr As String = Space(2) & "+"

    Public Sub New()
        InitializeComponent()
        ' Minimum panel widths keep both sides of the splitter usable when the user drags it.
        SplitContainer3.Panel1MinSize = 200
        SplitContainer3.Panel2MinSize = 220
    End Sub

    ''' <summary>
    ''' When ALow has text, Max is forced to a number above ALow. For example, with ALow 90, typing
    ''' 85 or "abc" in Max becomes 91.
    ''' </summary>
    Private Sub cboMax_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMax.Leave
        If cboALow.Text <> "" And cboALow.Text <> "" Then
            If Not IsNumeric(cboMax.Text) Then
                cboMax.Text = Val(cboALow.Text) + 1
            End If
            If Val(cboMax.Text) <= Val(cboALow.Text) Then
                cboMax.Text = Val(cboALow.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps ALow strictly between BLow and Max. The ceiling is applied before the floor, so the
    ''' floor wins on conflict. With Max 100 and BLow 80, typing 100 gives 99, typing 75 gives 81,
    ''' and non-numeric text gives 81.
    ''' </summary>
    Private Sub cboALow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboALow.Leave
        If cboMax.Text <> "" And cboMax.Text <> "" Then
            If Not IsNumeric(cboALow.Text) Then
                cboALow.Text = Val(cboBLow.Text) + 1
            End If
            If Val(cboALow.Text) >= Val(cboMax.Text) Then
                cboALow.Text = Val(cboMax.Text) - 1
            End If
            If Val(cboALow.Text) <= Val(cboBLow.Text) Then
                cboALow.Text = Val(cboBLow.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same clamp one level down: BLow ends up above CLow and below ALow. With ALow 90 and CLow 70,
    ''' typing 95 gives 89.
    ''' </summary>
    Private Sub cboBLow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboBLow.Leave
        If cboALow.Text <> "" And cboALow.Text <> "" Then
            If Not IsNumeric(cboBLow.Text) Then
                cboBLow.Text = Val(cboCLow.Text) + 1
            End If
            If Val(cboBLow.Text) >= Val(cboALow.Text) Then
                cboBLow.Text = Val(cboALow.Text) - 1
            End If
            If Val(cboBLow.Text) <= Val(cboCLow.Text) Then
                cboBLow.Text = Val(cboCLow.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps CLow above DLow and below BLow; non-numeric text starts at DLow + 1.
    ''' </summary>
    Private Sub cboCLow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCLow.Leave
        If cboBLow.Text <> "" And cboBLow.Text <> "" Then
            If Not IsNumeric(cboCLow.Text) Then
                cboCLow.Text = Val(cboDLow.Text) + 1
            End If
            If Val(cboCLow.Text) >= Val(cboBLow.Text) Then
                cboCLow.Text = Val(cboBLow.Text) - 1
            End If
            If Val(cboCLow.Text) <= Val(cboDLow.Text) Then
                cboCLow.Text = Val(cboDLow.Text) + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' DLow is the bottom of the scale, so its floor is 1 instead of a lower grade. With CLow 70,
    ''' typing 75 gives 69 and typing 0 gives 1; non-numeric text starts at CLow - 1.
    ''' </summary>
    Private Sub cboDLow_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDLow.Leave
        If cboCLow.Text <> "" And cboCLow.Text <> "" Then
            If Not IsNumeric(cboDLow.Text) Then
                cboDLow.Text = Val(cboCLow.Text) - 1
            End If
            If Val(cboDLow.Text) >= Val(cboCLow.Text) Then
                cboDLow.Text = Val(cboCLow.Text) - 1
            End If
            If Val(cboDLow.Text) <= 0 Then
                cboDLow.Text = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 turns answers on without the correct-only filter, 1 turns both flags on, and 2 turns
    ''' both off. Other indices leave the flags alone, and the answer items are restyled either way.
    ''' </summary>
    Private Sub cboAnswers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnswers.SelectedIndexChanged
        Select Case cboAnswers.SelectedIndex
            Case 0
                m_oExport.Format.ShowAnswers = True
                m_oExport.Format.JustCorrect = False
            Case 1
                m_oExport.Format.ShowAnswers = True
                m_oExport.Format.JustCorrect = True
            Case 2
                m_oExport.Format.ShowAnswers = False
                m_oExport.Format.JustCorrect = False
        End Select
        StrikeOutAnswerItems()
    End Sub

    ''' <summary>
    ''' Shared by all delimiter radio buttons through late-bound sender members. Unchecking also
    ''' raises the event, so only the newly checked button acts. A space delimiter with a count
    ''' above 1 becomes Fixed and carries that many spaces.
    ''' </summary>
    Private Sub Delimiter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDComma.CheckedChanged, optDSemi.CheckedChanged, optDSpace.CheckedChanged, optDTab.CheckedChanged, optDUserDef.CheckedChanged
        If sender.checked Then
            Dim SpaceCount As Integer = 1
            Select Case sender.name
                Case "optDComma"
                    m_oExport.Format.DelimType = frmExportWiz.DelimType.Comma
                Case "optDSemi"
                    m_oExport.Format.DelimType = frmExportWiz.DelimType.Semicolon
                Case "optDSpace"
                    If numDel.Value = 1 Then
                        m_oExport.Format.DelimType = frmExportWiz.DelimType.Space
                    Else
                        m_oExport.Format.DelimType = frmExportWiz.DelimType.Fixed
                        SpaceCount = Convert.ToInt32(numDel.Value)
                    End If
                Case "optDTab"
                    m_oExport.Format.DelimType = frmExportWiz.DelimType.Tab
                Case "optDUserDef"
                    m_oExport.Format.DelimType = frmExportWiz.DelimType.UserDefined
            End Select
            ' IIf evaluates both branches, so ReturnJoinDelimiterStr runs even for UserDefined;
            ' its result is simply discarded there.
            m_oExport.Format.Delimiter = IIf(m_oExport.Format.DelimType = frmExportWiz.DelimType.UserDefined, txtDel.Text, m_oExport.Format.ReturnJoinDelimiterStr(m_oExport.Format.DelimType, SpaceCount))

            ' The export is rebuilt only when a session with at least one question is loaded;
            ' during form load SessionData is still Nothing.
            If m_oExport.SessionData IsNot Nothing Then
                If m_oExport.SessionData.QuestionCount > 0 Then
                    BuildExport(True)
                End If
            Else
                Exit Sub '//Need to exit for Form_Load event when delimiter percents are changed
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the delimiter handler, but no space count is passed, so a space join is
    ''' always a single space.
    ''' </summary>
    Private Sub Join_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optJComma.CheckedChanged, optJSemi.CheckedChanged, optJSpace.CheckedChanged, optJTab.CheckedChanged, optJUserDef.CheckedChanged
        If sender.checked Then
            Select Case sender.name
                Case "optJComma"
                    m_oExport.Format.JoinType = frmExportWiz.JoinType.Comma
                Case "optJSemi"
                    m_oExport.Format.JoinType = frmExportWiz.JoinType.Semicolon
                Case "optJSpace"
                    m_oExport.Format.JoinType = frmExportWiz.JoinType.Space
                Case "optJTab"
                    m_oExport.Format.JoinType = frmExportWiz.JoinType.Tab
                Case "optJUserDef"
                    m_oExport.Format.JoinType = frmExportWiz.JoinType.UserDefined
            End Select
            ' The join type is passed to the DelimType parameter of ReturnJoinDelimiterStr.
            m_oExport.Format.JoinDelimiter = IIf(m_oExport.Format.JoinType = frmExportWiz.JoinType.UserDefined, txtJoin.Text, m_oExport.Format.ReturnJoinDelimiterStr(m_oExport.Format.JoinType))

            If m_oExport.SessionData IsNot Nothing Then
                If m_oExport.SessionData.QuestionCount > 0 Then
                    BuildExport(True)
                End If
            Else
                Exit Sub '//Need to exit for Form_Load event when delimiter percents are changed
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any combo entry other than a double or single quote, such as a "none" entry, clears the
    ''' qualifier.
    ''' </summary>
    Private Sub cboTextQual_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTextQual.SelectedIndexChanged
        Select Case cboTextQual.SelectedItem.ToString
            Case """", "'"
                m_oExport.Format.Qualifier = cboTextQual.SelectedItem.ToString
            Case Else
                m_oExport.Format.Qualifier = ""
        End Select
        If m_oExport.SessionData IsNot Nothing Then
            If m_oExport.SessionData.QuestionCount > 0 Then
                BuildExport(True)
            End If
        Else
            Exit Sub '//Need to exit for Form_Load event when delimiter percents are changed
        End If
    End Sub

    ''' <summary>
    ''' The total is only captured when the control loses focus; neither MakeDirty nor a rebuild is
    ''' triggered here.
    ''' </summary>
    Private Sub numTotPoints_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles numTotPoints.Leave
        m_oExport.Scale.TotalPoints = numTotPoints.Value
    End Sub

    ''' <summary>
    ''' A field's position in lvFields is used as the column index in dgvInfo. The grid must be in
    ''' full-column mode before a column can be marked selected, or setting Selected throws.
    ''' </summary>
    Private Sub lvFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.SelectedIndexChanged
        If lvFields.SelectedItems.Count > 0 Then
            dgvInfo.SelectionMode = DataGridViewSelectionMode.FullColumnSelect
            dgvInfo.Columns(lvFields.SelectedItems(0).Index).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Clicking in the grid restores row selection after lvFields switched it to columns.
    ''' </summary>
    Private Sub dgvInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvInfo.MouseDown
        dgvInfo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
    End Sub

    ''' <summary>
    ''' Item 0 is percent, 1 is letter grade and 2 is points; other items change nothing. The export
    ''' is only marked dirty, not rebuilt.
    ''' </summary>
    Private Sub lvScoring_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvScoring.ItemChecked
        Select Case e.Item.Index
            Case 0
                m_oExport.Format.IncludePercent = e.Item.Checked
            Case 1
                m_oExport.Format.IncludeLetter = e.Item.Checked
            Case 2
                m_oExport.Format.IncludePoints = e.Item.Checked
        End Select
        m_oExport.MakeDirty()
    End Sub

    Private Sub btnMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMenu.Click
        ' The drop-down opens under the button's lower-left corner, using the button's height as
        ' the vertical offset.
        SortMenu.Show(CType(sender, System.Windows.Forms.Control), New System.Drawing.Point(0, sender.height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveMenu.Show(CType(sender, System.Windows.Forms.Control), New System.Drawing.Point(0, sender.height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub btnJoinBlank_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnJoinBlank.Click
        JoinMenu.Show(CType(sender, System.Windows.Forms.Control), New System.Drawing.Point(0, sender.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    ''' <summary>
    ''' Does nothing when the session list is empty.
    ''' </summary>
    Private Sub mnuSessSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSessSort.Click
        If lvSessions.Items.Count > 0 Then ListViewSort(lvSessions, 0, 1)
    End Sub

    Private Sub mnuDateSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDateSort.Click
        If lvSessions.Items.Count > 0 Then ListViewSort(lvSessions, 1, 2)
    End Sub

    ''' <summary>
    ''' A join links the selected field with the one after it. The selection must not be the last
    ''' item, neither field may be tagged "A", "Q" or "R", and neither may already be a "J" marker.
    ''' BuildExport runs on every path past the empty-selection check, including rejected joins.
    ''' </summary>
    Private Sub mnuJoin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJoin.Click
        If lvExportFields.SelectedItems.Count = 0 Then
            MessageBox.Show(TPLanguage.DISPLAYTEXT("SelectItem2Join"), "DraleZa AnyWhere")
            Return
        End If
        If Not lvExportFields.SelectedItems Is Nothing Then
            If lvExportFields.Items.Count >= 1 And lvExportFields.SelectedItems(0).Index < lvExportFields.Items.Count - 1 Then
                ' The selected item's tag goes through CStr, but the next item's tag is read with
                ' ToString.
                If CStr(lvExportFields.SelectedItems(0).Tag) <> "A" AndAlso CStr(lvExportFields.SelectedItems(0).Tag) <> "Q" AndAlso CStr(lvExportFields.SelectedItems(0).Tag) <> "R" AndAlso lvExportFields.Items(lvExportFields.SelectedItems(0).Index + 1).Tag.ToString <> "A" AndAlso lvExportFields.Items(lvExportFields.SelectedItems(0).Index + 1).Tag.ToString <> "Q" AndAlso lvExportFields.Items(lvExportFields.SelectedItems(0).Index + 1).Tag.ToString <> "R" Then
                    'Valid field item selected
                    If lvExportFields.Items(lvExportFields.SelectedItems(0).Index + 1).Tag.ToString <> "J" And lvExportFields.SelectedItems(0).Tag.ToString <> "J" Then 'Dont join already joined fields
                        ' The marker goes directly after the selected field, so it sits between
                        ' the two fields being joined; image index 14 and grey text set it apart.
                        Dim iIndex As Integer = lvExportFields.SelectedItems(0).Index + 1
                        Dim lvItem As ListViewItem = lvExportFields.Items.Insert(iIndex, "  +", 14)
                        lvItem.Tag = "J"
                        lvItem.ForeColor = Color.Gray
                        lvItem.EnsureVisible()
                    Else
                        ' A marker on either side means the pair is already joined or the
                        ' selection is itself a marker.
                        MsgBox(TPLanguage.DISPLAYTEXT("AlreadyJoined"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                    End If
                Else
                    MsgBox(TPLanguage.DISPLAYTEXT("CantJoin1"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                End If
            Else
                MsgBox(TPLanguage.DISPLAYTEXT("CantJoin2"), MsgBoxStyle.Information, "DraleZa AnyWhere")
            End If
        End If
        '//Exporting the Joined data
        BuildExport(True)
    End Sub 'mnuJoin_Click

    ''' <summary>
    ''' The blank is inserted at the selected item's index, so it appears before the selected field
    ''' and pushes that field down. It is tagged "B" and shown in red.
    ''' </summary>
    Private Sub mnuBlank_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBlank.Click
        If lvExportFields.SelectedItems.Count = 0 Then
            MessageBox.Show(TPLanguage.DISPLAYTEXT("InsertBlank"), "DraleZa AnyWhere")
            Return
        End If
        Dim ind As Integer
        If Not lvExportFields.SelectedItems Is Nothing Then
            ind = lvExportFields.SelectedItems(0).Index
        Else
            ind = lvExportFields.Items.Count + 1
        End If
        Dim lvItem As ListViewItem = lvExportFields.Items.Insert(ind, TPLanguage.DISPLAYTEXT("Blank"))
        lvItem.Tag = "B"
        lvItem.ForeColor = Color.Red
        lvItem.EnsureVisible()
        BuildExport(True)
    End Sub

    ''' <summary>
    ''' The Delete key removes the selected marker only when something is selected.
    ''' </summary>
    Private Sub lvExportFields_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvExportFields.KeyDown
        If e.KeyCode = Keys.Delete AndAlso lvExportFields.SelectedItems.Count > 0 Then
            DeleteJoinBlank()
        End If
    End Sub

    ''' <summary>
    ''' Deletion needs both a non-empty list and a selected session.
    ''' </summary>
    Private Sub mnuDelSess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelSess.Click
        If lvSessions.Items.Count > 0 Then
            If lvSessions.SelectedItems.Count > 0 Then DeleteSession()
        End If
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        DeleteJoinBlank()
    End Sub

    Private Sub mnuScheme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuScheme.Click
        SaveScheme()
    End Sub

    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExport.Click
        SaveExport()
    End Sub

    ''' <summary>
    ''' Text is stored as typed, whether or not the user-defined option is chosen. The lowercased
    ''' control name picks the field to update.
    ''' </summary>
    Private Sub JoinLeaveTextbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDel.TextChanged, txtJoin.TextChanged
        Select Case sender.name.tolower 'Need to do this for only valid character and length validation
            Case "txtdel"
                m_oExport.Format.Delimiter = txtDel.Text
            Case "txtjoin"
                m_oExport.Format.JoinDelimiter = txtJoin.Text
        End Select

        If m_oExport.SessionData IsNot Nothing Then
            If m_oExport.SessionData.QuestionCount > 0 Then BuildExport(True)
        Else
            Exit Sub '//Need to exit for Form_Load event when delimiter percents are changed
        End If
    End Sub 'JoinLeaveTextbox_TextChanged

    ''' <summary>
    ''' Copies each chosen .tpz file into the sessions directory under the same file name. File.Copy
    ''' does not overwrite, so a file whose name already exists there is skipped.
    ''' </summary>
    Private Sub mnuImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Dim oOpenDlg As New OpenFileDialog
        oOpenDlg.Multiselect = True
        oOpenDlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        oOpenDlg.Filter = TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"
        If oOpenDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fName() As String
            For intcount As Integer = 0 To oOpenDlg.FileNames.Length - 1
                ' Slashes are normalised to backslashes and the last path segment is used as the
                ' target file name.
                fName = Split(oOpenDlg.FileNames(intcount).Replace("/", "\"), "\")
                If Not File.Exists(m_sSessionsDirectory & "\" & fName(UBound(fName))) Then File.Copy(oOpenDlg.FileNames(intcount), m_sSessionsDirectory & "\" & fName(UBound(fName)))
            Next

            ' The list is reloaded so copied sessions appear, then the first row is selected.
            FillSessions()
            lvSessions.Focus()
            lvSessions.Items(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads schemes and resets the selection to the first entry before refilling the sessions.
    ''' </summary>
    Private Sub mnuRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        FillcboSchemes()
        cboSchemes.SelectedIndex = 0
        FillSessions()
    End Sub

    ''' <summary>
    ''' Recomputes the delimiter with numDel.Value spaces. Because Space and Fixed map the same way,
    ''' the width follows the spinner even while DelimType still says Space. For comma, semicolon or
    ''' tab the count has no effect.
    ''' </summary>
    Private Sub numDel_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDel.ValueChanged
        m_oExport.Format.Delimiter = IIf(m_oExport.Format.DelimType = frmExportWiz.DelimType.UserDefined, txtDel.Text, m_oExport.Format.ReturnJoinDelimiterStr(m_oExport.Format.DelimType, numDel.Value))
        If m_oExport.SessionData IsNot Nothing Then
            If m_oExport.SessionData.QuestionCount > 0 Then
                BuildExport(True)
            End If
        Else
            Exit Sub '//Need to exit for Form_Load event when delimiter percents are changed
        End If
    End Sub

    ''' <summary>
    ''' Only marks the export dirty; no rebuild happens here.
    ''' </summary>
    Private Sub chkTotPts_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTotPts.CheckedChanged
        m_oExport.Format.IncludeTotPoints = chkTotPts.Checked
        m_oExport.MakeDirty()
    End Sub

End Class
