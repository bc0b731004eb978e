' Models a fill-in-the-blank question whose keyword list decides how each free-text response is
' scored and tallied. Keywords live in oAnswers, which AddAnswer, SetAnswers, CopyQuestion or Load
' fill. Save writes them back as one semicolon-joined keywords element, and Load splits that
' element again. AddResponse keeps one response per device in the inherited oResponses dictionary
' and also registers it on the participant under the question key, which the participant-filtered
' GetResults relies on. Score, GetReportResults and the GetResults overloads compare responses to
' keywords or to each other, either exactly or after upper-casing as CaseSensitive decides, and
' FixResults trims the parameterless GetResults output to the configured number of entries.
Option Explicit On
Option Strict On

Imports System.collections.generic


Namespace TPSessionLibrary


    '*******************************************************************************
    '* SHORTANSWERQUESTION - Contains the responses and information for a ShortAnswer
    '* Parent TPQuestion
    '*******************************************************************************
    Public Class ShortAnswerQuestion

        Inherits TPQuestion


        ''' <summary>
        ''' Keywords in insertion order: Score returns on the first one that matches, Save joins
        ''' them in this order, and an empty list makes Score fall back to the keyword value type
        ''' alone.
        ''' </summary>
        Friend oAnswers As New Generic.List(Of TPAnswer)

        ''' <summary>
        ''' Copies the base question data, then appends each source keyword with its text, value
        ''' type and points; the list is not cleared first, so keywords already on this question
        ''' stay ahead of the copied ones.
        ''' </summary>
        Friend Overrides Sub CopyQuestion(ByVal oSource As TPQuestion)
            MyBase.CopyQuestion(oSource)
            For Each oAns As TPAnswer In oSource.Answers
                AddAnswer(oAns.Text, oAns.ValueType, oAns.Points)
            Next
        End Sub

        '****************************
        ' Overrides from TPQuestion
        '****************************

        Public Overrides ReadOnly Property MaxPoints() As Double
            Get
                ' The maximum depends only on the keyword value type, not on the points of
                ' individual keywords; an enum value outside the four cases leaves the getter
                ' without a Return, so it yields the Double default of 0.
                With ScoringInfo
                    Select Case .KeywordValueType
                        Case eValueType.Correct
                            Return .Correct
                        Case eValueType.Incorrect
                            Return .Incorrect
                        Case eValueType.NoValue
                            Return 0
                        Case eValueType.Value
                            Return .KeywordValue
                    End Select
                End With

            End Get
        End Property

        Public Overrides ReadOnly Property IsGraded() As Boolean
            Get
                ' Only the NoValue keyword type makes the question ungraded, even when keywords
                ' exist.
                Return ScoringInfo.KeywordValueType <> eValueType.NoValue
            End Get
        End Property

        Public Overrides Sub Save(ByVal oNode As System.Xml.XmlElement)
            ' Base attributes and children are written around the two fixed attributes, and
            ' responses go last, after the keywords and answers elements.
            SaveAttributes(oNode)

            oNode.SetAttribute("numericresponse", "False")
            oNode.SetAttribute("casesensitive", CStr(CaseSensitive))

            SaveChildren(oNode)

            ' Joins keyword texts with "; ", so "red" and "blue" become "red; blue", which Load
            ' splits on the semicolon and trims back into the same two keywords; a keyword that
            ' itself contains a semicolon would come back as two.
            Dim Text As String = ""
            For Each oAns As TPAnswer In Me.Answers
                If text = "" Then
                    text = oAns.Text
                Else
                    Text &= "; " & oAns.Text
                End If
            Next

            Dim oChNode As Xml.XmlElement

            oChNode = oNode.OwnerDocument.CreateElement("keywords")
            Dim sKeyword As String = ""
            ' The value attribute holds either a type word or, for the Value type, the number
            ' itself (2.5 is written as CStr(2.5)); Load reads these same forms back.
            Select Case ScoringInfo.KeywordValueType
                Case eValueType.Correct : sKeyword = "correct"
                Case eValueType.Incorrect : sKeyword = "incorrect"
                Case eValueType.NoValue : sKeyword = "no value"
                Case eValueType.Value : sKeyword = CStr(ScoringInfo.KeywordValue)
                Case Else : sKeyword = "no value"
            End Select
            oChNode.SetAttribute("value", sKeyword)

            oChNode.InnerText = Text
            oNode.AppendChild(oChNode)

            ' An empty answers element with count 0 is written; Load skips this element, so
            ' keywords travel only through the keywords element.
            oChNode = oNode.OwnerDocument.CreateElement("answers")
            oChNode.SetAttribute("count", CStr(0))
            oNode.AppendChild(oChNode)

            SaveResponses(oNode)
        End Sub


        ''' <summary>
        ''' ShortAnswerQuestion implementation - handles, FillBlank
        ''' </summary>
        Public Overrides Sub Load(ByVal oNode As System.Xml.XmlNode)
            ' Only casesensitive is handled here; every other attribute, including the
            ' numericresponse flag that Save writes, goes to the base LoadAttribute.
            For Each oAttrib As Xml.XmlNode In oNode.Attributes
                Select Case LCase(oAttrib.Name)
                    Case "casesensitive" : Me.CaseSensitive = Common.ReadBoolean(oAttrib.Value)
                    Case Else : LoadAttribute(oAttrib)
                End Select
            Next

            For Each oChild As Xml.XmlNode In oNode.ChildNodes
                Select Case LCase(oChild.Name)
                    Case "keywords"
                        ' Reads the value attribute written by Save. Type words match
                        ' case-insensitively and leave KeywordValue as it was; other numeric text
                        ' such as "3" gives the Value type with 3, and non-numeric text falls back
                        ' to NoValue with 0.
                        Dim Value As String = oChild.Attributes("value").InnerText


                        '''''''''''''''''''''''
                        ' Set Up The Keywords
                        '''''''''''''''''''''''


                        '############################
                        '## Set Keyword Value & Type
                        Select Case Value.ToLower
                            Case "no value", ""
                                ScoringInfo.KeywordValueType = eValueType.NoValue
                            Case "correct"
                                ScoringInfo.KeywordValueType = eValueType.Correct
                            Case "incorrect"
                                ScoringInfo.KeywordValueType = eValueType.Incorrect
                            Case Else
                                ' "value" is assumed to be a number
                                If IsNumeric(Value) Then
                                    ScoringInfo.KeywordValueType = eValueType.Value
                                    ScoringInfo.KeywordValue = CDbl(Value)
                                Else
                                    ScoringInfo.KeywordValueType = eValueType.NoValue
                                    ScoringInfo.KeywordValue = 0
                                End If
                        End Select

                        '############################
                        '## Set Keywords
                        'Grab the entire raw text passed in to by the Keywords node
                        If Not oChild.InnerText Is Nothing Then
                            'The keywords are separated by semicolons (Save writes "; ")
                            Dim saKeywords As String() = Split(oChild.InnerText, ";").Select(Function(s) s.Trim).ToArray
                            ' SetAnswers replaces every existing keyword and restores no
                            ' per-keyword points or value type; empty keywords text still splits
                            ' into one empty string, so the list ends with one empty keyword
                            ' rather than none.
                            SetAnswers(saKeywords)
                        End If

                        ''''''''''''''''''''''''''''''''''
                        ' End Keyword & Keyword value set up
                        ''''''''''''''''''''''''''''''''''

                    Case "answers" '(no longer used) (not output in shortanswers by Powerpoint, and we don't use colors for ShortAnswer Answers as we also do for MultipleChoice)
                    ' Apart from the ignored answers element, every other child goes to the base
                    ' LoadChild.
                    Case Else : LoadChild(oChild)

                End Select
            Next
        End Sub

#Region "    Question Type    "

        Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
            Get
                ' Reported as the FillBlank question type.
                Return eQuestionType.FillBlank
            End Get
        End Property

#End Region

#Region "New code"


        ''' <summary>
        ''' Ties the question to its session, which AddResponse later uses through Parent for the
        ''' participant lookup and the AcceptNewDevices setting.
        ''' </summary>
        Public Sub New(ByVal oParent As TPSession)
            MyBase.New(oParent)
        End Sub


        ' returns the list of participants who sent a certain response.  
        Public Function GetResponderList(ByVal Response As String) As List(Of TPParticipant)
            ' Matches by substring with String.Contains, which is ordinal and case-sensitive
            ' whatever CaseSensitive says, so searching for "a" also lists someone who answered
            ' "cat"; participants come in the order of the response dictionary.
            Dim oList As New List(Of TPParticipant)
            For Each oResponse As TPResponse In Me.oResponses.Values
                If oResponse.Response.Contains(Response) Then
                    oList.Add(oResponse.Participant)
                End If
            Next
            Return oList
        End Function

        ''' <summary>
        ''' Saves the specified response in the ShortAnswerQuestion 
        ''' </summary>
        ''' <param name="DeviceID"></param>
        ''' <param name="Response"></param>
        ''' <param name="TimeStamp"></param>
        ''' <returns>The added or updated response, or Nothing if the device is not accepted</returns>
        ''' <remarks></remarks>
        Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
            ' Asked is set before any check, so it is true even when the device is rejected below.
            Asked = True
            ' The device ID is normalized with Common.LTrimZeros before any lookup, so the
            ' response dictionary and the participant lookup use the same key form.
            DeviceID = Common.LTrimZeros(DeviceID)
            Dim oNewResponse As TPResponse
            ' A device that has already answered keeps one response object: only its text and time
            ' change, and the participant link made on its first answer stays.
            If Me.oResponses.ContainsKey(DeviceID) Then
                'Get existing response
                oNewResponse = Me.oResponses(DeviceID)
                'The latest response replaces the previous one
                oNewResponse.Response = Response
                oNewResponse.Time = TimeStamp
                Return oNewResponse
            Else
                ' An unknown device is added as a participant only when the session accepts new
                ' devices; otherwise the response is dropped and Nothing is returned.
                If Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) = False Then
                    If Me.Parent.AcceptNewDevices Then
                        Me.Parent.ParticipantList.InternalAddParticipant(DeviceID)
                    Else
                        Return Nothing
                    End If
                End If
                ''create a response object
                oNewResponse = New TPResponse
                ' Participants is indexed by the same normalized device ID that was checked above.
                oNewResponse.Participant = Parent.ParticipantList.Participants(DeviceID)
                'Hooks it up to the question
                oNewResponse.Question = Me
                oNewResponse.Response = Response
                ' The participant stores the response under CStr(Key), which is the lookup that
                ' the participant-filtered GetResults uses.
                oNewResponse.Participant.oResponses.Add(CStr(Me.Key), oNewResponse)
                oNewResponse.Time = TimeStamp
                Me.oResponses.Add(DeviceID, oNewResponse)

            End If
            Return oNewResponse
        End Function

        ''' <summary>
        ''' Gets the results for this question
        ''' </summary>
        ''' <returns>A TPResults object</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetReportResults() As TPResults
            Dim iCount As Integer = 1
            Dim oNewResults As New TPResults
            'A sorted list of the keywords, keyed by their upper case text unless case counts
            Dim oSorted As New SortedList(Of String, String)
            ' Keywords that share a key, such as two empty ones, are kept once.
            For Each oAns As TPAnswer In Me.oAnswers
                ' With CaseSensitive off, "Paris" and "PARIS" share the key "PARIS", so the later
                ' one's text becomes the stored value; only the keys are used below.
                oSorted(If(Me.CaseSensitive, oAns.Text, UCase(oAns.Text))) = oAns.Text
            Next
            Dim oResponse As TPResponse
            ' Exactly two results are built, Keywords at unsorted index 0 and Other at index 1.
            ' Both are keyed by their upper-cased display text, and the fixed indexes below depend
            ' on this order.
            Dim sOther As String = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Other")

            'Setup the Keywords and Other results
            oNewResults.Results.Add(UCase(SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Keywords")), New TPResult(SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Keywords")))
            oNewResults.oUnSortedResults.Add(oNewResults.Results(UCase(SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Keywords"))))
            oNewResults.Results.Add(UCase(sOther), New TPResult(sOther))
            oNewResults.oUnSortedResults.Add(oNewResults.Results(UCase(sOther)))

            ' Each response adds one to Keywords when it equals a keyword as a whole string,
            ' exactly or after upper-casing, and to Other otherwise. With keywords red and blue
            ' and responses RED, red and green, this gives Keywords 2 and Other 1 when case does
            ' not count, but Keywords 1 and Other 2 when it does.
            For Each oResponse In (Me.oResponses.Values)

                Dim oResult As TPResult
                If Me.CaseSensitive Then
                    If oSorted.ContainsKey(oResponse.Response) = False Then
                        'True means it is other
                        oResult = oNewResults.oUnSortedResults(1)
                        oResult.Count += 1
                    Else
                        oResult = oNewResults.oUnSortedResults(0)
                        oResult.Count += 1
                    End If
                Else
                    If oSorted.ContainsKey(UCase(oResponse.Response)) = False Then
                        oResult = oNewResults.oUnSortedResults(1)
                        oResult.Count += 1
                    Else
                        oResult = oNewResults.oUnSortedResults(0)
                        oResult.Count += 1
                    End If
                End If
            Next

            ' With non-responders included, the denominator is the participant count of the whole
            ' session; otherwise it is the number of devices that answered, so 3 answers out of 10
            ' participants give 10 or 3.
            If IncludeNonResponders Then
                oNewResults.Denominator = Me.Parent.ParticipantList.Count
            Else
                oNewResults.Denominator = oResponses.Count
            End If

            Return oNewResults
        End Function

        ''' <summary>
        ''' Gets the results for the specified participant list for this question
        ''' </summary>
        ''' <returns>A TPResults object</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetResults() As TPResults
            Dim iCount As Integer = 1
            Dim oNewResults As New TPResults
            Dim oResponse As TPResponse
            ' Groups identical responses into one result each. When case does not count, the key
            ' is upper-cased but the name is the first spelling seen, so "yes", "YES" and "no"
            ' give YES named "yes" with 2 and NO with 1.
            For Each oResponse In (Me.oResponses.Values)
                Dim oResult As TPResult
                If Me.CaseSensitive Then
                    If oNewResults.oResults.ContainsKey(oResponse.Response) = False Then
                        oNewResults.oResults.Add(oResponse.Response, New TPResult(oResponse.Response))
                    End If
                    oResult = oNewResults.Results(oResponse.Response)
                    oResult.Count += 1

                Else
                    If oNewResults.oResults.ContainsKey(UCase(oResponse.Response)) = False Then
                        oNewResults.oResults.Add(UCase(oResponse.Response), New TPResult(oResponse.Response))
                    End If
                    oResult = oNewResults.Results(UCase(oResponse.Response))
                    oResult.Count += 1
                End If
            Next

            If IncludeNonResponders Then
                oNewResults.Denominator = Me.Parent.ParticipantList.Count
            Else
                oNewResults.Denominator = oResponses.Count
            End If
            ' Unlike the participant-filtered overload, this one trims the list to the configured
            ' size before returning.
            FixResults(oNewResults)
            Return oNewResults
        End Function

        '''<summary>
        ''' CreateResults - fixes the result list so that if the user wants to eliminate extra results, they do so
        '''</summary>
        Protected Sub FixResults(ByVal oResults As TPResults)
            ' NumberOfResults sets how many entries remain. IncludeOtherResults, converted to an
            ' integer, decides whether removed entries are summed into an Other entry (nonzero) or
            ' dropped (zero).
            Dim iItemsLeft As Integer
            Dim iNumberOfResults As Integer = TPSettings.TPAllSettings.TPAppSettings.GeneralSettings.NumberOfResults
            iItemsLeft = CInt(TPSettings.TPAllSettings.TPAppSettings.GeneralSettings.IncludeOtherResults)
            Dim sortedlist As New SortedList(Of String, TPResult)
            'Sort the results by count, then name in a sorted list
            Dim oResult As TPResult
            For Each oResult In oResults.oResults.Values
                ' The key sorts higher counts first and breaks ties by name: count 3 gives 9999996
                ' and count 12 gives 9999987, so 12 comes before 3, and the seven-digit pad keeps
                ' text order equal to numeric order.
                sortedlist.Add(CStr(9999999 - oResult.Count).PadLeft(7, "0"c) & oResult.Name, oResult)
            Next

            If sortedlist.Count > iNumberOfResults Then
                ' Without Other, entries past the limit are cut, so a limit of 3 keeps the three
                ' most frequent of five.
                If iItemsLeft = 0 Then
                    Do While sortedlist.Count > iNumberOfResults
                        sortedlist.RemoveAt(iNumberOfResults)
                    Loop
                Else
                    Dim iOtherCount As Integer = 0
                    ' With Other, one slot is kept free: a limit of 3 with five entries keeps the
                    ' top two, sums the remaining three counts into Other, and ends with three
                    ' entries.
                    Do While sortedlist.Count > iNumberOfResults - 1
                        iOtherCount += sortedlist.Values(iNumberOfResults - 1).Count
                        sortedlist.RemoveAt(iNumberOfResults - 1)
                    Loop
                    oResult = New TPResult(SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Other"))
                    oResult.Count = iOtherCount
                    ' Other is keyed by its bare name without the count prefix, so its place in
                    ' the list comes from comparing that name with the digit-led keys.
                    sortedlist.Add(oResult.Name, oResult)
                End If
            End If

            'Clear the old sorted ArrayList - and shove in our new items
            oResults.oResults.Clear()
            ' The rebuilt results are keyed by name, not by the upper-cased keys GetResults used,
            ' and are appended to oUnSortedResults in sorted order.
            For Each oResult In sortedlist.Values
                oResults.oResults.Add(oResult.Name, oResult)
                oResults.oUnSortedResults.Add(oResult)
            Next

            sortedlist.Clear()
        End Sub

        ''' <summary>
        ''' Gets the results for the specified participant list for this question
        ''' </summary>
        ''' <param name="oList">A TPParticipantList containing the participants to limit the results by</param>
        ''' <returns>A TPResults object</returns>
        ''' <remarks></remarks>
        Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of SyraTix.TPSessionLibrary.TPParticipant)) As SyraTix.TPSessionLibrary.TPResults
            ' Walks only the given participants and finds each one's response by CStr(Key), so
            ' participants without a response to this question add nothing; responses are grouped
            ' as in the parameterless overload.
            Dim iCount As Integer = 1
            Dim oNewResults As New TPResults
            Dim iNumberOfResponses As Integer = 0
            Dim oParticipant As TPParticipant
            Dim oResponse As TPResponse
            For Each oParticipant In oList
                If oParticipant.oResponses.ContainsKey(CStr(Me.Key)) Then
                    oResponse = oParticipant.oResponses(CStr(Me.Key))
                    Dim oResult As TPResult
                    If Me.CaseSensitive Then
                        If oNewResults.oResults.ContainsKey(oResponse.Response) = False Then
                            oNewResults.oResults.Add(oResponse.Response, New TPResult(oResponse.Response))
                        End If
                        oResult = oNewResults.Results(oResponse.Response)
                        oResult.Count += 1

                    Else
                        If oNewResults.oResults.ContainsKey(UCase(oResponse.Response)) = False Then
                            oNewResults.oResults.Add(UCase(oResponse.Response), New TPResult(oResponse.Response))
                        End If
                        oResult = oNewResults.Results(UCase(oResponse.Response))
                        oResult.Count += 1
                    End If
                    iNumberOfResponses += 1
                End If
            Next

            ' Including non-responders makes the denominator the size of the given list, not of
            ' the whole session.
            If IncludeNonResponders Then
                oNewResults.Denominator = oList.Count
            Else
                oNewResults.Denominator = iNumberOfResponses
            End If


            Return oNewResults
        End Function

        Public Overrides Function Score(ByVal Response As TPResponse) As Double
            ' With no keywords, every response gets the points of the keyword value type, whatever
            ' it says.
            If oAnswers.Count = 0 Then
                'if the user has not specified correct answers, then use short defaults.

                Select Case ScoringInfo.KeywordValueType
                    Case eValueType.Correct
                        Response.State = eValueType.Correct
                        Response.Points = ScoringInfo.Correct
                    Case eValueType.Incorrect
                        Response.State = eValueType.Incorrect
                        Response.Points = ScoringInfo.Incorrect
                    Case eValueType.NoValue
                        Response.State = eValueType.NoValue
                        Response.Points = 0
                    Case eValueType.Value
                        ' For Value, the sign decides the state: 2 points is Correct, while 0 or
                        ' -1 is Incorrect; the keyword-match branch below uses the same rule.
                        Response.Points = ScoringInfo.KeywordValue
                        If Response.Points > 0 Then
                            Response.State = eValueType.Correct
                        Else
                            Response.State = eValueType.Incorrect
                        End If
                    Case Else
                        Response.State = eValueType.NoValue
                        Response.Points = 0
                End Select
                Return Response.Points
            End If

            ' With keywords present but the NoValue type, nothing is matched and every response
            ' scores 0.
            If ScoringInfo.KeywordValueType = eValueType.NoValue Then
                'this should only happen if there are predefined Answers
                Response.State = eValueType.NoValue
                Response.Points = 0
                Return Response.Points
            End If

            'If we have predefined answers, the response must match one of the answers
            For Each oAnswer As TPAnswer In oAnswers

                ' The third argument is ignoreCase, so the whole response must equal a keyword,
                ' with case ignored only when CaseSensitive is off; the first matching keyword
                ' decides.
                If (String.Compare(oAnswer.Text, Response.Response, CaseSensitive = False) = 0) Then
                    'found a match!
                    Select Case ScoringInfo.KeywordValueType
                        Case eValueType.Correct
                            Response.Points = ScoringInfo.Correct
                            Response.State = eValueType.Correct
                        Case eValueType.Incorrect
                            Response.Points = ScoringInfo.Incorrect
                            Response.State = eValueType.Incorrect
                        Case eValueType.Value
                            Response.Points = CDbl(Me.KeywordValue)
                            If Response.Points > 0 Then
                                Response.State = eValueType.Correct
                            Else
                                Response.State = eValueType.Incorrect
                            End If
                    End Select
                    Return Response.Points
                End If
            Next

            'response was not one of the predefined answers
            Response.State = eValueType.Incorrect
            ' A response that matches no keyword is Incorrect with the Incorrect points, whatever
            ' the keyword value type.
            Response.Points = ScoringInfo.Incorrect
            Return Response.Points
        End Function

