' A user control that lists a session's questions in three columns (number, text, percent
' correct), and each item's Tag holds its question object. Populate fills the list from a session,
' and AddQuestion, UpdateQuestion and DeleteQuestion then keep single rows in step with it. Drag
' reordering moves the item live during DragOver, mirrors each move into the session with
' MoveQuestion, and renumbers the labels. Selection changes only set a flag; a 50 ms timer polls
' that flag and raises QuestionSelected or QuestionsChanged, so a burst of selection events
' becomes one notification. Updates, deletes and drags read m_oSession, so Populate is expected to
' have run first.
Option Explicit On

Imports System.IO.Stream
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Math
Imports System.Collections.Generic

''' <summary>
''' Contains a list of questions in the session
''' to control the order of questions for editing.
''' Has properities to control the behavior of the
''' list.
''' </summary>
<AttributeUsage(AttributeTargets.All)> _
Public Class TTQuestionList
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        With Me.oAnswerViewUpdateTimer
            ' The timer polls bUpdateAnswerView every 50 ms for the control's whole life; each
            ' Tick disables it and then re-enables it.
            .Interval = 50
            .Enabled = True

        End With

    End Sub

#End Region

    ''' <summary>
    ''' The session whose questions are shown; Populate sets it and Clear sets it to Nothing.
    ''' </summary>
    Private WithEvents m_oSession As TPSessionLibrary.TPSession
    ''' <summary>
    ''' Set only while a drag is under way; while it is not Nothing, SelectedIndexChanged is ignored
    ''' and DragOver is allowed to move items.
    ''' </summary>
    Private oDragItem As ListViewItem
    ''' <summary>
    ''' The text payload of the current drag, "QEI " plus the starting index; DragEnter accepts only
    ''' data equal to it, so text dragged in from elsewhere is refused.
    ''' </summary>
    Private oDragID As String
    Private oDragOriginalIndex As Integer
    Private bMultipleSelections As Boolean = False
    ''' <summary>
    ''' Set by SelectedIndexChanged and cleared by the timer Tick that turns it into an event.
    ''' </summary>
    Private bUpdateAnswerView As Boolean = False
    Private WithEvents oAnswerViewUpdateTimer As Timer = New Timer
    ''' <summary>
    ''' Event to notify users when a question has been selected
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <remarks></remarks>
    Public Event QuestionSelected(ByVal oQuestion As TPSessionLibrary.TPQuestion)
    ''' <summary>
    ''' Event to notify users when a question has been deleted
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <remarks></remarks>
    Public Event QuestionDelete(ByVal oQuestion As TPSessionLibrary.TPQuestion)
    ''' <summary>
    ''' Event to notify users when a questions within the list have been changed.
    ''' </summary>
    ''' <param name="oList"></param>
    ''' <remarks></remarks>
    Public Event QuestionsChanged(ByVal oList As List(Of TPSessionLibrary.TPQuestion))

    Private bDragDropEnabled As Boolean = False
    Private bAllowDelete As Boolean = False
    Private iLastIndex As Integer = -1 'This will be used to prevent un-needed events from firing every time

    <Category("TT Settings"), Description("Allow Drag and Drop to alter the order of Questions."), DefaultValue(False)> _
    Public Property AllowReorder() As Boolean
        Get
            Return bDragDropEnabled
        End Get
        Set(ByVal value As Boolean)
            bDragDropEnabled = value
        End Set
    End Property


    <Description("Display the Percent Correct in a column."), DefaultValue(True), Category("TT Settings")> _
    Public Property ShowPercentCorrect() As Boolean
        Get
            'Return true unless the column is set to 0 - then return false;
            ShowPercentCorrect = Not (lstViewQuestions.Columns(2).Width = 0)
        End Get
        Set(ByVal Value As Boolean)
            ' Hiding works by collapsing column 2 to zero width, which the getter reads back; the
            ' Resize handler subtracts this width, so the text column takes over the space.
            If value Then
                lstViewQuestions.Columns(2).Width = 75
            Else
                lstViewQuestions.Columns(2).Width = 0
            End If
        End Set
    End Property
    <Description("Allow questions to be deleted from the list."), DefaultValue(False), Category("TT Settings")> _
    Public Property AllowDelete() As Boolean
        Get
            Return bAllowDelete
        End Get
        Set(ByVal value As Boolean)
            bAllowDelete = value
        End Set
    End Property

    ''' <summary>
    ''' Populate calls this first, so a repopulate never mixes rows from two sessions.
    ''' </summary>
    Public Sub Clear()
        ' Clear the session, and clear the list
        m_oSession = Nothing
        lstViewQuestions.Items.Clear()
    End Sub
    ''' <summary>
    ''' Add the Questions from the given session to the List and display the Question#
    ''' Text, and % Correct for questions with text.
    ''' </summary>
    ''' <param name="oSession"></param>
    ''' <remarks></remarks>
    Public Sub Populate(ByVal oSession As TPSessionLibrary.TPSession)
        ' Counting starts at 1, so the labels read "1.", "2.", and so on.
        Dim iIndex As Integer = 0
        Dim oThisItem As ListViewItem

        Clear()
        m_oSession = oSession

        'For each question, add an item to the list, with [Q#.) Text] and the [% Correct]
        For Each oQuestion As TPSessionLibrary.TPQuestion In m_oSession.Questions
            iIndex += 1
            oThisItem = lstViewQuestions.Items.Add(CStr(iIndex) & ".")
            oThisItem.Tag = oQuestion
            ' An empty text still gets its own subitem, so every row has subitems 1 and 2 for
            ' UpdateQuestion to overwrite.
            If oQuestion.Text <> "" Then
                oThisItem.SubItems.Add(ReplaceSpecialChars(oQuestion.Text))
            Else
                oThisItem.SubItems.Add("")
            End If
            ' PercentCorrect(False) is a fraction scaled to a whole percent, e.g. 0.666 becomes
            ' 66.6, rounds to 67 and shows "67%"; Math.Round rounds halves to even, so 0.125 shows
            ' "12%".
            oThisItem.SubItems.Add(CStr((Math.Round((oQuestion.PercentCorrect(False) * 100), 0))) & "%")
        Next
        'Select the first item (if available)
        If lstViewQuestions.Items.Count > 0 Then lstViewQuestions.Items(0).Selected = True

    End Sub

    ''' <summary>
    ''' The move was already made during DragOver, so the drop only forwards the event, marks the
    ''' session dirty and ends the drag by clearing oDragItem.
    ''' </summary>
    Private Sub lstViewQuestions_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragDrop
        Me.OnDragDrop(e)
        m_oSession.MakeDirty()
        oDragItem = Nothing
    End Sub

    Private Sub lstViewQuestions_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragEnter

        ' Only text equal to this control's own oDragID is accepted as a move; anything else
        ' cancels the drag state.
        If (Not e.Data.GetDataPresent([DataFormats].Text)) Then
            e.Effect = DragDropEffects.None
            oDragItem = Nothing
        Else
            If e.Data.GetData([DataFormats].Text) = oDragID Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
                oDragItem = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reorders while the mouse moves rather than on drop, keeping the session order and the "n."
    ''' labels in step after each step.
    ''' </summary>
    Private Sub lstViewQuestions_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstViewQuestions.DragOver
        Dim Index As Integer
        Dim InsertAt As Integer
        Dim FromIndex As Integer
        Dim Item As ListViewItem

        If (Not e.Data.GetDataPresent([DataFormats].Text)) Then
            e.Effect = DragDropEffects.None
            oDragItem = Nothing
        ElseIf oDragItem Is Nothing Then
            e.Effect = DragDropEffects.None
        Else
            ' The event gives screen coordinates; they are converted to client coordinates to find
            ' the item under the pointer.
            Item = lstViewQuestions.GetItemAt(lstViewQuestions.PointToClient(New Point(e.X, e.Y)).X, lstViewQuestions.PointToClient(New Point(e.X, e.Y)).Y)
            FromIndex = oDragItem.Index
            If (Item Is Nothing) Then
                ' Over empty space the item goes to the end, unless it is already last.
                If (oDragItem.Index >= (lstViewQuestions.Items.Count - 1)) Then
                    Exit Sub
                Else
                    oDragItem.Remove()
                    ' After removal the count equals the new last index, e.g. with 5 items
                    ' dragging index 2 gives InsertAt 4.
                    InsertAt = lstViewQuestions.Items.Count
                    lstViewQuestions.Items.Add(oDragItem)
                End If

            ElseIf (Item Is oDragItem) Then
                e.Effect = DragDropEffects.Move
                Exit Sub
            ElseIf (Item.Index = (oDragItem.Index + 1)) Then
                e.Effect = DragDropEffects.Move
                Exit Sub
            Else
                InsertAt = Item.Index

                ' The removal shifts later items up by one. Example: dragging index 1 over index 3
                ' gives InsertAt 2, which puts it just before that item.
                If InsertAt >= oDragItem.Index Then InsertAt -= 1

                oDragItem.Remove()
                lstViewQuestions.Items.Insert(InsertAt, oDragItem)
            End If
            ' The session gets the same from and to indices, so its question order matches the
            ' list.
            m_oSession.MoveQuestion(FromIndex, InsertAt)
            oDragItem.Focused = True
            ' Every label is rewritten, because the move changes the positions of all the items
            ' between the two indices.
            For Index = 0 To lstViewQuestions.Items.Count - 1
                lstViewQuestions.Items(Index).SubItems(0).Text = CStr(Index + 1) + "."
            Next Index
        End If
    End Sub

    ''' <summary>
    ''' Dragging needs AllowReorder set and bMultipleSelections False.
    ''' </summary>
    Private ReadOnly Property CanDragDrop() As Boolean
        Get
            CanDragDrop = (bDragDropEnabled And Not bMultipleSelections)
        End Get
    End Property

    ''' <summary>
    ''' Records the dragged item and its ID before DoDragDrop, because DragEnter and DragOver
    ''' compare against them.
    ''' </summary>
    Private Sub lstViewQuestions_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstViewQuestions.ItemDrag
        If CanDragDrop Then
            oDragItem = CType(e.Item, ListViewItem)
            oDragID = "QEI " & CStr(oDragItem.Index)
            oDragOriginalIndex = oDragItem.Index
            DoDragDrop(oDragID, DragDropEffects.Move)
        End If
    End Sub
    ''' <summary>
    ''' Questions not in m_oSession.oQuestions are ignored. The selected row is checked first as a
    ''' fast path; otherwise the rows are searched by reference.
    ''' </summary>
    Public Sub UpdateQuestion(ByVal oQuestion As TPSessionLibrary.TPQuestion)
        If m_oSession.oQuestions.Contains(oQuestion) Then
            If lstViewQuestions.Items.Count > 0 Then
                If lstViewQuestions.SelectedItems.Count > 0 AndAlso lstViewQuestions.SelectedItems(0).Tag Is oQuestion Then
                    lstViewQuestions.SelectedItems(0).SubItems(1).Text = ReplaceSpecialChars(oQuestion.Text)
                    ' Score is called before PercentCorrect is read for the percent column.
                    oQuestion.Score()
                    lstViewQuestions.SelectedItems(0).SubItems(2).Text = (CStr(Math.Round((oQuestion.PercentCorrect(False)) * 100, 0))) & "%"
                Else
                    For I As Integer = 0 To lstViewQuestions.Items.Count - 1
                        If lstViewQuestions.Items(I).Tag Is oQuestion Then
                            lstViewQuestions.Items(I).SubItems(1).Text = ReplaceSpecialChars(oQuestion.Text)
                            oQuestion.Score()
                            lstViewQuestions.Items(I).SubItems(2).Text = (CStr(Math.Round((oQuestion.PercentCorrect(False)) * 100, 0))) & "%"
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when AllowDelete is False; each question goes through DeleteQuestion, so each
    ''' deletion raises its own QuestionSelected.
    ''' </summary>
    Public Sub DeleteQuestions(ByVal oList As List(Of TPSessionLibrary.TPQuestion))
        If bAllowDelete Then
            For Each oQ As TPSessionLibrary.TPQuestion In oList
                DeleteQuestion(oQ)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Removes the row and the question, then picks the next selection. Example with 5 rows:
    ''' deleting index 2 selects the new index 2, the former row 3; deleting index 4 selects index
    ''' 3.
    ''' </summary>
    Public Sub DeleteQuestion(ByVal oQuestion As TPSessionLibrary.TPQuestion)
        If Me.bAllowDelete Then
            If m_oSession.oQuestions.Contains(oQuestion) Then
                Dim iLastSelection As Integer
                If lstViewQuestions.SelectedItems.Count > 0 AndAlso lstViewQuestions.SelectedItems(0).Tag Is oQuestion Then
                    iLastSelection = lstViewQuestions.SelectedItems(0).Index
                    lstViewQuestions.SelectedItems(0).Remove()
                Else
                    For iLastSelection = 0 To lstViewQuestions.Items.Count - 1
                        If lstViewQuestions.Items(iLastSelection).Tag Is oQuestion Then
                            lstViewQuestions.Items(iLastSelection).Remove()
                            Exit For
                        End If
                    Next
                End If
                ' The list row is removed before the question, and the same question is still
                ' known here to raise events from afterwards.
                oQuestion.Remove()
                ' A following row now sits at the old index, so it is selected and the labels
                ' after the gap are renumbered.
                If iLastSelection < lstViewQuestions.Items.Count Then
                    If lstViewQuestions.SelectedItems.Count <= 0 Then
                        lstViewQuestions.Items(iLastSelection).Selected = True
                        lstViewQuestions.FocusedItem = lstViewQuestions.Items(iLastSelection)
                    End If
                    For I As Integer = 0 To lstViewQuestions.Items.Count - 1
                        lstViewQuestions.Items(I).SubItems(0).Text = CStr(I + 1) + "."
                    Next I
                    RaiseEvent QuestionSelected(CType(lstViewQuestions.SelectedItems(0).Tag, TPSessionLibrary.TPQuestion))
                ElseIf iLastSelection > 0 Then
                    If lstViewQuestions.SelectedItems.Count <= 0 Then
                        lstViewQuestions.Items(iLastSelection - 1).Selected = True
                        lstViewQuestions.FocusedItem = lstViewQuestions.Items(iLastSelection - 1)
                    End If
                    RaiseEvent QuestionSelected(CType(lstViewQuestions.SelectedItems(0).Tag, TPSessionLibrary.TPQuestion))
                Else
                    ' The list is now empty, so listeners are told that no question is selected.
                    RaiseEvent QuestionSelected(Nothing)
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' The Delete key works only through DeleteQuestion(s), so it has no effect unless AllowDelete
    ''' is True.
    ''' </summary>
    Private Sub lstViewQuestions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstViewQuestions.KeyDown
        If e.KeyCode = Keys.Delete Then
            If lstViewQuestions.SelectedIndices.Count = 1 Then
                If lstViewQuestions.SelectedIndices(0) >= 0 Then
                    DeleteQuestion(CType(lstViewQuestions.SelectedItems(0).Tag, TPSessionLibrary.TPQuestion))
                End If
            ElseIf lstViewQuestions.SelectedIndices.Count > 1 Then
                ' The questions are copied first, because each deletion removes rows from
                ' SelectedItems while the copy is being walked.
                Dim l As New List(Of TPSessionLibrary.TPQuestion)
                For I As Integer = 0 To (lstViewQuestions.SelectedItems.Count - 1)
                    l.Add(CType(lstViewQuestions.SelectedItems(I).Tag, TPSessionLibrary.TPQuestion))
                Next
                DeleteQuestions(l)
            End If
        End If

    End Sub
    ''' <summary>
    ''' A click that never turned into a drag still ends drag state here, so selection handling
    ''' resumes.
    ''' </summary>
    Private Sub lstViewQuestions_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstViewQuestions.MouseUp
        oDragItem = Nothing
    End Sub
    ''' <summary>
    ''' The text column fills the remaining width, e.g. Width 400 minus 40 and 75 leaves 285.
    ''' </summary>
    Private Sub lstViewQuestions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewQuestions.Resize
        lstViewQuestions.Columns(1).Width = Me.Width - lstViewQuestions.Columns(0).Width - lstViewQuestions.Columns(2).Width
    End Sub
    ''' <summary>
    ''' Only records that a change happened; the timer raises the events. Changes during a drag are
    ''' ignored, since DragOver's remove and insert calls also change the selection.
    ''' </summary>
    Private Sub lstViewQuestions_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewQuestions.SelectedIndexChanged
        Static bBusy As Boolean = False
        If Me.oDragItem IsNot Nothing Then Exit Sub
        ' bBusy is Static, so it persists across calls and blocks a nested call made while this
        ' handler runs.
        If bBusy Then Exit Sub
        bBusy = True
        For i As Integer = 0 To lstViewQuestions.SelectedItems.Count - 1
        Next i
        'If the number of selected questions is >0 - set the iLastIndex (to be the last selected item)
        If lstViewQuestions.SelectedItems.Count > 0 Then
            iLastIndex = lstViewQuestions.SelectedItems(0).Index
            bUpdateAnswerView = True
        Else
            'Otherwise - set the index to be -1 (the default for no selected items)
            iLastIndex = -1
            bUpdateAnswerView = True
        End If
        bBusy = False

    End Sub
    ''' <summary>
    ''' The timer is disabled while the events are raised, so a long-running handler cannot receive
    ''' a second Tick in the middle.
    ''' </summary>
    Private Sub oAnswerViewUpdateTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oAnswerViewUpdateTimer.Tick
        oAnswerViewUpdateTimer.Enabled = False
        If bUpdateAnswerView Then
            bUpdateAnswerView = False
            ' One selected question raises QuestionSelected, none raises it with Nothing, and
            ' several raise QuestionsChanged with all of them.
            If lstViewQuestions.SelectedItems.Count = 1 Then
                Dim oQuestion As TPSessionLibrary.TPQuestion = CType(lstViewQuestions.SelectedItems(0).Tag, TPSessionLibrary.TPQuestion)
                RaiseEvent QuestionSelected(oQuestion)
            ElseIf lstViewQuestions.SelectedItems.Count = 0 Then
                RaiseEvent QuestionSelected(Nothing)
            Else
                'More than one item is selected - and we need to handle appropriately
                Dim oList As New List(Of TPSessionLibrary.TPQuestion)
                For Each oItem As ListViewItem In lstViewQuestions.SelectedItems
                    oList.Add(CType(oItem.Tag, TPSessionLibrary.TPQuestion))
                Next
                RaiseEvent QuestionsChanged(oList)
            End If
        End If
        oAnswerViewUpdateTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Only the list is changed here; the question is not added to m_oSession by this method. The
    ''' new row is numbered Count + 1.
    ''' </summary>
    Public Sub AddQuestion(ByVal oQuestion As TPSessionLibrary.TPQuestion)
        Dim iIndex As Integer = 0


        iIndex = lstViewQuestions.Items.Count + 1
        Dim oThisItem As ListViewItem = lstViewQuestions.Items.Add(CStr(iIndex) + ".")
        oThisItem.Tag = oQuestion
        oThisItem.SubItems.Add(ReplaceSpecialChars(oQuestion.Text))
        oThisItem.SubItems.Add(CStr((Math.Round((oQuestion.PercentCorrect(False)) * 100, 0))) & "%")

        ' The new row becomes the only selection, which leads the timer to raise QuestionSelected
        ' for it.
        lstViewQuestions.SelectedItems.Clear()
        oThisItem.Selected = True
    End Sub


End Class
