''' <summary>
''' A scrolling vertical list of SettingsItem rows, as used by the Preferences screen. A click on a
''' row selects it and raises SettingsItemSingleClick; an edit in a row raises
''' SettingsItemValueChanged.
''' </summary>
Public Class SettingsView
    Inherits Panel

    Private _ItemHeight As Integer = 22
    Private _MarginThickness As Integer = 1
    Private _Items As New List(Of SettingsItem)
    Private _Selected As SettingsItem = Nothing
    ''' <summary>
    ''' BeginUpdate calls nest; the rows are laid out again when the last EndUpdate is called.
    ''' </summary>
    Private _iUpdate As Integer = 0
    Private WithEvents _ScrollBar As New VScrollBar
    Private _bHideScrollbar As Boolean = False

    Public Event SettingsItemSingleClick(ByVal Index As Integer, ByVal ID As String)
    Public Event SettingsItemValueChanged(ByVal Index As Integer, ByVal ID As String, ByVal Type As SettingsItem.SettingsItemType, ByVal Value As Object)

    Public Sub New()
        MyBase.New()
        Me.DoubleBuffered = True
        _ScrollBar.Dock = DockStyle.Right
        _ScrollBar.Visible = False
        Me.Controls.Add(_ScrollBar)
    End Sub

    <ComponentModel.Description("Defines the height of each row.")> _
    <ComponentModel.DefaultValue(22)> _
    <ComponentModel.Category("Appearance")> _
    Public Property ItemHeight() As Integer
        Get
            Return _ItemHeight
        End Get
        Set(ByVal value As Integer)
            _ItemHeight = value
            LayoutItems()
        End Set
    End Property

    <ComponentModel.Description("Defines the thickness of the line between two rows.")> _
    <ComponentModel.DefaultValue(1)> _
    <ComponentModel.Category("Appearance")> _
    Public Property MarginThickness() As Integer
        Get
            Return _MarginThickness
        End Get
        Set(ByVal value As Integer)
            _MarginThickness = value
            LayoutItems()
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Items() As List(Of SettingsItem)
        Get
            Return _Items
        End Get
    End Property

    ''' <summary>
    ''' Adds a row at the end of the list and returns its index into Items.
    ''' </summary>
    Public Function AddItem(ByVal Item As SettingsItem) As Integer
        _Items.Add(Item)
        Me.Controls.Add(Item)
        LayoutItems()
        Return _Items.Count - 1
    End Function

    Public Sub RemoveItem(ByVal Index As Integer)
        Dim oItem As SettingsItem = _Items(Index)
        _Items.RemoveAt(Index)
        If oItem Is _Selected Then _Selected = Nothing
        Me.Controls.Remove(oItem)
        oItem.Dispose()
        LayoutItems()
    End Sub

    Public Sub RemoveAllItems()
        BeginUpdate()
        Do While _Items.Count > 0
            RemoveItem(_Items.Count - 1)
        Loop
        EndUpdate()
    End Sub

    Public Sub BeginUpdate()
        _iUpdate += 1
        Me.SuspendLayout()
    End Sub

    Public Sub EndUpdate()
        If _iUpdate > 0 Then _iUpdate -= 1
        Me.ResumeLayout(False)
        LayoutItems()
    End Sub

    ''' <summary>
    ''' The list no longer scrolls; rows past the bottom are cut off.
    ''' </summary>
    Public Sub HideScrollbar()
        _bHideScrollbar = True
        LayoutItems()
    End Sub

    ''' <summary>
    ''' Rows sit one under the other, ItemHeight high and MarginThickness apart, across the width
    ''' the scrollbar leaves. The scrollbar shows only while the rows are higher than the view.
    ''' </summary>
    Private Sub LayoutItems()
        If _iUpdate > 0 Then Exit Sub
        Dim iRow As Integer = _ItemHeight + _MarginThickness
        Dim iTotal As Integer = _Items.Count * iRow
        Dim iWidth As Integer = Me.ClientSize.Width
        ' Visible reads False while the form is not shown, so the test is kept apart.
        Dim bScroll As Boolean = Not _bHideScrollbar AndAlso iTotal > Me.ClientSize.Height
        _ScrollBar.Visible = bScroll
        If bScroll Then
            iWidth -= _ScrollBar.Width
            _ScrollBar.Maximum = iTotal
            _ScrollBar.LargeChange = Math.Max(1, Me.ClientSize.Height)
            _ScrollBar.SmallChange = Math.Max(1, iRow)
            ' The highest value a user can scroll to is Maximum - LargeChange + 1.
            If _ScrollBar.Value > iTotal - _ScrollBar.LargeChange + 1 Then _ScrollBar.Value = iTotal - _ScrollBar.LargeChange + 1
        Else
            _ScrollBar.Value = 0
        End If
        Dim y As Integer = -_ScrollBar.Value
        For Each oItem As SettingsItem In _Items
            oItem.SetBounds(0, y, iWidth, _ItemHeight)
            y += iRow
        Next
        Me.Invalidate()
    End Sub

    Private Sub _ScrollBar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _ScrollBar.ValueChanged
        LayoutItems()
    End Sub

    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        LayoutItems()
    End Sub

    ''' <summary>
    ''' Draws the margin line under each row.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If _MarginThickness <= 0 Then Exit Sub
        Dim oBrush As New SolidBrush(SystemColors.ControlLight)
        For Each oItem As SettingsItem In _Items
            e.Graphics.FillRectangle(oBrush, 0, oItem.Bottom, oItem.Width, _MarginThickness)
        Next
        oBrush.Dispose()
    End Sub

    ''' <summary>
    ''' Highlights the row and clears the highlight of the row selected before.
    ''' </summary>
    Friend Sub SelectItem(ByVal Item As SettingsItem)
        If Not _Selected Is Nothing AndAlso Not _Selected Is Item Then _Selected.Selected = False
        _Selected = Item
        Item.Selected = True
    End Sub

    Friend Sub ItemClicked(ByVal Item As SettingsItem)
        SelectItem(Item)
        RaiseEvent SettingsItemSingleClick(_Items.IndexOf(Item), Item.ID)
    End Sub

    Friend Sub ItemValueChanged(ByVal Item As SettingsItem)
        RaiseEvent SettingsItemValueChanged(_Items.IndexOf(Item), Item.ID, Item.ItemType, Item.Value)
    End Sub

End Class
