' Handles the export wizard form's events and builds gradebook CSV text from a session's
' participants. The Next and Back buttons, the scheme combo and the quick/wizard options drive the
' wizard through ChangeStep. The list views for sessions and export fields support sorting,
' deletion, drag reordering and drag-adding. Join ("J") and blank ("B") rows in the export field
' list follow placement rules that the drag handler enforces and CleanUpExportFields repairs. Most
' control changes write into the shared m_oExport format object or mark it dirty so the preview
' can be rebuilt.
Imports System.Windows.Forms
Imports SyraTix.Globalization
Imports System.IO
Imports SyraTix.TPSettings.Settings
Imports SyraTix.TPSessionLibrary
Partial Friend Class frmExportWiz
    Inherits TPForm

#Region "File Save and Helpers"
    ''' <summary>
    ''' Returns the CSV text for one of four gradebook layouts, or an empty string when the session
    ''' has no questions or no participant had the needed ID. The first, second and fourth layouts
    ''' write a header row and then one row per participant whose ID is non-empty. Participants
    ''' without an ID are skipped, and a single warning is shown after the loop while the export
    ''' still goes ahead. The third layout writes no header and never returns empty for lack of IDs.
    ''' A csvFormat outside the four cases gives an empty string with no message.
    ''' </summary>
    Private Function GetCSVFormat(ByVal SessionName As String, ByVal oSession As SyraTix.TPSessionLibrary.TPSession, ByVal csvFormat As SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat) As String
        Dim sResult As New System.Text.StringBuilder
        Dim bNoID As Boolean = False
        Dim oParticipant As TPParticipant
        Select Case oSession.QuestionCount
            Case Is > 0
                ' Commas in the session name would split the header's score column into two, so
                ' each one becomes a hyphen.
                SessionName = SessionName.Replace(",", "-")
                ' bAdded is set once any participant row is written; if it is still False after
                ' the loop, the caller gets an empty string instead of a file that holds only a
                ' header.
                Dim bAdded As Boolean = False
                Select Case csvFormat
                    Case TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard
                        ' Every field in this layout is wrapped in double quotes, in the header
                        ' row and in each participant row.
                        sResult.AppendLine("""Username"",""" & SessionName & """")
                        For Each oParticipant In oSession.ParticipantList.Participants
                            If Not oParticipant.Header("Blackboard User ID") = "" Then
                                sResult.AppendLine("""" & oParticipant.Header("Blackboard User ID") & """,""" & oParticipant.Score & """")
                                bAdded = True
                            Else
                                bNoID = True
                            End If
                        Next
                        If Not bAdded Then
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                            Return ""
                        End If

                        If bNoID Then
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                        End If

                    Case TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT
                        ' This layout writes bare, unquoted fields: the ID taken from the
                        ' participant header, then the score.
                        sResult.AppendLine("User ID," & SessionName)
                        For Each oParticipant In oSession.ParticipantList.Participants
                            If Not oParticipant.Header("WebCT ID") = "" Then
                                sResult.AppendLine(oParticipant.Header("WebCT ID") & "," & oParticipant.Score)
                                bAdded = True
                            Else
                                bNoID = True
                            End If
                        Next
                        If Not bAdded Then
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                            Return ""
                        End If
                        If bNoID Then
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                        End If

                    Case TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai
                        ' maxPoints totals MaxPoints over the non-anonymous questions only, and
                        ' the same total is repeated on every row; for example, scored questions
                        ' worth 2 and 3 plus one anonymous question give 5.
                        Dim maxPoints As Double = 0
                        For Each q As TPQuestion In oSession.Questions
                            If q.Anonymous = False Then maxPoints += q.MaxPoints
                        Next
                        Dim sa As String = ""
                        For Each oParticipant In oSession.ParticipantList.Participants
                            ' The test uses DeviceID, but the written value comes from the "Device
                            ' ID" header and is padded to six characters, so "42" becomes
                            ' "000042".
                            If Not oParticipant.DeviceID = "" Then
                                ' Sakai expects a six digit ID, so zeros are prepended to the string
                                sa = oParticipant.Header("Device ID").PadLeft(6, "0")
                                sResult.AppendLine(sa & "," & oParticipant.Score & "," & maxPoints)
                            Else
                                bNoID = True
                            End If
                        Next

                        ' This layout has no bAdded check, so if every participant lacks an ID the
                        ' result is an empty string and only the missing-ID warning appears.
                        If bNoID Then MessageBox.Show(TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")

                    Case TPSettings.TPApplicationSettings.CSVSaveFormat.D2L
                        ' Each row ends with a "#" column to match the End-of-Line Indicator
                        ' header, and the score comes from CalculatePoints rather than Score.
                        sResult.AppendLine("Username,Last Name,First Name," & SessionName & " Points Grade,End-of-Line Indicator")
                        For Each oParticipant In oSession.ParticipantList.Participants
                            If Not oParticipant.Userinfo = "" Then
                                sResult.AppendLine(oParticipant.Userinfo & "," & oParticipant.LastName & "," & oParticipant.FirstName & "," & oParticipant.CalculatePoints & ",#")
                                bAdded = True
                            Else
                                bNoID = True
                            End If
                        Next
                        If Not bAdded Then
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                            Return ""
                        End If

                        If bNoID Then
                            ' This layout uses a different warning text key from the other layouts
                            ' when some participants were skipped.
                            MessageBox.Show(TPLanguage.DISPLAYTEXT("MissingLMSMultiple"), "DraleZa AnyWhere")
                        End If

                End Select
            ' A QuestionCount of zero or less means there is nothing to grade, so the user is told
            ' and an empty string is returned.
            Case Else
                MessageBox.Show(TPLanguage.DISPLAYTEXT("CSVNoIDField"), "DraleZa AnyWhere")
                Return ""
        End Select
            Return sResult.ToString
    End Function

    ' Creates an array that holds the grading scale items to display in the dropdown menus.
    Private Function ReturnGradingScaleItems(ByVal low As Integer) As String()
        ' The array has low elements (indices 0 to low - 1), and every one is Nothing because
        ' nothing is assigned before it is returned.
        Dim aryVals(low - 1) As String

        Return aryVals

    End Function
#End Region

    ''' <summary>
    ''' Sets Cursor.Current, which shows the wait cursor during the long fill steps in Load and goes
    ''' back to the default after them.
    ''' </summary>
    Private Sub WaitCursor(ByVal wait As Boolean)
        If wait Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub
#Region "ListView Sorting and Drag n Drop"

    ''' <summary>
    ''' Sorts CurView by column Index and then moves the current-session row back to the top and
    ''' selects the first row. Clicking the same column again flips m_iSortOrder between 1 and 2,
    ''' while a different column starts again at 1. ColType picks the comparer mode passed to
    ''' MyComparer. CurView must hold at least one item, because Items(0) is read at the end.
    ''' </summary>
    Private Sub ListViewSort(ByRef CurView As ListView, ByVal Index As Integer, ByVal ColType As Integer)
        If m_iLastColClicked <> Index Then
            m_iLastColClicked = Index
            m_iSortOrder = 1
        Else
            If m_iSortOrder = 1 Then
                m_iSortOrder = 2
            Else
                m_iSortOrder = 1
            End If
        End If

        Select Case ColType
            Case 1
                CurView.ListViewItemSorter = New MyComparer(Index, m_iSortOrder, 1)
            Case 2
                CurView.ListViewItemSorter = New MyComparer(Index, m_iSortOrder, 2)

                ' For the second column type, order 1 maps to Descending and order 2 to Ascending
                ' before Sort is called.
                Select Case m_iSortOrder
                    Case 1
                        CurView.Sorting = SortOrder.Descending
                    Case 2
                        CurView.Sorting = SortOrder.Ascending
                End Select
                CurView.Sort()
        End Select

        ' Sorting is reset to None so later inserts, such as the reinsert below, are not placed by
        ' automatic ordering.
        CurView.Sorting = SortOrder.None

        ' Remove and reinsert the Current Session to always have it on top
        Dim iCurIndex As Integer
        Dim oTemp As ListViewItem
        ' The row is matched by its trimmed text against the localized current-session label; a
        ' match already at index 0 is left alone, and iCurIndex stays 0.
        For CurInd As Integer = 0 To CurView.Items.Count - 1
            If Trim(CurView.Items(CurInd).Text) = TPLanguage.DISPLAYTEXT("CurrentSession") Then
                If CurInd <> 0 Then
                    oTemp = CurView.Items(CurInd).Clone()
                    iCurIndex = CurInd
                    Exit For
                End If
            End If
        Next

        If iCurIndex <> 0 Then
            ' The sorter is cleared before the reinsert so the list keeps the clone at index 0 and
            ' does not re-sort it into place.
            CurView.ListViewItemSorter = Nothing
            CurView.Items(iCurIndex).Remove()
            CurView.Items.Insert(0, oTemp)
        End If

        CurView.Items(0).Selected = True

    End Sub
    ''' <summary>
    ''' Deletes the selected saved session once the user confirms. Each row's Tag holds the
    ''' session's file path, except the "Current Session" row, which cannot be deleted. The row is
    ''' removed, the file is passed to Recycle, and then the list is filled again from disk.
    ''' </summary>
    Private Sub DeleteSession()
        If lvSessions.SelectedItems.Count = 0 Then Exit Sub
        If lvSessions.SelectedItems(0).Tag = "Current Session" Then Exit Sub
        If MsgBox(String.Format(TPLanguage.DISPLAYTEXT("SessionRecycle"), LTrim(lvSessions.SelectedItems(0).Text)), MsgBoxStyle.OkCancel, "DraleZa AnyWhere") = MsgBoxResult.Cancel Then Exit Sub

        Dim sPath As String = lvSessions.SelectedItems(0).Tag
        lvSessions.Items.Remove(lvSessions.SelectedItems(0))
        ControlModule.Recycle(sPath)
        FillSessions()
    End Sub
    ''' <summary>
    ''' Only join ("J") and blank ("B") rows can be deleted here. After the removal,
    ''' CleanUpExportFields may drop joins left stranded, which the user is told about, and the
    ''' export preview is always rebuilt.
    ''' </summary>
    Private Sub DeleteJoinBlank()
        If lvExportFields.SelectedItems.Count > 0 Then
            Dim sTag As String = lvExportFields.SelectedItems(0).Tag.ToString
            If sTag = "J" _
            OrElse sTag = "B" Then
                lvExportFields.Items.RemoveAt(lvExportFields.SelectedItems(0).Index)
                If CleanUpExportFields() Then
                    MsgBox(TPLanguage.DISPLAYTEXT("RemoveJoin1"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                End If

                BuildExport(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Walks the export field list from the end and removes join rows that the placement rules do
    ''' not allow. A join that sits directly before, or directly after, a Q, J, R or A row is
    ''' removed, and so is a join at the first or last position. For example, tags B, J, Q: at the Q
    ''' (i = 2) the item before it is J, so index 1 is removed. The result is True if any row was
    ''' removed and otherwise keeps the function's default of False.
    ''' </summary>
    Private Function CleanUpExportFields() As Boolean
        ' Going backwards means a removal at i - 1 or i shifts only rows already visited; a
        ' removal at i + 1 drops an already-visited row, so the rows after it move back one place.
        For i As Integer = lvExportFields.Items.Count - 1 To 0 Step -1
            Select Case lvExportFields.Items(i).Tag.ToString
                Case "Q", "J", "R", "A"
                    If i > 0 AndAlso lvExportFields.Items(i - 1).Tag.ToString = "J" Then
                        lvExportFields.Items.RemoveAt(i - 1)
                        CleanUpExportFields = True
                    ElseIf i > 0 AndAlso i + 1 <= lvExportFields.Items.Count - 1 AndAlso lvExportFields.Items(i + 1).Tag.ToString = "J" Then
                        lvExportFields.Items.RemoveAt(i + 1)
                        CleanUpExportFields = True
                    ElseIf lvExportFields.Items(i).Tag.ToString = "J" Then
                        If i = lvExportFields.Items.Count - 1 OrElse i = 0 Then
                            lvExportFields.Items.RemoveAt(i)
                            CleanUpExportFields = True
                        End If
                    End If
            End Select
        Next
    End Function

    Private Sub lvExportFields_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvExportFields.ItemDrag
        ' The drag carries the SelectedListViewItemCollection, which is the format type name that
        ' DragEnter checks for.
        lvExportFields.DoDragDrop(lvExportFields.SelectedItems, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Allows a Move effect only when the data offers the SelectedListViewItemCollection format by
    ''' its full type name; any other data keeps the default effect, and no drop takes place.
    ''' </summary>
    Private Sub lvExportFields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvExportFields.DragEnter
        For i As Integer = 0 To e.Data.GetFormats.Length - 1
            If e.Data.GetFormats(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            End If
        Next
    End Sub
    ''' <summary>
    ''' Handles two kinds of drop. An empty area of the list appends a field from lvFields when
    ''' lvFields has focus, keyed by its uppercased text so the same field is not added twice. A
    ''' drop on an existing row moves the selected export row to that position after checking the
    ''' join rules. When a move succeeds, stranded joins are cleaned up and the preview is rebuilt.
    ''' </summary>
    Private Sub lvExportFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvExportFields.DragDrop
        ' The drop coordinates come in screen space and must be turned into client space before
        ' GetItemAt can hit-test rows.
        Dim listPoint As Point = lvExportFields.PointToClient(New Point(e.X, e.Y))
        Dim siAboveSelected As ListViewItem = lvExportFields.GetItemAt(listPoint.X, listPoint.Y)
        Dim iNewIndex, iOldIndex, iInsertIndex As Integer
        Dim oSelected As ListViewItem
        Dim oTempSelected As ListViewItem
        lvExportFields.Sorting = SortOrder.None
        If siAboveSelected Is Nothing Then
            If listPoint.IsEmpty Then
                Exit Sub
            ElseIf lvFields.Focused Then
                If Not lvExportFields.Items.ContainsKey(lvFields.SelectedItems(0).Text.ToUpper) Then
                    lvExportFields.Items.Add(lvFields.SelectedItems(0).Text.ToUpper, lvFields.SelectedItems(0).Text, "")
                End If
                Exit Sub
            End If
        Else
            iNewIndex = siAboveSelected.Index

            ' A row is moved only when the drag started in lvExportFields itself; otherwise
            ' oSelected stays Nothing and the drop does nothing.
            If lvExportFields.Focused Then
                oSelected = lvExportFields.SelectedItems(0)
                oSelected.Name = lvExportFields.SelectedItems(0).Name.ToUpper
                oSelected.Tag = lvExportFields.SelectedItems(0).Tag
                iOldIndex = oSelected.Index
            End If

            If Not oSelected Is Nothing Then
                With oSelected
                    iInsertIndex = iNewIndex
                    If iInsertIndex = oSelected.Index Then Exit Sub
                    Select Case oSelected.Tag.ToString
                        Case "J"
                            ' A join cannot go first or last, must not land on a Q, J, R or A row,
                            ' and the row on its far side must not be one of those either. Moving
                            ' down checks the row after the target, and moving up checks the row
                            ' before it.
                            If iNewIndex = 0 OrElse iNewIndex = lvExportFields.Items.Count - 1 Then
                                MsgBox(TPLanguage.DISPLAYTEXT("CantJoinTopBot"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                                Exit Sub
                            Else
                                Select Case siAboveSelected.Tag.ToString
                                    Case "J", "Q", "R", "A"
                                        MsgBox(TPLanguage.DISPLAYTEXT("ImproperJoin1"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                                        Exit Sub
                                End Select

                                If iNewIndex > iOldIndex Then
                                    ' Because a join cannot land on the last index, iNewIndex + 1
                                    ' is always a valid row here; likewise, iNewIndex - 1 below is
                                    ' valid because index 0 is excluded.
                                    Select Case lvExportFields.Items(iNewIndex + 1).Tag.ToString
                                        Case "J", "Q", "R", "A"
                                            MsgBox(TPLanguage.DISPLAYTEXT("ImproperJoin1"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                                            Exit Sub
                                    End Select
                                Else
                                    Select Case lvExportFields.Items(iNewIndex - 1).Tag.ToString
                                        Case "J", "Q", "R", "A"
                                            MsgBox(TPLanguage.DISPLAYTEXT("ImproperJoin1"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                                            Exit Sub
                                    End Select
                                End If

                            End If
                        Case "Q", "R", "A"
                            ' Question, response and answer rows may not be dropped onto a join
                            ' row.
                            If siAboveSelected.Tag.ToString.Equals("J") Then
                                MsgBox(TPLanguage.DISPLAYTEXT("ImproperJoin2"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                                Exit Sub
                            End If
                    End Select
                    ' When moving down, the original row still sits above the target during the
                    ' insert, so the clone goes one slot further. For example, moving index 1 to
                    ' target 3 inserts at 4, and removing the original leaves the row at 3.
                    If .Index < iInsertIndex Then iInsertIndex += 1
                    ' A clone is inserted because a ListViewItem cannot belong to the list twice;
                    ' Name and Tag are copied across explicitly.
                    oTempSelected = .Clone
                    oTempSelected.Name = oSelected.Name
                    oTempSelected.Tag = oSelected.Tag
                    lvExportFields.Items.Insert(iInsertIndex, oTempSelected)
                    lvExportFields.Items.Remove(oSelected)
                    If CleanUpExportFields() Then
                        MsgBox(TPLanguage.DISPLAYTEXT("RemoveJoin2"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                    End If
                    BuildExport(True)
                End With
            End If
        End If
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Turning any of the four field lists on or off marks the export as changed so it is rebuilt
    ''' later.
    ''' </summary>
    Private Sub lvQues_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvQues.EnabledChanged, lvResps.EnabledChanged, lvFields.EnabledChanged, lvScoring.EnabledChanged
        m_oExport.MakeDirty()
    End Sub

    Private Sub lvQues_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lvQues.ItemSelectionChanged
        ' SessionData is indexed by the question row's position, so lvQues rows must stay in the
        ' same order as the session data.
        If lvQues.SelectedItems.Count > 0 AndAlso m_oExport.SessionData IsNot Nothing Then
            FillAnswers(m_oExport.SessionData(lvQues.SelectedItems(0).Index))
        End If
    End Sub

    Private Sub cboShowRes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShowRes.SelectionChangeCommitted
        ' The double negation makes HorizontalResults True only when the chosen index equals the
        ' Horizontal display type.
        m_oExport.Format.HorizontalResults = Not cboShowRes.SelectedIndex <> ResponsesDisplayType.Horizontal
        Me.FillResponses(m_oExport.Format.HorizontalResults)
    End Sub

    Private Sub optWiz_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optWiz.CheckedChanged

        ' The starred names are built-in quick-export schemes; switching to the wizard while one
        ' of them is selected sets the combo back to its first entry.
        If Not cboSchemes.SelectedItem Is Nothing AndAlso sender.checked Then
            Select Case cboSchemes.SelectedItem.ToString
                Case "*Blackboard", "*Desire2Learn", "*Sakai", "*WebCT"
                    cboSchemes.SelectedIndex = 0
            End Select
        End If

    End Sub

    Private Sub cboSchemes_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSchemes.SelectionChangeCommitted
        ' Picking a starred built-in scheme forces quick mode, and picking the localized
        ' new-scheme entry forces wizard mode.
        Select Case cboSchemes.SelectedItem.ToString
            Case "*Blackboard", "*Desire2Learn", "*Sakai", "*WebCT"
                optQuick.Checked = True
            Case TPLanguage.DISPLAYTEXT("NewScheme")
                optWiz.Checked = True
        End Select
    End Sub

    Private Sub lvSessions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvSessions.DoubleClick
        btnNext_Click(btnNext, e)
    End Sub

    Private Sub lvSessions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvSessions.KeyDown
        If e.KeyCode = Keys.Delete Then
            DeleteSession()
        End If
    End Sub

#Region "Import"

    ''' <summary>
    ''' Copies a chosen session file into the sessions directory under its own file name, fills the
    ''' list again and selects the imported row. File.Copy without the overwrite flag throws if a
    ''' file with that name is already there.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim opnDialog As New OpenFileDialog()
        Dim sPath As String()

        opnDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        opnDialog.Filter = TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"
        If opnDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Slashes are changed to backslashes before splitting so the last element is the bare
            ' file name either way.
            sPath = Split(opnDialog.FileName.Replace("/", "\"), "\")
            File.Copy(opnDialog.FileName, m_sSessionsDirectory & "\" & sPath(UBound(sPath)))
            FillSessions()
            Dim sImportedSession As String = sPath(UBound(sPath))
            ' Removing from the last dot drops the extension, so "quiz.tpz" becomes "quiz".
            sImportedSession = sImportedSession.Remove(sImportedSession.LastIndexOf("."))
            lvSessions.Focus()
            ' The row is looked up by key as IndentSpaces followed by the name, so it is found
            ' only when the session list keys its rows the same way.
            lvSessions.Items(IndentSpaces & sImportedSession).Selected = True
        End If
    End Sub

#End Region


    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ChangeStep(False)

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ChangeStep(True)
        ' The step label shows m_iStep plus one, so the zero-based step reads from 1.
        lblStep.Text = String.Format(TPLanguage.DISPLAYTEXT("ExportStep"), (m_iStep + 1).ToString)
    End Sub

    Private Sub frmExportWiz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form fits the panel as scaled, since Mono scales the controls to its own font.
        Me.ClientSize = New Drawing.Size(pnlMain.Right + pnlMain.Left, pnlMain.Bottom + pnlMain.Top)
        ' The panels are moved and the form resized before anything is filled, and the wait cursor
        ' covers the fill steps that follow.
        MovePanels()
        WaitCursor(True)
        Me.CreateExportDirectory()
        Me.SetFormText()
        Me.FillNonDynamicControls()
        Me.FillcboSchemes()
        Me.FillSessions()
        InitializeGradingScaleCombos()
        InitComboBoxes()

        WaitCursor(False)
    End Sub

    Private Sub chkPart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPart.CheckedChanged
        ' The format flag is stored as the opposite of the check box, while the tab's controls are
        ' enabled to match the check box itself; the three handlers below follow the same pattern.
        m_oExport.Format.Participants = Not chkPart.Checked
        EnableTabControls(tabPart, sender.checked)
    End Sub

    Private Sub chkQnA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQnA.CheckedChanged
        m_oExport.Format.Questions = Not chkQnA.Checked
        EnableTabControls(tabQues, sender.checked)
    End Sub

    Private Sub chkResp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResp.CheckedChanged
        m_oExport.Format.Responses = Not chkResp.Checked
        EnableTabControls(tabResps, sender.checked)
    End Sub

    Private Sub chkScoring_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScoring.CheckedChanged
        m_oExport.Format.Scores = Not chkScoring.Checked
        EnableTabControls(tabScoring, sender.checked)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub lvFields_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvFields.ItemChecked
        If Not e.Item.Checked Then
            ' Column visibility in dgvInfo is set by the field's row index, so dgvInfo's columns
            ' must be in the same order as lvFields' rows.
            dgvInfo.Columns(e.Item.Index).Visible = False
        Else
            dgvInfo.Columns(e.Item.Index).Visible = True
        End If
        m_oExport.MakeDirty()
    End Sub

    Private Sub optQuick_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optQuick.CheckedChanged
        ' In quick mode there are no further steps, so Next becomes Save and the step label is
        ' hidden.
        If optQuick.Checked Then
            btnNext.Text = TPLanguage.DISPLAYTEXT("Save")
            lblStep.Visible = False
        Else
            btnNext.Text = TPLanguage.DISPLAYTEXT("Next")
            lblStep.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Copies a chosen scheme file into SCHEMESPATH under its own name, fills the scheme combo
    ''' again and selects the new entry by its file name without the extension. As with the session
    ''' import, an existing file of the same name makes the copy throw.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim opnDialog As New OpenFileDialog()
        Dim sPath As String()

        opnDialog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        opnDialog.Filter = TPLanguage.DISPLAYTEXT("ExportSchemes") & " (*.tpx)|*.tpx"
        If opnDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            sPath = Split(opnDialog.FileName.Replace("/", "\"), "\")
            File.Copy(opnDialog.FileName, SCHEMESPATH & "\" & sPath(UBound(sPath)))
            FillcboSchemes()
            Dim sImportedScheme As String = sPath(UBound(sPath))
            sImportedScheme = sImportedScheme.Remove(sImportedScheme.LastIndexOf("."))
            cboSchemes.SelectedItem = sImportedScheme
        End If
    End Sub

    Private Sub cboCalc_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCalc.SelectedValueChanged
        ' The total-points controls are enabled only for the second calculation choice.
        If cboCalc.SelectedIndex = 1 Then
            numTotPoints.Enabled = True
            chkTotPts.Enabled = True
        Else
            chkTotPts.Enabled = False
            numTotPoints.Enabled = False
        End If
        ' CalcType is one-based: index 0 stores 1 and index 1 stores 2, while no selection (index
        ' -1) stores 0.
        m_oExport.Format.CalcType = cboCalc.SelectedIndex + 1
    End Sub

    Private Sub optDSpace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDSpace.CheckedChanged
        ' The numeric delimiter width is editable only while the space delimiter option is
        ' checked.
        If optDSpace.Checked Then
            numDel.Enabled = True
        Else
            numDel.Enabled = False
        End If
    End Sub

    Private Sub optDUserDef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optDUserDef.CheckedChanged
        If optDUserDef.Checked Then
            ' The custom delimiter text box is enabled only for the user-defined delimiter option.
            txtDel.Enabled = True
        Else
            txtDel.Enabled = False
        End If
    End Sub

    Private Sub optJUserDef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optJUserDef.CheckedChanged
        If optJUserDef.Checked Then
            ' The custom join text box is enabled only for the user-defined join option.
            txtJoin.Enabled = True
        Else
            txtJoin.Enabled = False
        End If
    End Sub

    ' This handles when the combo boxes are clicked, but not changed, so that different values can be showed
    Private Sub GradeScaleCombos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDLow.Click, cboMax.Click, cboCLow.Click, cboALow.Click, cboBLow.Click

        ' This runs on every click, even when the selected value stays the same.
        Call ChangeScoreValues()

    End Sub


#End Region

End Class
