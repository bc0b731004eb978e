' Keeps a cursor over the question list taken from m_oTest and mirrors it into frmMain's question
' panel. ResetQuestionInfo moves to the first question and calls RefreshQuestions.
' RefreshQuestions reloads the list, clamps the cursor, pushes text and position to the form and
' sets the Next and Previous buttons. NextQuestion and PreviousQuestion move the cursor without
' refreshing the form. The polled index is stored separately and is never moved by navigation.
Option Explicit On
Imports System.Collections.Generic
Imports SyraTix.TPSessionLibrary
Imports SyraTix.ControlModule
Imports SyraTix.frmMain

Namespace TPQuestionInfo
    Public Module QuestionInfo

        Private m_CurrentQuestion As String = Nothing
        ''' <summary>
        ''' Zero-based position in m_Questions. The Index property reports it one-based, so 0 shows
        ''' as question 1.
        ''' </summary>
        Private m_Index As Integer
        Private m_IndexPolled As Integer
        Private m_Questions As List(Of TPQuestion)

        Public ReadOnly Property Count() As Integer
            Get
                If (Not m_Questions Is Nothing) Then
                    Return m_Questions.Count
                Else
                    Return 0
                End If
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                If Not (m_Questions Is Nothing) Then
                    Return (m_Index + 1)
                Else
                    Return 0
                End If
            End Get
        End Property


        Public ReadOnly Property CurrentQuestion() As String
            Get
                ' A negative index occurs after RefreshQuestions clamps on an empty list (0 - 1 =
                ' -1), so an empty string is returned instead of indexing out of range.
                If (m_Questions Is Nothing) OrElse m_Index < 0 Then
                    Return ""
                Else
                    Return m_Questions.Item(m_Index).Text
                End If
            End Get
        End Property

        Public Property CurrentPolledQuestion() As Integer
            Get
                If (m_Questions Is Nothing) Then
                    Return -1
                Else
                    Return m_IndexPolled
                End If
            End Get
            Set(ByVal Value As Integer)
                m_IndexPolled = Value
            End Set
        End Property

        Public Function NextQuestion() As String
            If (m_Questions Is Nothing) Then
                Return Nothing
            End If
            'only move forward if not already at end
            If m_Index + 1 < m_Questions.Count Then
                m_Index = m_Index + 1
            End If
            Return CurrentQuestion()
        End Function

        Public Function PreviousQuestion() As String
            If (m_Questions Is Nothing) Then
                Return Nothing
            End If
            'only move back if not already at beginning
            If m_Index - 1 > -1 Then
                m_Index = m_Index - 1
            End If
            Return CurrentQuestion()
        End Function

        Public Sub RefreshQuestions()

            If Not m_oTest Is Nothing Then
                m_Questions = m_oTest.Questions

                'move index back if it is now after the last question
                If m_Index >= m_Questions.Count Then
                    m_Index = m_Questions.Count - 1
                End If

                frmMain.setCurrentQuestion(CurrentQuestion)
                frmMain.setCurrentQuestionIndex(Index, Count)

                If Not frmMain.QuestionPanelVisible Then   'show question panel if not already shown
                    frmMain.QuestionPanelVisible = True
                    ' The large slides label is shown only while the show bar is collapsed.
                    frmMain.lblSlidesLarge.Visible = Not frmMain.ShowbarExpanded
                End If

            End If
            ' This runs even without a test, using whatever m_Questions holds; with none, both
            ' values are 0 and both buttons are disabled. At question 2 of 3, Next is enabled; at
            ' 3 of 3 it is not.
            frmMain.btnNext.Enabled = Count > Index()
            frmMain.btnPrevious.Enabled = Index() > 1
        End Sub

        Public Sub ResetQuestionInfo()
            If (Not m_oTest Is Nothing) Then
                ' With no questions, the position and the panel are left unchanged.
                If (m_oTest.Questions.Count > 0) Then
                    m_Index = 0
                    m_CurrentQuestion = m_oTest.Item(0).Text
                    RefreshQuestions()
                End If
            End If
        End Sub

        Public Sub ShowQuestionInfo()
            frmMain.QuestionPanelVisible = True
        End Sub

        Public Sub HideQuestionInfo()
            frmMain.QuestionPanelVisible = False
        End Sub

        Public Function IsVisible() As Boolean
            Return ((Not frmMain.pnlQuestionInfo Is Nothing) AndAlso frmMain.pnlQuestionInfo.Visible)
        End Function

    End Module
End Namespace
