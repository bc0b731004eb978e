Imports System.Xml
Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler

''' <summary>
''' Edits a question list: the questions on the left, the selected question and its settings on
''' the right. The list is saved as a .tpq file in the layout LoadQuestionList reads back.
''' </summary>
Public Class frmQuestionEditor

    Private m_oEditSession As TPSession
    Private m_oSelected As New List(Of TPQuestion)

    ''' <summary>
    ''' Opens the editor on the open question list, or on a new one when isNew. When the editor
    ''' closes, the list it edited becomes the open question list; a new list left empty keeps the
    ''' list that was open before.
    ''' </summary>
    Public Shared Sub ShowForm(ByVal isNew As Boolean)
        Dim oSession As TPSession = m_oTest
        If isNew OrElse oSession Is Nothing Then oSession = New TPSession
        m_ofrmQuestionEditor = New frmQuestionEditor(oSession)
        m_ofrmQuestionEditor.ShowDialog()
        m_ofrmQuestionEditor.Dispose()
        m_ofrmQuestionEditor = Nothing
        If Not isNew OrElse oSession.QuestionCount > 0 Then m_oTest = oSession
    End Sub

    Public Sub New(ByVal oSession As TPSession)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_oEditSession = oSession
        SetFormText()
        qlQuestions.Populate(m_oEditSession)
        If m_oEditSession.QuestionCount = 0 Then qsSettings.SetQuestion(Nothing)
    End Sub

    Private Sub SetFormText()
        Me.Text = TPLanguage.DISPLAYTEXT("QuestionEditor")
        If m_oEditSession.FileName <> "" Then Me.Text &= " - " & IO.Path.GetFileName(m_oEditSession.FileName)
        btnAddQuestion.Text = TPLanguage.DISPLAYTEXT("AddQuestion")
        mnuAddMC.Text = TPLanguage.DISPLAYTEXT("AddMCQuestion")
        mnuAddNumeric.Text = TPLanguage.DISPLAYTEXT("AddNumRespQuestion")
        mnuAddFIB.Text = TPLanguage.DISPLAYTEXT("AddFIBQuestion")
        btnDeleteQuestion.Text = TPLanguage.DISPLAYTEXT("DeleteQuestion")
        btnStandards.Text = TPLanguage.DISPLAYTEXT("Standards-Standards")
        btnSave.Text = TPLanguage.DISPLAYTEXT("Save")
        btnSaveAs.Text = TPLanguage.DISPLAYTEXT("SaveAs")
        btnClose.Text = TPLanguage.DISPLAYTEXT("Close")
    End Sub

#Region "Question List"

    ''' <summary>
    ''' The viewer takes what was typed when its box loses the focus, and the toolbar takes none, so
    ''' the list takes it before the toolbar acts, while the viewer still shows the question typed in.
    ''' </summary>
    Private Sub LeaveViewer()
        qlQuestions.Focus()
    End Sub

    Private Sub qlQuestions_QuestionSelected(ByVal oQuestion As TPQuestion) Handles qlQuestions.QuestionSelected
        m_oSelected.Clear()
        If oQuestion IsNot Nothing Then m_oSelected.Add(oQuestion)
        qvQuestion.SetQuestion(oQuestion)
        qsSettings.SetQuestion(oQuestion)
    End Sub

    Private Sub qlQuestions_QuestionsChanged(ByVal oList As List(Of TPQuestion)) Handles qlQuestions.QuestionsChanged
        m_oSelected = oList
        qvQuestion.SetQuestion(Nothing)
        qsSettings.SetQuestions(oList)
    End Sub

    Private Sub qvQuestion_DataChanged(ByVal oQuestion As TPQuestion) Handles qvQuestion.DataChanged
        qlQuestions.UpdateQuestion(oQuestion)
    End Sub

    Private Sub qsSettings_DataChanged(ByVal oQuestion As TPQuestion) Handles qsSettings.DataChanged
        m_oEditSession.MakeDirty()
    End Sub

    ''' <summary>
    ''' A new multiple choice question starts with two answers; the viewer adds more.
    ''' </summary>
    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddMC.Click, mnuAddNumeric.Click, mnuAddFIB.Click
        Dim oQuestion As TPQuestion
        LeaveViewer()
        If sender Is mnuAddNumeric Then
            oQuestion = m_oEditSession.AddNumericResponseQuestion()
        ElseIf sender Is mnuAddFIB Then
            oQuestion = m_oEditSession.AddFillBlankQuestion()
        Else
            oQuestion = m_oEditSession.AddSingleQuestion()
            For i As Integer = 1 To 2
                oQuestion.AddAnswer(String.Format(TPLanguage.DISPLAYTEXT("EnterAnsText"), i), eValueType.NoValue, 0)
            Next
        End If
        oQuestion.Text = TPLanguage.DISPLAYTEXT("EnterQuestion")
        m_oEditSession.MakeDirty()
        qlQuestions.AddQuestion(oQuestion)
        qlQuestions_QuestionSelected(oQuestion)
        qvQuestion.EnterQuestionText()
    End Sub

    Private Sub btnDeleteQuestion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteQuestion.Click
        LeaveViewer()
        If m_oSelected.Count = 0 Then Exit Sub
        qlQuestions.DeleteQuestions(New List(Of TPQuestion)(m_oSelected))
        m_oEditSession.MakeDirty()
    End Sub

    Private Sub btnStandards_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStandards.Click
        LeaveViewer()
        Dim oStandards As New frmStandards(m_oEditSession, False)
        oStandards.ShowWizard()
        m_oEditSession.MakeDirty()
    End Sub

#End Region

#Region "Save"

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click, btnSaveAs.Click
        LeaveViewer()
        SaveQuestionList(sender Is btnSaveAs OrElse m_oEditSession.FileName = "")
    End Sub

    ''' <summary>
    ''' Save As asks for the file; Save writes over the file the list was last saved to.
    ''' </summary>
    Private Function SaveQuestionList(ByVal bAskFileName As Boolean) As Boolean
        Dim oDoc As XmlDocument = TPSession.SaveQuestionList(m_oEditSession)
        Try
            If bAskFileName Then
                Dim oFile As New TPSingleFile
                Dim sPath As String = ""
                If Not oFile.Save(oDoc, TPFile.FileType.TPQuestions, ControlModule.m_sSessionsDirectory, m_oEditSession.Name, sPath) Then Return False
                m_oEditSession.FileName = sPath
            Else
                oDoc.Save(m_oEditSession.FileName)
            End If
        Catch ex As Exception
            DisplayWarning(TPLanguage.DISPLAYTEXT("QListSaveErr", TPSession.ProductName), MsgBoxStyle.OkOnly, Me.Text)
            Return False
        End Try
        m_oEditSession.Clean()
        SetFormText()
        Return True
    End Function

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmQuestionEditor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        LeaveViewer()
        If m_oEditSession.IsDirty AndAlso m_oEditSession.QuestionCount > 0 Then
            If MessageBox.Show(TPLanguage.DISPLAYTEXT("ExitQListMsg"), Me.Text, MessageBoxButtons.YesNo) = DialogResult.No Then e.Cancel = True
        End If
    End Sub

#End Region

End Class
