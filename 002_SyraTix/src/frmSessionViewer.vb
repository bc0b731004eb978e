Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary

''' <summary>
''' Session > Session Viewer: the current session's questions with their percent correct, and the
''' selected question's answers and scoring. A change of correct answer or points rescores the
''' session's responses.
''' </summary>
Public Class frmSessionViewer

    Public Sub New()
        InitializeComponent()
        SetFormText()
        tqlQuestions.ShowPercentCorrect = True
        If m_oSession IsNot Nothing Then
            tqlQuestions.Populate(m_oSession)
            ' The list reports its selection on a timer tick; the first question is shown at once.
            If m_oSession.QuestionCount > 0 Then ShowQuestion(m_oSession(0)) Else ShowQuestion(Nothing)
        Else
            ShowQuestion(Nothing)
        End If
    End Sub

    Public Sub SetFormText()
        Me.Text = TPLanguage.DISPLAYTEXT("SessionViewer")
    End Sub

    Private Sub tqlQuestions_QuestionSelected(ByVal oQuestion As TPQuestion) Handles tqlQuestions.QuestionSelected
        ShowQuestion(oQuestion)
    End Sub

    Private Sub tqlQuestions_QuestionsChanged(ByVal oList As List(Of TPQuestion)) Handles tqlQuestions.QuestionsChanged
        ShowQuestion(Nothing)
        tqsSettings.SetQuestions(oList)
    End Sub

    Private Sub ShowQuestion(ByVal oQuestion As TPQuestion)
        tqvQuestion.SetQuestion(oQuestion)
        tqsSettings.SetQuestion(oQuestion)
        If oQuestion Is Nothing Then
            lblQuestionType.Text = TPLanguage.DISPLAYTEXT("NoQuestionSelected")
        Else
            Select Case oQuestion.TPQuestionType
                Case eQuestionType.SingleResponse : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("SingleRespQues")
                Case eQuestionType.MultiResponse : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("MultipleRespQues", CStr(oQuestion.ResponseLength))
                Case eQuestionType.FillBlank : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("FIBQues")
                Case eQuestionType.Numeric : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("NumRespQues")
                Case eQuestionType.Matching : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("MatchingQues")
                Case eQuestionType.Essay : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("EssayQues")
                Case eQuestionType.M2M : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("M2MQues")
                Case Else : lblQuestionType.Text = TPLanguage.DISPLAYTEXT("UnknownQues")
            End Select
        End If
        UpdateOverall()
    End Sub

    ''' <summary>
    ''' An edit of answers or scoring rescores the question's responses and the participants'
    ''' points, and shows the new percents.
    ''' </summary>
    Private Sub Question_DataChanged(ByVal oQuestion As TPQuestion) Handles tqvQuestion.DataChanged, tqsSettings.DataChanged
        oQuestion.Score()
        For Each oParticipant As TPParticipant In m_oSession.ParticipantList.Participants
            oParticipant.CalculatePoints()
        Next
        tqlQuestions.UpdateQuestion(oQuestion)
        UpdateOverall()
    End Sub

    ''' <summary>
    ''' The correct responses of all graded questions over all their responses: "% Overall: 50%".
    ''' </summary>
    Private Sub UpdateOverall()
        Dim iResponses As Integer = 0
        Dim iCorrect As Integer = 0
        If m_oSession IsNot Nothing Then
            For Each oQuestion As TPQuestion In m_oSession.Questions
                If oQuestion.IsGraded Then
                    iResponses += oQuestion.ResponseCount
                    iCorrect += oQuestion.TotalCorrect
                End If
            Next
        End If
        lblOverall.Text = TPLanguage.DISPLAYTEXT("PercOverall") & CStr(Math.Round(If(iResponses = 0, 0, iCorrect / iResponses * 100), 0)) & "%"
    End Sub

End Class
