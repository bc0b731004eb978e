Imports System.Text
Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary

''' <summary>
''' The session reports (Tools > Reports), written as HTML or CSV text from the session's
''' questions, responses, scores, participants and standards.
''' </summary>
Public Class TPReports

    Public Enum eReport
        ResultsByQuestion
        ResultsByQuestionScreenshots
        IndividualResults
        IndividualScore
        IndividualStandards
        OverallStandards
    End Enum

    ''' <summary>
    ''' The language keys of the report titles, in eReport order.
    ''' </summary>
    Public Shared ReadOnly ReportKeys() As String = {"ResultsByQuestion", "ResultsByQuestionScreenshots", "IndividualResults", "IndividualScore", "IndividualStandards", "OverallStandards"}

    ''' <summary>
    ''' The most participants one report holds ("NumPartsSplit"); above it a range is asked for.
    ''' </summary>
    Public Const kMAX_PARTICIPANTS As Integer = 5000

    ''' <summary>
    ''' Escapes text for HTML: &amp;, &lt;, &gt; and quotes become entities, line breaks become
    ''' &lt;br /&gt;. Nothing gives "".
    ''' </summary>
    Public Shared Function ReplaceSpecialCharacters(ByVal sText As String) As String
        ' Nothing yields an empty string, so callers can pass unset fields straight into report
        ' cells.
        If sText Is Nothing Then Return ""
        ' The ampersand is replaced first: if it came after the others, the "&lt;" made from "a<b"
        ' would turn into "&amp;lt;" and show literally on the page.
        sText = sText.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
        ' The CR LF pair is replaced before the lone CR and LF, so a Windows line break gives one
        ' <br /> rather than two.
        Return sText.Replace(vbCrLf, "<br />").Replace(vbCr, "<br />").Replace(vbLf, "<br />")
    End Function

    ''' <summary>
    ''' Writes one report. oParticipants Nothing means the whole session; a list (a range chosen
    ''' through frmLimits) limits the counts to those participants. sSessionFolder holds the
    ''' session's Screenshots folder.
    ''' </summary>
    Public Shared Function GetReport(ByVal oSession As TPSession, ByVal eType As eReport, ByVal bHTML As Boolean, Optional ByVal oParticipants As List(Of TPParticipant) = Nothing, Optional ByVal sSessionFolder As String = "") As String
        ' Every line and row below goes through this writer, which decides between HTML and CSV
        ' output, so the report code itself is format-neutral.
        Dim oOut As New ReportWriter(bHTML)
        ' The title falls back from the session's name to its short file name, then to the
        ' localized current-session text, so the header line is never left blank.
        Dim sName As String = oSession.Name
        If sName = "" Then sName = oSession.ShortFileName
        If sName = "" Then sName = TPLanguage.DISPLAYTEXT("CurrentSession")
        ' ReportKeys is indexed by the enum's value, so the two must stay in the same order:
        ' eReport.IndividualScore (3) picks "IndividualScore".
        oOut.Line(TPLanguage.DISPLAYTEXT(ReportKeys(eType)), True)
        oOut.Line(TPLanguage.DISPLAYTEXT("SessionName") & sName)
        oOut.Line(TPLanguage.DISPLAYTEXT("Created") & Now.ToString)

        Dim oParts As List(Of TPParticipant) = oParticipants
        If oParts Is Nothing Then oParts = oSession.ParticipantList.Participants.ToList
        ' The >= test relies on the enum order: IndividualResults (2) through OverallStandards (5)
        ' need named participants, while the two question reports (0 and 1) still work for
        ' anonymous sessions.
        If eType >= eReport.IndividualResults AndAlso (oParts.Count = 0 OrElse oSession.Anonymous) Then
            oOut.Line(TPLanguage.DISPLAYTEXT("NoPartList-Report"))
            Return oOut.ToString
        End If
        ' This check runs only for a chosen range: a range where no one answered anything gets a
        ' notice instead of a table of blanks.
        If oParticipants IsNot Nothing AndAlso Not oParts.Any(Function(p) p.Responses.Any) Then
            oOut.Line(TPLanguage.DISPLAYTEXT("NoRespInPart"))
            Return oOut.ToString
        End If

        Select Case eType
            Case eReport.ResultsByQuestion, eReport.ResultsByQuestionScreenshots
                ' Only the screenshots variant passes the folder on; Nothing makes
                ' ResultsByQuestion skip the picture lookup.
                ResultsByQuestion(oOut, oSession, oParticipants, If(eType = eReport.ResultsByQuestionScreenshots, sSessionFolder, Nothing))
            Case eReport.IndividualResults
                ' The column headers are one per question, numbered from 1, followed by one cell
                ' per question in the same order in each row below.
                oOut.Row(PartHeaders.Concat(oSession.Questions.Select(Function(q, i) CStr(TPLanguage.DISPLAYTEXT("QuestionNumber", CStr(i + 1))).Trim)).ToArray)
                For Each oPart As TPParticipant In oParts
                    ' oPart(q.Key) gives the participant's response to that question; ResponseCell
                    ' turns a missing one into an empty cell, so every row keeps the header's
                    ' width.
                    oOut.Row(PartCells(oPart).Concat(oSession.Questions.Select(Function(q) ResponseCell(oPart(q.Key)))).ToArray)
                Next
            Case eReport.IndividualScore
                oOut.Row(PartHeaders.Concat({TPLanguage.DISPLAYTEXT("Score"), TPLanguage.DISPLAYTEXT("Correct") & " " & TPLanguage.DISPLAYTEXT("Count-Paren"), TPLanguage.DISPLAYTEXT("Correct") & " " & TPLanguage.DISPLAYTEXT("Percent-Paren")}).ToArray)
                For Each oPart As TPParticipant In oParts
                    ' Points are recalculated before Points and TotalCorrect are read, so the
                    ' score row reflects the responses as they stand.
                    oPart.CalculatePoints()
                    ' The percent is taken over the participant's responses to graded questions
                    ' only: 3 correct out of 4 graded answers gives 75%.
                    oOut.Row(PartCells(oPart).Concat({CStr(oPart.Points), CStr(oPart.TotalCorrect), Percent(oPart.TotalCorrect, oPart.Responses.Where(Function(r) r.Question.IsGraded).Count)}).ToArray)
                Next
            Case eReport.IndividualStandards
                ' The standards are fetched once and reused for the header and for every row, so
                ' each column keeps the same standard.
                Dim oStandards As List(Of TPStandard) = GetStandards(oSession)
                oOut.Row(PartHeaders.Concat(oStandards.Select(Function(s) s.Text)).ToArray)
                For Each oPart As TPParticipant In oParts
                    oOut.Row(PartCells(oPart).Concat(oStandards.Select(Function(s) StandardCell(oSession, s, {oPart}))).ToArray)
                Next
            Case eReport.OverallStandards
                oOut.Row(TPLanguage.DISPLAYTEXT("Standards-mnuStandard"), TPLanguage.DISPLAYTEXT("Percent-Paren"))
                For Each oStandard As TPStandard In GetStandards(oSession)
                    ' All selected participants are pooled into one percent per standard, unlike
                    ' IndividualStandards, which passes one participant at a time.
                    oOut.Row(oStandard.Text, StandardCell(oSession, oStandard, oParts))
                Next
        End Select
        Return oOut.ToString
    End Function

    ''' <summary>
    ''' Each question with its type marker, its accepted answers, and a row per result: the
    ''' correct or incorrect indicator, the answer, its count and its percent of the denominator.
    ''' </summary>
    Private Shared Sub ResultsByQuestion(ByVal oOut As ReportWriter, ByVal oSession As TPSession, ByVal oParticipants As List(Of TPParticipant), ByVal sSessionFolder As String)
        Dim iNumber As Integer = 0
        For Each oQuestion As TPQuestion In oSession.Questions
            iNumber += 1
            Dim sMarker As String = ""
            Select Case oQuestion.TPQuestionType
                Case eQuestionType.Essay : sMarker = " " & TPLanguage.DISPLAYTEXT("Essay-Report")
                Case eQuestionType.FillBlank : sMarker = " " & TPLanguage.DISPLAYTEXT("FIB-Report")
                Case eQuestionType.M2M : sMarker = " " & TPLanguage.DISPLAYTEXT("M2M-Report")
                Case eQuestionType.Matching : sMarker = " " & TPLanguage.DISPLAYTEXT("Matching-Report")
                Case eQuestionType.Numeric : sMarker = " " & TPLanguage.DISPLAYTEXT("NumResp-Report")
            End Select
            ' Each question starts a heading; in HTML this closes the previous question's table.
            oOut.Line(TPLanguage.DISPLAYTEXT("QuestionNumber", CStr(iNumber)) & oQuestion.Text & sMarker, True)
            If oQuestion.TPQuestionType = eQuestionType.FillBlank AndAlso oQuestion.KeywordString <> "" Then
                oOut.Line(TPLanguage.DISPLAYTEXT("KeywordsColon") & " " & oQuestion.KeywordString)
            ElseIf oQuestion.TPQuestionType = eQuestionType.Numeric Then
                ' A numeric question is read through NumericResponseQuestion for its accepted
                ' value and range; CorrectAndRange prints both of the lines below.
                Dim oNumeric As NumericResponseQuestion = CType(oQuestion, NumericResponseQuestion)
                If oNumeric.ValueType = NumericResponseValueType.CorrectOnly Or oNumeric.ValueType = NumericResponseValueType.CorrectAndRange Then
                    oOut.Line(TPLanguage.DISPLAYTEXT("AcceptedValue", CStr(oNumeric.CorrectValue)))
                End If
                If oNumeric.ValueType = NumericResponseValueType.RangeOnly Or oNumeric.ValueType = NumericResponseValueType.CorrectAndRange Then
                    oOut.Line(TPLanguage.DISPLAYTEXT("AcceptedRange", CStr(oNumeric.MinimumValue), CStr(oNumeric.MaximumValue)))
                End If
            End If
            ' Screenshots are saved under the question's SlideID (see frmMain's AddScreenshot).
            If sSessionFolder IsNot Nothing Then
                ' The file name is the SlideID in upper case without hyphens, so an ID "1a2b-3c"
                ' looks for "1A2B3C.jpg".
                Dim sShot As String = sSessionFolder & "\Screenshots\" & oQuestion.SlideID.ToString.ToUpper.Replace("-", "") & ".jpg"
                ' A question without a saved screenshot simply gets no picture.
                If IO.File.Exists(sShot) Then oOut.Image(sShot)
            End If

            Dim oResults As TPResults
            ' With a range, the counts and the denominator cover only those participants.
            If oParticipants Is Nothing Then oResults = oQuestion.GetResults() Else oResults = oQuestion.GetResults(oParticipants)
            Dim oList As IEnumerable(Of TPResult) = oResults.UnsortedResults
            Dim bChoices As Boolean = oQuestion.TPQuestionType = eQuestionType.SingleResponse Or oQuestion.TPQuestionType = eQuestionType.MultiResponse
            ' Choice questions tally ten slots; only those with an answer are shown.
            If bChoices Then oList = oList.Take(oQuestion.AnswerCount)
            ' When there are no unsorted results, the keyed Results are listed instead.
            If oResults.UnsortedResults.Count = 0 Then oList = oResults.Results.Values
            ' The first column is left unheaded; it carries the correct or incorrect indicator for
            ' choice questions.
            oOut.Row("", TPLanguage.DISPLAYTEXT("Response"), TPLanguage.DISPLAYTEXT("Count-Paren"), TPLanguage.DISPLAYTEXT("Percent-Paren"))
            ' i pairs each result with Answers(i), so the order of UnsortedResults must match the
            ' answer order.
            Dim i As Integer = 0
            For Each oResult As TPResult In oList
                Dim sIndicator As String = ""
                If bChoices Then
                    Select Case oQuestion.Answers(i).ValueType
                        Case eValueType.Correct : sIndicator = TPLanguage.DISPLAYTEXT("CorrectIndicator")
                        Case eValueType.Incorrect : sIndicator = TPLanguage.DISPLAYTEXT("IncorrectIndicator")
                        Case eValueType.Value
                            ' A value-scored answer counts as correct here when it earns more than
                            ' zero points.
                            sIndicator = TPLanguage.DISPLAYTEXT(If(oQuestion.Answers(i).Points > 0, "CorrectIndicator", "IncorrectIndicator"))
                    End Select
                End If
                ' Each count is shown against the results' Denominator, not against the sum of the
                ' listed counts.
                oOut.Row(sIndicator, oResult.Name, CStr(oResult.Count), Percent(oResult.Count, oResults.Denominator))
                i += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' PartHeaders and PartCells must list the same fields in the same order, or the participant
    ''' columns shift.
    ''' </summary>
    Private Shared Function PartHeaders() As String()
        Return {TPLanguage.DISPLAYTEXT("DevIDColon"), TPLanguage.DISPLAYTEXT("FirstNameColon"), TPLanguage.DISPLAYTEXT("LastNameColon")}
    End Function

    Private Shared Function PartCells(ByVal oPart As TPParticipant) As String()
        Return {oPart.DeviceID, oPart.FirstName, oPart.LastName}
    End Function

    ''' <summary>
    ''' The response with "c" or "i" when it was scored correct or incorrect; "" for none.
    ''' </summary>
    Private Shared Function ResponseCell(ByVal oResponse As TPResponse) As String
        If oResponse Is Nothing Then Return ""
        Select Case oResponse.State
            Case eValueType.Correct : Return oResponse.Response & " " & TPLanguage.DISPLAYTEXT("CorrectIndicator")
            Case eValueType.Incorrect : Return oResponse.Response & " " & TPLanguage.DISPLAYTEXT("IncorrectIndicator")
            Case Else : Return oResponse.Response
        End Select
    End Function

    ''' <summary>
    ''' "" when nothing is counted, else the count as a percent with two decimals: 1 of 3 gives
    ''' "33.33%".
    ''' </summary>
    Private Shared Function Percent(ByVal iCount As Integer, ByVal iOf As Integer) As String
        ' A zero denominator gives "0" percent instead of dividing by zero, which would give NaN
        ' or Infinity.
        If iOf = 0 Then Return TPLanguage.DISPLAYTEXT("Number-Percent", "0")
        ' The ratio is a Double and is rounded to two places: 1 of 3 is 33.333…, shown as 33.33.
        Return TPLanguage.DISPLAYTEXT("Number-Percent", CStr(Math.Round(iCount / iOf * 100, 2)))
    End Function

    ''' <summary>
    ''' The standards of all questions, each once (by GUID), in question order.
    ''' </summary>
    Private Shared Function GetStandards(ByVal oSession As TPSession) As List(Of TPStandard)
        Dim oList As New List(Of TPStandard)
        For Each oQuestion As TPQuestion In oSession.Questions
            For Each oStandard As TPStandard In oQuestion.Standards
                ' Standards are matched by GUID, so the first object seen for a GUID is kept and
                ' later duplicates are ignored.
                If Not oList.Exists(Function(s) s.GUID = oStandard.GUID) Then oList.Add(oStandard)
            Next
        Next
        Return oList
    End Function

    ''' <summary>
    ''' The percent correct of the participants' graded responses to the questions under a
    ''' standard; "" when they gave none.
    ''' </summary>
    Private Shared Function StandardCell(ByVal oSession As TPSession, ByVal oStandard As TPStandard, ByVal oParts As IEnumerable(Of TPParticipant)) As String
        Dim iGraded As Integer = 0
        Dim iCorrect As Integer = 0
        For Each oQuestion As TPQuestion In oSession.Questions
            ' Only graded questions tagged with this standard count toward it.
            If oQuestion.IsGraded AndAlso oQuestion.Standards.Exists(Function(s) s.GUID = oStandard.GUID) Then
                For Each oPart As TPParticipant In oParts
                    Dim oResponse As TPResponse = oPart(oQuestion.Key)
                    ' Participants who did not answer a question are left out of the denominator
                    ' rather than counted as wrong.
                    If oResponse IsNot Nothing Then
                        iGraded += 1
                        If oResponse.State = eValueType.Correct Then iCorrect += 1
                    End If
                Next
            End If
        Next
        ' An empty cell marks "no data", which keeps it distinct from a genuine 0%.
        If iGraded = 0 Then Return ""
        Return Percent(iCorrect, iGraded)
    End Function

    ''' <summary>
    ''' Collects report lines and table rows as HTML (escaped, rows in tables) or as CSV (each
    ''' cell quoted).
    ''' </summary>
    Private Class ReportWriter
        Private oText As New StringBuilder
        Private bHTML As Boolean
        ''' <summary>
        ''' This tracks an open &lt;table&gt;, so consecutive Rows share one table and the next
        ''' Line, Image or ToString closes it.
        ''' </summary>
        Private bInTable As Boolean = False

        Public Sub New(ByVal bAsHTML As Boolean)
            bHTML = bAsHTML
        End Sub

        Private Sub EndTable()
            ' It is safe to call with no table open; only the flag is reset.
            If bInTable Then oText.AppendLine("</table>")
            bInTable = False
        End Sub

        Public Sub Line(ByVal sText As String, Optional ByVal bHeading As Boolean = False)
            If bHTML Then
                EndTable()
                Dim sTag As String = If(bHeading, "h3", "p")
                oText.AppendLine("<" & sTag & ">" & ReplaceSpecialCharacters(sText) & "</" & sTag & ">")
            Else
                ' In CSV, a heading is set off by a blank line, since there is no markup to mark
                ' it.
                If bHeading Then oText.AppendLine()
                oText.AppendLine(Quote(sText))
            End If
        End Sub

        Public Sub Row(ByVal ParamArray sCells() As String)
            If bHTML Then
                ' A table is opened only on the first row after a line or an image.
                If Not bInTable Then oText.AppendLine("<table border=""1"">")
                bInTable = True
                ' Every cell is escaped, so text from sessions cannot inject markup.
                oText.AppendLine("<tr>" & String.Concat(sCells.Select(Function(s) "<td>" & ReplaceSpecialCharacters(s) & "</td>")) & "</tr>")
            Else
                ' Every cell is quoted, so commas and line breaks inside answers stay in one
                ' field.
                oText.AppendLine(String.Join(",", sCells.Select(Function(s) Quote(s))))
            End If
        End Sub

        ''' <summary>
        ''' HTML only: the picture is embedded, so the saved page does not depend on the session's
        ''' temporary folder.
        ''' </summary>
        Public Sub Image(ByVal sPath As String)
            ' CSV cannot hold pictures, so the call is ignored there.
            If Not bHTML Then Exit Sub
            EndTable()
            ' The whole file is read and inlined as base64, which makes the page about a third
            ' larger than the image itself.
            oText.AppendLine("<img src=""data:image/jpeg;base64," & Convert.ToBase64String(IO.File.ReadAllBytes(sPath)) & """ />")
        End Sub

        Private Shared Function Quote(ByVal sText As String) As String
            ' Inner quotes are doubled and Nothing becomes an empty quoted field: He said "hi"
            ' becomes "He said ""hi""".
            Return """" & If(sText, "").Replace("""", """""") & """"
        End Function

        Public Overrides Function ToString() As String
            If Not bHTML Then Return oText.ToString
            ' The last table is closed before the body is wrapped, so an unclosed table never
            ' reaches the saved page.
            EndTable()
            ' The meta tag declares UTF-8, so the file has to be written in that encoding for
            ' accented text to show correctly.
            Return "<html><head><meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" /></head><body>" & vbCrLf & oText.ToString & "</body></html>"
        End Function
    End Class

End Class
