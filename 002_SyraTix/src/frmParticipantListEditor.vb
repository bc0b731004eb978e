''' <summary>
''' Edits a participant list (.tpl): one grid column per header, named "fld-" and the header, so
''' ParticipantMethods.CheckDupIDs finds the "fld-Device ID" column. The file is the one
''' ParticipantMethods.m_oTPListFileControl points at.
''' </summary>
Public Class frmParticipantListEditor

    Public Enum TTProducts
        None
    End Enum

    Private m_oPartList As TPSessionLibrary.TPParticipantList
    Private m_bEdited As Boolean = False

    ''' <summary>
    ''' True once the list has been saved.
    ''' </summary>
    Public ReadOnly Property Edited() As Boolean
        Get
            Return m_bEdited
        End Get
    End Property

    ''' <summary>
    ''' Full path of the list's file, "" while it has none.
    ''' </summary>
    Public ReadOnly Property FileName() As String
        Get
            If m_oTPListFileControl Is Nothing Then Return ""
            Return m_oTPListFileControl.ParticipantListSavePath
        End Get
    End Property

    ''' <summary>
    ''' With no list, the user picks a .tpl to edit; the form disposes itself if none is opened.
    ''' </summary>
    Public Sub New(ByVal PartList As TPSessionLibrary.TPParticipantList, ByVal Title As String, ByVal Product As TTProducts)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If Title <> "" Then m_sProductName = Title
        SetFormText()

        If PartList Is Nothing Then
            m_oTPListFileControl = New TPFileHandler.TPPListFile
            PartList = m_oTPListFileControl.Open()
            If PartList Is Nothing Then
                Me.Dispose()
                Exit Sub
            End If
            PartList.Name = m_oTPListFileControl.ShortFileName
        End If
        m_oPartList = PartList
        FillGrid()
    End Sub

    Private Sub SetFormText()
        Me.Text = m_sProductName & " - " & Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-PListEd")
        btnAdd.Text = Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-AddPart")
        btnRemove.Text = Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-RemovePart")
        btnImport.Text = Globalization.TPLanguage.DISPLAYTEXT("Import")
        btnSave.Text = Globalization.TPLanguage.DISPLAYTEXT("Save")
        btnSaveAs.Text = Globalization.TPLanguage.DISPLAYTEXT("SaveAs")
        btnClose.Text = Globalization.TPLanguage.DISPLAYTEXT("Close")
    End Sub

    Private Sub FillGrid()
        Dim oCol As DataGridViewTextBoxColumn
        For Each oHeader As TPSessionLibrary.TPParticipantHeader In m_oPartList.oHeaders
            oCol = New DataGridViewTextBoxColumn
            oCol.Name = "fld-" & oHeader.Name
            oCol.HeaderText = GetValueFromKey(oHeader.Name)
            oCol.Tag = oHeader.Group
            dgvList.Columns.Add(oCol)
        Next
        ' Every list has a device ID; it leads the grid when the headers lack it.
        If Not dgvList.Columns.Contains("fld-Device ID") Then
            oCol = New DataGridViewTextBoxColumn
            oCol.Name = "fld-Device ID"
            oCol.HeaderText = GetValueFromKey("Device ID")
            oCol.Tag = False
            dgvList.Columns.Insert(0, oCol)
        End If

        For Each oPart As TPSessionLibrary.TPParticipant In m_oPartList.Participants
            Dim iRow As Integer = dgvList.Rows.Add()
            For Each oColumn As DataGridViewColumn In dgvList.Columns
                dgvList.Rows(iRow).Cells(oColumn.Index).Value = oPart.Header(oColumn.Name.Substring(4))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The list as it stands in the grid.
    ''' </summary>
    Public Function ReturnParticipantListObject() As TPSessionLibrary.TPParticipantList
        Dim oList As New TPSessionLibrary.TPParticipantList
        oList.Name = m_oPartList.Name
        oList.LongName = FileName
        oList.Version = m_oPartList.Version
        For Each oCol As DataGridViewColumn In dgvList.Columns
            oList.AddHeader(oCol.Name.Substring(4), CBool(oCol.Tag))
        Next
        For Each oRow As DataGridViewRow In dgvList.Rows
            Dim oPart As TPSessionLibrary.TPParticipant = oList.InternalAddParticipant(Convert.ToString(oRow.Cells("fld-Device ID").Value))
            For Each oCol As DataGridViewColumn In dgvList.Columns
                If oCol.Name <> "fld-Device ID" Then oPart.Header(oCol.Name.Substring(4)) = Convert.ToString(oRow.Cells(oCol.Index).Value)
            Next
        Next
        Return oList
    End Function

    ''' <summary>
    ''' Saves to the list's file, or asks for one when SaveAs is set or there is none. A list with
    ''' a repeated device ID is refused (the repeats are marked in yellow).
    ''' </summary>
    Public Function SaveList(ByVal SaveAs As Boolean) As Boolean
        dgvList.EndEdit()
        If CheckDupIDs(True, dgvList) Then Return False

        If m_oTPListFileControl Is Nothing Then m_oTPListFileControl = New TPFileHandler.TPPListFile
        Dim oList As TPSessionLibrary.TPParticipantList = ReturnParticipantListObject()
        Dim bSaved As Boolean
        If SaveAs OrElse FileName = "" Then
            bSaved = m_oTPListFileControl.Save(oList, oList.Name)
        Else
            bSaved = m_oTPListFileControl.SilentSave(oList)
        End If
        If bSaved Then
            m_oPartList.Name = oList.Name
            m_bEdited = True
        End If
        Return bSaved
    End Function

    ''' <summary>
    ''' Previews the delimited text file in frmTxtImport and puts the rows it hands back in place of
    ''' the grid's rows, cell by cell in column order.
    ''' </summary>
    Public Sub ImportFile(ByVal sFile As String)
        m_sText = Nothing
        Dim oImport As New frmTxtImport(IO.File.ReadAllText(sFile), sFile)
        oImport.ShowDialog()
        oImport.Dispose()
        If m_sText Is Nothing OrElse m_sText = "" Then Exit Sub

        dgvList.Rows.Clear()
        ' Rows end in CrLf, or in Lf alone as Mono copies them.
        For Each sLine As String In Split(m_sText.Replace(vbCr, ""), vbLf)
            If sLine.Replace(vbTab, "").Trim <> "" Then
                Dim sCells() As String = Split(sLine, vbTab)
                Dim iRow As Integer = dgvList.Rows.Add()
                For i As Integer = 0 To Math.Min(sCells.Length, dgvList.Columns.Count) - 1
                    dgvList.Rows(iRow).Cells(i).Value = sCells(i)
                Next
            End If
        Next
        m_sText = Nothing
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        dgvList.CurrentCell = dgvList.Rows(dgvList.Rows.Add()).Cells(0)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' With no whole row selected, the row of the current cell goes.
        If dgvList.SelectedRows.Count > 0 Then
            For Each oRow As DataGridViewRow In dgvList.SelectedRows
                dgvList.Rows.Remove(oRow)
            Next
        ElseIf dgvList.CurrentRow IsNot Nothing Then
            dgvList.Rows.Remove(dgvList.CurrentRow)
        End If
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim oDialog As New OpenFileDialog
        oDialog.Filter = Globalization.TPLanguage.DISPLAYTEXT("TextFiles") & " (*.txt;*.csv)|*.txt;*.csv"
        If oDialog.ShowDialog() = DialogResult.OK Then ImportFile(oDialog.FileName)
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveList(False)
    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        SaveList(True)
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmParticipantListEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormatFormButtons(Me)
    End Sub
End Class
