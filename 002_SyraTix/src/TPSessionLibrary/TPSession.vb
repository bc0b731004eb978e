' Holds one response session in memory (its questions, participants, user feedback and header
' fields) and converts it to and from XML. Questions enter in one of two ways. The Add* functions
' set CurrentQuestion and notify registered watchers and then the matching .NET event. Load
' instead fills oQuestions directly from a session document and passes older layouts to Load2006.
' Save and SaveBackup write the same session/questions/userfeedback/participantlist tree, one as
' an XmlDocument and one as text, with each question and the participant list writing their own
' parts. SaveQuestionList and LoadQuestionList exchange a separate "slides" layout that carries
' only question text, answers, scoring and standards. When either shared ProductName or
' ProductVersion is set, the pair replaces the application and version that both save paths write.
Imports QP3Library
Imports System.Xml
Imports SyraTix.TPSessionLibrary

Namespace TPSessionLibrary
''' <summary>
''' Raw representation of a session
''' </summary>
Public Class TPSession
    ''' <summary>
    ''' The one store of questions for the session. The Add* functions, CopyQuestion, MoveQuestion,
    ''' Load and Load2006 change it, and Questions, Item and QuestionCount read it. Being Friend, it
    ''' can also be changed by other types in this assembly, outside these methods.
    ''' </summary>
    Friend oQuestions As New List(Of TPQuestion)
    ''' <summary>
    ''' Set to the number of loaded questions when Load reads a questions node, then raised by one
    ''' per NewQuestionAdded call. The Add* functions and LoadQuestionList leave it unchanged.
    ''' </summary>
    Private iNewQuestionCount As Integer = 0

    ''' <summary>
    ''' Created with the session. The constructor points its oSession back at this instance, which
    ''' AddParticipant and the participant-list loaders rely on.
    ''' </summary>
    Public Property ParticipantList As New TPParticipantList
    Friend Key As Long = 0
    ''' <summary>
    ''' Reset to 0 at the start of Load and Load2006, then raised once for each question node whose
    ''' type is counted as skipped. LoadQuestionList does not change it.
    ''' </summary>
    Public SkippedQuestionCount As Integer = 0
    ''' <summary>
    ''' The question most recently created by an Add* function or CopyQuestion. Load and Load2006
    ''' add questions without setting it.
    ''' </summary>
    Public CurrentQuestion As TPQuestion = Nothing
    ''' <summary>
    ''' Only the value stored by the AcceptNewDevices setter. The getter combines it with the
    ''' settings, Anonymous and the participant list before answering.
    ''' </summary>
    Private bAcceptNewDevices As Boolean = True

