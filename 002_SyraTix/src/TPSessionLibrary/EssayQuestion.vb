' Free-text question type that records one response per device and produces no results or score.
' AddResponse stores each response under the trimmed device ID in the question's dictionary. It
' also stores it under the question's Key in the participant's dictionary, so both point at the
' same object.
Namespace TPSessionLibrary
Public Class EssayQuestion
    Inherits TPQuestion
    Public Overrides ReadOnly Property TPQuestionType() As SyraTix.TPSessionLibrary.eQuestionType
        Get
            Return eQuestionType.Essay
        End Get
    End Property

    Public Sub New(ByVal oParent As TPSession)
        MyBase.New(oParent)
    End Sub
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
        ' Asked is set before any check, so the question counts as asked even when the response is
        ' then rejected.
        Asked = True
        DeviceID = LTrimZeros(DeviceID)
        Dim oResponse As TPResponse
        ' A repeat answer from the same device overwrites the text and time of the existing entry,
        ' so the latest answer wins and no second entry is made.
        If oResponses.ContainsKey(DeviceID) Then
            oResponse = oResponses(DeviceID)
            oResponse.Response = Response
            oResponse.Time = TimeStamp
            Return oResponse
        Else
            ' An unknown device is registered only when the session accepts new devices. Otherwise
            ' the answer is dropped and Nothing is returned.
            If Not Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) Then
                If Parent.AcceptNewDevices Then Parent.ParticipantList.InternalAddParticipant(DeviceID) : Else : Return Nothing
            End If
            oResponse = New TPResponse
            oResponse.Participant = Parent.ParticipantList.Participants(DeviceID)
            oResponse.Question = Me
            oResponse.Response = Response
            oResponse.Participant.oResponses.Add(Key, oResponse)
            oResponse.Time = TimeStamp
            oResponses.Add(DeviceID, oResponse)
            Return oResponse
        End If
    End Function

    ''' <summary>
    ''' Both overloads return Nothing, so callers get no summary for essay answers.
    ''' </summary>
    Public Overrides Function GetResults() As TPResults
        Return Nothing
    End Function
    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TPParticipant)) As TPResults
        Return Nothing
    End Function

    Public Overrides Function Score(ByVal Response As TPResponse) As Double
        Return 0
    End Function
End Class
End Namespace
