Imports System.ComponentModel

''' <summary>
''' The answer list of the question editor: one row per answer, each with its text box and value
''' combo. Rows move up and down (two neighbouring rows swap), are edited in place, removed through
''' their button, and scroll a whole row at a time.
''' </summary>
Public Class AnswerView
    Inherits System.Windows.Forms.UserControl

#Region " Variables "

    Private WithEvents vsbItems As New VScrollBar
    Private oItems As New List(Of AnswerViewItem)
    Private bAllowReorder As Boolean = True
    Private bCanEdit As Boolean = True
    Private bShowValue As Boolean = True
    Private bShowScrollbar As Boolean = True
    Private intItemHeight As Integer = 37
    Private intMarginThickness As Integer = 4

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised when the button of the row at Index is clicked.
    ''' </summary>
    Public Event AnswerViewItemButtonClick(ByVal Index As Integer)
    ''' <summary>
    ''' Raised after the rows at Index1 and Index2 have swapped their text and value.
    ''' </summary>
    Public Event AnswerViewItemsSwitched(ByVal Index1 As Integer, ByVal Index2 As Integer)
    ''' <summary>
    ''' Raised when the answer text of the row at Index has been edited.
    ''' </summary>
    Public Event AnswerViewItemTextChanged(ByVal Index As Integer)
    ''' <summary>
    ''' Raised when the value of the row at Index has been chosen or typed.
    ''' </summary>
    Public Event AnswerViewItemValueChanged(ByVal Index As Integer)
    ''' <summary>
    ''' Raised when the scrollbar is moved, with the index of the first row shown.
    ''' </summary>
    Public Event ScrollChange(ByVal newValue As Integer)

#End Region

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        vsbItems.Dock = DockStyle.Right
        vsbItems.SmallChange = 1
        Me.Controls.Add(vsbItems)
    End Sub

