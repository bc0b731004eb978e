''' <summary>
''' Lists the participant lists (.tpl) in the participants folder and deletes the chosen ones.
''' </summary>
Public Class frmDelPList

    ''' <summary>
    ''' Full paths of the listed files, in list order.
    ''' </summary>
    Private m_oFiles As New List(Of String)

    ''' <summary>
    ''' Set when the session's own list file was deleted, so the caller can reset its list menu.
    ''' </summary>
    Public SessionListDeleted As Boolean = False

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Text = Globalization.TPLanguage.DISPLAYTEXT("DeletePList")
        btnDelete.Text = Globalization.TPLanguage.DISPLAYTEXT("Delete")
        btnClose.Text = Globalization.TPLanguage.DISPLAYTEXT("Close")
        FillList()
    End Sub

    Private Sub FillList()
        lstLists.Items.Clear()
        m_oFiles.Clear()
        If Not IO.Directory.Exists(m_sParticipantsDirectory) Then Exit Sub
        For Each sFile As String In IO.Directory.GetFiles(m_sParticipantsDirectory, "*.tpl")
            m_oFiles.Add(sFile)
            lstLists.Items.Add(IO.Path.GetFileNameWithoutExtension(sFile))
        Next
    End Sub

    ''' <summary>
    ''' Deletes the selected files and lists the folder again.
    ''' </summary>
    Public Sub DeleteSelected()
        For Each iIndex As Integer In lstLists.SelectedIndices
            If m_oSession IsNot Nothing AndAlso m_oSession.ParticipantList.LongName IsNot Nothing AndAlso _
                String.Compare(m_oFiles(iIndex).Replace("/", "\"), m_oSession.ParticipantList.LongName.Replace("/", "\"), True) = 0 Then
                SessionListDeleted = True
            End If
            IO.File.Delete(m_oFiles(iIndex))
        Next
        FillList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lstLists.SelectedIndices.Count = 0 Then Exit Sub
        If MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("DeletePListCheck"), Me.Text, MessageBoxButtons.YesNo) = DialogResult.Yes Then
            DeleteSelected()
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
