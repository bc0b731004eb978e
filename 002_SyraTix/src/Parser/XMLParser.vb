Imports System.Xml
Imports System.IO
Imports SyraTix.Globalization

Namespace Parser
    ''' <summary>
    ''' This is the highest level object for converting XML session files into TPQuestions
    ''' </summary>
    Public Class XMLParser

        ''' <summary>
        ''' Built up across every slide this instance parses. ParseXML returns it, or Nothing when
        ''' the skip message comes back False.
        ''' </summary>
        Dim sessionInfo As New TPSessionLibrary.TPSession

        Public Sub New()
            ' The counters iQuestionCount and iSkipped live on TPParser, not on this instance. The
            ' counts ParseXML checks therefore cover everything parsed since this call.
            TPParser.ResetMessageInfo()
        End Sub

        Public Function ParseXML() As TPSessionLibrary.TPSession
            Dim xmlDoc As XmlDocument
            Dim xmlChildNode As XmlNode
            Dim xnQuestionNode As XmlNode

            'First, Open the XmlDocument
            xmlDoc = (New TPFileHandler.TPSingleFile).Open(TPFileHandler.TPFile.FileType.AllFiles, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation, "")
            ' Only the children of the document's first node are scanned, so slides must sit
            ' directly under it.
            xmlChildNode = xmlDoc.FirstChild

            'Now, run through all of the nodes and "read" their data; this
            'excludes any namespace information
            For Each xnQuestionNode In xmlChildNode.ChildNodes
                ' Nodes not named "slide" are ignored and never counted, so they cannot affect the
                ' all-skipped test below.
                If xnQuestionNode.Name = "slide" Then
                    'For each node containing question information, create the question
                    TPParser.iQuestionCount = TPParser.iQuestionCount + 1
                    ' The count goes up before parsing, so iQuestionCount includes slides that
                    ' ParseXMLSlide later skips.
                    ParseXMLSlide(xnQuestionNode)
                End If
            Next
            ' Nothing is shown unless a slide was skipped. With 5 slides and 5 skipped, the "no
            ' valid questions" box appears and the session is still returned. With 5 slides and 2
            ' skipped, DisplayMessage decides whether to go on.
            If TPParser.iSkipped > 0 Then  'an admittedly hackish check for message, but functional
                If TPParser.iSkipped = TPParser.iQuestionCount Then
                    MsgBox(TPLanguage.DISPLAYTEXT("Parser-NoValidQuestions"), , "DraleZa AnyWhere")
                Else
                    If TPParser.DisplayMessage(False, False) = False Then
                        ' A False answer drops the whole session, so callers of ParseXML must
                        ' handle Nothing.
                        sessionInfo = Nothing
                    End If
                End If
            End If
            'Return the session
            Return sessionInfo
        End Function

        ''' <summary>
        ''' Parses the XML node object containing a single slide's information into a TPQuestion object
        ''' </summary>
        ''' <param name="oNode">The node containing a slide's information, which will be parsed by the TPParser</param>
        ''' <remarks> This function does not care, necessarily, whether or not you have multiple choice or true/false; what it cares about is whether or not you have an answer; if you don't, it's not compatible with TP AW</remarks>
        Public Sub ParseXMLSlide(ByVal oNode As XmlNode)
            'First, lets create a TPQuestion object, because we'll need it no matter the type
            Dim qCount As TPSessionLibrary.QuestionCounts
            Dim questionSlide As XmlNode
            Dim ques As TPSessionLibrary.TPQuestion

            ' With no type attribute the slide becomes single response, and qCount keeps its
            ' default value rather than MultipleChoice.
            If oNode.Attributes("type") Is Nothing Then
                'Assume everything else being correct, if there is no type, then, hey, we've got single response.
                ques = sessionInfo.AddQuestion(TPSessionLibrary.eQuestionType.SingleResponse)
            Else
                ' Q and D become single response, F fill in the blank, N numeric, and any unknown
                ' code single response. E, M, P and S are counted as skipped without adding a
                ' question, so ques stays Nothing and the child loop below never runs.
                Select Case oNode.Attributes("type").Value.ToString()
                    Case "Q", "D"
                        ques = sessionInfo.AddQuestion(TPSessionLibrary.eQuestionType.SingleResponse)
                        qCount = TPSessionLibrary.QuestionCounts.MultipleChoice
                    Case "F"
                        ques = sessionInfo.AddQuestion(TPSessionLibrary.eQuestionType.FillBlank)
                        qCount = TPSessionLibrary.QuestionCounts.FillInBlank
                    Case "N"
                        ques = sessionInfo.AddQuestion(TPSessionLibrary.eQuestionType.Numeric)
                        qCount = TPSessionLibrary.QuestionCounts.Numeric
                    Case "E"
                        TPParser.AddQuestionCount(TPSessionLibrary.QuestionCounts.Essay)
                        TPParser.iSkipped = TPParser.iSkipped + 1
                        qCount = TPSessionLibrary.QuestionCounts.Essay
                    Case "M"
                        TPParser.iSkipped = TPParser.iSkipped + 1
                        TPParser.AddQuestionCount(TPSessionLibrary.QuestionCounts.M2M)
                        qCount = TPSessionLibrary.QuestionCounts.M2M
                    Case "P"
                        TPParser.AddQuestionCount(TPSessionLibrary.QuestionCounts.Picture)
                        TPParser.iSkipped = TPParser.iSkipped + 1
                        qCount = TPSessionLibrary.QuestionCounts.Picture
                    Case "S"
                        TPParser.AddQuestionCount(TPSessionLibrary.QuestionCounts.Speed)
                        TPParser.iSkipped = TPParser.iSkipped + 1
                        qCount = TPSessionLibrary.QuestionCounts.Speed
                    Case Else 'all else has failed, let's assume that it's single response
                        ques = sessionInfo.AddQuestion(TPSessionLibrary.eQuestionType.SingleResponse)
                        qCount = TPSessionLibrary.QuestionCounts.MultipleChoice
                End Select
            End If

            ' multiresponse is read only when it is present and non-empty. Text that is not a
            ' whole number makes CType throw, and a value of 1 or less keeps the slide.
            If oNode.Attributes IsNot Nothing AndAlso oNode.Attributes("multiresponse") IsNot Nothing AndAlso oNode.Attributes("multiresponse").Value <> "" Then
                'If there are multiple correct choices then skip the slide and mark that 
                'one was skipped
                Dim iNumCorrectChoices As Integer = CType(oNode.Attributes("multiresponse").Value, Integer)

                ' More than one correct choice is unsupported. The question just added is removed
                ' again and counted as a skipped MultipleResponse.
                If iNumCorrectChoices > 1 AndAlso ques IsNot Nothing Then
                    qCount = TPSessionLibrary.QuestionCounts.MultipleResponse
                    TPParser.AddQuestionCount(TPSessionLibrary.QuestionCounts.MultipleResponse)
                    TPParser.iSkipped = TPParser.iSkipped + 1
                    ques.Remove()
                    ques = Nothing
                    Exit Sub
                End If
            End If

            'Next, for all of the children nodes (text and possibly answers), let's figure out what to do with them
            If ques IsNot Nothing Then
                ' Children are handled in document order. The first "question" or "answers" child
                ' that fails removes the question, along with anything already added to it, and
                ' the rest are not read.
                For Each questionSlide In oNode.ChildNodes
                    'This node should be either the question text or the answer nodes
                    If questionSlide.Name = "question" Then
                        ' The failure is counted under the slide's own type in qCount.
                        If ParseXMLQuestionInfo(questionSlide, ques, qCount) = False Then
                            TPParser.AddQuestionCount(qCount)
                            TPParser.iSkipped = TPParser.iSkipped + 1
                            ques.Remove()
                            ques = Nothing

                            Exit Sub
                        End If
                    ElseIf questionSlide.Name = "answers" Then
                        If ParseXMLAnswers(questionSlide, ques, qCount) = False Then
                            TPParser.AddQuestionCount(qCount)
                            TPParser.iSkipped = TPParser.iSkipped + 1
                            ques.Remove()
                            ques = Nothing
                            Exit Sub
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Given the XML node object specifying a question, we parse the question information (such as prompt) to the TPQuestion object
        ''' </summary>
        ''' <param name="oQuestion">An XML node with the information for a question. Usually passed by the XML parser</param>
        ''' <param name="ques">The TPQuestion object for the slide being parsed</param>
        ''' <param name="eType">The type of question this is</param>
        ''' <returns>Boolean declaring success (true) or failure (false)</returns>
        ''' <remarks>We don't currently parse things like icons in the question prompt.</remarks>
        Public Function ParseXMLQuestionInfo(ByVal oQuestion As XmlNode, ByRef ques As TPSessionLibrary.TPQuestion, ByVal eType As TPSessionLibrary.QuestionCounts) As Boolean
            ' InnerText joins all descendant text, so any markup inside the prompt is flattened
            ' into plain text.
            ques.Text = oQuestion.InnerText

            If oQuestion.Attributes("alias") IsNot Nothing Then
                ques.TextAlias = oQuestion.Attributes("alias").Value
            End If

            'Do Scoring information first
            ques.ScoringInfo.Correct = CType(ControlModule.m_oSettings.CorrectPointValue, Double)
            ' Point values come from the application settings at parse time, not from the file, so
            ' every question gets the same values.
            ques.ScoringInfo.Incorrect = CType(ControlModule.m_oSettings.IncorrectPointValue, Double)

            'A question prompt with an icon file is not supported
            If oQuestion.Attributes("filename") IsNot Nothing Then
                ' An empty filename is accepted; only a non-empty one rejects the prompt.
                If oQuestion.Attributes("filename").Value <> "" Then
                    Return False
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' Given the XML node object specifying the answer choices for a question, parses most of the question's data and loads it into the TPQuestion
        ''' </summary>
        ''' <param name="oAnswers">XML Node containing the answers for the question; the passing function typically checks to see that the XMLnode exists before passing it to this function</param>
        ''' <param name="ques">The TPQuestion object for the slide being parsed</param>
        ''' <returns>Boolean declaring success (true) or failure (false)</returns>
        ''' <remarks>We don't currently parse things like icons in the answers, yet.
        ''' Otherwise, this is pretty self-explanatory; I mean, we don't go playing around with any obscure UI elements or anything</remarks>
        Public Function ParseXMLAnswers(ByVal oAnswers As XmlNode, ByRef ques As TPSessionLibrary.TPQuestion, Optional ByVal eType As TPSessionLibrary.QuestionCounts = TPSessionLibrary.QuestionCounts.MultipleChoice) As Boolean
            'Finally,we add the answer choices
            If eType = TPSessionLibrary.QuestionCounts.Numeric = False Then
                ' Each child of the answers node is one choice. Numeric questions never reach this
                ' loop.
                For Each oAnswerNode As XmlNode In oAnswers

                    'An answer with an icon file is not supported
                    If oAnswerNode.Attributes("filename") IsNot Nothing Then
                        If oAnswerNode.Attributes("filename").Value <> "" Then
                            ' One answer with an icon rejects the whole question, including
                            ' choices already added.
                            Return False
                        End If
                    End If

                    If oAnswerNode.Attributes("value") Is Nothing = False Then
                        Dim sValueString As String

                        sValueString = oAnswerNode.Attributes("value").Value
                        ' Matching is exact. "C" and "Correct" are correct, but "correct" falls to
                        ' Case Else, is not numeric, and becomes NoValue.
                        Select Case sValueString
                            Case "c", "C", "Correct"
                                ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.Correct, 0)
                            Case "i", "I", "Incorrect"
                                ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.Incorrect, 0)
                            Case "No Value"
                                sValueString = "No Value"
                                ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.NoValue, 0)
                            Case Else
                                If IsNumeric(sValueString) Then
                                    ' Numeric values are kept only from -10000 to 10000. "250"
                                    ' becomes Value 250, but "20000" adds no choice at all, so
                                    ' later choices shift up by one.
                                    If sValueString >= -10000 AndAlso sValueString <= 10000 Then
                                        ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.Value, CType(sValueString, Double))
                                    End If
                                Else
                                    ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.NoValue, 0)
                                End If

                        End Select

                    Else
                        ' A choice without a value attribute is kept as NoValue.
                        ques.AddAnswer(oAnswerNode.InnerText, TPSessionLibrary.eValueType.NoValue, 0)
                    End If
                Next
            Else
                Dim CurrentKeyword As String
                ' The numeric branch relies on ques being a NumericResponseQuestion; the
                ' conversion throws for any other type.
                Dim qNumber As TPSessionLibrary.NumericResponseQuestion = ques
                ' The child count picks the form: 1 is correct only, 2 is a range, 3 is correct
                ' plus a range. Any other count, including 0, sets None and still succeeds.
                If oAnswers.ChildNodes.Count = 1 Then
                    ' CDbl throws on non-numeric text, and the exception is not caught anywhere in
                    ' this class.
                    qNumber.CorrectValue = CDbl(oAnswers.ChildNodes(0).InnerText)
                    qNumber.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly

                    If oAnswers.ChildNodes(0).Attributes("value") Is Nothing = False Then
                        CurrentKeyword = oAnswers.ChildNodes(0).Attributes("value").Value
                        ' The keyword is only ever read from the first child.
                        qNumber.KeywordValue = CurrentKeyword
                    End If

                ElseIf oAnswers.ChildNodes.Count = 2 Then
                    ' The range must be strictly increasing. "5","10" gives 5 to 10, while
                    ' "10","5" and "5","5" both fail.
                    If CType(oAnswers.ChildNodes(0).InnerText, Double) < CType(oAnswers.ChildNodes(1).InnerText, Double) Then
                        qNumber.MinimumValue = CDbl(oAnswers.ChildNodes(0).InnerText)
                        qNumber.MaximumValue = CDbl(oAnswers.ChildNodes(1).InnerText)
                        qNumber.ValueType = TPSessionLibrary.NumericResponseValueType.RangeOnly

                        If oAnswers.ChildNodes(0).Attributes("value") Is Nothing = False Then
                            CurrentKeyword = oAnswers.ChildNodes(0).Attributes("value").Value
                            qNumber.KeywordValue = CurrentKeyword
                        End If
                    Else
                        'if the minimum value is bigger than the maximum value, then
                        Return False
                    End If
                ElseIf oAnswers.ChildNodes.Count = 3 Then
                    ' The order is correct, low, high. 7,5,10 is accepted; 12,5,10 fails because
                    ' 12 is above 10; 7,10,5 fails because low is not below high.
                    Dim iLow, iHigh, iCorrect As Double
                    iLow = CType(oAnswers.ChildNodes(1).InnerText, Double)
                    iHigh = CType(oAnswers.ChildNodes(2).InnerText, Double)
                    iCorrect = CType(oAnswers.ChildNodes(0).InnerText, Double)

                    'now that we are dealing with doubles, return false if correct is < min or correct> max 
                    Dim BoolLow, BoolHigh As Integer
                    If iLow < iHigh Then
                        If iLow <= iCorrect Then
                            BoolLow = 1
                        Else
                            BoolLow = 0
                        End If
                    Else
                        'if the minimum value is bigger than the maximum value, then
                        BoolLow = 0
                    End If
                    If iCorrect <= iHigh Then
                        BoolHigh = 1
                    Else
                        BoolHigh = 0
                    End If
                    ' And works bitwise on the 0/1 flags here. The result is 1, which reads as
                    ' True, only when both are 1.
                    If BoolLow And BoolHigh Then
                        qNumber.CorrectValue = CDbl(oAnswers.ChildNodes(0).InnerText)
                        qNumber.MinimumValue = CDbl(oAnswers.ChildNodes(1).InnerText)
                        qNumber.MaximumValue = CDbl(oAnswers.ChildNodes(2).InnerText)
                        qNumber.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectAndRange

                        If oAnswers.ChildNodes(0).Attributes("value") Is Nothing = False Then
                            CurrentKeyword = oAnswers.ChildNodes(0).Attributes("value").Value
                            qNumber.KeywordValue = CurrentKeyword
                        End If
                    Else
                        Return False
                    End If
                Else
                    ' Unusual child counts are not an error; the question is kept with no numeric
                    ' answer.
                    qNumber.ValueType = TPSessionLibrary.NumericResponseValueType.None
                End If

            End If
            Return True
        End Function

    End Class
End Namespace