#Region "Properties"
    Public Simulated As Boolean = False
    Public FileName As String = ""
    Public SessionID As String = ""
    Public Application As String = ""
    ''' <summary>
    ''' Load and Load2006 read this from the name attribute, but neither Save nor SaveBackup writes
    ''' it back.
    ''' </summary>
    Public Name As String = ""
    Public ShortFileName As String = ""
    Public LongFileName As String = ""
    Public Const XMLVersion As String = "2008" 'As of 2008, Anywhere session files were being saved with the version indicator.
    Public ActiveWager As Boolean = False
    Public MaxScore As Double = 0
    ''' <summary>
    ''' Read from the controlnumber attribute by both loaders. Like Name, it is not written by the
    ''' save methods.
    ''' </summary>
    Public ControlNumber As String = ""
    ''' <summary>
    ''' Counts only feedback from real devices; see AddFeedback for which IDs are excluded.
    ''' </summary>
    Private iUserSubmittedFeedbackCount As Integer = 0
    Public Anonymous As Boolean = False ' Anonymous mode overrides all manually entered participants as the session is in "do not record results mode"
    ''' <summary>
    ''' No method in this class sets or clears the flag, including Save and Load. Callers mark
    ''' changes with MakeDirty and reset them with Clean.
    ''' </summary>
    Private bIsDirty As Boolean = False
    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return bIsDirty
        End Get
    End Property
    Public Sub MakeDirty()
        bIsDirty = True
    End Sub
    Public Sub Clean()
        bIsDirty = False
    End Sub
    ''' <summary>
    ''' AddFeedback appends every message here whatever its device ID, and Load refills it from a
    ''' userfeedback node. ResetUserFeedback clears only the counter, not this list.
    ''' </summary>
    Public UserFeedBack As New List(Of TPUserFeedback)
#End Region

    Public Sub New()
        ' Links the initial list to this session. A list later assigned through the
        ' ParticipantList setter is not linked here and needs its oSession set by the caller.
        ParticipantList.oSession = Me
    End Sub

#Region "Events and Watchers"
    ''' <summary>
    ''' Always appends a feedback record, but raises UserSubmittedFeedbackCount only for device IDs
    ''' that are neither empty nor "P".
    ''' </summary>
    Public Sub AddFeedback(ByVal DeviceID As String, ByVal Message As String, ByVal Time As Date)
        Dim oNew As New TPUserFeedback
        oNew.ID = DeviceID
        oNew.Message = Message
        oNew.Time = Time
        UserFeedBack.Add(oNew)

        ' Example: feedback from IDs "", "P" and "12" leaves three entries in UserFeedBack and a
        ' count of 1.
        If (DeviceID <> "") And (DeviceID <> "P") Then
            iUserSubmittedFeedbackCount += 1
        End If
    End Sub
    ''' <summary>
    ''' Zeroes the counter only; the messages already in UserFeedBack stay and are still saved.
    ''' </summary>
    Public Sub ResetUserFeedback()
        iUserSubmittedFeedbackCount = 0
    End Sub
    Public ReadOnly Property UserSubmittedFeedbackCount() As Integer
        Get
            Return iUserSubmittedFeedbackCount
        End Get
    End Property
    ''' <summary>
    ''' Watchers receive each notification before the .NET event fires, in the order they were
    ''' added. Add or remove watchers outside these callbacks, because changing this List while a
    ''' For Each walks it makes the enumeration throw.
    ''' </summary>
    Private SessionWatchers As New List(Of iTPSessionWatcher)
    Public Sub AddWatcher(ByVal oWatcher As iTPSessionWatcher)
        ' Adding the same watcher twice is ignored, so each watcher hears each notification once.
        If SessionWatchers.Contains(oWatcher) = False Then SessionWatchers.Add(oWatcher)
    End Sub
    Public Sub RemoveWatcher(ByVal oWatcher As iTPSessionWatcher)
        If SessionWatchers.Contains(oWatcher) Then SessionWatchers.Remove(oWatcher)
    End Sub
    Public Event NewQuestion(ByVal oQuestion As TPQuestion) 'Use to detect when new questions are added to the session (from an external file load); it will raise a TPSessionWatcher event as well
    ''' <summary>
    ''' Called by every Add* function, and so by CopyQuestion and LoadQuestionList, after the
    ''' question is already in oQuestions and set as CurrentQuestion. Load and Load2006 add
    ''' questions without calling it.
    ''' </summary>
    Friend Sub RaiseNewQuestion(ByVal oQuestion As TPQuestion)
        For Each Watcher As iTPSessionWatcher In SessionWatchers
            Watcher.NewQuestion(oQuestion)
        Next
        RaiseEvent NewQuestion(oQuestion)
    End Sub
    Public Event NewParticipant(ByVal oParticipant As TPParticipant) 'Use to detect when new participants participate in the session
    ''' <summary>
    ''' Raised here only by AddParticipant, after the participant list has created the entry.
    ''' </summary>
    Friend Sub RaiseNewParticipant(ByVal oParticipant As TPParticipant)
        For Each Watcher As iTPSessionWatcher In SessionWatchers
            Watcher.NewParticipant(oParticipant)
        Next
        RaiseEvent NewParticipant(oParticipant)
    End Sub
    Public Event WarningMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    ''' <summary>
    ''' Load raises this for an xmlversion above 2008 and for any unrecognised child of the session
    ''' element, then carries on loading.
    ''' </summary>
    Friend Sub RaiseWarningMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
        For Each Watcher As iTPSessionWatcher In SessionWatchers
            Watcher.WarningMessage(iMessage, Data)
        Next
        RaiseEvent WarningMessage(iMessage, Data)
    End Sub
    Public Event ErrorMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    ''' <summary>
    ''' No method in this class raises this or ProgressMessage. They exist for other library types,
    ''' which can reach the Friend raisers.
    ''' </summary>
    Friend Sub RaiseErrorMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
        For Each Watcher As iTPSessionWatcher In SessionWatchers
            Watcher.ErrorMessage(iMessage, Data)
        Next
        RaiseEvent ErrorMessage(iMessage, Data)
    End Sub
    Public Event ProgressMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
    Friend Sub RaiseProgressMessage(ByVal iMessage As eTPSessionCode, ByVal Data As String)
        For Each Watcher As iTPSessionWatcher In SessionWatchers
            Watcher.ProgressMessage(iMessage, Data)
        Next
        RaiseEvent ProgressMessage(iMessage, Data)

    End Sub
#End Region


#Region "Functions: Create & Update Session"
    ''' <summary>
    ''' Used by LoadQuestionList for "F" slides; the new question becomes CurrentQuestion and
    ''' watchers are notified.
    ''' </summary>
    Public Function AddFillBlankQuestion() As TPQuestion
        CurrentQuestion = New ShortAnswerQuestion(Me)
        oQuestions.Add(CurrentQuestion)
        RaiseNewQuestion(CurrentQuestion)
        Return CurrentQuestion
    End Function
    Public Function AddNumericResponseQuestion() As TPQuestion
        CurrentQuestion = New NumericResponseQuestion(Me)
        oQuestions.Add(CurrentQuestion)
        RaiseNewQuestion(CurrentQuestion)
        Return CurrentQuestion
    End Function
    ''' <summary>
    ''' Used by LoadQuestionList for "Q" slides whose multiresponse is 1.
    ''' </summary>
    Public Function AddSingleQuestion() As TPQuestion
        CurrentQuestion = New MultiChoiceQuestion(Me)
        ' Fixes the question to one response, which AddQuestion does not do for either
        ' multiple-choice type.
        CurrentQuestion.ResponseLength = 1
        oQuestions.Add(CurrentQuestion)
        RaiseNewQuestion(CurrentQuestion)
        Return CurrentQuestion
    End Function

    ''' <summary>
    ''' Maps the requested type to a question class. SingleResponse and MultiResponse both produce a
    ''' MultiChoiceQuestion with whatever ResponseLength its constructor gives. Unknown and any
    ''' unlisted value produce an UnknownQuestion.
    ''' </summary>
    Public Function AddQuestion(ByVal QType As eQuestionType) As TPQuestion
        Select Case QType
            Case eQuestionType.SingleResponse
                CurrentQuestion = New MultiChoiceQuestion(Me)
            Case eQuestionType.MultiResponse
                CurrentQuestion = New MultiChoiceQuestion(Me)
            Case eQuestionType.M2M
                CurrentQuestion = New M2MQuestion(Me)
            Case eQuestionType.FillBlank
                CurrentQuestion = New ShortAnswerQuestion(Me)
            Case eQuestionType.Essay
                CurrentQuestion = New EssayQuestion(Me)
            Case eQuestionType.Numeric
                CurrentQuestion = New NumericResponseQuestion(Me)
            Case Else
                CurrentQuestion = New UnknownQuestion(Me)
        End Select
        ' The question is appended at the end and only then announced, so a watcher sees it
        ' already counted in QuestionCount.
        oQuestions.Add(CurrentQuestion)
        RaiseNewQuestion(CurrentQuestion)
        Return CurrentQuestion
    End Function

    Public Function AddParticipant(ByVal sDeviceID As String) As TPParticipant
        ' The participant list creates and stores the entry; this method only adds the
        ' NewParticipant notification on top.
        Dim oNew As TPParticipant = ParticipantList.InternalAddParticipant(sDeviceID)
        RaiseNewParticipant(oNew)
        Return oNew
    End Function

    ''' <summary>
    ''' Creates an empty question of the source's type through AddQuestion, which appends it, sets
    ''' CurrentQuestion and notifies watchers. The content is copied afterwards, so watchers see the
    ''' question before it is filled.
    ''' </summary>
    Public Function CopyQuestion(ByVal oSource As TPQuestion) As TPQuestion
        Dim oNew As TPQuestion = AddQuestion(oSource.TPQuestionType)
        oNew.CopyQuestion(oSource)
        Return oNew
    End Function

    ''' <summary>
    ''' Out-of-range OriginalIndex or a negative NewIndex leaves the list unchanged. Example with
    ''' [A,B,C,D]: MoveQuestion(0, 2) gives [B,C,A,D], and MoveQuestion(1, 3) or (1, 10) gives
    ''' [A,C,D,B].
    ''' </summary>
    Public Sub MoveQuestion(ByVal OriginalIndex As Integer, ByVal NewIndex As Integer)
        If (OriginalIndex >= 0) AndAlso (OriginalIndex < oQuestions.Count) AndAlso (NewIndex >= 0) Then
            Dim oSourceQuestion As TPQuestion

            ' Any NewIndex at or past the last position appends, so indexes beyond the list are
            ' clamped to the end instead of failing Insert.
            If NewIndex >= oQuestions.Count - 1 Then
                'Moving to end
                oSourceQuestion = oQuestions.Item(OriginalIndex)
                oQuestions.RemoveAt(OriginalIndex)
                oQuestions.Add(oSourceQuestion)
            Else
                'Moving to a specific location or beginning
                oSourceQuestion = oQuestions.Item(OriginalIndex)
                ' After RemoveAt the later questions shift down by one, so NewIndex is a position
                ' in the shortened list.
                oQuestions.RemoveAt(OriginalIndex)
                oQuestions.Insert(NewIndex, oSourceQuestion)
            End If
        End If
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' Builds the document with Save and writes it to disk. Any exception from either step turns
    ''' into False, and success returns True.
    ''' </summary>
    Public Function SaveFile(ByVal Filename As String)
        Try
            Dim oDoc As XmlDocument = Save()
            oDoc.Save(Filename)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the session element with its header attributes, then one question element per
    ''' question, then feedback and the participant list. Load reads this layout back.
    ''' </summary>
    Public Function Save() As XmlDocument
        Dim oDoc As New XmlDocument

        Dim oMain As XmlElement = oDoc.CreateElement("session")
        oMain.SetAttribute("id", Me.SessionID)
        ' The instance Application and the assembly version are used only while both shared
        ' overrides are Nothing. Setting either one switches both attributes to the shared values.
        If (sProductName Is Nothing) AndAlso (sProductVersion Is Nothing) Then
            oMain.SetAttribute("application", Me.Application)
            oMain.SetAttribute("tpversion", My.Application.Info.Version.ToString)
        Else
            oMain.SetAttribute("application", sProductName)
            oMain.SetAttribute("tpversion", sProductVersion)
        End If
        ' Load compares this number with 2008 to choose between its own reader and Load2006.
        oMain.SetAttribute("xmlversion", TPSession.XMLVersion)
        ' The Boolean is written as its string form, which Load reads back through ReadBoolean.
        oMain.SetAttribute("simulated", Me.Simulated)
        oDoc.AppendChild(oMain)

        Dim oParent As XmlElement = oDoc.CreateElement("questions")
        ' Counts every question in the list, matching the number of question elements written
        ' below.
        oParent.SetAttribute("count", Me.oQuestions.Count)
        oMain.AppendChild(oParent)

        Dim oNode As XmlElement
        For Each oQuestion As TPQuestion In Questions
            oNode = oDoc.CreateElement("question")
            oParent.AppendChild(oNode)
            ' The node is attached before the question fills it, so each question writes into its
            ' own element under questions.
            oQuestion.Save(oNode)
        Next


        ' The userfeedback element is omitted when there is no feedback at all, and Load then adds
        ' none.
        If Me.UserFeedBack.Count > 0 Then
            oParent = oDoc.CreateElement("userfeedback")
            oParent.SetAttribute("count", Me.UserFeedBack.Count)
            oMain.AppendChild(oParent)
            Dim oFeedback As TPUserFeedback
            For Each oFeedback In Me.UserFeedBack
                oNode = oDoc.CreateElement("feedback")
                oNode.SetAttribute("id", oFeedback.ID)
                ' Only the time of day is written. Load parses it back with CDate, so the original
                ' date is not kept.
                oNode.SetAttribute("time", oFeedback.Time.ToLongTimeString)
                oNode.InnerText = oFeedback.Message
                oParent.AppendChild(oNode)
            Next
        End If

        ' Anonymous sessions omit participantlist entirely. Load treats a missing participantlist
        ' as Anonymous = True, so the flag survives a round trip.
        If Me.Anonymous = False Then
            oParent = oDoc.CreateElement("participantlist")
            oMain.AppendChild(oParent)
            ParticipantList.Save(oParent)
        End If


        Return oDoc
    End Function

    ''' <summary>
    ''' Produces the same tree as Save, but as text built in a StringBuilder. Each question and the
    ''' participant list append their own markup through their SaveBackup methods.
    ''' </summary>
    Public Function SaveBackup() As String
        Dim oSB As New System.Text.StringBuilder
        oSB.Append("<session")
        AttributeString(oSB, "id", Me.SessionID)
        ' Same product override rule as Save: both shared values are used as soon as either is
        ' set.
        If (sProductName Is Nothing) AndAlso (sProductVersion Is Nothing) Then
            AttributeString(oSB, "application", Me.Application)
            AttributeString(oSB, "tpversion", My.Application.Info.Version.ToString)
        Else
            AttributeString(oSB, "application", sProductName)
            AttributeString(oSB, "tpversion", sProductVersion)
        End If
        AttributeString(oSB, "xmlversion", TPSession.XMLVersion)
        AttributeString(oSB, "simulated", Me.Simulated)
        oSB.AppendLine(">")

        oSB.Append("<questions")
        AttributeString(oSB, "count", Me.oQuestions.Count)
        oSB.AppendLine(">")
        For Each oQuestion As TPQuestion In Questions
            oQuestion.SaveBackup(oSB)
        Next
        oSB.AppendLine("</questions>")


        If Me.UserFeedBack.Count > 0 Then
            oSB.Append("<userfeedback")
            AttributeString(oSB, "count", Me.UserFeedBack.Count)
            oSB.AppendLine(">")
            For Each oFeedback As TPUserFeedback In Me.UserFeedBack
                oSB.Append("<feedback")
                AttributeString(oSB, "id", oFeedback.ID)
                AttributeString(oSB, "time", oFeedback.Time.ToLongTimeString)
                oSB.Append(">")
                ' Feedback text is escaped with SecurityElement.Escape, so characters such as <
                ' and & in a message stay inside the feedback element.
                oSB.Append(System.Security.SecurityElement.Escape(oFeedback.Message))
                oSB.AppendLine("</feedback>")
            Next
            oSB.AppendLine("</userfeedback>")
        End If

        ' As in Save, the participant list is skipped for anonymous sessions.
        If Me.Anonymous = False Then
            ParticipantList.SaveBackup(oSB)
        End If

        oSB.AppendLine("</session>")
        Return oSB.ToString
    End Function

    ''' <summary>
    ''' Shared across all sessions in the process. Once set, they change the application and
    ''' tpversion written by every later Save and SaveBackup.
    ''' </summary>
    Private Shared sProductName As String = Nothing
    Private Shared sProductVersion As String = Nothing
    Public Shared Property ProductName() As String
        Get
            Return sProductName
        End Get
        Set(ByVal value As String)
            sProductName = value
        End Set
    End Property
    Public Shared Property ProductVersion() As String
        Get
            Return sProductVersion
        End Get
        Set(ByVal value As String)
            sProductVersion = value
        End Set
    End Property
    ''' <summary>
    ''' Exports questions in the slides layout read by LoadQuestionList. Only SingleResponse,
    ''' Numeric and FillBlank questions produce a slide; other types are passed over without any
    ''' element.
    ''' </summary>
    Public Shared Function SaveQuestionList(ByVal oTest As TPSession) As XmlDocument
        Dim oAnswers As XmlElement
        Dim oAnswer As XmlElement

        Dim oSB As New System.Text.StringBuilder
        Dim oSlides As New XmlDocument
        Dim oAllSlides As XmlElement = oSlides.CreateElement("slides")
        oAllSlides.Attributes.Append(oSlides.CreateAttribute("count"))
        ' Set from QuestionCount, which includes the question types that produce no slide.
        oAllSlides.Attributes("count").Value = oTest.QuestionCount
        oSlides.AppendChild(oAllSlides)

        Dim oSlide As XmlElement
        Dim oQuestion As XmlElement

        Dim oStandard As XmlElement
        Dim oStandardsCounter As XmlElement

        For Each i As TPQuestion In oTest.Questions
            Select Case i.TPQuestionType
                Case eQuestionType.SingleResponse
                    oSlide = oSlides.CreateElement("slide")
                    oSlide.Attributes.Append(oSlides.CreateAttribute("type"))
                    ' The type codes Q, N and F are the ones LoadQuestionList dispatches on. No
                    ' multiresponse attribute is written, so LoadQuestionList defaults it to 1 and
                    ' rebuilds a single-response question.
                    oSlide.Attributes("type").Value = "Q"
                    ' The anonymous attribute is written only when True; LoadQuestionList treats
                    ' its absence as False.
                    If i.Anonymous Then
                        oSlide.Attributes.Append(oSlides.CreateAttribute("anonymous"))
                        oSlide.Attributes("anonymous").Value = CStr(True)
                    End If
                    ' Countdown is written for all three slide types, but caindicator only for Q
                    ' slides.
                    oSlide.Attributes.Append(oSlides.CreateAttribute("countdown"))
                    oSlide.Attributes("countdown").Value = i.CountdownTime

                    oSlide.Attributes.Append(oSlides.CreateAttribute("caindicator"))
                    oSlide.Attributes("caindicator").Value = i.UseCorrectAnswerIndicator

                    oSlide.Attributes.Append(oSlides.CreateAttribute("cvalue"))
                    ' Correct and incorrect scores are stored as text. LoadQuestionList converts
                    ' them back with CDbl when the attributes are not empty.
                    oSlide.Attributes("cvalue").Value = i.ScoringInfo.Correct
                    oSlide.Attributes.Append(oSlides.CreateAttribute("ivalue"))
                    oSlide.Attributes("ivalue").Value = i.ScoringInfo.Incorrect
                    oAllSlides.AppendChild(oSlide)

                    oQuestion = oSlides.CreateElement("question")
                    oQuestion.InnerText = i.Text
                    oSlide.AppendChild(oQuestion)

                    ' Standards go under the slide element, where LoadQuestionList reads them.
                    oStandardsCounter = oSlides.CreateElement("standards")
                    oStandardsCounter.SetAttribute("count", i.Standards.Count)
                    oSlide.AppendChild(oStandardsCounter)
                    For Each o As TPStandard In i.Standards
                        oStandard = oSlides.CreateElement("standard")
                        oStandard.SetAttribute("id", ShowGUID(o.GUID))
                        oStandard.InnerText = o.Text
                        oStandardsCounter.AppendChild(oStandard)
                    Next

                    oAnswers = oSlides.CreateElement("answers")
                    oSlide.AppendChild(oAnswers)

                    For Each oAns As TPAnswer In i.Answers
                        oAnswer = oSlides.CreateElement("answer")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        ' Each multiple-choice answer carries its own value, which
                        ' LoadQuestionList reads through EvaluateValueType as correct, incorrect,
                        ' no value or a number of points.
                        oAnswer.Attributes("value").Value = oAns.Value
                        oAnswer.InnerText = oAns.Text
                        oAnswers.AppendChild(oAnswer)
                    Next
                Case eQuestionType.Numeric
                    ' The implicit cast relies on every Numeric question being a
                    ' NumericResponseQuestion, as AddQuestion creates them.
                    Dim oNR As NumericResponseQuestion = i
                    oSlide = oSlides.CreateElement("slide")
                    oSlide.Attributes.Append(oSlides.CreateAttribute("type"))
                    oSlide.Attributes("type").Value = "N"
                    If i.Anonymous Then
                        oSlide.Attributes.Append(oSlides.CreateAttribute("anonymous"))
                        oSlide.Attributes("anonymous").Value = CStr(True)
                    End If
                    oSlide.Attributes.Append(oSlides.CreateAttribute("countdown"))
                    oSlide.Attributes("countdown").Value = i.CountdownTime

                    oSlide.Attributes.Append(oSlides.CreateAttribute("cvalue"))
                    oSlide.Attributes("cvalue").Value = i.ScoringInfo.Correct
                    oSlide.Attributes.Append(oSlides.CreateAttribute("ivalue"))
                    oSlide.Attributes("ivalue").Value = i.ScoringInfo.Incorrect
                    oAllSlides.AppendChild(oSlide)

                    oQuestion = oSlides.CreateElement("question")
                    oQuestion.InnerText = i.Text
                    oSlide.AppendChild(oQuestion)

                    oStandardsCounter = oSlides.CreateElement("standards")
                    oStandardsCounter.SetAttribute("count", i.Standards.Count)
                    oSlide.AppendChild(oStandardsCounter)

                    For Each o As TPStandard In i.Standards
                        oStandard = oSlides.CreateElement("standard")
                        oStandard.SetAttribute("id", ShowGUID(o.GUID))
                        oStandard.InnerText = o.Text
                        oStandardsCounter.AppendChild(oStandard)
                    Next

                    oAnswers = oSlides.CreateElement("answers")
                    oSlide.AppendChild(oAnswers)

                    Dim strValueToSet As String
                    ' One question-level keyword value is written onto every numeric answer
                    ' element. Keywords become Correct, Incorrect or No Value, and a numeric
                    ' KeywordValue is converted to its text, which EvaluateValueType accepts when
                    ' it lies within ±10000.
                    Select Case i.ScoringInfo.KeywordValueType
                        Case eValueType.Correct
                            strValueToSet = "Correct"
                        Case eValueType.Incorrect
                            strValueToSet = "Incorrect"
                        Case eValueType.NoValue
                            strValueToSet = "No Value"
                        Case eValueType.Value
                            strValueToSet = i.ScoringInfo.KeywordValue
                    End Select

                    ' CorrectOnly and CorrectAndRange write the exact value as an acceptable
                    ' element before any range. LoadQuestionList relies on this order to rebuild
                    ' CorrectAndRange.
                    If (oNR.ValueType = NumericResponseValueType.CorrectOnly) Or (oNR.ValueType = NumericResponseValueType.CorrectAndRange) Then
                        oAnswer = oSlides.CreateElement("acceptable")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        oAnswer.Attributes("value").Value = strValueToSet
                        oAnswer.InnerText = oNR.CorrectValue
                        oAnswers.AppendChild(oAnswer)
                    End If

                    ' Both bounds are written for either range type. LoadQuestionList moves to
                    ' RangeOnly or CorrectAndRange when it reads them.
                    If (oNR.ValueType = NumericResponseValueType.CorrectAndRange) Or (oNR.ValueType = NumericResponseValueType.RangeOnly) Then
                        oAnswer = oSlides.CreateElement("min")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        oAnswer.Attributes("value").Value = strValueToSet
                        oAnswer.InnerText = oNR.MinimumValue
                        oAnswers.AppendChild(oAnswer)
                        oAnswer = oSlides.CreateElement("max")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        oAnswer.Attributes("value").Value = strValueToSet
                        oAnswer.InnerText = oNR.MaximumValue
                        oAnswers.AppendChild(oAnswer)
                    End If

                    ' With no correct value or range, only a bare answer element carrying the
                    ' keyword value is written. LoadQuestionList then finds no acceptable, min or
                    ' max and sets the type to CorrectOnly.
                    If oNR.ValueType = NumericResponseValueType.None Then
                        oAnswer = oSlides.CreateElement("answer")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        oAnswer.Attributes("value").Value = strValueToSet
                        oAnswers.AppendChild(oAnswer)
                    End If

                Case eQuestionType.FillBlank

                    oSlide = oSlides.CreateElement("slide")
                    oSlide.Attributes.Append(oSlides.CreateAttribute("type"))
                    oSlide.Attributes("type").Value = "F"
                    If i.Anonymous Then
                        oSlide.Attributes.Append(oSlides.CreateAttribute("anonymous"))
                        oSlide.Attributes("anonymous").Value = CStr(True)
                    End If
                    oSlide.Attributes.Append(oSlides.CreateAttribute("countdown"))
                    oSlide.Attributes("countdown").Value = i.CountdownTime

                    oSlide.Attributes.Append(oSlides.CreateAttribute("cvalue"))
                    oSlide.Attributes("cvalue").Value = i.ScoringInfo.Correct
                    oSlide.Attributes.Append(oSlides.CreateAttribute("ivalue"))
                    oSlide.Attributes("ivalue").Value = i.ScoringInfo.Incorrect
                    oAllSlides.AppendChild(oSlide)

                    oQuestion = oSlides.CreateElement("question")
                    oQuestion.InnerText = i.Text
                    oSlide.AppendChild(oQuestion)

                    oStandardsCounter = oSlides.CreateElement("standards")
                    oStandardsCounter.SetAttribute("count", i.Standards.Count)
                    oSlide.AppendChild(oStandardsCounter)
                    For Each o As TPStandard In i.Standards
                        oStandard = oSlides.CreateElement("standard")
                        oStandard.SetAttribute("id", ShowGUID(o.GUID))
                        oStandard.InnerText = o.Text
                        oStandardsCounter.AppendChild(oStandard)
                    Next
                    oAnswers = oSlides.CreateElement("answers")
                    oSlide.AppendChild(oAnswers)

                    Dim strValueTypeToSet As String
                    Select Case i.ScoringInfo.KeywordValueType
                        Case eValueType.Correct
                            strValueTypeToSet = "Correct"
                        Case eValueType.Incorrect
                            strValueTypeToSet = "Incorrect"
                        Case eValueType.NoValue
                            strValueTypeToSet = "No Value"
                        Case eValueType.Value
                            strValueTypeToSet = i.ScoringInfo.KeywordValue
                    End Select

                    ' A question without answers still gets one empty answer, so the keyword value
                    ' has an element to travel on. LoadQuestionList skips blank fill-in answers
                    ' but still takes the keyword from the first child.
                    If i.AnswerCount = 0 Then
                        oAnswer = oSlides.CreateElement("answer")
                        oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                        oAnswer.Attributes("value").Value = strValueTypeToSet
                        oAnswer.InnerText = ""
                        oAnswers.AppendChild(oAnswer)
                    Else
                        For Each oAns As TPAnswer In i.Answers
                            oAnswer = oSlides.CreateElement("answer")
                            oAnswer.Attributes.Append(oSlides.CreateAttribute("value"))
                            oAnswer.Attributes("value").Value = strValueTypeToSet
                            oAnswer.InnerText = oAns.Text
                            oAnswers.AppendChild(oAnswer)
                        Next
                    End If
            End Select

        Next

        Return oSlides

    End Function