#Region " Properties "

    <Category("TT Settings"), Description("Allow the rows to be moved up and down."), DefaultValue(True)> _
    Public Property AllowReorder() As Boolean
        Get
            Return bAllowReorder
        End Get
        Set(ByVal value As Boolean)
            bAllowReorder = value
            UpdateItems()
        End Set
    End Property

    <Category("TT Settings"), Description("Allow the answer text and value to be edited and the rows removed."), DefaultValue(True)> _
    Public Property CanEdit() As Boolean
        Get
            Return bCanEdit
        End Get
        Set(ByVal value As Boolean)
            bCanEdit = value
            UpdateItems()
        End Set
    End Property

    <Category("TT Settings"), Description("Show the value combo of each row."), DefaultValue(True)> _
    Public Property ShowValue() As Boolean
        Get
            Return bShowValue
        End Get
        Set(ByVal value As Boolean)
            bShowValue = value
            UpdateItems()
        End Set
    End Property

    <Category("TT Settings"), Description("Show the scrollbar."), DefaultValue(True)> _
    Public Property ShowScrollbar() As Boolean
        Get
            Return bShowScrollbar
        End Get
        Set(ByVal value As Boolean)
            bShowScrollbar = value
            vsbItems.Visible = value
            LayoutItems()
        End Set
    End Property

    <Category("TT Settings"), Description("Height of each row in pixels."), DefaultValue(37)> _
    Public Property ItemHeight() As Integer
        Get
            Return intItemHeight
        End Get
        Set(ByVal value As Integer)
            intItemHeight = value
            LayoutItems()
        End Set
    End Property

    <Category("TT Settings"), Description("Space in pixels around each row."), DefaultValue(4)> _
    Public Property MarginThickness() As Integer
        Get
            Return intMarginThickness
        End Get
        Set(ByVal value As Integer)
            intMarginThickness = value
            LayoutItems()
        End Set
    End Property

    ''' <summary>
    ''' Index of the first row shown. Setting it scrolls without raising ScrollChange.
    ''' </summary>
    <Category("TT Settings"), Description("Index of the first row shown."), DefaultValue(0)> _
    Public Property ScrollbarValue() As Integer
        Get
            Return vsbItems.Value
        End Get
        Set(ByVal value As Integer)
            vsbItems.Value = Math.Max(0, Math.Min(value, MaxScrollValue()))
            LayoutItems()
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Items() As List(Of AnswerViewItem)
        Get
            Return oItems
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Adds a row at the end and returns its index.
    ''' </summary>
    Public Function AddItem(ByVal text As String, ByVal value As Object) As Integer
        Dim oItem As New AnswerViewItem(Me)
        oItem.SetContents(text, CStr(value))
        oItems.Add(oItem)
        Me.Controls.Add(oItem)
        UpdateItems()
        Return oItems.Count - 1
    End Function

    Public Sub RemoveItem(ByVal Index As Integer)
        Dim oItem As AnswerViewItem = oItems(Index)
        oItems.RemoveAt(Index)
        Me.Controls.Remove(oItem)
        oItem.Dispose()
        ScrollbarValue = vsbItems.Value
    End Sub

    Public Sub ClearItems()
        For Each oItem As AnswerViewItem In oItems
            Me.Controls.Remove(oItem)
            oItem.Dispose()
        Next
        oItems.Clear()
        ScrollbarValue = 0
    End Sub

    ''' <summary>
    ''' Scrolls to the last row and puts the cursor in its text, all of it selected.
    ''' </summary>
    Public Sub SelectLastEntry()
        If oItems.Count = 0 Then Exit Sub
        ScrollbarValue = MaxScrollValue()
        oItems(oItems.Count - 1).SelectText()
    End Sub

    ''' <summary>
    ''' Swaps the row with its neighbour above (-1) or below (+1).
    ''' </summary>
    Friend Sub MoveItem(ByVal oItem As AnswerViewItem, ByVal intStep As Integer)
        Dim intIndex1 As Integer = oItems.IndexOf(oItem)
        Dim intIndex2 As Integer = intIndex1 + intStep
        If intIndex1 < 0 OrElse intIndex2 < 0 OrElse intIndex2 >= oItems.Count Then Exit Sub
        Dim oOther As AnswerViewItem = oItems(intIndex2)
        Dim sText As String = oItem.AnswerText
        Dim sValue As String = oItem.cboAnsValue.Text
        oItem.SetContents(oOther.AnswerText, oOther.cboAnsValue.Text)
        oOther.SetContents(sText, sValue)
        RaiseEvent AnswerViewItemsSwitched(intIndex1, intIndex2)
    End Sub

    Friend Sub ItemButtonClick(ByVal oItem As AnswerViewItem)
        Dim intIndex As Integer = oItems.IndexOf(oItem)
        If intIndex >= 0 Then RaiseEvent AnswerViewItemButtonClick(intIndex)
    End Sub

    Friend Sub ItemTextChanged(ByVal oItem As AnswerViewItem)
        Dim intIndex As Integer = oItems.IndexOf(oItem)
        If intIndex >= 0 Then RaiseEvent AnswerViewItemTextChanged(intIndex)
    End Sub

    Friend Sub ItemValueChanged(ByVal oItem As AnswerViewItem)
        Dim intIndex As Integer = oItems.IndexOf(oItem)
        If intIndex >= 0 Then RaiseEvent AnswerViewItemValueChanged(intIndex)
    End Sub

    ''' <summary>
    ''' Number of whole rows the control shows.
    ''' </summary>
    Private Function VisibleRows() As Integer
        Return Math.Max(1, (Me.ClientSize.Height - intMarginThickness) \ Math.Max(1, intItemHeight + intMarginThickness))
    End Function

    Private Function MaxScrollValue() As Integer
        Return Math.Max(0, oItems.Count - VisibleRows())
    End Function

    ''' <summary>
    ''' Applies the settings to every row, then lays them out.
    ''' </summary>
    Private Sub UpdateItems()
        For Each oItem As AnswerViewItem In oItems
            oItem.ApplySettings(bAllowReorder, bCanEdit, bShowValue)
        Next
        LayoutItems()
    End Sub

    ''' <summary>
    ''' Row i sits MarginThickness + (i - ScrollbarValue) * (ItemHeight + MarginThickness) from the
    ''' top, so rows above the first shown one lie outside the control.
    ''' </summary>
    Private Sub LayoutItems()
        Dim intWidth As Integer = Me.ClientSize.Width - 2 * intMarginThickness
        If bShowScrollbar Then intWidth -= vsbItems.Width
        vsbItems.Maximum = Math.Max(0, oItems.Count - 1)
        vsbItems.LargeChange = VisibleRows()
        vsbItems.Enabled = oItems.Count > VisibleRows()
        If vsbItems.Value > MaxScrollValue() Then vsbItems.Value = MaxScrollValue()
        For intI As Integer = 0 To oItems.Count - 1
            oItems(intI).SetBounds(intMarginThickness, intMarginThickness + (intI - vsbItems.Value) * (intItemHeight + intMarginThickness), Math.Max(0, intWidth), intItemHeight)
        Next
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        LayoutItems()
    End Sub

    Private Sub vsbItems_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vsbItems.Scroll
        e.NewValue = Math.Min(e.NewValue, MaxScrollValue())
        RaiseEvent ScrollChange(e.NewValue)
    End Sub

    Private Sub vsbItems_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsbItems.ValueChanged
        LayoutItems()
    End Sub

