''' <summary>
''' Shows delimited text or spreadsheet text in a grid so the user can choose the delimiter, text
''' qualifier, starting row and starting column before importing. The constructor evens out line
''' endings, sizes the grid from the row count and fills the row and column pickers, then sets
''' m_bInitialized so that ChangeFormat is allowed to run. ChangeFormat turns each qualified
''' delimiter into a tab and hands the text over through the clipboard, and Paste2Grid reads it back
''' into cells. Import copies the grid content through the clipboard into ParticipantMethods.m_sText
''' and then closes the form.
''' </summary>
Friend Class frmTxtImport
    Inherits PillBoxForm

    Private m_sInput As String 'initial input text
    ''' <summary>
    ''' ChangeFormat does nothing while this is False, so check events raised before the input and
    ''' grid are ready do not rebuild the grid.
    ''' </summary>
    Private m_bInitialized As Boolean = False
    Private m_sRowNums As String


    Public Sub New(ByRef FileText As String, ByVal FileType As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        SetFormText()

        ' The last four characters of FileType pick the mode; Excel input disables the delimiter
        ' choices, which leaves the tab choice that is set further down.
        If FileType.Substring(FileType.Length - 4) = ".xls" Or FileType.Substring(FileType.Length - 4) = "xlsx" Then
            radTab.Enabled = False
            radComma.Enabled = False
            radOther.Enabled = False

            ' The path is split on both kinds of slash and only the last piece goes in the title,
            ' so "C:/data/a.txt" gives "a.txt".
            Dim arrF() As String = Split(FileType.Replace("/", "\"), "\")
            Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-ExcelImp") & " - " & arrF(arrF.Length - 1)
        Else
            Dim arrF() As String = Split(FileType.Replace("/", "\"), "\")
            Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-TxtImp") & " - " & arrF(arrF.Length - 1)
        End If

        ' CRLF is first turned into LF and then every LF into CRLF, so both styles end up as CRLF
        ' without doubling; "a\r\nb\nc" becomes "a\r\nb\r\nc".
        m_sInput = FileText.Replace(ControlChars.CrLf, ControlChars.Lf).Replace(ControlChars.Lf, ControlChars.CrLf)
        'make sure there is a return at the end
        If Not m_sInput.EndsWith(ControlChars.Cr) And Not m_sInput.EndsWith(ControlChars.Lf) And Not m_sInput.EndsWith(ControlChars.CrLf) Then
            m_sInput += ControlChars.CrLf
        End If

        'split into rows
        Dim arrRows() As String = Split(m_sInput, Chr(13))
        If arrRows.Length <= 1 Then
            ' If splitting on CR gives one piece, vertical tab is tried as the row separator, and
            ' the user is warned when that finds rows.
            arrRows = Split(m_sInput, Chr(11))
            If arrRows.Length > 1 Then
                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("txtimport-MsgReadErr1") & ControlChars.CrLf & Globalization.TPLanguage.DISPLAYTEXT("txtimport-MsgReadErr2"), Globalization.TPLanguage.DISPLAYTEXT("ImpTxt"), MessageBoxButtons.OK)
            End If
        End If


        ' The grid starts at 50 columns; Paste2Grid adds columns when a line has more fields.
        PVGridView.ColumnCount = 50
        PVGridView.RowCount = arrRows.Length - 1

        ' Both pickers are 1-based, so picker index 0 means the first row or column.
        For i As Integer = 1 To arrRows.Length - 1
            cbxRow.Items.Add(i)
            m_sRowNums &= CStr(i) & Chr(13)
        Next


        For j As Integer = 1 To 50
            cbxCol.Items.Add(j)
        Next
        Application.DoEvents()
        m_bInitialized = True
        ' Setting the radio buttons after the flag may raise ChangeFormat, and the explicit call
        ' below fills the grid even if tab was already checked.
        radTab.Checked = True
        radComma.Checked = False
        radOther.Checked = False
        ChangeFormat()
        cbxRow.SelectedIndex = 0
        cbxCol.SelectedIndex = 0
        Application.DoEvents()

    End Sub

    Private Sub SetFormText()

        radTab.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-TabDel")
        radComma.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-CommaDel")
        GroupBox1.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-Options")
        lblCol.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-StartCol")
        lblRow.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-StartRow")
        Label4.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-TxtQual")
        cboTQ.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-None")
        radOther.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-Other")
        btnImport.Text = Globalization.TPLanguage.DISPLAYTEXT("txtimport-Import")
        btnCancel.Text = Globalization.TPLanguage.DISPLAYTEXT("Cancel")
    End Sub
    Private Sub cbxRow_change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxRow.SelectedIndexChanged
        Dim i, j As Integer
        i = CInt(Val(cbxRow.SelectedIndex))
        PVGridView.Visible = False
        ' Rows before the chosen index end up hidden and the rest shown, since the second loop
        ' shows row i again; index 2 hides rows 0 and 1.
        For j = 0 To i
            PVGridView.Rows(j).Visible = False
        Next
        For j = i To PVGridView.Rows.Count - 1
            PVGridView.Rows(j).Visible = True
        Next
        PVGridView.FirstDisplayedScrollingRowIndex = i
        PVGridView.Visible = True
    End Sub

    Private Sub cbxCol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxCol.SelectedIndexChanged
        Dim i, j As Integer
        i = CInt(Val(cbxCol.SelectedIndex))
        PVGridView.Visible = False
        For j = 0 To i
            PVGridView.Columns(j).Visible = False
        Next
        For j = i To PVGridView.Columns.Count - 1
            PVGridView.Columns(j).Visible = True
        Next
        PVGridView.FirstDisplayedScrollingColumnIndex = i
        PVGridView.Visible = True
    End Sub


Private Sub GenericCheckChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radOther.CheckedChanged, radTab.CheckedChanged, radComma.CheckedChanged
    ' Unchecking also raises this event, so only the newly checked button acts. Other with an
    ' empty box only enables and focuses it, and typing later reparses through
    ' txtOther_TextChanged.
    If CBool(sender.checked) Then
        If txtOther.Text = "" And radOther.Checked Then
            txtOther.Enabled = True
            txtOther.Focus()
        Else
            ChangeFormat()
        End If
    End If


End Sub

Private Sub ChangeFormat()
    Me.Cursor = Cursors.WaitCursor
    Dim j As Integer
    Dim sDelimiter As String
    Dim sNoDelimiters As String
    Dim sTextQualifier As String


    If m_bInitialized Then
        If radTab.Checked Then sDelimiter = Chr(9) Else If radComma.Checked Then sDelimiter = Chr(44) Else sDelimiter = txtOther.Text

        ' Index 0 is a double quote, 1 is a single quote and 2 is no qualifier.
        Select Case cboTQ.SelectedIndex
            Case 0 : sTextQualifier = Chr(34)
            Case 1 : sTextQualifier = "'"
            Case 2 : sTextQualifier = ""
        End Select

        ' Clearing rows and columns drops the old cell values, and the row count is then restored.
        j = PVGridView.RowCount
        PVGridView.Rows.Clear()
        PVGridView.Columns.Clear()
        PVGridView.ColumnCount = 50
        PVGridView.RowCount = j

        ' Only a delimiter wrapped by qualifiers becomes a tab, and leftover qualifiers are then
        ' removed. With comma and double quote, "\"a\",\"b,c\"" becomes "a\tb,c"; with no
        ' qualifier, "a,b" becomes "a\tb".
        If m_sInput.IndexOf(sTextQualifier & sDelimiter & sTextQualifier) > -1 Then sNoDelimiters = m_sInput.Replace(sTextQualifier & sDelimiter & sTextQualifier, Chr(9)) Else sNoDelimiters = m_sInput
        If sTextQualifier <> "" Then sNoDelimiters = sNoDelimiters.Replace(sTextQualifier, "")

        ' The clipboard is the handoff to Paste2Grid, which reads the string back from it.
        Clipboard.SetDataObject(sNoDelimiters, False)
        Paste2Grid()
        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End If

End Sub


Private Sub txtOther_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOther.TextChanged
    If txtOther.Text.Length > 0 Then ChangeFormat()
End Sub

Private Sub cboTQ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTQ.SelectedIndexChanged
    ChangeFormat()
End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#Region " importText "

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim Answer As Microsoft.VisualBasic.MsgBoxResult
        Dim i, j As Integer

        Answer = MsgBox(Globalization.TPLanguage.DISPLAYTEXT("txtimport-ImportWarn"), MsgBoxStyle.YesNo, "DraleZa AnyWhere")
        If Answer <> MsgBoxResult.Yes Then Exit Sub

        i = CInt(Val(cbxRow.SelectedItem))
        j = CInt(Val(cbxCol.SelectedItem))

        ' The grid is hidden during SelectAll; GetClipboardContent turns the selected cells into
        ' text, which is read back as a string for ParticipantMethods.m_sText.
        PVGridView.Visible = False
        PVGridView.SelectAll()
        Clipboard.SetDataObject(PVGridView.GetClipboardContent, False)
        ParticipantMethods.m_sText = CStr(Clipboard.GetDataObject.GetData(System.Type.GetType("System.String")))

        Me.Close()
    End Sub
    Private Sub Paste2Grid()
        Dim j As Integer
        Dim sText As String
        Dim oDataIn As IDataObject
        Dim sArrOut(), sArrOR() As String
        Dim ii, i As Integer
        'get what is on the clipboard and put it into the datagridview

        oDataIn = Clipboard.GetDataObject

        If oDataIn.GetDataPresent(System.Type.GetType("System.String")) Then
            sText = CStr(oDataIn.GetData(System.Type.GetType("System.String")))
        End If
        ' Each CRLF-separated piece is one grid row, and pieces past the grid's row count are
        ' skipped.
        sArrOR = Split(sText, ControlChars.CrLf)  'a row from excel

        ' we need to have each clipboard row on a separate row
        ii = 0
        For j = 0 To sArrOR.Length - 1
            If j <= (PVGridView.Rows.Count - 1) Then
                i = 0
                ' Fields are split only on tab, because ChangeFormat has already turned the chosen
                ' delimiter into tabs, and they are placed from column 0.
                sArrOut = Split(sArrOR(j), Chr(9))
                For k As Integer = 0 To sArrOut.Length - 1
                    If i >= PVGridView.ColumnCount Then PVGridView.ColumnCount = i + 1
                    ' Any CR or LF left inside a field is removed before it is stored.
                    PVGridView.Rows(ii).Cells(i).Value = Replace(Replace(sArrOut(k), ControlChars.Cr, ""), ControlChars.Lf, "")
                    i += 1
                Next
            End If
            ii += 1
        Next

    End Sub
#End Region

    Private Sub frmTxtImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failure while formatting the buttons is ignored, so the form still loads.
        Try
            ParticipantMethods.FormatFormButtons(Me)
        Catch

        End Try
    End Sub
End Class