#End Region

#Region "Load"
    ''' <summary>
    ''' Reads the optional value attribute, case-insensitively. Examples: "Correct" returns Correct
    ''' and sets bCorrect; "25" returns Value with dPoints 25; "20000" returns NoValue with dPoints
    ''' 0; "abc" returns NoValue and leaves dPoints as passed in. bCorrect is only ever set to True,
    ''' so across calls it records whether any answer was correct.
    ''' </summary>
    Private Shared Function EvaluateValueType(ByVal oNode As XmlNode, ByRef bCorrect As Boolean, ByRef dPoints As Double) As ValueType
        If oNode.Attributes("value") Is Nothing Then
            Return eValueType.NoValue
        End If
        Dim sValue As String = oNode.Attributes("value").Value
        Select Case LCase(sValue)
            Case "correct"
                bCorrect = True
                Return eValueType.Correct
            Case "incorrect"
                Return eValueType.Incorrect
            Case "no value"
                Return eValueType.NoValue
            Case Else
                ' Numbers outside -10000 to 10000 are treated as having no value, and their points
                ' are reset to 0.
                If IsNumeric(sValue) Then
                    dPoints = Val(sValue)
                    If (dPoints >= -10000) And (dPoints <= 10000) Then
                        dPoints = Val(sValue)
                        Return eValueType.Value
                    End If
                    dPoints = 0
                    Return eValueType.NoValue
                End If
                Return eValueType.NoValue
        End Select
    End Function

    ''' <summary>
    ''' Builds or extends a session from a slides document, adding each question through the Add*
    ''' functions so watchers are notified. Question counts go to oCounts, which is created here
    ''' when not given.
    ''' </summary>
    Public Shared Function LoadQuestionList(ByVal oDoc As XmlDocument, Optional ByVal oTest As TPSession = Nothing, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As TPSession
        Dim gStandardID As Guid
        Dim sCorrectValue As String
        Dim sIncorrectValue As String

        If oCounts Is Nothing Then oCounts = New QuestionTypeCounts
        ' Exactly one slides element is required. Otherwise oTest comes back untouched, which is
        ' Nothing when no session was passed in.
        If oDoc.GetElementsByTagName("slides").Count <> 1 Then
            Return oTest
        End If

        Dim oAnswerNode As XmlNode
        Dim oQuestion As TPQuestion
        Dim oBase As XmlNode = oDoc.GetElementsByTagName("slides").Item(0)
        If oBase.Name <> "slides" Then
            Return oTest
        End If

        ' With an existing session the participants are cleared, but its questions stay and the
        ' slides are appended after them.
        If oTest Is Nothing Then
            oTest = New TPSession
        Else
            oTest.ParticipantList.Clear()
        End If
        oTest.SessionID = GetAttrValue(oBase.Attributes("id"))

        ' Only child elements named exactly "slide" are read; any other child of slides is
        ' ignored.
        For Each oSlide As XmlNode In oBase.ChildNodes
            Dim oStandard As TPStandard
            Dim bAnonymous As Boolean
            Dim bCAIndicator As Boolean
            Dim dCountdown As Double
            Dim iMultiResponse As Integer
            Dim sSlideID As String
            Dim sType As String
            Dim bHasCorrect As Boolean
            Dim bKeywordSet As Boolean
            Dim dPoints As Double
            Dim oNR As NumericResponseQuestion
            Dim eType As eValueType
            Dim sText As String

            Select Case oSlide.Name
                Case "slide"
                    bAnonymous = False
                    dCountdown = 0
                    bCAIndicator = False
                    sType = "Q"
                    oQuestion = Nothing
                    bCAIndicator = False
                    iMultiResponse = 1

                    ' Attribute names are matched case-insensitively, while the type code read
                    ' here is matched case-sensitively below.
                    For Each oAttr As XmlAttribute In oSlide.Attributes
                        Select Case LCase(oAttr.Name)
                            Case "type"
                                sType = oAttr.Value
                            Case "anonymous"
                                ' CBool accepts "True"/"False" or a number; any other text throws
                                ' out of this method.
                                bAnonymous = CBool(oAttr.Value)
                            Case "id"
                                sSlideID = oAttr.Value
                            Case "countdown"
                                dCountdown = CDbl(oAttr.Value)
                            Case "multiresponse"
                                ' A non-numeric multiresponse becomes 0, which the Q case below
                                ' counts as a skipped multiple-response slide.
                                If IsNumeric(oAttr.Value) Then
                                    iMultiResponse = CInt(oAttr.Value)
                                Else
                                    iMultiResponse = 0
                                End If
                            Case "caindicator"
                                ' Any casing of "true" turns the indicator on; every other value
                                ' leaves it off.
                                bCAIndicator = (UCase(oAttr.Value) = "TRUE")
                            Case "cvalue"
                                sCorrectValue = oAttr.Value
                            Case "ivalue"
                                sIncorrectValue = oAttr.Value
                        End Select
                    Next

                    ' Q slides load only as single-response questions. Multiple-response,
                    ' matching, essay, wager and unknown codes are counted as skipped and handled
                    ' as a placeholder below.
                    Select Case sType
                        Case "Q"
                            If iMultiResponse = 1 Then
                                oQuestion = oTest.AddSingleQuestion()
                                oCounts.AddAccepted(QuestionCounts.MultipleChoice)
                            Else
                                oCounts.AddSkipped(QuestionCounts.MultipleResponse)
                            End If
                        Case "F"
                            oQuestion = oTest.AddFillBlankQuestion()
                            oCounts.AddAccepted(QuestionCounts.FillInBlank)
                        Case "N"
                            oQuestion = oTest.AddNumericResponseQuestion()
                            oCounts.AddAccepted(QuestionCounts.Numeric)
                        Case "M"
                            oQuestion = Nothing
                            oCounts.AddSkipped(QuestionCounts.M2M)
                        Case "E"
                            oQuestion = Nothing
                            oCounts.AddSkipped(QuestionCounts.Essay)
                        Case "H"
                            oQuestion = Nothing
                            oCounts.AddSkipped(QuestionCounts.Matching)
                        Case "W"
                            oQuestion = Nothing
                            oCounts.AddSkipped(QuestionCounts.Wager)
                        Case Else
                            oQuestion = Nothing
                            oCounts.AddSkipped(QuestionCounts.Unknown)
                    End Select

                    ' Slide attributes are applied only to questions that were created; skipped
                    ' slides ignore their children.
                    If oQuestion IsNot Nothing Then
                        oQuestion.UseCorrectAnswerIndicator = bCAIndicator
                        oQuestion.Anonymous = bAnonymous
                        oQuestion.CountdownTime = dCountdown
                        ' Empty scores keep the question's defaults; any other text must convert
                        ' with CDbl.
                        If sCorrectValue <> "" Then
                            oQuestion.ScoringInfo.Correct = CDbl(sCorrectValue)
                        End If
                        If sIncorrectValue <> "" Then
                            oQuestion.ScoringInfo.Incorrect = CDbl(sIncorrectValue)
                        End If

                        ' Child names are matched case-insensitively; question, answers and
                        ' standards are read and anything else is ignored.
                        For Each oChild As XmlNode In oSlide.ChildNodes
                            Select Case LCase(oChild.Name)
                                Case "question"
                                    oQuestion.Text = oChild.InnerText
                                Case "answers"
                                    ' oNR is set only for numeric questions. The acceptable, min
                                    ' and max cases below dereference it, so they expect to appear
                                    ' under numeric slides only.
                                    If oQuestion.TPQuestionType = eQuestionType.Numeric Then
                                        oNR = oQuestion
                                    Else
                                        oNR = Nothing
                                    End If
                                    ' Scoring state starts fresh for each answers node, and a
                                    ' numeric question's type restarts at None before its children
                                    ' are read.
                                    bKeywordSet = False
                                    bHasCorrect = False
                                    eType = eValueType.NoValue
                                    dPoints = 0
                                    If oNR IsNot Nothing Then
                                        oNR.ValueType = NumericResponseValueType.None
                                    End If

                                    For Each oAnswerNode In oChild.ChildNodes
                                        Select Case LCase(oAnswerNode.Name)
                                            Case "answer"
                                                ' Points are reset for each answer because
                                                ' EvaluateValueType leaves dPoints unchanged for
                                                ' non-numeric values.
                                                eType = eValueType.NoValue
                                                dPoints = 0
                                                sText = oAnswerNode.InnerText
                                                eType = EvaluateValueType(oAnswerNode, bHasCorrect, dPoints)
                                                ' Blank fill-in answers are not added as answers.
                                                ' This drops the empty placeholder written by
                                                ' SaveQuestionList, though its value still counts
                                                ' for the keyword.
                                                If Not ((oQuestion.TPQuestionType = eQuestionType.FillBlank) AndAlso (Trim(sText) = "")) Then
                                                    oQuestion.AddAnswer(sText, eType, dPoints)
                                                End If
                                            Case "acceptable"
                                                eType = EvaluateValueType(oAnswerNode, bHasCorrect, dPoints)
                                                ' Numeric children form a small state machine.
                                                ' Example: acceptable 7, min 5, max 9 gives
                                                ' CorrectOnly, then CorrectAndRange twice. The order
                                                ' min, max, acceptable gives RangeOnly, RangeOnly,
                                                ' then CorrectAndRange.
                                                oNR.CorrectValue = CDbl(oAnswerNode.InnerText)
                                                If oNR.ValueType = NumericResponseValueType.RangeOnly Then
                                                    oNR.ValueType = NumericResponseValueType.CorrectAndRange
                                                Else
                                                    oNR.ValueType = NumericResponseValueType.CorrectOnly
                                                End If
                                            Case "min"
                                                eType = EvaluateValueType(oAnswerNode, bHasCorrect, dPoints)
                                                ' A bound read after a correct value upgrades to
                                                ' CorrectAndRange; otherwise the type becomes
                                                ' RangeOnly.
                                                oNR.MinimumValue = CDbl(oAnswerNode.InnerText)
                                                If oNR.ValueType = NumericResponseValueType.CorrectOnly Then
                                                    oNR.ValueType = NumericResponseValueType.CorrectAndRange
                                                ElseIf oNR.ValueType = NumericResponseValueType.CorrectAndRange Then
                                                    oNR.ValueType = NumericResponseValueType.CorrectAndRange
                                                Else
                                                    oNR.ValueType = NumericResponseValueType.RangeOnly
                                                End If
                                            Case "max"
                                                eType = EvaluateValueType(oAnswerNode, bHasCorrect, dPoints)
                                                oNR.MaximumValue = CDbl(oAnswerNode.InnerText)
                                                If oNR.ValueType = NumericResponseValueType.CorrectOnly Then
                                                    oNR.ValueType = NumericResponseValueType.CorrectAndRange
                                                ElseIf oNR.ValueType = NumericResponseValueType.CorrectAndRange Then
                                                    oNR.ValueType = NumericResponseValueType.CorrectAndRange
                                                Else
                                                    oNR.ValueType = NumericResponseValueType.RangeOnly
                                                End If
                                        End Select
                                        ' Only the first child of answers sets the question's
                                        ' keyword value and type. Example: a first answer with
                                        ' value "Correct" makes KeywordValueType Correct and
                                        ' KeywordValue 0.
                                        If Not bKeywordSet Then
                                            bKeywordSet = True
                                            oQuestion.ScoringInfo.KeywordValue = dPoints
                                            oQuestion.ScoringInfo.KeywordValueType = eType
                                        End If
                                    Next

                                    ' An answers node with no acceptable, min or max child, such
                                    ' as the bare answer written for type None, leaves the
                                    ' question as CorrectOnly.
                                    If (oNR IsNot Nothing) AndAlso (oNR.ValueType = NumericResponseValueType.None) Then
                                        oNR.ValueType = NumericResponseValueType.CorrectOnly
                                    End If

                                    ' Once any answer was marked correct, answers left at NoValue
                                    ' become Incorrect. Example: answers "Correct" and unmarked
                                    ' end as Correct and Incorrect.
                                    If bHasCorrect Then
                                        For Each oAns As TPAnswer In oQuestion.Answers
                                            If oAns.ValueType = eValueType.NoValue Then
                                                oAns.ValueType = eValueType.Incorrect
                                            End If
                                        Next
                                    End If
                                Case "standards"
                                    For Each oAnswerNode In oChild.ChildNodes
                                        If LCase(oAnswerNode.Name) = "standard" Then
                                            ' An id of "NA" in any casing maps to Guid.Empty; any
                                            ' other non-empty id must be a valid GUID string or
                                            ' the Guid constructor throws.
                                            If (oAnswerNode.Attributes("id") IsNot Nothing) AndAlso (oAnswerNode.Attributes("id").Value.ToString <> "") Then
                                                If oAnswerNode.Attributes("id").Value.ToString.ToUpper = "NA" Then
                                                    gStandardID = Guid.Empty
                                                Else
                                                    gStandardID = New Guid(oAnswerNode.Attributes("id").Value.ToString)
                                                End If
                                            End If
                                            oStandard = New TPStandard(gStandardID, oAnswerNode.InnerText)
                                            oQuestion.Standards.Add(oStandard)
                                        End If
                                    Next
                            End Select
                        Next
                    Else
                        ' Each skipped slide still adds an UnknownQuestion, so every slide element
                        ' yields exactly one question in the session.
                        oTest.AddQuestion(eQuestionType.Unknown)
                    End If
            End Select
        Next

        Return oTest
    End Function

    ''' <summary>
    ''' Loads a session file through Load. XmlResolver is cleared so that no external resources are
    ''' resolved while parsing, and any exception from reading or loading returns False.
    ''' </summary>
    Public Function LoadFile(ByVal sFilename As String) As Boolean
        Try

            Dim oSlide As New XmlDocument
            oSlide.XmlResolver = Nothing
            oSlide.Load(sFilename)
            Return Load(oSlide)
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Parses XML text and passes it to Load with the given counts. Parse errors and anything Load
    ''' throws become False.
    ''' </summary>
    Public Function Load(ByVal sData As String, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As Boolean

        Try
            Dim oDoc As New XmlDocument
            oDoc.XmlResolver = Nothing
            oDoc.LoadXml(sData)
            Return Load(oDoc, oCounts)
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the pre-2008 layout starting from the document's session element. oCounts must not be
    ''' Nothing; Load supplies one before calling. User feedback and ranking nodes are ignored, and
    ''' Anonymous changes only when a participantlist node is present.
    ''' </summary>
    Private Function Load2006(ByVal oDoc As XmlDocument, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As Boolean
        Dim oBase As XmlNode = oDoc.GetElementsByTagName("session").Item(0)
        ' Load has already cleared questions and participants and read SessionID before delegating
        ' here, so this reader only fills in what remains.
        SkippedQuestionCount = 0

        SessionID = GetAttrValue(oBase.Attributes("id"))
        Dim sTPVersion As String = GetAttrValue(oBase.Attributes("tpversion"))
        Name = GetAttrValue(oBase.Attributes("name"))
        Application = GetAttrValue(oBase.Attributes("application"))
        ControlNumber = GetAttrValue(oBase.Attributes("controlnumber"))
        Simulated = ReadBoolean(GetAttrValue(oBase.Attributes("simulated")))

        Dim oNode As XmlNode
        For Each oNode In oBase.ChildNodes
            Select Case oNode.Name
                Case "participantlist"
                    Anonymous = False
                    ' Here the participant list reads the whole document itself, rather than being
                    ' merged from a separate list as in Load.
                    ParticipantList.Load2006(oDoc)
                Case "userfeedback"
                Case "ranking"
                Case "questions"
                    Dim oQuestion As TPQuestion = Nothing
                    Dim oChildNode As XmlNode
                    For Each oChildNode In oNode.ChildNodes
                        oQuestion = Nothing
                        ' Each child of questions must carry a type attribute, since its Value is
                        ' read without a Nothing check.
                        Select Case oChildNode.Attributes("type").Value
                            Case "Q"
                                ' A missing multiresponse, or one equal to 1 through CDbl, means
                                ' single response. Other values become multiple-response or
                                ' priority-ranking skips depending on priorityranking.
                                If (oChildNode.Attributes("multiresponse") Is Nothing) OrElse ((CDbl(oChildNode.Attributes("multiresponse").Value) = 1)) Then
                                    oQuestion = New MultiChoiceQuestion(Me)
                                    oCounts.AddAccepted(QuestionCounts.MultipleChoice)
                                ElseIf (oChildNode.Attributes("priorityranking") Is Nothing) OrElse (oChildNode.Attributes("priorityranking").Value = "False") Then
                                    oCounts.AddSkipped(QuestionCounts.MultipleResponse)
                                Else
                                    oCounts.AddSkipped(QuestionCounts.PriorityRanking)
                                End If
                            Case "M"
                                oCounts.AddSkipped(QuestionCounts.M2M)
                            Case "F"
                                ' Only the exact text "True" marks an F question as numeric; other
                                ' values, or a missing attribute, give a fill-in question.
                                If Not oChildNode.Attributes("numericresponse") Is Nothing AndAlso Not oChildNode.Attributes("numericresponse").Value Is Nothing AndAlso oChildNode.Attributes("numericresponse").Value = "True" Then
                                    oQuestion = New NumericResponseQuestion(Me)
                                    oCounts.AddAccepted(QuestionCounts.Numeric)
                                Else
                                    oQuestion = New ShortAnswerQuestion(Me)
                                    oCounts.AddAccepted(QuestionCounts.FillInBlank)
                                End If
                            Case "E"
                                oCounts.AddSkipped(QuestionCounts.Essay)
                            Case "H"
                                oCounts.AddSkipped(QuestionCounts.Matching)
                            Case "W"
                                oCounts.AddSkipped(QuestionCounts.Wager)
                            Case Else
                                oCounts.AddSkipped(QuestionCounts.Unknown)
                        End Select
                        If Not oQuestion Is Nothing Then
                            ' The question is added to the list before it reads its node, and no
                            ' NewQuestion notification is raised.
                            oQuestions.Add(oQuestion)
                            oQuestion.Load2006(oChildNode)
                        Else
                            SkippedQuestionCount += 1
                        End If

                    Next

            End Select
        Next
        ' Called once after all questions and participants are read, so it sees the full session.
        ParticipantList.Fix2006()
        Return True
    End Function

    ''' <summary>
    ''' Loads a session document into this instance. Documents below version 2008, or with no
    ''' xmlversion, go to Load2006. Unlike the string and file overloads, this one lets exceptions
    ''' such as a failed CInt on xmlversion reach the caller.
    ''' </summary>
    Public Function Load(ByVal oDoc As XmlDocument, Optional ByVal oCounts As QuestionTypeCounts = Nothing) As Boolean
        SkippedQuestionCount = 0

        If oCounts Is Nothing Then oCounts = New QuestionTypeCounts
        ' Without exactly one session element it returns False before clearing anything, so the
        ' current contents survive.
        If oDoc.GetElementsByTagName("session").Count <> 1 Then
            Return False
        End If

        Dim oBase As XmlNode = oDoc.GetElementsByTagName("session").Item(0)
        If oBase.Name <> "session" Then
            Return False
        Else
            ' Existing questions and participants are dropped before reading. UserFeedBack and its
            ' counter are not cleared here, so loaded feedback is added to any already present.
            oQuestions.Clear()
            ParticipantList.Clear()

            SessionID = GetAttrValue(oBase.Attributes("id"))
            Dim sXMLVersion As String = GetAttrValue(oBase.Attributes("xmlversion"))

            ' OrElse keeps CInt away from a Nothing version. A version above 2008 only raises a
            ' warning and is read with the 2008 rules.
            If (sXMLVersion Is Nothing) OrElse (CInt(sXMLVersion) < 2008) Then
                Return Load2006(oDoc, oCounts)
            ElseIf (CInt(sXMLVersion) > 2008) Then
                RaiseWarningMessage(eTPSessionCode.UnsupportedVersion, sXMLVersion)
            End If

            ' Assumed anonymous until a participantlist node proves otherwise; see the check after
            ' the loop.
            Anonymous = True
            Name = GetAttrValue(oBase.Attributes("name"))
            Application = GetAttrValue(oBase.Attributes("application"))
            ControlNumber = GetAttrValue(oBase.Attributes("controlnumber"))
            Simulated = ReadBoolean(GetAttrValue(oBase.Attributes("simulated")))

            Dim oNode As XmlNode
            For Each oNode In oBase.ChildNodes
                Select Case oNode.Name
                    Case "participantlist"
                        Anonymous = False
                        ' The saved list is read into a separate list that already points at this
                        ' session, then merged into the live one.
                        Dim oTestList As New TPParticipantList
                        oTestList.oSession = Me
                        oTestList.Load(oDoc)
                        ParticipantList.MergeParticipantList(oTestList)

                    Case "userfeedback"
                        For Each oFeedbackNode As XmlElement In oNode.ChildNodes
                            ' Feedback passes through AddFeedback, so loaded messages from device
                            ' IDs other than "" and "P" raise UserSubmittedFeedbackCount as well.
                            AddFeedback(oFeedbackNode.GetAttribute("id"), oFeedbackNode.InnerText, CDate(oFeedbackNode.GetAttribute("time")))
                        Next

                    Case "ranking"
                        'Legacy xml support; no longer used
                    Case "questions"
                        Dim oQuestion As TPQuestion = Nothing
                        Dim oChildNode As XmlNode
                        For Each oChildNode In oNode.ChildNodes
                            oQuestion = Nothing
                            ' Same type mapping as Load2006: single-response Q and both F variants
                            ' load, and everything else is counted as skipped.
                            Select Case oChildNode.Attributes("type").Value
                                Case "Q"
                                    ' multiresponse is compared as a Double, so "1" and "1.0" both
                                    ' mean single response.
                                    If (oChildNode.Attributes("multiresponse") Is Nothing) OrElse ((CDbl(oChildNode.Attributes("multiresponse").Value) = 1)) Then
                                        oQuestion = New MultiChoiceQuestion(Me)
                                        oCounts.AddAccepted(QuestionCounts.MultipleChoice)
                                    ElseIf (oChildNode.Attributes("priorityranking") Is Nothing) OrElse (oChildNode.Attributes("priorityranking").Value = "False") Then
                                        oQuestion = Nothing
                                        oCounts.AddSkipped(QuestionCounts.MultipleResponse)
                                    Else
                                        oQuestion = Nothing
                                        oCounts.AddSkipped(QuestionCounts.PriorityRanking)
                                    End If
                                Case "M"
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(QuestionCounts.M2M)
                                Case "F"
                                    If Not oChildNode.Attributes("numericresponse") Is Nothing AndAlso Not oChildNode.Attributes("numericresponse").Value Is Nothing AndAlso oChildNode.Attributes("numericresponse").Value = "True" Then
                                        oQuestion = New NumericResponseQuestion(Me)
                                        oCounts.AddAccepted(QuestionCounts.Numeric)
                                    Else
                                        oQuestion = New ShortAnswerQuestion(Me)
                                        oCounts.AddAccepted(QuestionCounts.FillInBlank)
                                    End If
                                Case "E"
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(QuestionCounts.Essay)
                                Case "H"
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(QuestionCounts.Matching)
                                Case "W"
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(QuestionCounts.Wager)
                                Case Else
                                    oQuestion = Nothing
                                    oCounts.AddSkipped(QuestionCounts.Unknown)
                            End Select
                            If Not oQuestion Is Nothing Then
                                oQuestions.Add(oQuestion)
                                ' The question is placed in the list before it loads its node, and
                                ' no NewQuestion notification is raised for loaded questions.
                                oQuestion.Load(oChildNode)
                            Else
                                SkippedQuestionCount += 1
                            End If
                        Next
                        ' Records how many questions exist after loading; NewQuestionAdded counts
                        ' upward from here.
                        iNewQuestionCount = oQuestions.Count

                    Case Else
                        ' Unrecognised child nodes are reported and skipped rather than stopping
                        ' the load.
                        RaiseWarningMessage(eTPSessionCode.UnknownXMLNode, oNode.Name)

                End Select
            Next
        End If

        ' When no participantlist node was read, every participant currently in oParticipants is
        ' also placed in oUnassignedAnonymous.
        If Anonymous Then
            For Each oParticipant As TPParticipant In ParticipantList.oParticipants
                ParticipantList.oUnassignedAnonymous.Add(oParticipant)
            Next
        End If
        ' Participants were read before their responses, so their points are rebuilt as after a 2006 load.
        ParticipantList.Fix2006()
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Returns the live list typed as IEnumerable, so callers can enumerate it but should not add
    ''' or remove while other methods here change it.
    ''' </summary>
    Public ReadOnly Property Questions() As IEnumerable(Of TPQuestion) 'Returns true questions
        Get
            Return oQuestions
        End Get
    End Property

#Region "Primary Question Properties"

    ''' <summary>
    ''' Returns Nothing for any index outside 0 to QuestionCount - 1 instead of throwing.
    ''' </summary>
    Public ReadOnly Property Questions(ByVal Index As Integer) As TPQuestion
        Get
            If (Index >= 0) AndAlso (Index < oQuestions.Count) Then
                Return oQuestions.Item(Index)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The default property lets callers write session(i) for the same bounds-checked lookup.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As TPQuestion
        Get
            Return Questions(Index)
        End Get
    End Property
    Public ReadOnly Property QuestionCount() As Integer
        Get
            Return oQuestions.Count
        End Get
    End Property
    Public ReadOnly Property NewQuestionCount() As Integer
        Get
            Return iNewQuestionCount
        End Get
    End Property
    ''' <summary>
    ''' Only raises the counter; it does not add a question. Callers pair it with their own
    ''' additions after a load.
    ''' </summary>
    Public Sub NewQuestionAdded()
        iNewQuestionCount += 1
    End Sub
#End Region

    ''' <summary>
    ''' The getter returns True when the stored flag is set and Enforce Participant List is off,
    ''' when the session is anonymous, or when the participant list is an auto list. Setting False
    ''' only takes effect when neither of the last two holds.
    ''' </summary>
    Public Property AcceptNewDevices() As Boolean
        Get
            ' EnforceParticipantList is read from the shared settings on every get, so changing
            ' that setting changes the answer without any call on this session.
            If bAcceptNewDevices AndAlso Not TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings.EnforceParticipantList Then Return True
            If Me.Anonymous Then Return True
            If (ParticipantList IsNot Nothing) AndAlso ParticipantList.IsAutoList Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' The setter only stores the flag, so setting False still reads back True while the
            ' session is anonymous or uses an auto list.
            bAcceptNewDevices = value
        End Set
    End Property

End Class
End Namespace