#End Region

End Class

''' <summary>
''' One row of an AnswerView: move buttons, the answer text, its value combo and the remove button.
''' </summary>
Public Class AnswerViewItem
    Inherits Panel

    Public WithEvents cboAnsValue As New ComboBox
    Private WithEvents txtAnswer As New TextBox
    Private WithEvents btnUp As New Button
    Private WithEvents btnDown As New Button
    Private WithEvents btnRemove As New Button
    Private pnlMove As New Panel
    Private m_oView As AnswerView
    ''' <summary>
    ''' The value last set or reported, so a value is reported once, and not when set in code.
    ''' </summary>
    Private sLastValue As String = ""

    Friend Sub New(ByVal oView As AnswerView)
        MyBase.New()
        m_oView = oView

        btnUp.Name = "btnUp"
        btnUp.Text = ChrW(&H25B2)
        btnUp.Dock = DockStyle.Top
        btnDown.Name = "btnDown"
        btnDown.Text = ChrW(&H25BC)
        btnDown.Dock = DockStyle.Fill
        pnlMove.Width = 20
        pnlMove.Dock = DockStyle.Left
        pnlMove.Controls.Add(btnDown)
        pnlMove.Controls.Add(btnUp)

        txtAnswer.Multiline = True
        txtAnswer.Dock = DockStyle.Fill

        cboAnsValue.Width = 90
        cboAnsValue.Dock = DockStyle.Right
        cboAnsValue.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("Correct"))
        cboAnsValue.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("Incorrect"))
        cboAnsValue.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("No Value"))

        btnRemove.Name = "btnRemove"
        btnRemove.Text = "X"
        btnRemove.Width = 22
        btnRemove.Dock = DockStyle.Right

        Me.Controls.Add(txtAnswer)
        Me.Controls.Add(cboAnsValue)
        Me.Controls.Add(btnRemove)
        Me.Controls.Add(pnlMove)
    End Sub

    Public Property AnswerText() As String
        Get
            Return txtAnswer.Text
        End Get
        Set(ByVal value As String)
            txtAnswer.Text = value
        End Set
    End Property

    Friend Sub SetContents(ByVal sText As String, ByVal sValue As String)
        txtAnswer.Text = sText
        sLastValue = sValue
        cboAnsValue.Text = sValue
    End Sub

    Friend Sub ApplySettings(ByVal bAllowReorder As Boolean, ByVal bCanEdit As Boolean, ByVal bShowValue As Boolean)
        pnlMove.Visible = bAllowReorder
        txtAnswer.ReadOnly = Not bCanEdit
        cboAnsValue.Enabled = bCanEdit
        cboAnsValue.Visible = bShowValue
        btnRemove.Visible = bCanEdit
    End Sub

    Friend Sub SelectText()
        txtAnswer.Focus()
        txtAnswer.SelectAll()
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        btnUp.Height = Me.Height \ 2
    End Sub

    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        m_oView.MoveItem(Me, -1)
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        m_oView.MoveItem(Me, 1)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        m_oView.ItemButtonClick(Me)
    End Sub

    ''' <summary>
    ''' The text is reported when the box is left after an edit.
    ''' </summary>
    Private Sub txtAnswer_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAnswer.Leave
        If txtAnswer.Modified Then
            txtAnswer.Modified = False
            m_oView.ItemTextChanged(Me)
        End If
    End Sub

    ''' <summary>
    ''' A value picked from the list, typed and left, or set from the caller is reported once.
    ''' </summary>
    Private Sub cboAnsValue_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAnsValue.SelectedIndexChanged, cboAnsValue.Leave
        If cboAnsValue.Text <> sLastValue Then
            sLastValue = cboAnsValue.Text
            m_oView.ItemValueChanged(Me)
        End If
    End Sub

End Class
