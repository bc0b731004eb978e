' Holds a numeric-response question whose answer is a single correct value, a minimum/maximum
' range, both, or none, with ValueType choosing which fields count. Load reads the "keywords"
' child: its value attribute sets how a matching answer is scored, and its inner text is split on
' semicolons and passed to SetAnswers, which picks ValueType from the number of parts. Save writes
' that same layout back, so the two must change together. AddResponse keeps one response per
' device, Score grades a response against the value or range using ScoringInfo, and the two
' results methods tally responses either by distinct text or into an accepted bucket and an
' "Other" bucket.
Namespace TPSessionLibrary
''' <summary>
''' Maintains data needed for Numeric Response questions
''' </summary>
Public Class NumericResponseQuestion
    Inherits ShortAnswerQuestion

#Region "Member Variables"
    ''' <summary>
    ''' With the defaults (ValueType CorrectOnly, CorrectValue 0), a question that never had answers
    ''' set treats a response of "0" as a match.
    ''' </summary>
    Dim _MinimumValue As Double = 0
    Dim _MaximumValue As Double = 0
    Dim _CorrectValue As Double = 0
    Dim _ValueType As NumericResponseValueType = NumericResponseValueType.CorrectOnly
#End Region

    ''' <summary>
    ''' The parent session is passed to the base class; AddResponse and both results methods reach
    ''' the participant list through Parent.
    ''' </summary>
    Public Sub New(ByVal oParent As TPSession)
        MyBase.New(oParent)
    End Sub
#Region "Properties"
    ''' <summary>
    ''' The minimum value for a correct response. Only needed when ValueType = NumericResponseValueType.CorrectAndRange Or ValueType = NumericResponseValueType.RangeOnly
    ''' </summary>
    Public Property MinimumValue() As Double
        Get
            Return _MinimumValue
        End Get
        Set(ByVal Value As Double)
            _MinimumValue = Value
        End Set
    End Property
    ''' <summary>
    ''' The maximum value for a correct response. Only needed when ValueType = NumericResponseValueType.CorrectAndRange Or ValueType = NumericResponseValueType.RangeOnly
    ''' </summary>
    Public Property MaximumValue() As Double
        Get
            Return _MaximumValue
        End Get
        Set(ByVal Value As Double)
            _MaximumValue = Value
        End Set
    End Property
    ''' <summary>
    ''' The singular correct value. Only needed when ValueType = NumericResponseValueType.CorrectAndRange Or ValueType = NumericResponseValueType.CorrectOnly
    ''' </summary>
    Public Property CorrectValue() As Double
        Get
            Return _CorrectValue
        End Get
        Set(ByVal Value As Double)
            _CorrectValue = Value
        End Set
    End Property
    ''' <summary>
    ''' The NumericResponseValueType enumeration value for this question. Determines how we score the question
    ''' </summary>
    Public Property ValueType() As NumericResponseValueType
        Get
            Return _ValueType
        End Get
        Set(ByVal Value As NumericResponseValueType)
            _ValueType = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Return eQuestionType.Numeric
    ''' </summary>
    Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
        Get
            Return eQuestionType.Numeric
        End Get
    End Property

    ''' <summary>
    ''' Adds a TPResponse to the question
    ''' </summary>
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TPResponse
        Dim oCurrentResponse As TPResponse
        Dim ex As Exception
        ' The question is flagged as asked before any checks, so this holds even when an unknown
        ' device is rejected below and Nothing is returned.
        Asked = True
        ' The device ID goes through LTrimZeros before any lookup, so oResponses and the
        ' participant lookup share the same key form.
        DeviceID = LTrimZeros(DeviceID)
        'temporary for testing
        Try
            ' Round-tripping through Double normalizes numeric text, for example "3.50" becomes
            ' "3.5"; non-numeric text makes CDbl throw, the exception is swallowed, and Response
            ' is stored as given.
            Response = CDbl(Response).ToString
        Catch ex

        End Try
        'end temporary for test
        If oResponses.ContainsKey(DeviceID) Then
            ' overwrite
            If Response <> "" Then
                ' A device that already answered has its existing response object updated in
                ' place, so the participant's collection, which holds the same object, sees the
                ' new text and time too.
                oCurrentResponse = oResponses(DeviceID)
                oCurrentResponse.Response = Response
                oCurrentResponse.Time = TimeStamp
                Return oCurrentResponse
            Else
                ' An empty response from a device that already answered leaves the earlier answer
                ' and timestamp untouched.
                Return oResponses(DeviceID)
            End If
        Else
            'if the addnewdevices flag is set for this session

            If Not Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) Then
                ' A device missing from the participant list is added only when the session
                ' accepts new devices; otherwise nothing is recorded and the caller gets Nothing.
                If Parent.AcceptNewDevices = True Then
                    Parent.ParticipantList.InternalAddParticipant(DeviceID)
                Else
                    Return Nothing
                End If
            End If
            'create a new response automatically
            oCurrentResponse = New SyraTix.TPSessionLibrary.TPResponse
            ' This lookup relies on the participant existing, either from before or from the
            ' InternalAddParticipant call just above.
            oCurrentResponse.Participant = Parent.ParticipantList.Participants(DeviceID)
            oCurrentResponse.Question = Me
            oCurrentResponse.Response = Response
            ' The same response object is registered under this question's Key on the participant
            ' and under the device ID on the question, so both views share one instance.
            oCurrentResponse.Participant.oResponses.Add(Key, oCurrentResponse)
            oCurrentResponse.Time = TimeStamp
            oResponses.Add(DeviceID, oCurrentResponse)
            Return oCurrentResponse
        End If

    End Function
    ' Added TOLOWER for TP 9014 case sensitivity
    ''' <summary>
    ''' Copies the questions into itself
    ''' </summary>
    Friend Overrides Sub CopyQuestion(ByVal oSource As TPQuestion)
        ' The base class copies the shared question data first; only the four numeric fields are
        ' copied here.
        MyBase.CopyQuestion(oSource)
        Dim oNRQuestion As NumericResponseQuestion
        ' The implicit conversion requires oSource to be a NumericResponseQuestion, or the
        ' assignment throws.
        oNRQuestion = oSource
        _CorrectValue = oNRQuestion._CorrectValue
        _MaximumValue = oNRQuestion._MaximumValue
        _MinimumValue = oNRQuestion._MinimumValue
        _ValueType = oNRQuestion._ValueType

    End Sub

    Public Overrides Sub Load(ByVal oNode As System.Xml.XmlNode)
        Dim oChild As System.Xml.XmlNode
        Dim oAttribute As System.Xml.XmlNode
        Dim saAnswers() As String
        Dim sKeywordValues As String

        Dim sToLower As String
        ' Only "casesensitive" is handled here; every other attribute, matched case-insensitively,
        ' goes to the base LoadAttribute.
        For Each oAttribute In oNode.Attributes
            Select Case Microsoft.VisualBasic.LCase(oAttribute.Name)
                Case "casesensitive"
                    CaseSensitive = ReadBoolean(oAttribute.Value)
                Case Else
                    LoadAttribute(oAttribute)
            End Select
        Next
        For Each oChild In oNode.ChildNodes
            Select Case Microsoft.VisualBasic.LCase(oChild.Name)
                Case "keywords"
                    sKeywordValues = oChild.Attributes("value").InnerText
                    sToLower = sKeywordValues.ToLower()
                    ' Matching is on the lower-cased text, so "Correct" and "CORRECT" both select
                    ' eValueType.Correct, and a missing or blank value means NoValue.
                    Select Case sToLower
                        Case "no value", ""

                            ScoringInfo.KeywordValueType = eValueType.NoValue
                        Case "correct"

                            ScoringInfo.KeywordValueType = eValueType.Correct
                        Case "incorrect"

                            ScoringInfo.KeywordValueType = eValueType.Incorrect
                        Case Else
                            ' A numeric value such as "2.5" gives KeywordValueType Value with
                            ' KeywordValue 2.5; any other text, such as "abc", falls back to
                            ' NoValue with 0.
                            If IsNumeric(sKeywordValues) Then
                                ScoringInfo.KeywordValueType = eValueType.Value
                                ScoringInfo.KeywordValue = CDbl(sKeywordValues)

                            Else
                                ScoringInfo.KeywordValueType = eValueType.NoValue
                                ScoringInfo.KeywordValue = 0
                            End If
                    End Select
                    If oChild.InnerText Is Nothing = False Then

                        ' Inner text "5;1;10" splits into three parts and becomes CorrectAndRange,
                        ' while empty text splits into one empty part, which SetAnswers turns into
                        ' None.
                        saAnswers = Split(oChild.InnerText, ";")
                        SetAnswers(saAnswers)
                    End If
                ' The "answers" element is skipped on load; Save writes it only as an empty
                ' element with count 0.
                Case "answers"

                Case Else
                    ' Any other child element is handed to the base LoadChild.
                    LoadChild(oChild)
            End Select
        Next
    End Sub

    Public Overrides Sub Save(ByVal oNode As System.Xml.XmlElement)
        Dim sAnswers As String
        Dim oKeywordsTag As System.Xml.XmlElement
        Dim sKeywordValue As String
        Dim oAnswers As System.Xml.XmlElement
        SaveAttributes(oNode)
        ' call the base class to save out the attributes
        oNode.SetAttribute("numericresponse", "True")
        SaveChildren(oNode)
        ' call the base class to save out the children (it is overridable)
        ' add child objects
        Select Case ValueType
            ' The order correct;min;max must match the three-part case in SetAnswers; CorrectValue
            ' 5, MinimumValue 1, MaximumValue 10 gives "5;1;10".
            Case NumericResponseValueType.CorrectAndRange
                sAnswers = CorrectValue.ToString & ";" & MinimumValue.ToString & ";" & MaximumValue.ToString ' list of 3 numbers
            Case NumericResponseValueType.CorrectOnly
                sAnswers = CorrectValue.ToString ' a singular value
            Case NumericResponseValueType.RangeOnly
                sAnswers = MinimumValue.ToString & ";" & MaximumValue.ToString  ' 2 numbers
            ' None writes empty inner text, which Load turns back into None.
            Case NumericResponseValueType.None
                sAnswers = "" ' empty string (no answer)
        End Select
        oKeywordsTag = oNode.OwnerDocument.CreateElement("keywords")

        sKeywordValue = ""

        Select Case Me.ScoringInfo.KeywordValueType
            Case eValueType.Correct
                sKeywordValue = "correct"
            Case eValueType.Incorrect
                sKeywordValue = "incorrect"
            Case eValueType.NoValue
                sKeywordValue = "no value"
            Case eValueType.Value
                ' The number is written as text, so Load's IsNumeric branch restores it as a Value
                ' keyword.
                sKeywordValue = Me.ScoringInfo.KeywordValue
            Case Else
                sKeywordValue = "no value"
        End Select
        oKeywordsTag.SetAttribute("value", sKeywordValue)


        oKeywordsTag.InnerText = sAnswers

        oNode.AppendChild(oKeywordsTag)
        oAnswers = oNode.OwnerDocument.CreateElement("answers")


        ' The element carries count 0 and no children; the answer data lives only in the keywords
        ' text.
        oAnswers.SetAttribute("count", 0)
        oNode.AppendChild(oAnswers)

        ' Responses are written last, after the keywords and answers elements.
        SaveResponses(oNode)
        ' call to save out the responses
    End Sub

    Public Overrides Sub SetAnswers(ByVal saAnswers() As String)
        'Numeric Response can have 3 values: [Correct, (Min & Max)]
        Select Case saAnswers.Length
            ' With one part, blank text means no answer (None); otherwise that part is the single
            ' correct value.
            Case 1
                If Trim(saAnswers(0)) = "" Then
                    ValueType = NumericResponseValueType.None
                    Exit Sub 'default to string none
                End If
                CorrectValue = GetDouble(saAnswers(0))
                ValueType = NumericResponseValueType.CorrectOnly
            ' With two parts, the order is minimum then maximum; CorrectValue keeps its old
            ' number, but ValueType RangeOnly means it is not used.
            Case 2
                MinimumValue = GetDouble(saAnswers(0))
                MaximumValue = GetDouble(saAnswers(1))
                ValueType = NumericResponseValueType.RangeOnly
            Case 3
                CorrectValue = GetDouble(saAnswers(0))
                MinimumValue = GetDouble(saAnswers(1))
                MaximumValue = GetDouble(saAnswers(2))
                ValueType = NumericResponseValueType.CorrectAndRange
            ' Four or more parts give None and leave the stored numbers unchanged.
            Case Else

                ValueType = NumericResponseValueType.None
        End Select
    End Sub

    Public Overrides Function Score(ByVal Response As TPResponse) As Double
        If IsNumeric(Response.Response) Then
            ' When keywords carry no value, even a matching numeric answer gets state NoValue and
            ' 0 points.
            If ScoringInfo.KeywordValueType = eValueType.NoValue Then
                Response.State = ScoringInfo.KeywordValueType
                Response.Points = 0
                Return Response.Points
            End If
                ' Range checks include both ends: with MinimumValue 1 and MaximumValue 10, "10"
                ' matches but "10.5" does not. CorrectAndRange is scored on the range alone, so
                ' with correct 5 and range 1 to 10, "7" still matches.
                Select Case ValueType
                    Case NumericResponseValueType.CorrectOnly
                        If CDbl(Response.Response) = CorrectValue Then
                            Return Me.GetKeywordValue(Response)
                        Else
                            Response.State = eValueType.Incorrect
                            Response.Points = ScoringInfo.Incorrect
                            Return Response.Points
                        End If
                    Case NumericResponseValueType.RangeOnly, NumericResponseValueType.CorrectAndRange
                        If CDbl(Response.Response) >= MinimumValue AndAlso CDbl(Response.Response) <= MaximumValue Then
                            Return GetKeywordValue(Response)
                        Else
                            Response.State = eValueType.Incorrect
                            Response.Points = ScoringInfo.Incorrect
                            Return Response.Points
                        End If
                    Case NumericResponseValueType.None
                        Response.State = eValueType.NoValue
                        Response.Points = 0
                        Return Response.Points
                End Select
        Else
            ' Non-numeric text such as "abc" can never match; it is Incorrect with
            ' ScoringInfo.Incorrect points unless keywords carry no value.
            If ScoringInfo.KeywordValueType = eValueType.NoValue Then
                Response.State = ScoringInfo.KeywordValueType
                Response.Points = 0
                Return Response.Points
            Else
                Response.State = eValueType.Incorrect
                Response.Points = ScoringInfo.Incorrect
                Return Response.Points

            End If

        End If
    End Function
    ''' <summary>
    ''' Turns a match into state and points according to the keyword setting. A keyword type of
    ''' Incorrect makes even a match score as incorrect, and a Value type marks it Correct but
    ''' awards KeywordValue instead of ScoringInfo.Correct.
    ''' </summary>
    Private Function GetKeywordValue(ByVal Response As TPResponse) As Double
        Select Case Me.ScoringInfo.KeywordValueType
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
                Response.Points = ScoringInfo.KeywordValue
                Response.State = eValueType.Correct
        End Select
        Return Response.Points
    End Function

    Public Overrides Function GetResults() As TPResults
        Dim iCounter As Integer = 1
        Dim oResult As TPResult
        Dim oResponse As TPResponse
        Dim oSessionResults As TPResults
        oSessionResults = New TPResults
        ' Builds one tally entry per distinct response text, adding the entry the first time that
        ' text is seen.
        For Each oResponse In oResponses.Values
            If CaseSensitive Then
                If Not oSessionResults.oResults.ContainsKey(oResponse.Response) Then

                    oSessionResults.oResults.Add(oResponse.Response, New TPResult(oResponse.Response))

                End If

                oResult = oSessionResults.Results(oResponse.Response)
                oResult.Count += 1
            Else

                ' Case-insensitive mode keys on the upper-cased text, but labels the entry with
                ' the first original spelling seen, so "abc" and "ABC" share one count.
                If Not oSessionResults.oResults.ContainsKey(UCase(oResponse.Response)) Then
                    oSessionResults.oResults.Add(UCase(oResponse.Response), New TPResult(oResponse.Response))
                End If
                oResult = oSessionResults.Results(UCase(oResponse.Response))
                oResult.Count += 1
            End If
        Next

        ' With 20 participants and 12 responses, the denominator is 20 when non-responders are
        ' included and 12 otherwise.
        If IncludeNonResponders Then
            oSessionResults.Denominator = Parent.ParticipantList.Count
        Else
            oSessionResults.Denominator = Me.oResponses.Count
        End If

        ' The tallies pass through FixResults before being returned.
        Me.FixResults(oSessionResults)

        Return oSessionResults
    End Function

    Public Overrides Function GetReportResults() As TPResults
        Dim iCounter As Integer = 1
        Dim oResponse As TPResponse
        Dim oSessionReportResults As TPResults
        Dim iCorrect As Integer = 0
        Dim iIncorrect As Integer = 0


        Dim sOther As String = Globalization.TPLanguage.DISPLAYTEXT("Other")
        oSessionReportResults = New SyraTix.TPSessionLibrary.TPResults
        Dim sAccepted As String
        Dim iThisIndex As Integer
        ' For CorrectAndRange the label shows both the value and the range, but a response is
        ' counted as accepted on the range alone, the same as in Score.
        If Me.ValueType = NumericResponseValueType.CorrectAndRange Then
            sAccepted = Globalization.TPLanguage.DISPLAYTEXT("AcceptedValue", Me._CorrectValue) & " / " & Globalization.TPLanguage.DISPLAYTEXT("AcceptedRange", Me._MinimumValue, Me._MaximumValue)
            For Each oResponse In oResponses.Values
                ' IsNumeric is tested first and AndAlso short-circuits, so CDbl never runs on
                ' non-numeric text, which is counted as Other.
                If IsNumeric(oResponse.Response) AndAlso CDbl(oResponse.Response) >= Me._MinimumValue AndAlso CDbl(oResponse.Response) <= Me._MaximumValue Then
                    iCorrect = iCorrect + 1
                Else
                    iIncorrect = iIncorrect + 1
                End If
            Next
        ElseIf Me.ValueType = NumericResponseValueType.CorrectOnly Then
            sAccepted = Globalization.TPLanguage.DISPLAYTEXT("AcceptedValue", Me._CorrectValue)
            For Each oResponse In oResponses.Values
                ' Acceptance here is exact Double equality with the correct value.
                If IsNumeric(oResponse.Response) AndAlso CDbl(oResponse.Response) = Me._CorrectValue Then
                    iCorrect = iCorrect + 1
                Else
                    iIncorrect = iIncorrect + 1
                End If
            Next
        ElseIf Me.ValueType = NumericResponseValueType.RangeOnly Then
            sAccepted = Globalization.TPLanguage.DISPLAYTEXT("AcceptedRange", Me._MinimumValue, Me._MaximumValue)
            For Each oResponse In oResponses.Values
                If IsNumeric(oResponse.Response) AndAlso CDbl(oResponse.Response) >= Me._MinimumValue AndAlso CDbl(oResponse.Response) <= Me._MaximumValue Then
                    iCorrect = iCorrect + 1
                Else
                    iIncorrect = iIncorrect + 1
                End If
            Next
        Else
            ' With ValueType None, no answer is accepted, so every response falls into Other.
            For Each oResponse In oResponses.Values
                iIncorrect = iIncorrect + 1
            Next
        End If
        iThisIndex = 0
        ' The accepted bucket, when present, sits at index 0 and Other follows at iThisIndex. For
        ' example, RangeOnly 1 to 10 with responses "3", "12" and "x" gives accepted 1 and Other
        ' 2.
        If Me.ValueType <> NumericResponseValueType.None Then
            ' Keys are upper-cased like the case-insensitive branch of GetResults, while the label
            ' keeps the display text.
            oSessionReportResults.Results.Add(UCase(sAccepted), New TPResult(sAccepted))
            oSessionReportResults.UnsortedResults.Add(oSessionReportResults.Results(UCase(sAccepted)))
            oSessionReportResults.UnsortedResults(0).Count = iCorrect
            iThisIndex = 1
        End If
        oSessionReportResults.Results.Add(UCase(sOther), New TPResult(sOther))
        oSessionReportResults.UnsortedResults.Add(oSessionReportResults.Results(UCase(sOther)))
        oSessionReportResults.UnsortedResults(iThisIndex).Count = iIncorrect
        ' The denominator follows the same rule as in GetResults.
        If IncludeNonResponders Then
            oSessionReportResults.Denominator = Parent.ParticipantList.Count
        Else
            oSessionReportResults.Denominator = Me.oResponses.Count
        End If
        Return oSessionReportResults
    End Function
End Class
End Namespace
