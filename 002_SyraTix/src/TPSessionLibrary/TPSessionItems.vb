Namespace TPSessionLibrary

    ''' <summary>
    ''' One device's answer to one question. The question holds it by device ID and the
    ''' participant by the question's Key.
    ''' </summary>
    Public Class TPResponse
        Public Participant As TPParticipant
        Public Question As TPQuestion
        Public Response As String
        Public Time As Date
        Public Points As Double = 0
        Public State As eValueType = eValueType.NoValue
        Public GoodMatches As Integer = 0

        ''' <summary>
        ''' Unlinks the response from its question and from its participant.
        ''' </summary>
        Public Sub Remove()
            If Question IsNot Nothing Then
                Dim iIndex As Integer = Question.oResponses.IndexOfValue(Me)
                If iIndex >= 0 Then Question.oResponses.RemoveAt(iIndex)
                If Participant IsNot Nothing Then Participant.oResponses.Remove(CStr(Question.Key))
            End If
        End Sub
    End Class

    Public Class TPResult
        Public Name As String
        Public Count As Integer = 0

        Public Sub New(ByVal sName As String)
            Name = sName
        End Sub
    End Class

    ''' <summary>
    ''' Tallies of one question: Results by key, and UnsortedResults in the order shown.
    ''' </summary>
    Public Class TPResults
        Public Title As String
        Public Denominator As Integer = 0
        Friend oResults As New SortedList(Of String, TPResult)
        Friend oUnSortedResults As New List(Of TPResult)

        Public ReadOnly Property Results() As SortedList(Of String, TPResult)
            Get
                Return oResults
            End Get
        End Property

        Public ReadOnly Property UnsortedResults() As List(Of TPResult)
            Get
                Return oUnSortedResults
            End Get
        End Property

        Public Function GetAnswers() As String()
            Return oUnSortedResults.Select(Function(oResult) oResult.Name).ToArray
        End Function

        Public Function GetCounts() As Double()
            Return oUnSortedResults.Select(Function(oResult) CDbl(oResult.Count)).ToArray
        End Function
    End Class

    Public Class TPAnswer
        Public Question As TPQuestion
        Public Text As String
        Public TextAlias As String
        Public ValueType As eValueType = eValueType.NoValue
        ''' <summary>
        ''' -1 means the answer is matched to nothing.
        ''' </summary>
        Public MatchIndex As Integer = -1
        Private dPoints As Double = 0

        Public Sub New(ByVal oQuestion As TPQuestion, ByVal sText As String)
            Question = oQuestion
            Text = sText
        End Sub

        ''' <summary>
        ''' Setting points makes the answer a Value answer; the Add methods set ValueType after
        ''' the points, and Load sets only the points for a numeric value.
        ''' </summary>
        Public Property Points() As Double
            Get
                Return dPoints
            End Get
            Set(ByVal value As Double)
                dPoints = value
                ValueType = eValueType.Value
            End Set
        End Property

        ''' <summary>
        ''' The form saved in the value attribute: "correct", "incorrect", "no value" or the points.
        ''' </summary>
        Public ReadOnly Property Value() As String
            Get
                Select Case ValueType
                    Case eValueType.Correct
                        Return "correct"
                    Case eValueType.Incorrect
                        Return "incorrect"
                    Case eValueType.Value
                        Return CStr(dPoints)
                    Case Else
                        Return "no value"
                End Select
            End Get
        End Property
    End Class

    Public Class TPScoringInfo
        Public Correct As Double = 1
        Public Incorrect As Double = 0
        Public DefaultScore As Double = 0
        Public KeywordValue As Double = 0
        Public KeywordValueType As eValueType = eValueType.NoValue
        Public SpeedScoring As Boolean = False
    End Class

    Public Class TPStandard
        Public GUID As Guid
        Public Text As String

        Public Sub New(ByVal gGUID As Guid, ByVal sText As String)
            GUID = gGUID
            Text = sText
        End Sub
    End Class

    Public Class TPUserFeedback
        Public ID As String
        Public Message As String
        Public Time As Date
    End Class

    ''' <summary>
    ''' Questions kept and skipped by kind while a session or question list is read.
    ''' </summary>
    Public Class QuestionTypeCounts
        Friend Accepted(QuestionCounts.Speed) As Integer
        Friend Skipped(QuestionCounts.Speed) As Integer

        Public Sub AddAccepted(ByVal eType As QuestionCounts)
            Accepted(eType) += 1
        End Sub

        Public Sub AddSkipped(ByVal eType As QuestionCounts)
            Skipped(eType) += 1
        End Sub
    End Class

    Public Interface iTPSessionWatcher
        Sub NewQuestion(ByVal oQuestion As TPQuestion)
        Sub NewParticipant(ByVal oParticipant As TPParticipant)
        Sub WarningMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
        Sub ErrorMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
        Sub ProgressMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    End Interface

    Public Interface ITPParticipantDisplay
        Sub AddParticipant(ByVal oPart As TPParticipant)
        Sub LoadParticipants(ByVal oSource As TPParticipantList)
    End Interface

End Namespace