#Region "Answers"
        Public Overrides ReadOnly Property Answers() As System.Collections.Generic.IEnumerable(Of SyraTix.TPSessionLibrary.TPAnswer)
            Get
                Return oAnswers
            End Get
        End Property

        Public Overrides ReadOnly Property Answers(ByVal Index As Integer) As SyraTix.TPSessionLibrary.TPAnswer
            Get
                ' Out-of-range indexes return Nothing instead of throwing, and MoveAnswer relies
                ' on this to ignore a bad OldIndex.
                If Index < 0 OrElse Index >= oAnswers.Count Then Return Nothing
                Return oAnswers(Index)
            End Get
        End Property

        Public Overrides ReadOnly Property AnswerCount() As Integer
            Get
                Return oAnswers.Count
            End Get
        End Property

        ''' <summary>
        ''' Points defaults to Nothing, which for a Double is 0.
        ''' </summary>
        Public Overrides Sub AddAnswer(ByVal sAnswer As String, Optional ByVal valueType As eValueType = eValueType.NoValue, Optional ByVal Points As Double = Nothing)
            Dim oAnswer As New TPAnswer(Me, sAnswer)
            oAnswer.Points = Points
            oAnswer.ValueType = valueType
            oAnswers.Add(oAnswer)
        End Sub

        Public Overrides Sub RemoveAnswer(ByVal Index As Integer)
            ' There is no range check here, so List.RemoveAt throws ArgumentOutOfRangeException
            ' for a bad index.
            oAnswers.RemoveAt(Index)
        End Sub

        Public Overrides Sub ClearAnswers()
            oAnswers.Clear()
        End Sub

        Public Overrides Sub MoveAnswer(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
            Dim oOldAns As TPAnswer
            oOldAns = Answers(OldIndex)
            If oOldAns Is Nothing Then Exit Sub
            ' NewIndex applies after the removal, so it refers to the shorter list: moving index 0
            ' of a, b, c to index 1 gives b, a, c. Any NewIndex that is negative or at or past the
            ' new count appends instead.
            oAnswers.RemoveAt(OldIndex)
            If (NewIndex >= 0) AndAlso (NewIndex < oAnswers.Count) Then
                oAnswers.Insert(NewIndex, oOldAns)
            Else
                oAnswers.Add(oOldAns)
            End If

        End Sub

        Public Overrides Sub SetAnswers(ByVal saAnswers() As String)
            oAnswers.Clear()
            If saAnswers Is Nothing = False Then
                For Each sAns As String In saAnswers
                    ' Answers are created from text alone, without setting Points or ValueType as
                    ' AddAnswer does; a Nothing array just leaves the list empty.
                    oAnswers.Add(New TPAnswer(Me, sAns))
                Next
            End If
        End Sub

#End Region

#End Region


    End Class

End Namespace
