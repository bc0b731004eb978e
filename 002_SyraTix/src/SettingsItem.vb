''' <summary>
''' One row of a SettingsView: the setting's name on the left and, for the editable types, the
''' control that edits its value on the right. An edit is handed to the view, which raises
''' SettingsItemValueChanged.
''' </summary>
Public Class SettingsItem
    Inherits Panel

    Public Enum SettingsItemType
        Header
        Category
        Label
        Blank
        Text
        Numeric
        List
        ListNoEdit
        Path
        Color
        Font
        Shortcut
    End Enum

    Public WithEvents lblDisplayName As New Label

    ' Text, Path and Shortcut values are shown in txtValue; Path and Shortcut keep it read only.
    Private WithEvents txtValue As TextBox
    Private WithEvents numValue As TTNumericBox
    Private WithEvents cboValue As ComboBox
    ' The Header's value, the Color swatch and the Font's name.
    Private WithEvents lblValue As Label
    ' Opens the folder, colour or font dialog.
    Private WithEvents btnBrowse As Button

    Private m_eType As SettingsItemType
    Private m_sID As String
    Private m_sDescription As String
    Private m_oValue As Object
    Private m_sList() As String
    Private m_dMin As Double
    Private m_dMax As Double
    ''' <summary>
    ''' Set while a value is written into the editor, so the editor's own change events hand
    ''' nothing on.
    ''' </summary>
    Private m_bLoading As Boolean = False

    ''' <summary>
    ''' Numeric values are kept within Min and Max; AllowDecimal False takes whole numbers only.
    ''' Min, Max and AllowDecimal are ignored by the other types.
    ''' </summary>
    Public Sub New(ByVal Type As SettingsItemType, ByVal ID As String, ByVal DisplayName As String, ByVal Description As String, ByVal Value As Object, ByVal List() As String, ByVal Min As Double, ByVal Max As Double, Optional ByVal AllowDecimal As Boolean = True)
        MyBase.New()
        m_eType = Type
        m_sID = ID
        m_sDescription = Description
        m_oValue = Value
        m_sList = List
        m_dMin = Min
        m_dMax = Max

        Select Case Type
            Case SettingsItemType.Text
                txtValue = New TextBox
            Case SettingsItemType.Path, SettingsItemType.Shortcut
                txtValue = New TextBox
                txtValue.ReadOnly = True
                txtValue.BackColor = SystemColors.Window
            Case SettingsItemType.Numeric
                numValue = New TTNumericBox
                numValue.Minimum = Min
                numValue.Maximum = Max
                numValue.AllowDecimal = AllowDecimal
            Case SettingsItemType.List, SettingsItemType.ListNoEdit
                cboValue = New ComboBox
                If Type = SettingsItemType.ListNoEdit Then cboValue.DropDownStyle = ComboBoxStyle.DropDownList
                If Not List Is Nothing Then cboValue.Items.AddRange(List)
            Case SettingsItemType.Header, SettingsItemType.Color, SettingsItemType.Font
                lblValue = New Label
                lblValue.TextAlign = ContentAlignment.MiddleLeft
                If Type = SettingsItemType.Color Then lblValue.BorderStyle = BorderStyle.FixedSingle
        End Select
        If Type = SettingsItemType.Path OrElse Type = SettingsItemType.Color OrElse Type = SettingsItemType.Font Then
            btnBrowse = New Button
            btnBrowse.Text = "..."
            btnBrowse.Width = 26
            btnBrowse.Dock = DockStyle.Right
        End If

        ' The editor fills what the name leaves; it is added first so it is docked last.
        Dim oEditor As Control = Editor()
        If Not oEditor Is Nothing Then
            oEditor.Dock = DockStyle.Fill
            Me.Controls.Add(oEditor)
        End If
        If Not btnBrowse Is Nothing Then Me.Controls.Add(btnBrowse)

        lblDisplayName.Text = DisplayName
        lblDisplayName.TextAlign = ContentAlignment.MiddleLeft
        lblDisplayName.AutoEllipsis = True
        If oEditor Is Nothing Then
            lblDisplayName.Dock = DockStyle.Fill
        Else
            lblDisplayName.Dock = DockStyle.Left
        End If
        Me.Controls.Add(lblDisplayName)
        Me.Padding = New Padding(2, 2, 2, 2)

        ShowValue()
    End Sub

    Public ReadOnly Property Description() As String
        Get
            Return m_sDescription
        End Get
    End Property

    ''' <summary>
    ''' Setting the value shows it in the editor and raises nothing.
    ''' </summary>
    Public Property Value() As Object
        Get
            Return m_oValue
        End Get
        Set(ByVal value As Object)
            m_oValue = value
            ShowValue()
        End Set
    End Property

    Friend ReadOnly Property ID() As String
        Get
            Return m_sID
        End Get
    End Property

    Friend ReadOnly Property ItemType() As SettingsItemType
        Get
            Return m_eType
        End Get
    End Property

    ''' <summary>
    ''' Highlights the row's name; set by the view.
    ''' </summary>
    Friend WriteOnly Property Selected() As Boolean
        Set(ByVal value As Boolean)
            If value AndAlso m_eType <> SettingsItemType.Blank Then
                lblDisplayName.BackColor = SystemColors.Highlight
                lblDisplayName.ForeColor = SystemColors.HighlightText
            Else
                lblDisplayName.BackColor = Color.Transparent
                lblDisplayName.ForeColor = Me.ForeColor
            End If
        End Set
    End Property

    ''' <summary>
    ''' Makes this the selected row of its view, without raising SettingsItemSingleClick.
    ''' </summary>
    Public Shadows Sub [Select]()
        Dim oView As SettingsView = TryCast(Me.Parent, SettingsView)
        If Not oView Is Nothing Then oView.SelectItem(Me)
    End Sub

    Private Function Editor() As Control
        If Not txtValue Is Nothing Then Return txtValue
        If Not numValue Is Nothing Then Return numValue
        If Not cboValue Is Nothing Then Return cboValue
        Return lblValue
    End Function

    ''' <summary>
    ''' Writes the value into the editor.
    ''' </summary>
    Private Sub ShowValue()
        m_bLoading = True
        Select Case m_eType
            Case SettingsItemType.Text, SettingsItemType.Path, SettingsItemType.Shortcut
                txtValue.Text = CStr(m_oValue)
            Case SettingsItemType.Numeric
                numValue.Text = CStr(m_oValue)
            Case SettingsItemType.List, SettingsItemType.ListNoEdit
                Dim iIndex As Integer = -1
                If Not m_sList Is Nothing Then iIndex = Array.IndexOf(m_sList, CStr(m_oValue))
                cboValue.SelectedIndex = iIndex
                If iIndex = -1 AndAlso m_eType = SettingsItemType.List Then cboValue.Text = CStr(m_oValue)
            Case SettingsItemType.Header
                lblValue.Text = CStr(m_oValue)
            Case SettingsItemType.Color
                If TypeOf m_oValue Is Color Then lblValue.BackColor = DirectCast(m_oValue, Color)
            Case SettingsItemType.Font
                If TypeOf m_oValue Is Font Then
                    Dim oFont As Font = DirectCast(m_oValue, Font)
                    lblValue.Text = oFont.Name & ", " & oFont.SizeInPoints & "pt"
                End If
        End Select
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Takes a value edited by the user and hands it to the view.
    ''' </summary>
    Private Sub Commit(ByVal NewValue As Object)
        m_oValue = NewValue
        ShowValue()
        Dim oView As SettingsView = TryCast(Me.Parent, SettingsView)
        If Not oView Is Nothing Then oView.ItemValueChanged(Me)
    End Sub

    ''' <summary>
    ''' A number outside Min to Max, or no number, is not handed on: the box goes back to the
    ''' value it had.
    ''' </summary>
    Private Sub CommitNumber()
        If m_bLoading Then Exit Sub
        If IsNumeric(numValue.Text) AndAlso Val(numValue.Text) >= m_dMin AndAlso Val(numValue.Text) <= m_dMax Then
            If numValue.Text <> CStr(m_oValue) Then Commit(numValue.Text)
        Else
            ShowValue()
        End If
    End Sub

    Private Sub CommitText()
        If m_bLoading Then Exit Sub
        If m_eType = SettingsItemType.Text AndAlso txtValue.Text <> CStr(m_oValue) Then Commit(txtValue.Text)
    End Sub

    Private Sub CommitList()
        If m_bLoading Then Exit Sub
        If cboValue.Text <> CStr(m_oValue) Then Commit(cboValue.Text)
    End Sub

    ' Sizes the name to half the row when an editor shares it.
    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        If lblDisplayName.Dock = DockStyle.Left Then lblDisplayName.Width = Me.Width \ 2
        MyBase.OnResize(eventargs)
    End Sub

    ' Categories and the header are shown in bold.
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        If m_eType = SettingsItemType.Category OrElse m_eType = SettingsItemType.Header Then
            lblDisplayName.Font = New Font(Me.Font, FontStyle.Bold)
            If Not lblValue Is Nothing Then lblValue.Font = lblDisplayName.Font
        End If
    End Sub

    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
        OnFontChanged(e)
    End Sub

