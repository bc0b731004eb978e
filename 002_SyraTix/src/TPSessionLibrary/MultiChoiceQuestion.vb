' A multiple-choice question that keeps an ordered answer list. It saves and loads that list as
' XML, either through the DOM or as hand-built backup text. It records keypad responses per
' device, scores them and tallies how many times each answer was chosen. A keypad digit selects an
' answer by position through BulletStyle: with Zero style digit d is index d, otherwise 1..9 map
' to 0..8 and 0 maps to 9. ResponseLength picks the single-response or multi-response path in
' adding, scoring, tallying and MaxPoints. Each response is stored twice, in oResponses under the
' trimmed device ID and in the participant's oResponses under CStr(Key), and both maps are filled
' together.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Xml
Imports System.Threading

Namespace TPSessionLibrary

Public Class MultiChoiceQuestion
    Inherits TPQuestion

#Region "Property Variables"

#Region "Answers"

    ''' <summary>
    ''' Position in this list is the index that keypad digits select, so reordering answers changes
    ''' which digit picks which answer.
    ''' </summary>
    Friend oAnswers As New List(Of TPAnswer)
#End Region

#Region "Results"
    ''' <summary>
    ''' A Semaphore(1,1) used as a mutex by AddResponse and GetMultipleResults. It has no owning
    ''' thread, so code holding it must not call back into either method, or it waits on itself.
    ''' </summary>
    Private oResponseLock As New Semaphore(1, 1)
#End Region

#End Region

    Public Sub New(ByVal oParent As TPSession)
        MyBase.New(oParent)
    End Sub

