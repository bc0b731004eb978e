' Runs a matching question: each answer has a match text, held at the same position in a separate
' list, and a zero-based MatchIndex naming its correct match. Save and Load round-trip the
' question through XML: an answers element holds text, alias and match for each answer, and a
' keywords element holds the semicolon-joined MatchIndex values, which Load applies only after
' every answer exists. AddResponse filters a device's keys and appends them to its stored
' response, keeping the latest ones; Score compares each key position with the answer at that
' position; the GetResults overloads count responses by how many matches they got right.
' AddAnswer, RemoveAnswer, ClearAnswers, SetAnswers and Load change both lists together.
Imports System.Threading
Imports System.Xml
Namespace TPSessionLibrary
    Public Class MatchingQuestion
        Inherits TPQuestion
        ''' <summary>
        ''' Match texts. List position i pairs with oAnswers(i), but the Matches(Index) property
        ''' reads it 1-based.
        ''' </summary>
        Private oMatches As New List(Of String)
        ''' <summary>
        ''' Answer list; its order fixes which answer each character of a response is scored
        ''' against.
        ''' </summary>
        Friend oAnswers As New List(Of TPAnswer)
        ''' <summary>
        ''' Single-permit semaphore, so only one AddResponse call at a time updates the response
        ''' dictionaries.
        ''' </summary>
        Private oResponseLock As New Semaphore(1, 1)

        Public Sub New(ByVal oParent As TPSession)
            MyBase.New(oParent)
        End Sub

        Public Overrides Sub Save(ByVal oNode As XmlElement)
            SaveAttributes(oNode)
            ' Written as a Boolean; Load reads it back through Common.ReadBoolean into the bullet
            ' style.
            oNode.SetAttribute("zerobased", BulletStyle = eBulletStyle.Zero)
            oNode.SetAttribute("multiresponse", ResponseLength)
            SaveChildren(oNode)
            Dim iCount As Integer, oAnswer As TPAnswer, oParent As XmlElement, oAnswerNode As XmlElement
            Dim oValueNode As XmlElement
            ' One slot per answer for its MatchIndex, so three answers can give the keywords text
            ' "2;0;1".
            Dim sMatches(oAnswers.Count - 1) As String
            'Save the match indexes
            Dim oKeywords As XmlElement = oNode.OwnerDocument.CreateElement("keywords")
            ' The keywords element is appended before answers but filled only after the loop, once
            ' sMatches is complete.
            oNode.AppendChild(oKeywords)
            'Save the answers
            oParent = oNode.OwnerDocument.CreateElement("answers")
            oNode.AppendChild(oParent)
            oParent.SetAttribute("count", oAnswers.Count)
            iCount = 0
            For Each oAnswer In Answers
                'Save the answer
                oAnswerNode = oNode.OwnerDocument.CreateElement("answer")
                oAnswerNode.SetAttribute("value", oAnswer.Value)
                oValueNode = oNode.OwnerDocument.CreateElement("text")
                oValueNode.InnerText = oAnswer.Text
                oAnswerNode.AppendChild(oValueNode)
                oValueNode = oNode.OwnerDocument.CreateElement("alias")
                oValueNode.InnerText = oAnswer.TextAlias
                oAnswerNode.AppendChild(oValueNode)
                oValueNode = oNode.OwnerDocument.CreateElement("match")
                ' Matches is 1-based, so iCount + 1 picks the match text paired with the current
                ' answer.
                oValueNode.InnerText = Matches(iCount + 1)
                oAnswerNode.AppendChild(oValueNode)
                sMatches(iCount) = oAnswer.MatchIndex
                iCount += 1

                oParent.AppendChild(oAnswerNode)
            Next oAnswer
            oKeywords.InnerText = Join(sMatches, ";")
            SaveResponses(oNode)
        End Sub

        Public Overrides Sub Load(ByVal oNode As XmlNode)
            Dim iMatchIndex As Integer
            Dim oChild As XmlNode
            Dim oAttribute As XmlNode
            Dim sKeyword As String = ""
            Dim sKeyWords() As String
            For Each oAttribute In oNode.Attributes
                ' Attribute names are compared in lower case, and any unrecognised attribute goes
                ' to the base class.
                Select Case LCase(oAttribute.Name)
                    Case "multiresponse"
                        ResponseLength = oAttribute.Value
                    Case "zerobased"
                        If (Common.ReadBoolean(oAttribute.Value)) Then
                            BulletStyle = eBulletStyle.Zero
                        Else
                            BulletStyle = eBulletStyle.Normal
                        End If
                    Case Else
                        LoadAttribute(oAttribute)
                End Select
            Next oAttribute
            'Load the children of the question
            For Each oChild In oNode.ChildNodes
                Select Case LCase(oChild.Name)
                    Case "answers"
                        'Have found the answers  load them
                        For Each oAnswerNode As XmlElement In oChild.ChildNodes
                            'Load the answer
                            Dim Answer As New TPAnswer(Me, oAnswerNode.GetElementsByTagName("text").Item(0).InnerText)
                            Answer.TextAlias = oAnswerNode.GetElementsByTagName("alias").Item(0).InnerText
                            ' Match texts are added in answer order, so oMatches stays parallel to
                            ' oAnswers.
                            oMatches.Add(oAnswerNode.GetElementsByTagName("match").Item(0).InnerText)
                            ' Empty or "no value" means NoValue, and "correct" and "incorrect"
                            ' name their types. Any other text is taken as a point value.
                            Select Case LCase(oAnswerNode.Attributes("value").Value)
                                Case "no value", ""
                                    Answer.ValueType = eValueType.NoValue
                                Case "correct"
                                    Answer.ValueType = eValueType.Correct
                                Case "incorrect"
                                    Answer.ValueType = eValueType.Incorrect
                                Case Else
                                    Answer.Points = oAnswerNode.Attributes("value").Value
                            End Select
                            oAnswers.Add(Answer)
                        Next oAnswerNode
                    Case "keywords"
                        sKeyword = oChild.InnerText
                    Case Else
                        LoadChild(oChild)
                End Select
            Next oChild
            ' Keywords are applied after the children loop, so they work whichever element comes
            ' first. With three answers, "1;;0" sets MatchIndex values 1, -1 and 0, and entries
            ' past the answer count are ignored. Without a keywords element, Split of "" yields
            ' one empty entry, so only the first answer gets -1.
            sKeyWords = Split(sKeyword, ";")
            For iMatchIndex = 0 To sKeyWords.Length - 1
                If iMatchIndex < oAnswers.Count Then
                    If sKeyWords(iMatchIndex) = "" Then
                        oAnswers(iMatchIndex).MatchIndex = -1
                    Else
                        ' Val reads the leading number and gives 0 for text that is not numeric.
                        oAnswers(iMatchIndex).MatchIndex = Val(sKeyWords(iMatchIndex))
                    End If
                End If
            Next iMatchIndex
        End Sub

        Public Overrides ReadOnly Property Answers() As IEnumerable(Of TPAnswer)
            Get
                Return oAnswers
            End Get
        End Property

        Public Overrides ReadOnly Property Answers(ByVal Index As Integer) As TPAnswer
            Get
                ' An out-of-range index returns Nothing instead of throwing.
                If Index < 0 OrElse Index >= oAnswers.Count Then Return Nothing
                Return oAnswers(Index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As TPAnswer
            Get
                ' Default property; it delegates to the bounds-checked Answers(Index).
                Return Answers(Index)
            End Get
        End Property

        Public Overrides ReadOnly Property AnswerCount() As Integer
            Get
                Return oAnswers.Count
            End Get
        End Property

        Public Overrides Sub AddAnswer(ByVal sAnswer As String, Optional ByVal valueType As eValueType = eValueType.NoValue, Optional ByVal Points As Double = 0)
            Dim oAnswer As New TPAnswer(Me, sAnswer)
            oAnswer.Points = Points
            oAnswer.ValueType = valueType
            oAnswers.Add(oAnswer)
            ' Each new answer gets an empty match slot, which keeps the two lists the same length.
            oMatches.Add("")
        End Sub

        Public ReadOnly Property Matches(ByVal Index As Integer) As String
            Get
                ' 1-based. Index 0, or any index past the count, gives "".
                If Index < 1 Or Index > oMatches.Count Then Return ""
                Return oMatches(Index - 1)
            End Get
        End Property

        Public ReadOnly Property Matches() As IEnumerable(Of String)
            Get
                Return oMatches
            End Get
        End Property

        Public ReadOnly Property MatchCount() As Integer
            Get
                Return oMatches.Count
            End Get
        End Property

        ''' <summary>
        ''' Index is 1-based for the text but stored 0-based on the answer, so SetMatch("x", 3, a)
        ''' writes oMatches(2) and sets a.MatchIndex to 2. An out-of-range Index changes nothing,
        ''' not even the answer.
        ''' </summary>
        Public Sub SetMatch(ByVal sText As String, ByVal Index As Integer, ByVal oAnswer As TPAnswer)
            If Index < 1 Then Exit Sub
            If Index > oMatches.Count Then Exit Sub
            oMatches(Index - 1) = sText
            If Not oAnswer Is Nothing Then oAnswer.MatchIndex = Index - 1
        End Sub

        ''' <summary>
        ''' List lengths are kept. Texts are blanked, and each MatchIndex becomes -1, which Score
        ''' never derives from a digit key.
        ''' </summary>
        Public Sub ClearMatches()
            Dim oAnswer As TPAnswer
            For iMatch As Integer = 0 To oMatches.Count - 1
                oMatches(iMatch) = ""
            Next iMatch
            For Each oAnswer In oAnswers
                oAnswer.MatchIndex = -1
            Next oAnswer
        End Sub

        Public Overrides Sub RemoveAnswer(ByVal Index As Integer)
            ' Removes the same position from both lists; List.RemoveAt throws if Index is out of
            ' range.
            oAnswers.RemoveAt(Index)
            oMatches.RemoveAt(Index)
        End Sub

        Public Overrides Sub ClearAnswers()
            oAnswers.Clear()
            oMatches.Clear()
        End Sub


        ''' <summary>
        ''' In normal style keys are 1-based and 0 means the tenth answer: (Response + 9) Mod 10
        ''' maps 1 to 0, 9 to 8 and 0 to 9. Zero style uses the key as the index.
        ''' </summary>
        Public Overrides Function AnswerLookup(ByVal Response As Integer) As TPAnswer
            If BulletStyle <> eBulletStyle.Zero Then
                Response = (Response + 9) Mod 10
            End If

            If Response < 0 Or Response >= oAnswers.Count Then Return Nothing
            Return oAnswers(Response)
        End Function

        Public Overrides Sub MoveAnswer(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
            Dim oAnswer As TPAnswer
            oAnswer = Answers(OldIndex)
            If oAnswer Is Nothing Then Exit Sub
            ' NewIndex counts in the list after removal. Moving index 0 to 3 among four answers
            ' leaves three, and 3 is not below 3, so the answer goes to the end. Only oAnswers is
            ' reordered, and each answer keeps its own MatchIndex.
            oAnswers.RemoveAt(OldIndex)
            If NewIndex >= 0 AndAlso NewIndex < oAnswers.Count Then
                oAnswers.Insert(NewIndex, oAnswer)
            Else
                oAnswers.Add(oAnswer)
            End If
        End Sub

        Public Overrides Sub SetAnswers(ByVal saAnswers() As String)
            Dim sAnswer As String
            ' All answers are replaced by plain ones with empty matches; passing Nothing just
            ' clears them.
            oAnswers.Clear()
            oMatches.Clear()
            If Not saAnswers Is Nothing Then
                For Each sAnswer In saAnswers
                    oAnswers.Add(New TPAnswer(Me, sAnswer))
                    oMatches.Add("")
                Next sAnswer
            End If
        End Sub

        Friend Overrides Sub CopyQuestion(ByVal oSource As TPQuestion)
            MyBase.CopyQuestion(oSource)
            Dim oAnswer As TPAnswer
            ' CType throws if the source is not a MatchingQuestion.
            Dim oMatchQuestion As MatchingQuestion = CType(oSource, MatchingQuestion)
            Dim sMatch As String
            ' Existing matches are kept, so copying starts at the first slot that AddAnswer will
            ' create for the source answers.
            Dim iMatch As Integer = oMatches.Count
            For Each oAnswer In oSource.Answers
                AddAnswer(oAnswer.Text, oAnswer.ValueType, oAnswer.Points)
                oAnswers(oAnswers.Count - 1).MatchIndex = oAnswer.MatchIndex
            Next oAnswer
            For Each sMatch In oMatchQuestion.Matches
                ' Source matches beyond the created slots are skipped.
                If iMatch < oMatches.Count Then oMatches(iMatch) = sMatch
                iMatch += 1
            Next sMatch
        End Sub

        Public Overrides ReadOnly Property MaxPoints() As Double
            Get
                Dim oAnswer As TPAnswer  'Answer being processed
                ' Sums every answer's Points, whatever its ValueType, using the property name as
                ' the return variable.
                MaxPoints = 0
                For Each oAnswer In oAnswers
                    MaxPoints += oAnswer.Points
                Next oAnswer

            End Get
        End Property

        Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
            Get
                Return eQuestionType.Matching
            End Get
        End Property

        Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TPResponse
            ' Asked is set even when the response is later rejected.
            Asked = True
            Static AddingResponseLock As Boolean = False
            If Not AddingResponseLock Then AddingResponseLock = True

            ' The trimmed ID is the key for both oResponses and the participant lookup.
            DeviceID = Common.LTrimZeros(DeviceID)
            ' The wait comes before the Try, and the Finally releases the semaphore on every
            ' return inside it.
            oResponseLock.WaitOne()

            Try
                ' A Nothing response withdraws this device's existing response through Remove.
                If Response Is Nothing Then
                    If oResponses.ContainsKey(DeviceID) Then
                        Dim oResp As TPResponse = oResponses(DeviceID)
                        oResp.Remove()
                    End If
                    Return Nothing
                End If
                Dim Index As Integer
                Dim sResponse As String = ""
                Dim oOldresponse As TPResponse
                For Index = 0 To Response.Length - 1
                    ' Only characters in Valid are kept. If none remain, the stored response is
                    ' left as it was.
                    If Valid.Contains(Response.Chars(Index)) Then
                        sResponse = sResponse & Response.Chars(Index)
                    End If
                Next Index

                If sResponse = "" Then Return Nothing

                Dim oParticipant As TPParticipant
                If (oResponses.ContainsKey(DeviceID)) Then
                    oOldresponse = oResponses(DeviceID)
                Else
                    'Add a new Participant
                    If Not Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) Then
                        If Parent.AcceptNewDevices = True Then
                            Parent.ParticipantList.InternalAddParticipant(DeviceID)
                        Else
                            Return Nothing
                        End If
                    End If
                    oOldresponse = New TPResponse
                    oParticipant = Parent.ParticipantList.InternalAddParticipant(DeviceID)
                    oOldresponse.Participant = oParticipant
                    oOldresponse.Question = Me
                    oOldresponse.Response = ""

                    oResponses.Add(DeviceID, oOldresponse)
                    ' The response is filed both here by device and on the participant by this
                    ' question's Key.
                    oOldresponse.Participant.oResponses.Add(Key, oOldresponse)
                End If
                ' New keys are appended and only the last answer-count characters kept. With three
                ' answers, "12" plus "34" gives "1234", so "234" is stored, and resent keys push
                ' out the oldest.
                oOldresponse.Response = Right(oOldresponse.Response & sResponse, oAnswers.Count)
                oOldresponse.Time = TimeStamp
                Return oOldresponse
            Catch ex As Exception
            Finally
                oResponseLock.Release()
                AddingResponseLock = False
            End Try
            Return Nothing
        End Function

        Public Overrides Function Score(ByVal Response As TPResponse) As Double
            Dim ResponseChars As String = Response.Response
            Dim CurrentChar As Char
            Dim CharIndex As Integer
            Dim ResponseIndex As Integer
            Dim dPoints As Double = 0
            Dim GoodMatches As Integer = 0
            Dim dMaxScore As Double
            Dim eValueType As eValueType = eValueType.NoValue

            ResponseIndex = 0
            For Each CurrentChar In ResponseChars
                ' Character position i is the pick for answer i. A digit gives its value, so '3'
                ' gives 3. In normal style the value shifts down one and '0' becomes 9, so '3'
                ' gives 2 and '0' gives 9.
                CharIndex = (Asc(CurrentChar) - 48)
                If BulletStyle <> eBulletStyle.Zero Then
                    CharIndex -= 1
                    If CharIndex = -1 Then CharIndex = 9
                End If

                If oAnswers(ResponseIndex).MatchIndex = CharIndex Then
                    GoodMatches += 1
                    ' Correct adds ScoringInfo.Correct and Incorrect adds nothing. Value adds
                    ' Points, and non-positive Points marks the response Incorrect.
                    Select Case oAnswers(ResponseIndex).ValueType
                        Case eValueType.Correct
                            dPoints += ScoringInfo.Correct
                            If eValueType = eValueType.NoValue Then eValueType = eValueType.Correct
                        Case eValueType.Incorrect
                        Case eValueType.NoValue
                            dPoints += 0
                        Case eValueType.Value
                            dPoints += oAnswers(ResponseIndex).Points
                            If (oAnswers(ResponseIndex).Points <= 0) Then
                                eValueType = eValueType.Incorrect
                            Else
                                If eValueType = eValueType.NoValue Then eValueType = eValueType.Correct
                            End If
                    End Select
                Else
                    ' Any mismatch makes the state Incorrect, and later hits cannot undo it
                    ' because they only upgrade from NoValue. Two hits out of three gives
                    ' GoodMatches 2 and Incorrect.
                    eValueType = eValueType.Incorrect
                End If
                ResponseIndex += 1
            Next CurrentChar
            'Fewer characters than answers means the responder left something out
            If ResponseIndex < oAnswers.Count Then
                eValueType = eValueType.Incorrect
            End If
            ' Results are stored on the response as well as returned.
            Response.Points = dPoints
            Response.State = eValueType
            Response.GoodMatches = GoodMatches
            Return dPoints
        End Function

        Private Function GetMultipleResults() As TPResults
            Dim iNonResponders As Integer = 0
            Dim Index As Integer
            Dim iCorrectMatches As Integer()
            Dim oResult As TPResult

            ' Eleven buckets, indexed 0 to 10, counting responses by GoodMatches.
            iCorrectMatches = New Integer(10) {}

            GetMultipleResults = New TPResults()
            GetMultipleResults.Title = Text
            For Each oResponse As TPResponse In oResponses.Values
                iCorrectMatches(oResponse.GoodMatches) += 1
            Next oResponse
            ' Listed from 10 down, so the best results come first; empty buckets are skipped, and
            ' names like "Matched 3" are the dictionary keys.
            For Index = 10 To 0 Step -1
                If iCorrectMatches(Index) > 0 Then
                    oResult = New TPResult("Matched " & Index)
                    oResult.Count = iCorrectMatches(Index)
                    GetMultipleResults.oResults.Add(oResult.Name, oResult)
                    GetMultipleResults.oUnSortedResults.Add(oResult)
                End If
            Next Index
            If IncludeNonResponders = False Then
                ' The denominator is either everyone who responded or every participant in the
                ' session.
                GetMultipleResults.Denominator = oResponses.Count
            Else
                GetMultipleResults.Denominator = Parent.ParticipantList.Count
            End If
            Return GetMultipleResults
        End Function

        Public Overrides Function GetResults() As TPResults
            Return GetMultipleResults()
        End Function

        ''' <summary>
        ''' Same histogram, limited to the listed participants who have a response.
        ''' </summary>
        Public Overrides Function GetResults(ByVal oList As ICollection(Of TPParticipant)) As TPResults
            Dim iNonResponders As Integer = 0
            Dim Index As Integer
            Dim iCorrectMatches As Integer()
            Dim oResult As TPResult
            iCorrectMatches = New Integer(10) {}
            Dim GetMultipleResults As New TPResults()
            GetMultipleResults.Title = Text
            For Each oParticipant As TPParticipant In oList
                ' Only the listed participants are counted, and the denominator below counts over them.
                Dim oResponse As TPResponse = Nothing
                oResponses.TryGetValue(oParticipant.DeviceID, oResponse)
                If Not oResponse Is Nothing Then
                    iCorrectMatches(oResponse.GoodMatches) += 1
                End If
            Next oParticipant
            For Index = 10 To 0 Step -1
                If iCorrectMatches(Index) > 0 Then
                    oResult = New TPResult("Matched " & Index)
                    oResult.Count = iCorrectMatches(Index)
                    GetMultipleResults.oResults.Add(oResult.Name, oResult)
                    GetMultipleResults.oUnSortedResults.Add(oResult)
                End If
            Next Index
            If IncludeNonResponders = False Then
                ' The bucket sum is the number of listed participants who responded; otherwise the
                ' whole list counts.
                GetMultipleResults.Denominator = iCorrectMatches.Sum()
            Else
                GetMultipleResults.Denominator = oList.Count
            End If
            Return GetMultipleResults
        End Function

        Public Overrides ReadOnly Property IsGraded() As Boolean
            Get
                For Each oAnswer As TPAnswer In oAnswers
                    ' Graded once any answer has a value type; no answers gives False.
                    If oAnswer.ValueType <> eValueType.NoValue Then Return True
                Next oAnswer
                Return False
            End Get
        End Property
    End Class

End Namespace