#Region " Events "

    Private Sub Row_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click, lblDisplayName.Click, lblValue.Click, txtValue.Enter, numValue.Enter, cboValue.Enter
        Dim oView As SettingsView = TryCast(Me.Parent, SettingsView)
        If Not oView Is Nothing Then oView.ItemClicked(Me)
    End Sub

    Private Sub numValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles numValue.LostFocus
        CommitNumber()
    End Sub

    Private Sub txtValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.LostFocus
        CommitText()
    End Sub

    Private Sub cboValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboValue.SelectedIndexChanged
        If m_bLoading OrElse cboValue.SelectedIndex = -1 Then Exit Sub
        If CStr(cboValue.SelectedItem) <> CStr(m_oValue) Then Commit(CStr(cboValue.SelectedItem))
    End Sub

    Private Sub cboValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboValue.LostFocus
        If m_eType = SettingsItemType.List Then CommitList()
    End Sub

    ''' <summary>
    ''' Enter commits the Text, Numeric and List boxes. The Shortcut box takes the key pressed with
    ''' its Ctrl, Shift and Alt keys as text, such as "Ctrl+Shift+F2".
    ''' </summary>
    Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtValue.KeyDown, numValue.KeyDown, cboValue.KeyDown
        If m_eType = SettingsItemType.Shortcut Then
            Select Case e.KeyCode
                Case Keys.ControlKey, Keys.ShiftKey, Keys.Menu
                    Exit Sub
            End Select
            Dim sShortcut As String = ""
            If e.Control Then sShortcut &= Globalization.TPLanguage.DISPLAYTEXT("CtrlPlus")
            If e.Shift Then sShortcut &= Globalization.TPLanguage.DISPLAYTEXT("ShiftPlus")
            If e.Alt Then sShortcut &= Globalization.TPLanguage.DISPLAYTEXT("AltPlus")
            sShortcut &= e.KeyCode.ToString
            e.Handled = True
            e.SuppressKeyPress = True
            If sShortcut <> CStr(m_oValue) Then Commit(sShortcut)
        ElseIf e.KeyCode = Keys.Enter Then
            Select Case m_eType
                Case SettingsItemType.Text
                    CommitText()
                Case SettingsItemType.Numeric
                    CommitNumber()
                Case SettingsItemType.List
                    CommitList()
            End Select
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Row_Click(sender, e)
        Select Case m_eType
            Case SettingsItemType.Path
                Dim dlgFolder As New FolderBrowserDialog
                dlgFolder.SelectedPath = CStr(m_oValue)
                If dlgFolder.ShowDialog(Me) = DialogResult.OK Then Commit(dlgFolder.SelectedPath)
                dlgFolder.Dispose()
            Case SettingsItemType.Color
                Dim dlgColor As New ColorDialog
                If TypeOf m_oValue Is Color Then dlgColor.Color = DirectCast(m_oValue, Color)
                If dlgColor.ShowDialog(Me) = DialogResult.OK Then Commit(dlgColor.Color)
                dlgColor.Dispose()
            Case SettingsItemType.Font
                Dim dlgFont As New FontDialog
                If TypeOf m_oValue Is Font Then dlgFont.Font = DirectCast(m_oValue, Font)
                If dlgFont.ShowDialog(Me) = DialogResult.OK Then Commit(dlgFont.Font)
                dlgFont.Dispose()
        End Select
    End Sub

#End Region

End Class