#Region "XML File"

    ''' <summary>
    ''' Writes attributes, then children, then an answers element with a count and one answer
    ''' element per entry, then the responses. Load reads back the same attribute and element names
    ''' in any order.
    ''' </summary>
    Public Overrides Sub Save(ByVal oNode As XmlElement)
        SaveAttributes(oNode)
        ' CStr of a Boolean yields "True" or "False", which Load turns back into a BulletStyle
        ' through ReadBoolean.
        oNode.SetAttribute("zerobased", CStr(BulletStyle = eBulletStyle.Zero))
        oNode.SetAttribute("multiresponse", CStr(ResponseLength))
        SaveChildren(oNode)

        Dim Answer As TPAnswer

        Dim oAnswersNode As XmlElement = oNode.OwnerDocument.CreateElement("answers")
        oNode.AppendChild(oAnswersNode)
        oAnswersNode.SetAttribute("count", CStr(oAnswers.Count))

        Dim oAnswerNode As XmlElement
        Dim oDataNode As XmlElement

        For Each Answer In Answers
            oAnswerNode = oNode.OwnerDocument.CreateElement("answer")
            ' Load accepts "no value" or empty, "correct" or "incorrect" for this attribute; any
            ' other value is parsed as a number into Points.
            oAnswerNode.SetAttribute("value", Answer.Value)

            oDataNode = oNode.OwnerDocument.CreateElement("text")
            oDataNode.InnerText = Answer.Text
            oAnswerNode.AppendChild(oDataNode)

            oDataNode = oNode.OwnerDocument.CreateElement("alias")
            oDataNode.InnerText = Answer.TextAlias
            oAnswerNode.AppendChild(oDataNode)

            oAnswersNode.AppendChild(oAnswerNode)
        Next

        SaveResponses(oNode)
    End Sub

    ''' <summary>
    ''' Builds the same question structure as Save, but as text in sbData. Answer text and alias
    ''' pass through SecurityElement.Escape because they are appended straight into the markup,
    ''' while the value attribute goes through AttributeString.
    ''' </summary>
    Public Overrides Sub SaveBackup(ByRef sbData As System.Text.StringBuilder)
        sbData.Append("<question")
        SaveAttributesBackup(sbData)
        sbData.AppendLine(">")
        SaveChildrenBackup(sbData)

        sbData.Append("<answers")
        AttributeString(sbData, "count", CStr(oAnswers.Count))
        sbData.AppendLine(">")

        Dim Answer As TPAnswer

        For Each Answer In Answers
            sbData.Append("<answer")
            AttributeString(sbData, "value", Answer.Value)
            sbData.AppendLine(">")
            sbData.Append("<text>")
            sbData.Append(System.Security.SecurityElement.Escape(Answer.Text))
            sbData.AppendLine("</text>")
            sbData.Append("<alias>")
            sbData.Append(System.Security.SecurityElement.Escape(Answer.TextAlias))
            sbData.AppendLine("</alias>")
            sbData.AppendLine("</answer>")
        Next

        sbData.AppendLine("</answers>")

        SaveResponsesBackup(sbData)

        sbData.AppendLine("</question>")
    End Sub

    ''' <summary>
    ''' Known attributes set ResponseLength and BulletStyle, and every other attribute goes to
    ''' LoadAttribute. Non-answer children go to LoadChild. Answers are appended to oAnswers without
    ''' clearing it first, so loading into a question that already has answers adds to them.
    ''' </summary>
    Public Overrides Sub Load(ByVal oNode As XmlNode)
        Dim oAttrib As XmlNode
        Dim oNode2 As XmlNode
        Dim Answer As TPAnswer
        Dim oAnswerNode As XmlElement


        For Each oAttrib In oNode.Attributes
            Select Case LCase(oAttrib.Name)
                Case "multiresponse"
                    ResponseLength = CInt(oAttrib.Value)
                Case "zerobased"
                    If ReadBoolean(oAttrib.Value) Then
                        BulletStyle = eBulletStyle.Zero
                    Else
                        BulletStyle = eBulletStyle.Normal
                    End If
                Case Else
                    LoadAttribute(oAttrib)
            End Select
        Next

        For Each oNode2 In oNode.ChildNodes
            Select Case LCase(oNode2.Name)
                Case "answers"
                    ' Each child of answers is read as an XmlElement and must contain text and
                    ' alias elements and a value attribute.
                    For Each oAnswerNode In oNode2.ChildNodes
                        Answer = New TPAnswer(Me, oAnswerNode.GetElementsByTagName("text").Item(0).InnerText)
                        Answer.TextAlias = oAnswerNode.GetElementsByTagName("alias").Item(0).InnerText
                        Select Case LCase(oAnswerNode.Attributes("value").Value)
                            Case "no value", ""
                                Answer.ValueType = eValueType.NoValue
                            Case "correct"
                                Answer.ValueType = eValueType.Correct
                            Case "incorrect"
                                Answer.ValueType = eValueType.Incorrect
                            Case Else
                                ' CDbl parses with the current culture, so a numeric value is read
                                ' back the same way CStr wrote it only under a matching culture.
                                Answer.Points = CDbl(oAnswerNode.Attributes("value").Value)
                        End Select

                        oAnswers.Add(Answer)
                    Next
                Case Else
                    LoadChild(oNode2)
            End Select
        Next
    End Sub

#End Region

#Region "Answer Property"

    Public Overrides ReadOnly Property Answers() As IEnumerable(Of TPAnswer)
        Get
            Return oAnswers
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the index is out of range instead of throwing; MoveAnswer relies on
    ''' this to ignore a bad OldIndex.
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

