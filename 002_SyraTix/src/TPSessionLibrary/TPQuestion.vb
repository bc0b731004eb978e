Imports System.Text

Namespace TPSessionLibrary

    ''' <summary>
    ''' Base class for all TP Question Types
    ''' </summary>
    Partial Public MustInherit Class TPQuestion

        ''' <summary>
        ''' The trailing 0 lets Valid take ten characters starting at "1", giving "1234567890".
        ''' </summary>
        Public Const kVALID As String = "01234567890"

        ''' <summary>
        ''' Parent TPSession
        ''' </summary>
        Public Parent As TPSession

        ''' <summary>
        ''' Session key (unique)
        ''' </summary>
        Public Key As Integer

        ''' <summary>
        ''' Question GUID (unique)
        ''' </summary>
        Public GUID As Guid = Guid.NewGuid

        ''' <summary>
        ''' GUID used to reference the Slide ID in report and database
        ''' </summary>
        Public SlideID As Guid = Guid.NewGuid

        ''' <summary>
        ''' Question text
        ''' </summary>
        Public Text As String

        ''' <summary>
        ''' Question text used for Reporting
        ''' </summary>
        Public TextAlias As String

        ''' <summary>
        ''' True if non-responders are counted in results
        ''' </summary>
        Public IncludeNonResponders As Boolean = False

        ''' <summary>
        ''' True if question has been scored (for clicker)
        ''' </summary>
        Friend bScored As Boolean = False

        ''' <summary>
        ''' True if question has been asked
        ''' </summary>
        Friend bAsked As Boolean = False

        ''' <summary>
        ''' True if the offical correct answer is to be included in the report as a star
        ''' </summary>
        ''' <remarks>Attribute does not exist in the TP Session file.
        ''' It is an indicator that the @ponder must show the correct answer by putting 
        ''' a star by a response so the participants know the correct answer.</remarks>
        ''' <example>In an exam situation, the @ponder user would want the question to be 
        ''' graded and maybe give out credit for not breaking state of the art security in the 
        ''' delivery of the exam.  The needed and correct answer being displayed in the report 
        ''' would also be a requirement in this instance.</example>
        Public UseCorrectAnswerIndicator As Boolean = False

        ''' <summary>
        ''' Scoring values
        ''' </summary>
        Private oScoringInfo As New TPScoringInfo

        ''' <summary>
        ''' List of standards
        ''' </summary>
        Public Standards As New List(Of TPStandard)

        ''' <summary>
        ''' Time tps question begins (binary)
        ''' </summary>
        Public StartTime As DateTime

        ''' <summary>
        ''' Time tps question ends (binary)
        ''' </summary>
        Public EndTime As DateTime

        ''' <summary>
        ''' Timestamp of change
        ''' </summary>
        Public TimeStamp As Date = Now

        ''' <summary>
        ''' True if question was asked in Team mode
        ''' </summary>
        Public Team As Boolean = False

        ''' <summary>
        ''' True if question was demo
        ''' </summary>
        Public Demo As Boolean = False

        ''' <summary>
        ''' True if question is anonymous
        ''' </summary>
        Public Anonymous As Boolean = False

        ''' <summary>
        ''' Amount of time question was pushed at time of question creation
        ''' </summary>
        Public CountdownTime As Double = 0

        ''' <summary>
        ''' True if question has a picture
        ''' </summary>
        Public Picture As Boolean = False

        ''' <summary>
        ''' True if question is priority ranking (Rank)
        ''' </summary>
        Public PriorityRanking As Boolean = False

        ''' <summary>
        ''' Order of presentation (IGNORE, this is really a sort function)
        ''' </summary>
        Public Order As Integer = 1

        ''' <summary>
        ''' Private member to hold response length
        ''' </summary>
        ''' <remarks>The attribute can be interpretted as the length of the response space needed 
        ''' on a survey for an open ended question.  ResponseLength is normally one and is changed 
        ''' manually (not automatically by @ponder.  Max value for ResponseLength is 30.</remarks>
        Public ResponseLength As Integer = 1

        ''' <summary>
        ''' True if report by response
        ''' </summary>
        Public ByResponses As Boolean = False

        ''' <summary>
        ''' True is duplicates allowed
        ''' </summary>
        Public AllowDuplicates As Boolean = False

        ''' <summary>
        ''' Bullet Style for report
        ''' </summary>
        Public BulletStyle As eBulletStyle = eBulletStyle.Normal

        ''' <summary>
        ''' True if question is a wager
        ''' </summary>
        Public IsWager As Boolean = False

        ''' <summary>
        ''' True if case sensitive
        ''' </summary>
        Public CaseSensitive As Boolean = False

        ''' <summary>
        ''' List of responses in SortedList (waste of compute power)
        ''' </summary>
        ''' <remarks>This does need to be a sorted list, but the sort function is impacting the 
        ''' performance to the tune of several seconds on a 200 or more response question.</remarks>
        Friend oResponses As New SortedList(Of String, TPResponse)

        ''' <summary>
        ''' Written back after the known attributes on both save paths.
        ''' </summary>
        Public UnknownAttributes As New Dictionary(Of String, String)
        ''' <summary>
        ''' Filled from unrecognised child elements on load, keyed by element name, and imported
        ''' back into the XML on save.
        ''' </summary>
        Public UnknownChildren As New Dictionary(Of String, Xml.XmlNode)
        ''' <summary>
        ''' True only while Load2006 runs.
        ''' </summary>
        Friend bIs2006 As Boolean = False

        ''' <summary>
        ''' Returns the QuestionType for this instance of TPQuestion
        ''' </summary>
        ''' <returns></returns>
        Public MustOverride ReadOnly Property TPQuestionType() As eQuestionType

        ''' <summary>
        ''' Returns a TPResults object based on a complete (global) collection of 
        ''' participants in a TPSession object.
        ''' </summary>
        ''' <returns>TPResults object</returns>
        Public MustOverride Function GetResults() As TPResults

        ''' <summary>
        ''' Returns a TPResults object based on an already selected collection
        ''' of participants.
        ''' </summary>
        ''' <param name="oList">List of participants determined from a filter</param>
        ''' <returns>TPResults Object</returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetResults(ByVal oList As ICollection(Of TPParticipant)) As TPResults

        ''' <summary>
        ''' Adds a response to this TPQuestion
        ''' </summary>
        ''' <param name="DeviceID">DeviceID (TP DeviceID) string determines a TPParticipant</param>
        ''' <param name="Response">Response string</param>
        ''' <param name="TimeStamp">Time Stamp (when the response was applied)</param>
        ''' <returns>TPResponse object</returns>
        ''' <remarks></remarks>
        Public MustOverride Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As DateTime) As TPResponse

        ''' <summary>
        ''' Calculates the score value for a response
        ''' </summary>
        ''' <param name="Response">TPResponse object</param>
        ''' <returns>double (Numeric)</returns>
        ''' <remarks></remarks>
        Public MustOverride Function Score(ByVal Response As TPResponse) As Double

        ''' <summary>
        ''' ScoreInfo object for this TPQuestion
        ''' </summary>
        ''' <value>TPScoreInfo object</value>
        ''' <returns>TPScoreInfo object</returns>
        ''' <remarks>This is (in future versions) going to be settable</remarks>
        Public ReadOnly Property ScoringInfo() As TPScoringInfo
            Get
                Return oScoringInfo
            End Get
        End Property

        ''' <summary>
        ''' Returns the maximum points possible for this TPQuestion
        ''' </summary>
        ''' <value>double (Numeric)</value>
        ''' <returns>double (Numeric)</returns>
        ''' <remarks>If a question is multi-score based, it can have a multiplier effect which is reflected in the 
        ''' questions MaxPoints vlaue.  Not supported as of version 1.5.0.90</remarks>
        Public Overridable ReadOnly Property MaxPoints() As Double
            Get
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' The highest response count for this TPQuestion
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks>Used instead of answercount to determine the number of graphs to produce
        ''' on a report.  For example, a CLM with two answers, might show a third graph if a rogue
        ''' user selects a C.  Other reasons for the artifact.  Used with .ByResponse type reports.  
        ''' Not in use as of version 1.5.0.90</remarks>
        Public Overridable ReadOnly Property HighestResponse() As Integer
            Get
                ' Base AnswerCount is 0, so this returns -1 unless overridden.
                Return AnswerCount - 1
            End Get
        End Property

        ''' <summary>
        ''' Accessor for the Asked flag
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean</returns>
        ''' <remarks></remarks>
        Public Property Asked() As Boolean
            Get
                Return bAsked
            End Get
            Set(ByVal value As Boolean)
                bAsked = value
            End Set
        End Property

        ''' <summary>
        ''' Overridable reportable result type (to add things to display on a report)
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>Not valid for version 1.5.50 as of yet</remarks>
        Public Overridable Function GetReportResults() As TPResults
            Return GetResults()
        End Function

        ''' <summary>
        ''' Copies values from a source question to this instance of a question
        ''' </summary>
        ''' <param name="oSource">TPQuestion Instance to Copy From</param>
        ''' <remarks>Question must be of same questiontype (if not, some information will be 
        ''' lost as will others be data not transferred.</remarks>
        Friend Overridable Sub CopyQuestion(ByVal oSource As TPQuestion)
            ' GUID is copied so the copy keeps the source's identity. Key and SlideID stay those
            ' of this instance.
            GUID = oSource.GUID
            Text = oSource.Text
            TextAlias = oSource.TextAlias
            IncludeNonResponders = oSource.IncludeNonResponders
            ' bScored is copied but responses are not, so TotalCorrect will not score this
            ' instance's responses unless forced.
            bScored = oSource.bScored
            UseCorrectAnswerIndicator = oSource.UseCorrectAnswerIndicator
            ' ScoringInfo is read-only, so its values are copied one by one into this instance's
            ' own object.
            ScoringInfo.Correct = oSource.ScoringInfo.Correct
            ScoringInfo.DefaultScore = oSource.ScoringInfo.DefaultScore
            ScoringInfo.Incorrect = oSource.ScoringInfo.Incorrect
            ScoringInfo.KeywordValue = oSource.ScoringInfo.KeywordValue
            ScoringInfo.KeywordValueType = oSource.ScoringInfo.KeywordValueType
            ScoringInfo.SpeedScoring = oSource.ScoringInfo.SpeedScoring

            ' Standards are appended to any already in the list rather than replacing them.
            For Each oStandard As TPStandard In oSource.Standards
                Standards.Add(oStandard)
            Next

            Team = oSource.Team
            Demo = oSource.Demo
            Anonymous = oSource.Anonymous
            CountdownTime = oSource.CountdownTime
            Picture = oSource.Picture
            PriorityRanking = oSource.PriorityRanking
            Order = oSource.Order
            ResponseLength = oSource.ResponseLength
            ByResponses = oSource.ByResponses
            AllowDuplicates = oSource.AllowDuplicates
            BulletStyle = oSource.BulletStyle
            IsWager = oSource.IsWager
            CaseSensitive = oSource.CaseSensitive
        End Sub

        ''' <summary>
        ''' Forces the question to be anonymous (removes participants)
        ''' </summary>
        ''' <returns>True if an anonymous question</returns>
        ''' <remarks>The reason we do this is so that responses can be properly
        ''' sorted using the Sort routine, the response number must match the participant (Anonymous)
        ''' question (see response order bug in ReportSurvey).</remarks>
        Public Function MakeAnonymous() As Boolean
            Dim anCount As Integer = 0
            Dim bTemp As Boolean
            Dim oTemp As SortedList(Of String, TPResponse) = oResponses
            ' A new list replaces oResponses before the loop, so adding the renamed entries never
            ' touches the collection being enumerated.
            oResponses = New SortedList(Of String, TPResponse)
            For Each oResponse As TPResponse In oTemp.Values
                ' The participant link is read here before the next line clears it. Participant
                ' response lists are keyed by this question's Key as text. A response already made
                ' anonymous has no participant.
                If oResponse.Participant IsNot Nothing Then oResponse.Participant.oResponses.Remove(CStr(Key))
                oResponse.Participant = Nothing
                anCount += 1
                ' Entries are re-keyed by a running number, so looking up a response on this
                ' question by device ID returns Nothing afterwards.
                oResponses.Add("anonymousgarbage" & anCount, oResponse)
            Next
            ' The old list is emptied, so a Values view taken earlier through Responses now shows
            ' nothing.
            oTemp.Clear()
            Anonymous = True
            Return bTemp
        End Function

        ''' <summary>
        ''' Clears the responses for this TPQuestion
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearResponses()
            ' Responses are copied out first. Enumerating oResponses.Values directly would throw
            ' if TPResponse.Remove changes oResponses during the loop.
            Dim oList As New List(Of TPResponse)
            For Each oResponse As TPResponse In oResponses.Values
                oList.Add(oResponse)
            Next
            Do While oList.Count > 0
                oList(0).Remove()
                oList.RemoveAt(0)
            Loop
        End Sub

        ''' <summary>
        ''' Number of responses in response list
        ''' </summary>
        ''' <value>Integer, read only</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ResponseCount() As Integer
            Get
                Return oResponses.Count
            End Get
        End Property

        ''' <summary>
        ''' Response List by interface
        ''' </summary>
        ''' <value>IEnumerable of TPResponse</value>
        ''' <returns>IEnumberable of TPResponse</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Responses() As IEnumerable(Of TPResponse)
            Get
                ' SortedList.Values is a live view of the list held at the time of the call.
                Return oResponses.Values
            End Get
        End Property

        ''' <summary>
        ''' Access a response directly by position (Index)
        ''' </summary>
        ''' <value>TPResponse</value>
        ''' <returns>TPResponse if valid, null if not</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Responses(ByVal Index As Integer) As TPResponse
            Get
                ' Out-of-range indexes, including negative ones, give Nothing rather than an
                ' exception.
                If Index >= 0 And Index < oResponses.Count Then
                    Return oResponses.Values(Index)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Access a response by the device id it came from
        ''' </summary>
        ''' <value>TPResponse</value>
        ''' <returns>TPResponse if valid, null if not</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Responses(ByVal DeviceID As String) As TPResponse
            Get
                ' Only exact key matches are found. Anonymous questions are keyed by number, not
                ' by device ID.
                If oResponses.ContainsKey(DeviceID) Then
                    Return oResponses(DeviceID)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns a string of all possible correct answers
        ''' </summary>
        ''' <value>String (read only)</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property KeywordString() As String
            Get
                Dim st As String = ""
                Dim bFirst As Boolean = False
                ' Base Answers returns Nothing, so this property needs a subclass that overrides
                ' Answers. "; " goes before every answer but the first: "cat" and "dog" give "cat;
                ' dog".
                For Each oAnswer As TPAnswer In Answers
                    If bFirst Then st &= "; "
                    st &= oAnswer.Text
                    bFirst = True
                Next
                Return st
            End Get
        End Property

        ''' <summary>
        ''' Returns or sets the keyword value for this quesiton type
        ''' </summary>
        ''' <value>String (read/write)</value>
        ''' <returns>String</returns>
        ''' <remarks></remarks>
        Public Property KeywordValue() As String
            Get
                ' Incorrect, and any value type not listed, reads as "incorrect".
                Select Case ScoringInfo.KeywordValueType
                    Case eValueType.Correct
                        Return "correct"
                    Case eValueType.NoValue
                        Return "no value"
                    Case eValueType.Value
                        Return CStr(ScoringInfo.KeywordValue)
                    Case Else
                        Return "incorrect"
                End Select
            End Get
            Set(ByVal value As String)
                ' Matching ignores case, so "Correct" and "CORRECT" both set Correct.
                Select Case LCase(value)
                    Case "correct"
                        ScoringInfo.KeywordValueType = eValueType.Correct
                    Case "no value"
                        ScoringInfo.KeywordValueType = eValueType.NoValue
                    Case "incorrect"
                        ScoringInfo.KeywordValueType = eValueType.Incorrect
                    Case Else
                        ' IsNumeric and CDbl follow the current culture. A non-numeric value,
                        ' including Nothing, sets NoValue and leaves KeywordValue unchanged.
                        If IsNumeric(value) Then
                            ScoringInfo.KeywordValue = CDbl(value)
                            ScoringInfo.KeywordValueType = eValueType.Value
                        Else
                            ScoringInfo.KeywordValueType = eValueType.NoValue
                        End If
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Constructor for this TPQuestion
        ''' </summary>
        ''' <param name="oParent">Parent TPSession object</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal oParent As TPSession)
            Parent = oParent
            ' The session counter is advanced before it is read. Each new question therefore takes
            ' the next key, starting one above the counter's current value.
            Parent.Key += 1
            Key = CInt(Parent.Key)
        End Sub

        ''' <summary>
        ''' Removes this question from the TPSession collection 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Remove()
            ' Removes this question's entry, keyed by CStr(Key), from every participant in the
            ' session, then removes the question from the session list.
            oResponses.Clear()
            For Each oParticipant As TPParticipant In Parent.ParticipantList.Participants
                oParticipant.oResponses.Remove(CStr(Key))
            Next
            Parent.oQuestions.Remove(Me)
        End Sub

        ''' <summary>
        ''' Returns the total number of correct responses based on the score
        ''' assumes a score of 1 is correct.
        ''' </summary>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Function TotalCorrect(Optional ByVal bForceRescore As Boolean = False) As Integer
            Dim nCorrect As Integer = 0
            For Each oResponse As TPResponse In oResponses.Values
                ' Responses are scored only on the first call or when forced, and bScored is set
                ' even with no responses. A response counts when its State is Correct, whatever
                ' its points.
                If bForceRescore Or Not bScored Then Score(oResponse)
                If oResponse.State = eValueType.Correct Then
                    nCorrect += 1
                End If
            Next
            bScored = True
            Return nCorrect
        End Function

        ''' <summary>
        ''' Returns the percent correct to an incorrect based on the score 
        ''' with the assumption that a score of 1 is correct
        ''' </summary>
        ''' <returns>Double (numeric percentage of correct to total responses</returns>
        ''' <remarks></remarks>
        Public Function PercentCorrect(Optional ByVal bForceRescore As Boolean = False) As Double
            ' Gives a fraction from 0 to 1, not a percentage: 3 correct of 4 returns 0.75. With no
            ' responses this returns 0, because 0 / 0 on integers in VB yields NaN.
            If oResponses.Count > 0 Then
                Return TotalCorrect(bForceRescore) / oResponses.Count
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Scores a wager if the next question is a wager
        ''' or scores all responses
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub Score()
            ' Set first, so TotalCorrect called after this does not rescore unless forced.
            bScored = True
            If Parent.ActiveWager Then
                Dim dblPoints As Double
                Dim oResponse As TPResponse
                For Each oParticipant As TPParticipant In Parent.ParticipantList.Participants
                    oResponses.TryGetValue(oParticipant.DeviceID, oResponse)
                    If oResponse Is Nothing Then
                        Continue For
                    End If
                    ' The stake is the participant's Score times Wager, taken before the response
                    ' is rescored. A score of 40 with a wager of 0.5 stakes 20, which is added to
                    ' the response's Points if correct and subtracted otherwise.
                    dblPoints = oParticipant.Score * oParticipant.Wager
                    Score(oResponse)
                    If oResponse.State = eValueType.Correct Then
                        oResponse.Points += dblPoints
                    Else
                        oResponse.Points -= dblPoints
                    End If
                Next
                ' Clearing the flag means a later Score call scores plainly, so the stake is never
                ' applied twice.
                Parent.ActiveWager = False
            Else
                For Each oResponse As TPResponse In oResponses.Values
                    Score(oResponse)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Saves the attributes for this question instance to the provided XmlElement
        ''' </summary>
        ''' <param name="oNode">XmlElement reference - from parent of this questions 
        ''' containing element <questions> </questions></param>
        ''' <remarks></remarks>
        Protected Sub SaveAttributes(ByVal oNode As Xml.XmlElement)
            oNode.SetAttribute("slideid", ShowGUID(SlideID))
            oNode.SetAttribute("id", ShowGUID(GUID))
            oNode.SetAttribute("order", CStr(Order))
            ' "value" and "multiresponse" are always written as 1, and "zerobased" as False,
            ' whatever this instance holds.
            oNode.SetAttribute("value", "1")
            oNode.SetAttribute("multiresponse", CStr(1))

            Select Case Me.TPQuestionType
                Case eQuestionType.SingleResponse
                    oNode.SetAttribute("type", "Q")
                Case eQuestionType.MultiResponse
                    oNode.SetAttribute("type", "Q")
                Case eQuestionType.FillBlank, eQuestionType.Numeric
                    oNode.SetAttribute("type", "F")
                Case eQuestionType.M2M
                    oNode.SetAttribute("type", "M")
                Case eQuestionType.Matching
                    oNode.SetAttribute("type", "H")
                Case eQuestionType.Essay
                    oNode.SetAttribute("type", "E")
                Case eQuestionType.Wager
                    oNode.SetAttribute("type", "W")
                Case Else
                    System.Windows.Forms.Application.DoEvents()
            End Select
            ' "anonymous" is written only when True and is absent otherwise.
            If Anonymous Then oNode.SetAttribute("anonymous", CStr(True))
            oNode.SetAttribute("cvalue", CStr(ScoringInfo.Correct))
            oNode.SetAttribute("ivalue", CStr(ScoringInfo.Incorrect))
            oNode.SetAttribute("speed", CStr(ScoringInfo.SpeedScoring))
            oNode.SetAttribute("demo", CStr(Demo))
            oNode.SetAttribute("team", CStr(Team))
            oNode.SetAttribute("picture", CStr(Picture))
            oNode.SetAttribute("priorityranking", CStr(PriorityRanking))
            oNode.SetAttribute("zerobased", CStr(False))

            ' SetAttribute replaces an existing attribute, so unknown attributes written here
            ' override any known attribute of the same name.
            For Each sKey As String In UnknownAttributes.Keys
                oNode.SetAttribute(sKey, UnknownAttributes(sKey))
            Next
        End Sub

        ''' <summary>
        ''' Saves the question into a stream of data (should be string builder)
        ''' </summary>
        ''' <param name="sbData"></param>
        ''' <remarks>I'd like to remove the XmlElement types from the TPSession if at all possible,
        ''' since they would be unnecessary.</remarks>
        Public Overridable Sub SaveAttributesBackup(ByRef sbData As StringBuilder)
            AttributeString(sbData, "slideid", ShowGUID(SlideID))
            AttributeString(sbData, "id", ShowGUID(GUID))
            AttributeString(sbData, "order", CStr(Order))
            AttributeString(sbData, "value", "1")
            AttributeString(sbData, "multiresponse", "1")
            Select Case Me.TPQuestionType
                Case eQuestionType.SingleResponse
                    AttributeString(sbData, "type", "Q")
            End Select
            If Anonymous Then AttributeString(sbData, "anonymous", CStr(True))
            AttributeString(sbData, "cvalue", CStr(ScoringInfo.Correct))
            AttributeString(sbData, "ivalue", CStr(ScoringInfo.Incorrect))
            AttributeString(sbData, "speed", CStr(ScoringInfo.SpeedScoring))
            AttributeString(sbData, "demo", CStr(Demo))
            AttributeString(sbData, "team", CStr(Team))
            AttributeString(sbData, "picture", CStr(Picture))
            AttributeString(sbData, "priorityranking", CStr(PriorityRanking))
            AttributeString(sbData, "zerobased", CStr(False))
            For Each sKey As String In UnknownAttributes.Keys
                AttributeString(sbData, sKey, UnknownAttributes(sKey))
            Next
        End Sub

        ''' <summary>
        ''' Saves the child elements for this question instance to the provided XmlElement
        ''' </summary>
        ''' <param name="oNode">XmlElement reference - from parent of this questions 
        ''' containing element <questions> </questions></param>
        ''' <remarks></remarks>
        Protected Sub SaveChildren(ByVal oNode As Xml.XmlElement)
            Dim oStandards As Xml.XmlElement
            Dim oElement As Xml.XmlElement

            For Each xChild As Xml.XmlNode In UnknownChildren.Values
                ' ImportNode with a deep copy is needed because the stored node belongs to the
                ' document it was loaded from. AppendChild throws for a node from another
                ' document.
                oNode.AppendChild(oNode.OwnerDocument.ImportNode(xChild, True))
            Next

            oStandards = oNode.OwnerDocument.CreateElement("standards")
            ' "count" is not read on load; the standard children are read instead.
            oStandards.SetAttribute("count", CStr(Standards.Count))
            oNode.AppendChild(oStandards)
            For Each oStandard As TPStandard In Standards
                oElement = oNode.OwnerDocument.CreateElement("standard")
                oElement.SetAttribute("id", ShowGUID(oStandard.GUID))
                oElement.InnerText = oStandard.Text
                oStandards.AppendChild(oElement)
            Next

            oElement = oNode.OwnerDocument.CreateElement("text")
            oElement.InnerText = Text
            oNode.AppendChild(oElement)

            oElement = oNode.OwnerDocument.CreateElement("alias")
            oElement.InnerText = TextAlias
            oNode.AppendChild(oElement)

            oElement = oNode.OwnerDocument.CreateElement("date")
            ' Date and time are stored separately as culture-dependent strings, and LoadChild
            ' recombines them.
            oElement.InnerText = TimeStamp.Date.ToShortDateString
            oNode.AppendChild(oElement)

            oElement = oNode.OwnerDocument.CreateElement("time")
            oElement.InnerText = TimeStamp.ToLongTimeString
            oNode.AppendChild(oElement)
        End Sub

        ''' <summary>
        ''' Saves the child elements for this question instance to the provided string of data
        ''' </summary>
        ''' <param name="sbData">stringbuilder to be appended</param>
        ''' <remarks></remarks>
        Protected Sub SaveChildrenBackup(ByRef sbData As StringBuilder)
            sbData.Append("<standards")
            AttributeString(sbData, "count", CStr(Standards.Count))
            sbData.AppendLine(">")
            For Each oStandard As TPStandard In Standards
                sbData.Append("<standard")
                AttributeString(sbData, "id", ShowGUID(oStandard.GUID))
                sbData.Append(">")
                sbData.Append(System.Security.SecurityElement.Escape(oStandard.Text))
                sbData.AppendLine("</standard>")
            Next
            sbData.AppendLine("</standards>")

            sbData.Append("<text>")
            sbData.Append(System.Security.SecurityElement.Escape(Text))
            sbData.AppendLine("</text>")

            sbData.Append("<alias>")
            sbData.Append(System.Security.SecurityElement.Escape(TextAlias))
            sbData.AppendLine("</alias>")

            sbData.Append("<date>")
            sbData.Append(TimeStamp.Date.ToShortDateString)
            sbData.AppendLine("</date>")

            sbData.Append("<time>")
            sbData.Append(TimeStamp.ToLongTimeString)
            sbData.AppendLine("</time>")
        End Sub

        ''' <summary>
        ''' Saves the responses for this question instance to the provided XmlElement
        ''' </summary>
        ''' <param name="oNode">XmlElement reference - from parent of this questions 
        ''' containing element <questions> </questions></param>
        ''' <remarks></remarks>
        Protected Sub SaveResponses(ByVal oNode As Xml.XmlElement)
            Dim oResponses As Xml.XmlElement
            oResponses = oNode.OwnerDocument.CreateElement("responses")
            oResponses.SetAttribute("starttime", CStr(StartTime.Ticks))
            oResponses.SetAttribute("endtime", CStr(EndTime.Ticks))
            oNode.AppendChild(oResponses)
            ' M2M questions write the responses element with start and end times only, with no
            ' response children.
            If TPQuestionType = eQuestionType.M2M Then Exit Sub
            Dim oElement As Xml.XmlElement
            Dim Index As Integer
            ' Me is needed because the local oResponses element hides the field of the same name.
            For Each oResponse As TPResponse In Me.oResponses.Values
                Index += 1
                oElement = oNode.OwnerDocument.CreateElement("response")
                ' Anonymous questions write 1-based positions as ids. A session-wide anonymous
                ' setting writes the participant's anonymous name; otherwise the device ID is
                ' written.
                If Anonymous Then
                    oElement.SetAttribute("id", CStr(Index))
                Else
                    If Parent.Anonymous Then
                        oElement.SetAttribute("id", oResponse.Participant.AnonymousName)
                    Else
                        oElement.SetAttribute("id", oResponse.Participant.DeviceID)
                    End If
                End If
                ' Times are written as ticks and read back with DateTime.FromBinary.
                oElement.SetAttribute("time", CStr(oResponse.Time.Ticks))
                oElement.SetAttribute("points", CStr(oResponse.Points))
                oElement.InnerText = oResponse.Response
                oResponses.AppendChild(oElement)
            Next
        End Sub

        ''' <summary>
        ''' Saves the responses for this question instance to the provided string of data
        ''' </summary>
        ''' <param name="sbData">string builder</param>
        ''' <remarks></remarks>
        Protected Sub SaveResponsesBackup(ByRef sbData As StringBuilder)
            sbData.Append("<responses")
            AttributeString(sbData, "starttime", CStr(StartTime.Ticks))
            AttributeString(sbData, "endtime", CStr(EndTime.Ticks))
            sbData.AppendLine(">")
            ' The element is closed here so the M2M output stays well-formed.
            If TPQuestionType = eQuestionType.M2M Then
                sbData.AppendLine("</responses>")
                Exit Sub
            End If
            Dim index As Integer
            For Each oResponse As TPResponse In Me.oResponses.Values
                index += 1
                sbData.Append("<response")
                If Anonymous Then
                    AttributeString(sbData, "id", CStr(index))
                Else
                    If Parent.Anonymous Then
                        AttributeString(sbData, "id", oResponse.Participant.AnonymousName)
                    Else
                        AttributeString(sbData, "id", oResponse.Participant.DeviceID)
                    End If
                End If
                AttributeString(sbData, "time", CStr(oResponse.Time.Ticks))
                AttributeString(sbData, "points", CStr(oResponse.Points))
                sbData.Append(">")
                sbData.Append(System.Security.SecurityElement.Escape(oResponse.Response))
                sbData.AppendLine("</response>")
            Next
            sbData.AppendLine("</responses>")
        End Sub

        ''' <summary>
        ''' Saves the entire question into the provided XmlElement
        ''' </summary>
        ''' <param name="oNode">XmlElement reference - from parent of this questions 
        ''' containing element <questions> </questions></param>
        ''' <remarks></remarks>
        Public Overridable Sub Save(ByVal oNode As Xml.XmlElement)
            SaveAttributes(oNode)
            SaveChildren(oNode)
            SaveResponses(oNode)
        End Sub

        ''' <summary>
        ''' Saves the entire question into the provided string of data
        ''' </summary>
        ''' <param name="sbData">string builder containing all session data values</param>
        ''' <remarks></remarks>
        Public Overridable Sub SaveBackup(ByRef sbData As StringBuilder)
            ' Unlike Save, which fills an element the caller created, this writes the enclosing
            ' question element itself.
            sbData.Append("<question")
            SaveAttributesBackup(sbData)
            sbData.AppendLine(">")
            SaveChildrenBackup(sbData)
            SaveResponsesBackup(sbData)
            sbData.AppendLine("</question>")
        End Sub

        ''' <summary>
        ''' Private method Load2006; loads a 2006 backup (text) into the 
        ''' question instance.  Not a public method
        ''' </summary>
        ''' <param name="oNode">Node to be parsed and assigned to the question instance</param>
        ''' <remarks>Used done to load 2008 backups.  Also used to convert a 2006
        ''' backup into the 2008+ format</remarks>
        Friend Sub Load2006(ByVal oNode As Xml.XmlNode)
            ' The flag makes LoadChild send the responses element to Load2006Responses instead of
            ' reading it in the per-response format.
            bIs2006 = True
            Load(oNode)
            bIs2006 = False
        End Sub

        ''' <summary>
        ''' Load2006Responses loads responses from a 2006 backup
        ''' </summary>
        ''' <param name="oNode">Node to be loaded</param>
        ''' <remarks>This used to be an internal routine, but requires access to 
        ''' several public functions to load the responses, so it was changed to 
        ''' a Private routine to be accessed by Load2006.  Use the Load2006 function
        ''' </remarks>
        Private Sub Load2006Responses(ByVal oNode As Xml.XmlNode)
            Dim i As Integer
            Dim index As Integer
            ' Children come in pairs, a response node followed by its time node, so the loop steps
            ' by 2 and reads i + 1. With an odd child count, ChildNodes(i + 1) returns Nothing and
            ' the InnerText read below throws.
            For i = 0 To oNode.ChildNodes.Count - 1 Step 2
                Dim oResp, oTime As Xml.XmlNode
                Dim pList(), tList() As String
                Dim nStart As Integer
                oResp = oNode.ChildNodes(i)
                oTime = oNode.ChildNodes(i + 1)
                ' The first three comma fields are skipped and the fourth holds the ';'-separated
                ' values. For example, "x,y,z,1;3;-;" leaves "1;3;-;", which splits into
                ' {"1","3","-",""}.
                pList = Split(oResp.InnerText, ",", 4)
                pList = Split(pList(3), ";")
                tList = Split(oTime.InnerText, ",", 4)
                tList = Split(tList(3), ";")
                nStart = CInt(oResp.Attributes("start").Value)
                ' Stops at Length - 2 because the list ends with ';', which leaves an empty last
                ' entry. With {"1","3","-",""} only indexes 0 to 2 are read.
                For index = 0 To pList.Length - 2
                    Dim sResp As String
                    sResp = pList(index)
                    ' "-" marks a device with no answer. nStart still advances, so device numbers
                    ' stay matched to positions: location "R1" with start 5 gives "R1::5" and
                    ' "R1::6", and "R1::7" is skipped.
                    If sResp <> "-" Then
                        ' The time list is read at the same index, so both lists must have the
                        ' same count. Each time entry is a binary DateTime value.
                        AddResponse(oResp.Attributes("location").Value & "::" & nStart, pList(index), DateTime.FromBinary(CLng(tList(index))))
                    End If
                    nStart += 1
                Next
            Next
        End Sub

        ''' <summary>
        ''' LoadChild loads a particular child node for the question instance
        ''' </summary>
        ''' <param name="oChild">Child node (as an XmlNode) to be parsed for information.</param>
        ''' <remarks></remarks>
        Protected Sub LoadChild(ByVal oChild As Xml.XmlNode)
            Select Case LCase(oChild.Name)
                Case "text"
                    ' Strings.Replace returns Nothing for an empty input, so the next line turns
                    ' an empty text element into "".
                    Text = Replace(oChild.InnerText, vbTab, " ")
                    If Text Is Nothing Then Text = ""
                Case "alias"
                    TextAlias = oChild.InnerText
                Case "date"
                    Try
                        ' An unparsable date falls back to today's date and keeps the time of day
                        ' already held.
                        TimeStamp = CDate(oChild.InnerText) + TimeStamp.TimeOfDay
                    Catch ex As Exception
                        TimeStamp = CDate(Now.ToShortDateString) + TimeStamp.TimeOfDay
                    End Try
                Case "time"
                    ' CDate of a time-only string gives that time on 1 January of year 1, so its
                    ' Ticks is the time of day; adding the held date's ticks keeps the date.
                    ' Because "date" keeps TimeOfDay and "time" keeps Date, the two children give
                    ' the same result in either order.
                    TimeStamp = DateTime.FromBinary(CDate(oChild.InnerText).Ticks + TimeStamp.Date.Ticks)
                Case "standards"
                    For Each oNode As Xml.XmlNode In oChild.ChildNodes
                        Try
                            ' A standard is kept only if it has an "id" attribute holding a valid
                            ' GUID. Other entries are dropped without error, and the "count"
                            ' attribute is not read.
                            Dim xguid As New System.Guid(oNode.Attributes("id").Value)
                            Dim oStandard As New TPStandard(xguid, oNode.InnerText)
                            Standards.Add(oStandard)
                        Catch
                        End Try
                    Next
                Case "responses"
                    ' Both attributes must be present and hold integer tick counts. Tick counts
                    ' written by SaveResponses are below 2^62, so FromBinary reads them back as
                    ' Unspecified-kind values.
                    StartTime = DateTime.FromBinary(CLng(oChild.Attributes("starttime").Value))
                    EndTime = DateTime.FromBinary(CLng(oChild.Attributes("endtime").Value))
                    oResponses.Clear()
                    If bIs2006 Then
                        Load2006Responses(oChild)
                    Else
                        For Each oNode As Xml.XmlNode In oChild.ChildNodes
                            Dim oResponse As TPResponse
                            Dim sID As String = oNode.Attributes("id").Value
                            ' Anonymous responses skip AddResponse and have no participant. They
                            ' are stored under the saved id, and a repeated id makes
                            ' SortedList.Add throw.
                            If Anonymous Then
                                oResponse = New TPResponse()
                                oResponse.Question = Me
                                oResponse.Response = oNode.InnerText
                                oResponse.Time = DateTime.FromBinary(CLng(oNode.Attributes("time").Value))
                                oResponses.Add(sID, oResponse)
                            Else
                                oResponse = AddResponse(sID, oNode.InnerText, DateTime.FromBinary(CLng(oNode.Attributes("time").Value)))
                            End If
                            ' The saved "points" attribute is not read; each loaded response gets
                            ' its points from Score.
                            Score(oResponse)
                        Next
                    End If
                Case Else
                    ' Dictionary.Add throws on a second unrecognised child with the same name, so
                    ' each unknown element name may appear only once.
                    UnknownChildren.Add(oChild.Name, oChild)
            End Select
        End Sub

        ''' <summary>
        ''' Loads the full question instance information
        ''' </summary>
        ''' <param name="oNode">Node to be processed</param>
        ''' <remarks></remarks>
        Public Overridable Sub Load(ByVal oNode As Xml.XmlNode)
            ' Attributes are loaded before children, so settings they carry are in place before
            ' the responses child is read and scored.
            For Each xAttribute As Xml.XmlNode In oNode.Attributes
                LoadAttribute(xAttribute)
            Next
            For Each xChild As Xml.XmlNode In oNode.ChildNodes
                LoadChild(xChild)
            Next
        End Sub

        ''' <summary>
        ''' ValidValues will show you the valid values (starting point varies)
        ''' for ByResponse and Response Length
        ''' </summary>
        ''' <value>String (read/write). </value>
        ''' <returns>String</returns>
        ''' <remarks>ResponseLength is read/write whereas valid is always a read only function</remarks>
        Public Overridable ReadOnly Property Valid() As String
            Get
                ' Zero style starts at "0"; other styles start at "1". With AnswerCount 4 this
                ' gives "0123" or "1234". More than 11 answers in Zero style, or more than 10 in
                ' other styles, makes Substring throw.
                If BulletStyle = eBulletStyle.Zero Then
                    Return kVALID.Substring(0, AnswerCount)
                Else
                    Return kVALID.Substring(1, AnswerCount)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns a Sorted List of Answers in a collection
        ''' </summary>
        ''' <value>SortedList of TPAnswer</value>
        ''' <returns>SortedList of TPAnswer</returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property Answers() As IEnumerable(Of TPAnswer)
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the answer that matches the response value
        ''' </summary>
        ''' <param name="Response">Integer</param>
        ''' <returns>TPAnswer or Nothing if not found</returns>
        ''' <remarks></remarks>
        Public Overridable Function AnswerLookup(ByVal Response As Integer) As TPAnswer
            Return Nothing
        End Function
        ''' <summary>
        ''' Accesses the TPAnswer object through the index number
        ''' </summary>
        ''' <value>TPAnswer</value>
        ''' <returns>TPAnswer</returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property Answers(ByVal Index As Integer) As TPAnswer
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' NormalizeValues moves the correct answer values to equalize the sum of the 
        ''' correct values to one if it is a fractional response question.
        ''' </summary>
        ''' <remarks>Used primarily on old Survey Wizard elements where the score values are 
        ''' fractions of one that add up to one (for example a 0.5 on one answer for an 
        ''' upper and lowercase version of the same answer 
        ''' </remarks>
        Public Overridable Sub NormalizeValues()
        End Sub

        ''' <summary>
        ''' Use HasCorrectAnswer to determine whether the response is correct (if asked)
        ''' </summary>
        ''' <param name="AnswerNumber">(Optional) Integer; Determines if that answer number is used</param>
        ''' <returns>Boolean, True if a correct (scoring value is set to Correct, 
        ''' False if it is not set to Correct</returns>
        ''' <remarks>Used primarily during report</remarks>
        Public Overridable Function HasCorrectAnswer(Optional ByVal AnswerNumber As Integer = -1) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Set's the answer values for this question instance if the question instance
        ''' supports that answer
        ''' </summary>
        ''' <param name="Answers">String Array</param>
        ''' <remarks></remarks>
        Public Overridable Sub SetAnswers(ByVal Answers() As String)
        End Sub
        ''' <summary>
        ''' Removes a response from a question at a given location
        ''' </summary>
        ''' <param name="Index">Index</param>
        ''' <remarks></remarks>
        Public Overridable Sub RemoveAnswer(ByVal Index As Integer)
        End Sub

        ''' <summary>
        ''' Clears the response collection from a question
        ''' </summary>
        ''' <remarks>Call Clear</remarks>
        Public Overridable Sub ClearAnswers()
        End Sub

        ''' <summary>
        ''' Moves an answer from one index location to another for a given question
        ''' Currently unused and undefined.
        ''' </summary>
        ''' <param name="OldIndex">Integer (source index)</param>
        ''' <param name="NewIndex">Integer (target index)</param>
        ''' <remarks>Saving order and moving answers has not been implemented 
        ''' at this time (as of 1.5.0.90).</remarks>
        Public Overridable Sub MoveAnswer(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        End Sub

        ''' <summary>
        ''' Adds an answer to the AnswerList based on a given text string and ScoringInfo
        ''' information.
        ''' </summary>
        ''' <param name="Text">String</param>
        ''' <param name="valueType">Value Type</param>
        ''' <param name="Points">Double</param>
        ''' <remarks></remarks>
        Public Overridable Sub AddAnswer(ByVal Text As String, Optional ByVal valueType As eValueType = eValueType.NoValue, Optional ByVal Points As Double = 0.0)
        End Sub

        ''' <summary>
        ''' Answer (choice) count based on a given question instance
        ''' </summary>
        ''' <value>Integer</value>
        ''' <returns>Integer</returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property AnswerCount() As Integer
            Get
                ' Base value. With it, Valid returns "" and HighestResponse returns -1.
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Indicates if a particular question type (instance) is a graded test
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean (False at this ancestor level)</returns>
        ''' <remarks>Is (in future) likely to base it on if a question allows for multiple
        ''' scores.  For now, simply is True if Primary Answer value is not 0</remarks>
        Public Overridable ReadOnly Property IsGraded() As Boolean
            Get
                Return False
            End Get
        End Property

    End Class
End Namespace
