' Models a wager question: each participant's keypad response picks a stake, and scoring writes
' that stake (0 to 1) onto the participant and flags the session's ActiveWager instead of awarding
' points. Answers live in an ordered list whose positions link keys to answers in AnswerLookup,
' Score and GetResults, mapped differently for zero-based and normal bullet styles. AddResponse
' keeps one response per device, Load and Save carry answers in an answers element with text and
' alias children, and GetResults tallies keys per answer position.
Namespace TPSessionLibrary

Public Class WagerQuestion
	Inherits TPQuestion

	''' <summary>
	''' Answer order matters: a position here is what a key maps to in lookup, scoring and results.
	''' </summary>
	Friend oAnswers As New System.Collections.Generic.List(Of TPAnswer)

	Public Sub New(ByVal oParent As TPSession)
		MyBase.New(oParent)
	End Sub

	Public Overrides ReadOnly Property Answers() As System.Collections.Generic.IEnumerable(Of TPAnswer)
		Get
			Return oAnswers
		End Get
	End Property
    ''' <summary>
    ''' An out-of-range index yields Nothing instead of throwing, which MoveAnswer uses to ignore a
    ''' bad OldIndex.
    ''' </summary>
    Public Overrides ReadOnly Property Answers(ByVal Index As Integer) As TPAnswer
        Get
            If Index < 0 OrElse Index >= oAnswers.Count Then Return Nothing
            Return oAnswers(Index)
        End Get
    End Property


    Public Overrides ReadOnly Property AnswerCount() As Integer
		Get
			Return oAnswers.Count
		End Get
	End Property

    Public Overrides Sub AddAnswer(ByVal sAnswer As String, Optional ByVal valueType As eValueType = eValueType.NoValue, Optional ByVal Points As Double = 0.0)
        Dim Answer As New TPAnswer(Me, sAnswer)
        Answer.Points = Points
        Answer.ValueType = valueType
		oAnswers.Add(Answer)
	End Sub

	Public Overrides Sub RemoveAnswer(ByVal Index As Integer)
		oAnswers.RemoveAt(Index)
	End Sub

	Public Overrides Sub ClearAnswers()
		oAnswers.Clear()
	End Sub

	Public Overrides Function AnswerLookup(ByVal Response As Integer) As TPAnswer
		' On normal keypads key 1 maps to position 0 and key 0 to position 9, since (1+9) Mod 10 =
		' 0 and (0+9) Mod 10 = 9; zero-based keypads use the key as the position.
		If BulletStyle <> eBulletStyle.Zero Then Response = (Response + 9) Mod 10
		If Response < 0 Or Response >= oAnswers.Count Then Return Nothing
		Return oAnswers(Response)
	End Function

	Public Overrides Sub MoveAnswer(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
		Dim Answer As TPAnswer = Me.Answers(OldIndex)
		If Answer Is Nothing Then Return
		oAnswers.RemoveAt(OldIndex)
		' NewIndex counts in the list after removal, and an out-of-range value appends, so moving
		' index 0 to 3 in a four-answer list leaves three items and puts the answer last.
		If NewIndex >= 0 AndAlso NewIndex < oAnswers.Count Then oAnswers.Insert(NewIndex, Answer) Else oAnswers.Add(Answer)
	End Sub

	Public Overrides Sub SetAnswers(ByVal saAnswers() As String)
		' Replaces every answer with a plain text one; no points or value type are set here.
		oAnswers.Clear()
		If saAnswers IsNot Nothing Then
			Dim sAnswer As String
			For Each sAnswer In saAnswers
				oAnswers.Add(New TPAnswer(Me, sAnswer))
			Next
		End If
	End Sub

	Public Overrides Sub Save(ByVal oNode As System.Xml.XmlElement)
		SaveAttributes(oNode)
		' zerobased is written as the Boolean's string and read back through Common.ReadBoolean;
		' multiresponse is always written as 1, and Load reads it into ResponseLength.
		oNode.SetAttribute("zerobased", CStr(Me.BulletStyle = eBulletStyle.Zero))
		oNode.SetAttribute("multiresponse", CStr(1))
		SaveChildren(oNode)

		Dim oTPAnswer As TPAnswer
		Dim oAnswersNode As System.Xml.XmlElement = oNode.OwnerDocument.CreateElement("answers")
		oNode.AppendChild(oAnswersNode)

		oAnswersNode.SetAttribute("count", CStr(oAnswers.Count))
		Dim oAnswerNode As System.Xml.XmlElement, oChildNode As System.Xml.XmlElement
		For Each oTPAnswer In Me.Answers
			oAnswerNode = oNode.OwnerDocument.CreateElement("answer")
			' Load reads this back as no value, correct, incorrect, or otherwise a number of
			' points.
			oAnswerNode.SetAttribute("value", oTPAnswer.Value())

			oChildNode = oNode.OwnerDocument.CreateElement("text")
			oChildNode.InnerText = oTPAnswer.Text
			oAnswerNode.AppendChild(oChildNode)

			oChildNode = oNode.OwnerDocument.CreateElement("alias")
			oChildNode.InnerText = oTPAnswer.TextAlias
			oAnswerNode.AppendChild(oChildNode)

			oAnswersNode.AppendChild(oAnswerNode)
		Next
		SaveResponses(oNode)
	End Sub

	Public Overrides Sub Load(ByVal oNode As System.Xml.XmlNode)
		Dim oAttributeNode As System.Xml.XmlNode, oChildNode As System.Xml.XmlNode, oTPAnswer As TPAnswer, oAnswerNode As System.Xml.XmlElement

		For Each oAttributeNode In oNode.Attributes
			Select Case LCase(oAttributeNode.Name)
				Case "multiresponse" : Me.ResponseLength = CInt(oAttributeNode.Value)
				Case "zerobased"
					If Common.ReadBoolean(oAttributeNode.Value) Then Me.BulletStyle = eBulletStyle.Zero Else Me.BulletStyle = eBulletStyle.Normal
				Case Else : Me.LoadAttribute(oAttributeNode)
			End Select
		Next

		For Each oChildNode In oNode.ChildNodes
			Select Case LCase(oChildNode.Name)
				Case "answers"
					' Each answer element is expected to hold text and alias children and a value
					' attribute; an empty value means no value.
					For Each oAnswerNode In oChildNode.ChildNodes
						oTPAnswer = New TPAnswer(Me, oAnswerNode.GetElementsByTagName("text").Item(0).InnerText)
						oTPAnswer.TextAlias = oAnswerNode.GetElementsByTagName("alias").Item(0).InnerText
                        Select Case LCase(oAnswerNode.Attributes("value").Value)
                            Case "no value", ""
                                oTPAnswer.ValueType = eValueType.NoValue
                            Case "correct"
                                oTPAnswer.ValueType = eValueType.Correct
                            Case "incorrect"
                                oTPAnswer.ValueType = eValueType.Incorrect
                            Case Else 'points
                                oTPAnswer.Points = CDbl(oAnswerNode.Attributes("value").Value)
                        End Select
                        Me.oAnswers.Add(oTPAnswer)
					Next
				Case Else : Me.LoadChild(oChildNode)
			End Select
		Next
	End Sub

	Public Overrides Sub Score()
		Me.bScored = True
		Me.Parent.ActiveWager = True
		Dim oParticipant As TPParticipant, oResponse As TPResponse, ResponseValue As Integer
		For Each oParticipant In Me.Parent.ParticipantList.Participants
			' TryGetValue sets oResponse to Nothing when the device has no response, so a value
			' from the previous participant is not carried over.
			oResponses.TryGetValue(oParticipant.DeviceID, oResponse)
			If oResponse Is Nothing Then
				oParticipant.Wager = 0
			Else
				' The value is the answer position plus one, mapped as in AnswerLookup. On zero-based
				' keypads key 1 becomes 2 and stakes 0.25; keys 1-4 stake 0.25 to 1.
				ResponseValue = 0
				If Me.BulletStyle = eBulletStyle.Zero Then
					ResponseValue = CInt(oResponse.Response) + 1
				Else
					' On normal keypads key 1 gives 1 and stakes nothing, keys 2 to 5 give 2 to 5,
					' and key 0 gives (0+9) Mod 10 + 1 = 10, which also stakes nothing.
					ResponseValue = (CInt(oResponse.Response) + 9) Mod 10 + 1
				End If
				Select Case ResponseValue
					Case 2 : oParticipant.Wager = 0.25
					Case 3 : oParticipant.Wager = 0.5
					Case 4 : oParticipant.Wager = 0.75
					Case 5 : oParticipant.Wager = 1
					Case Else : oParticipant.Wager = 0
				End Select
				Score(oResponse)
			End If
		Next
	End Sub

	Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
		' Responses not in Valid are dropped; a repeat from the same device overwrites the stored
		' response and time, so each device keeps one.
		If Not Me.Valid.Contains(Response) Then Return Nothing
        Dim oResponse As TPResponse

		If oResponses.ContainsKey(DeviceID) Then
            oResponse = oResponses.Item(DeviceID)
			oResponse.Response = Response
			oResponse.Time = TimeStamp
			Return oResponse
		End If
		oResponse = New TPResponse
		oResponse.Participant = Me.Parent.ParticipantList.CheckAddParticipant(DeviceID)
		If oResponse.Participant Is Nothing Then Return Nothing
		oResponse.Question = Me
		oResponse.Response = Response
		oResponse.Time = TimeStamp
		oResponses.Add(DeviceID, oResponse)
		' The response is also filed under the participant, keyed by this question's Key.
		oResponse.Participant.oResponses.Add(CStr(Key), oResponse)
		Return oResponse
	End Function

	Public Overrides Function GetResults() As TPResults
		Dim Offset As Integer, Counts(10) As Integer

		Dim oTPResponse As TPResponse, oResult As TPResult, oResults As New TPResults
		oResults.Title = Me.Text
		oResults.Denominator = Me.oResponses.Count

		For Each oTPResponse In Me.oResponses.Values
			' Only single-character responses are tallied, indexed by their digit into Counts,
			' which holds 0 to 10.
			If oTPResponse.Response.Length = 1 Then
				Counts(CInt(oTPResponse.Response)) += 1
			End If
		Next oTPResponse

		For Offset = 0 To Me.Valid.Length - 1
			If Not Me.Answers Is Nothing AndAlso oAnswers.Count > Offset Then
				oResult = New TPResult(oAnswers(Offset).Text)
			Else
				oResult = New TPResult(CStr(Offset))
			End If

			If Me.BulletStyle = eBulletStyle.Zero Then
				oResult.Count = Counts(Offset)
			Else
				' Normal style reads the next key for each position and key 0 for position 9,
				' matching AnswerLookup: position 0 counts key 1.
				If Offset = 9 Then
					oResult.Count = Counts(0)
				Else
					oResult.Count = Counts(Offset + 1)
				End If
			End If

			' The key joins the result name with the position's Valid entry, so equal answer texts
			' can still get distinct keys.
			oResults.oResults.Add(oResult.Name & CStr(Me.Valid(Offset)), oResult)
			oResults.oUnSortedResults.Add(oResult)
		Next
		' Replaces the Denominator set earlier: responders only, or every participant when
		' IncludeNonResponders is set.
		If Me.IncludeNonResponders = False Then
			oResults.Denominator = Me.oResponses.Count
		Else
			oResults.Denominator = Me.Parent.ParticipantList.Count
		End If
		Return oResults
	End Function
    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TPParticipant)) As TPResults
        Return Nothing
    End Function

	''' <summary>
	''' A wager question awards no points itself; Score() calls this for each responder after
	''' setting the stake, zeroing their Points.
	''' </summary>
	Public Overrides Function Score(ByVal Response As TPResponse) As Double
		Response.Points = 0
		Return Response.Points
	End Function

	Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
		Get
			Return eQuestionType.Wager
		End Get
	End Property
End Class
End Namespace