#End Region

    Public Overrides Sub AddAnswer(ByVal sAnswer As String, Optional ByVal valueType As eValueType = eValueType.NoValue, Optional ByVal Points As Double = 0.0R)
        Dim Answer As New TPAnswer(Me, sAnswer)
        Answer.Points = Points             ' Can assign points even if the question is not graded
        oAnswers.Add(Answer)
        Answer.ValueType = valueType
    End Sub

    ''' <summary>
    ''' List.RemoveAt throws on an out-of-range index, unlike the Answers indexer.
    ''' </summary>
    Public Overrides Sub RemoveAnswer(ByVal Index As Integer)
        oAnswers.RemoveAt(Index)
    End Sub

    Public Overrides Sub ClearAnswers()
        oAnswers.Clear()
    End Sub

    ''' <summary>
    ''' For non-Zero styles the keypad digit is shifted: 1 gives (1+9) Mod 10 = 0, 5 gives 4, and 0
    ''' gives 9. With Zero style the digit is already the index.
    ''' </summary>
    Public Overrides Function AnswerLookup(ByVal Response As Integer) As TPAnswer
        If BulletStyle <> eBulletStyle.Zero Then Response = (Response + 9) Mod 10  ' Convert 'A' (1) to 0 and 0 to 9

        If Response < 0 Or Response >= oAnswers.Count Then Return Nothing

        Return oAnswers(Response)
    End Function

    ''' <summary>
    ''' NewIndex is applied after the answer is removed, and any NewIndex outside the shortened list
    ''' appends. Example with A,B,C: moving 0 to 1 leaves B,C, then inserts at 1 to give B,A,C;
    ''' moving 0 to 2 finds 2 is not below the count of 2 and appends, giving B,C,A.
    ''' </summary>
    Public Overrides Sub MoveAnswer(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        Dim Answer As TPAnswer = Answers(OldIndex)
        If Answer Is Nothing Then Exit Sub

        oAnswers.RemoveAt(OldIndex)
        If 0 <= NewIndex AndAlso NewIndex < oAnswers.Count Then
            oAnswers.Insert(NewIndex, Answer)
        Else
            oAnswers.Add(Answer)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the whole list; a Nothing array leaves it empty. The new answers carry whatever
    ''' value type the TPAnswer constructor gives them.
    ''' </summary>
    Public Overrides Sub SetAnswers(ByVal saAnswers() As String)
        oAnswers.Clear()
        If saAnswers Is Nothing Then Exit Sub
        Dim sAnswer As String

        For Each sAnswer In saAnswers
            oAnswers.Add(New TPAnswer(Me, sAnswer))
        Next
    End Sub

    ''' <summary>
    ''' Only when some answer is marked Correct are the unmarked answers turned into Incorrect, so
    ''' each answer then scores as right or wrong. Otherwise nothing changes.
    ''' </summary>
    Public Overrides Sub NormalizeValues()
        Dim Answer As TPAnswer

        If HasCorrectAnswer() Then
            For Each Answer In oAnswers
                If Answer.ValueType = eValueType.NoValue Then
                    Answer.ValueType = eValueType.Incorrect
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the test is AnswerNumber = -1, or else a correct answer at an
    ''' index other than AnswerNumber. Example: for answers [Correct, Incorrect], AnswerNumber 0
    ''' returns False and -1 returns True.
    ''' </summary>
    Public Overrides Function HasCorrectAnswer(Optional ByVal AnswerNumber As Integer = -1) As Boolean
        Dim Answer As Integer

        For Answer = 0 To oAnswers.Count - 1
            If oAnswers(Answer).ValueType = eValueType.Correct AndAlso (AnswerNumber = -1 Or AnswerNumber > -1 And Answer <> AnswerNumber) Then
                ' Return true for any correct answer, or for a correct answer other than AnswerNumber if it is > -1
                Return True
            End If
        Next
        Return False
    End Function

#Region "Copy Question"

    ''' <summary>
    ''' Answers are added to the current list through AddAnswer, carrying only text, value type and
    ''' points; TextAlias is not passed on.
    ''' </summary>
    Friend Overrides Sub CopyQuestion(ByVal oSource As TPQuestion)
        Dim Answer As TPAnswer

        MyBase.CopyQuestion(oSource)
        For Each Answer In oSource.Answers
            AddAnswer(Answer.Text, Answer.ValueType, Answer.Points)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Single response: the best answer's points. With duplicates allowed, the best answer can be
    ''' picked every time, so it is multiplied by ResponseLength. Otherwise it is the sum of the
    ''' ResponseLength best distinct answers: values 2,5,1 with ResponseLength 2 sort to 1,2,5,
    ''' reverse to 5,2,1 and give 7. Because Score starts at 0, the first two cases never return
    ''' less than 0.
    ''' </summary>
    Public Overrides ReadOnly Property MaxPoints() As Double
        Get
            Dim Score As Double = 0
            Dim dummy As Double
            Dim Answer As TPAnswer
            Dim i As Integer

            If ResponseLength = 1 Then
                For Each Answer In oAnswers
                    dummy = AnswerPoints(Answer)
                    If dummy > Score Then Score = dummy
                Next
                Return Score
            End If

            If AllowDuplicates Then
                For Each Answer In oAnswers
                    dummy = AnswerPoints(Answer)
                    If dummy > Score Then Score = dummy
                Next
                Return Score * ResponseLength
            End If

            ' Get points for the best answers down to the ResponseLength

            ' Get the answers
            Dim oTempList As New List(Of Double)
            For Each Answer In oAnswers
                oTempList.Add(AnswerPoints(Answer))
            Next

            ' Sort and reverse the list
            oTempList.Sort()
            oTempList.Reverse()
            For i = 0 To ResponseLength - 1
                Score += oTempList(i)
            Next
            Return Score
        End Get
    End Property

    ''' <summary>
    ''' What one answer earns when scored: a correct or incorrect answer earns the scoring values.
    ''' </summary>
    Private Function AnswerPoints(ByVal Answer As TPAnswer) As Double
        ' Any other value type, NoValue included, returns the answer's own Points.
        Select Case Answer.ValueType
            Case eValueType.Correct
                Return ScoringInfo.Correct
            Case eValueType.Incorrect
                Return ScoringInfo.Incorrect
            Case Else
                Return Answer.Points
        End Select
    End Function

#Region "Results"

#Region "Type"

    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            ' The reported type follows ResponseLength alone and ignores how many answers exist.
            If ResponseLength = 1 Then Return eQuestionType.SingleResponse
            Return eQuestionType.MultiResponse
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Response must occur within the Valid string. Returns Nothing when the response is rejected,
    ''' when it is unchanged, or when CheckAddParticipant gives no participant. A changed answer
    ''' updates the existing TPResponse in place.
    ''' </summary>
    Private Function AddSingleResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
        If Not Valid.Contains(Response) Then Return Nothing

        Dim oResult As TPResponse

        If oResponses.ContainsKey(DeviceID) Then
            oResult = oResponses(DeviceID)

            ' Sending the same answer again is not treated as a new response; callers get Nothing
            ' and the stored time is kept.
            If oResult.Response = Response Then Return Nothing

            oResult.Response = Response
            oResult.Time = TimeStamp
            Return oResult
        End If

        oResult = New TPResponse
        oResult.Participant = Parent.ParticipantList.CheckAddParticipant(DeviceID)
        If oResult.Participant Is Nothing Then
            Return Nothing
        End If
        oResult.Question = Me
        oResult.Response = Response
        oResult.Time = TimeStamp
        ' The response is entered in this question's map and in the participant's map under the
        ' question key, so either side can find it.
        oResponses.Add(DeviceID, oResult)
        oResult.Participant.oResponses.Add(CStr(Key), oResult)
        Return oResult
    End Function

    ' bAddSingleResponse variable is used to store whether we are, or are not capable of
    ' adding a single response.

    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
        Dim i As Integer

        ' Asked is set before any validation, so even a rejected response marks the question as
        ' asked.
        Asked = True

        Static bAddSingleResponse As Boolean = False

        If bAddSingleResponse Then
        Else
            bAddSingleResponse = True
        End If

        ' Leading zeros are trimmed so device IDs such as "007" and "7" map to the same key.
        DeviceID = LTrimZeros(DeviceID)

        oResponseLock.WaitOne()

        ' The Finally releases the lock on every exit, including the Returns inside the Try. Any
        ' exception is swallowed by the empty Catch, and control falls through to Return Nothing.
        Try
            If ResponseLength = 1 Then
                Return AddSingleResponse(DeviceID, Response, TimeStamp)
            Else
                Dim NewResponse As String = ""
                ' A Nothing response calls Remove on this device's existing response and always
                ' returns Nothing.
                If Response Is Nothing Then
                    If oResponses.ContainsKey(DeviceID) Then
                        Dim oDummy As TPResponse = oResponses(DeviceID)
                        oDummy.Remove()
                    End If
                    Return Nothing
                End If

                ' Characters not found in Valid are dropped and the rest keep their order; for
                ' example, if Valid holds the digits, "1x3" becomes "13".
                For i = 0 To Response.Length - 1                                    ' Get all the valid values from the response
                    If Valid.Contains(Response.Chars(i)) Then
                        NewResponse = NewResponse & CStr(Response.Chars(i))
                    End If
                Next

                If NewResponse = "" Then Return Nothing                             ' There are no valid responses

                Dim oResult As TPResponse

                If oResponses.ContainsKey(DeviceID) Then
                    oResult = oResponses(DeviceID)
                Else
                    ' An unknown device is rejected when AcceptNewDevices is False. Otherwise
                    ' InternalAddParticipant supplies the participant for both known and newly
                    ' added devices.
                    If Not Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) Then
                        If Parent.AcceptNewDevices Then
                            Parent.ParticipantList.InternalAddParticipant(DeviceID)
                        Else
                            Return Nothing
                        End If
                    End If
                    oResult = New TPResponse
                    oResult.Participant = Parent.ParticipantList.InternalAddParticipant(DeviceID)
                    oResult.Question = Me
                    ' The new response starts empty so the merge below treats it as having no
                    ' prior choices.
                    oResult.Response = ""
                    oResponses.Add(DeviceID, oResult)
                    oResult.Participant.oResponses.Add(CStr(Key), oResult)
                End If

                If AllowDuplicates Then
                    ' The new choices are appended and only the last ResponseLength kept: stored
                    ' "12", new "34", ResponseLength 3 gives "1234", then "234".
                    oResult.Response = Right(oResult.Response & NewResponse, ResponseLength)
                Else
                    ' Each new character is added only if not already present, trimming to the
                    ' last ResponseLength each time. Stored "12" with new "231" and length 3 skips
                    ' 2, adds 3 to give "123", then skips 1. Stored "123" with new "4" gives
                    ' "234".
                    Response = oResult.Response
                    For i = 0 To NewResponse.Length - 1
                        If Not Response.Contains(NewResponse.Chars(i)) Then   ' Check whether it is already in the response
                            Response = Right(Response & NewResponse.Chars(i), ResponseLength)
                        End If
                    Next
                    oResult.Response = Response
                End If
                oResult.Time = TimeStamp
                Return oResult
            End If
        Catch
        Finally
            oResponseLock.Release()
            bAddSingleResponse = False
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An unparsable response scores ScoringInfo.Incorrect when the question is graded and 0 with
    ''' NoValue otherwise. A parsed digit is mapped to an answer index like AnswerLookup does.
    ''' </summary>
    Private Function ScoreSingle(ByVal response As TPResponse) As Double
        Dim iResponse As Integer

        Try
            iResponse = CInt(response.Response)
        Catch ex As Exception
            If IsGraded Then
                response.Points = ScoringInfo.Incorrect
                response.State = eValueType.Incorrect
            Else
                response.Points = 0.0R
                response.State = eValueType.NoValue
            End If
            Return response.Points
        End Try

        If BulletStyle <> eBulletStyle.Zero Then
            iResponse -= 1
            If iResponse = -1 Then iResponse = 9
        End If

        ' An index past the last answer returns 0 and leaves the response's Points and State
        ' unchanged.
        If iResponse >= oAnswers.Count Then Return 0

        Select Case oAnswers(iResponse).ValueType
            Case eValueType.Correct
                response.Points = ScoringInfo.Correct
                response.State = eValueType.Correct
            Case eValueType.Incorrect
                response.Points = ScoringInfo.Incorrect
                response.State = eValueType.Incorrect
            Case eValueType.NoValue
                response.Points = CDbl(0.0)
                response.State = eValueType.NoValue
            ' A points-valued answer counts as Correct only when its points are above zero; zero
            ' or negative counts as Incorrect.
            Case eValueType.Value
                response.Points = oAnswers(iResponse).Points
                If response.Points > 0.0R Then
                    response.State = eValueType.Correct
                Else
                    response.State = eValueType.Incorrect
                End If
        End Select
        Return response.Points
    End Function

    ''' <summary>
    ''' Multi-response scoring sums every chosen answer. The state is Correct only if no Incorrect
    ''' was seen; one Incorrect makes the whole response Incorrect. Example in normal style with
    ''' answers [Correct, Incorrect] and response "12": the sum is Correct plus Incorrect and the
    ''' state is Incorrect.
    ''' </summary>
    Public Overrides Function Score(ByVal Response As TPResponse) As Double
        Dim iResponse As Integer
        Dim c As Char

        If ResponseLength = 1 Then
            ' Assigning to the function name sets the return value, and Exit Function returns it.
            Score = ScoreSingle(Response)
            Exit Function
        End If

        Dim sum As Double = 0
        Dim State As eValueType = eValueType.NoValue

        For Each c In Response.Response
            ' The character's code minus the code of "0" gives its digit, so "7" gives 7 before
            ' the bullet-style shift.
            iResponse = Asc(c) - Asc("0")

            If BulletStyle <> eBulletStyle.Zero Then
                iResponse -= 1
                If iResponse = -1 Then iResponse = 9
            End If

            If iResponse < oAnswers.Count Then
                Select Case oAnswers(iResponse).ValueType
                    Case eValueType.Correct
                        sum += ScoringInfo.Correct
                        If State = eValueType.NoValue Then State = eValueType.Correct
                    Case eValueType.Incorrect
                        sum += ScoringInfo.Incorrect
                        State = eValueType.Incorrect
                    Case eValueType.NoValue
                        sum += 0.0R
                    Case eValueType.Value
                        sum += oAnswers(iResponse).Points
                        If oAnswers(iResponse).Points <= 0.0R Then
                            State = eValueType.Incorrect        ' Once you get an incorrect then you always get an incorrect because it is "any correct"
                        Else
                            If State = eValueType.NoValue Then
                                State = eValueType.Correct
                            End If
                        End If
                End Select
            End If
        Next
        Response.Points = sum
        Response.State = State
        Score = sum
    End Function

    ''' <summary>
    ''' Counts one-character responses by digit, then builds one TPResult per position of Valid.
    ''' Each result is named by the answer text at that position, or by the index if there is no
    ''' answer, and its count comes from the digit that selects that position.
    ''' </summary>
    Private Function GetSingleResults() As TPResults
        Dim i As Integer
        ' Dim Value(10) declares 11 slots, indices 0 through 10.
        Dim Value(10) As Integer    ' We are just counting 0-10
        Dim oResponse As TPResponse
        Dim oResult As TPResult
        Dim oResults As New TPResults

        oResults.Title = Text
        oResults.Denominator = oResponses.Count
        For Each oResponse In oResponses.Values
            If oResponse.Response.Length = 1 Then
                Value(CInt(oResponse.Response)) += 1
            End If
        Next

        ' -1 means no position has a count. The tally loop leaves it at the last position with a
        ' nonzero count.
        iHighestResponse = -1
        For i = 0 To Valid.Length - 1
            If Answers IsNot Nothing AndAlso oAnswers.Count > i Then
                oResult = New TPResult(oAnswers(i).Text)
            Else
                oResult = New TPResult(CStr(i))
            End If

            If BulletStyle = eBulletStyle.Zero Then
                oResult.Count = Value(i)
            Else
                If i = 9 Then
                    oResult.Count = Value(0)
                Else
                    oResult.Count = Value(i + 1)
                End If
            End If
            If oResult.Count > 0 Then iHighestResponse = i

            ' The Valid character is appended to the key so two answers with the same text do not
            ' collide in oResults.
            oResults.oResults.Add(oResult.Name & Valid.Chars(i), oResult)
            oResults.oUnSortedResults.Add(oResult)
        Next

        ' Percentages are based on responders only, or on every participant when non-responders
        ' are included.
        If Not IncludeNonResponders Then
            oResults.Denominator = oResponses.Count
        Else
            oResults.Denominator = Parent.ParticipantList.Count
        End If

        Return oResults
    End Function

    ''' <summary>
    ''' -2 means results were never computed. HighestResponse then runs GetResults first, which sets
    ''' it to -1 or to the last position with a count.
    ''' </summary>
    Private iHighestResponse As Integer = -2

    Public Overrides ReadOnly Property HighestResponse() As Integer
        Get
            If iHighestResponse = -2 Then GetResults()
            Return iHighestResponse
        End Get
    End Property

    ''' <summary>
    ''' Each character of every response counts as one vote, so a response "13" adds to two tallies.
    ''' The tally is taken under oResponseLock so AddResponse cannot change responses mid-count.
    ''' </summary>
    Private Function GetMultipleResults() As TPResults
        Dim i As Integer
        Dim TotalValues As Integer = 0
        Dim Value(10) As Integer    ' We are just counting 0-10
        Dim oResponse As TPResponse
        Dim oResult As TPResult
        Dim oResults As New TPResults
        Dim col As Integer

        oResults.Title = Text

        oResponseLock.WaitOne()
        Try
            For Each oResponse In oResponses.Values
                For i = 0 To oResponse.Response.Length - 1
                    ' Val of a single digit character yields that digit, which indexes the raw
                    ' digit tally before the bullet-style mapping.
                    col = CInt(Val(oResponse.Response.Chars(i)))
                    Value(col) += 1
                    TotalValues += 1
                Next
            Next
        Finally
            oResponseLock.Release()
        End Try

        iHighestResponse = -1
        For i = 0 To Valid.Length - 1
            If Answers IsNot Nothing AndAlso oAnswers.Count > i Then
                oResult = New TPResult(oAnswers(i).Text)
            Else
                oResult = New TPResult(CStr(i))
            End If

            If BulletStyle = eBulletStyle.Zero Then
                oResult.Count = Value(i)
            Else
                If i = 9 Then
                    oResult.Count = Value(0)
                Else
                    oResult.Count = Value(i + 1)
                End If
            End If

            If oResult.Count > 0 Then iHighestResponse = i

            oResults.oResults.Add(oResult.Name & Valid.Chars(i), oResult)
            oResults.oUnSortedResults.Add(oResult)
        Next

        ' ByResponses divides by the total number of selections rather than respondents: devices
        ' answering "12" and "1" give 3 instead of 2.
        If ByResponses Then
            oResults.Denominator = TotalValues
        ElseIf Not IncludeNonResponders Then
            oResults.Denominator = oResponses.Count
        Else
            oResults.Denominator = Parent.ParticipantList.Count
        End If

        Return oResults
    End Function

    Public Overrides Function GetResults() As TPResults
        If ResponseLength = 1 Then Return GetSingleResults()
        Return GetMultipleResults()
    End Function

    ''' <summary>
    ''' Tallies only the given participants, finding each response through the participant's own map
    ''' under the question key. count holds how many of them answered. This overload does not touch
    ''' iHighestResponse.
    ''' </summary>
    Public Overrides Function GetResults(oList As ICollection(Of TPParticipant)) As TPResults
        Dim oParticipant As TPParticipant
        Dim i As Integer
        Dim TotalValues As Integer = 0
        Dim count As Integer = 0
        Dim Value(10) As Integer    ' We are just counting 0-10
        Dim oResponse As TPResponse
        Dim oResult As TPResult
        Dim oResults As New TPResults
        Dim col As Integer

        oResults.Title = Text

        For Each oParticipant In oList
            If oParticipant.oResponses.ContainsKey(CStr(Key)) Then
                count += 1
                oResponse = oParticipant.oResponses(CStr(Key))
                For i = 0 To oResponse.Response.Length - 1
                    col = CInt(Val(oResponse.Response.Chars(i)))
                    Value(col) += 1
                    TotalValues += 1
                Next
            End If
        Next

        For i = 0 To Valid.Length - 1
            If Answers IsNot Nothing AndAlso oAnswers.Count > i Then
                oResult = New TPResult(oAnswers(i).Text)
            Else
                oResult = New TPResult(CStr(i))
            End If

            If BulletStyle = eBulletStyle.Zero Then
                oResult.Count = Value(i)
            Else
                If i = 9 Then
                    oResult.Count = Value(0)
                Else
                    oResult.Count = Value(i + 1)
                End If
            End If

            oResults.oResults.Add(oResult.Name & Valid.Chars(i), oResult)
            oResults.oUnSortedResults.Add(oResult)
        Next

        If ByResponses Then
            oResults.Denominator = TotalValues
        ElseIf Not IncludeNonResponders Then
            oResults.Denominator = count
        Else
            ' Including non-responders uses every participant in the list, answered or not.
            oResults.Denominator = oList.Count
        End If

        Return oResults
    End Function

#End Region

    ''' <summary>
    ''' An anonymous question is never graded. Otherwise any answer with a value type other than
    ''' NoValue makes it graded, which ScoreSingle uses to score an unparsable response.
    ''' </summary>
    Public Overrides ReadOnly Property IsGraded() As Boolean
        Get
            If Anonymous Then Return False
            Dim oAnswer As TPAnswer

            For Each oAnswer In oAnswers
                If oAnswer.ValueType <> eValueType.NoValue Then Return True
            Next
            Return False
        End Get
    End Property

End Class

End Namespace
