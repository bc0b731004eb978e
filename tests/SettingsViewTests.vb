Imports System.Reflection
Imports System.Windows.Forms
Imports SyraTix

' The Preferences list: an edit in a row's editor reaches the form as SettingsItemValueChanged.
Public Class SettingsViewTests

    <Fact>
    Public Sub AnEditIsHandedOnAndANumberOutOfRangeIsNot()
        Dim oView As New SettingsView
        Dim oRaised As New List(Of Object())
        ' Records the four arguments of each raised event.
        AddHandler oView.SettingsItemValueChanged, Sub(i, id, t, v) oRaised.Add(New Object() {i, id, t, v})
        ' The category row takes index 0, so the numeric row is 1 and the list row 2, as the
        ' expected arguments show.
        oView.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Category, "Grid", "Grid", "", Nothing, Nothing, -10000, 10000))
        Dim iNumber As Integer = oView.AddItem(New SettingsItem(SettingsItem.SettingsItemType.Numeric, "GridFontSize", "Size", "", 20, Nothing, 12, 48, False))
        Dim iList As Integer = oView.AddItem(New SettingsItem(SettingsItem.SettingsItemType.List, "CSVFormat", "CSV", "", "WebCT", {"None", "WebCT", "Sakai"}, -10000, 10000))

        Dim oBox As TextBox = oView.Items(iNumber).Controls.OfType(Of TextBox)().First()
        ' 30 lies within 12 to 48 and is handed on; 8 is below 12, so no event is raised and the
        ' box is expected to keep "30".
        oBox.Text = "30" : PressEnter(oBox)
        oBox.Text = "8" : PressEnter(oBox)
        ' Index 2 selects "Sakai", which raises the second event.
        oView.Items(iList).Controls.OfType(Of ComboBox)().First().SelectedIndex = 2

        Assert.Equal(2, oRaised.Count)
        Assert.Equal(New Object() {1, "GridFontSize", SettingsItem.SettingsItemType.Numeric, "30"}, oRaised(0))
        Assert.Equal(New Object() {2, "CSVFormat", SettingsItem.SettingsItemType.List, "Sakai"}, oRaised(1))
        Assert.Equal("30", oBox.Text)
    End Sub

    Private Sub PressEnter(ByVal oBox As TextBox)
        ' OnKeyDown is protected, so it is invoked through reflection to deliver Enter without a
        ' focused window.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oBox, {New KeyEventArgs(Keys.Enter)})
    End Sub

End Class
