Imports System.Net
Imports System.Text
Imports SyraTix.TPSessionLibrary
Imports SyraTix.Globalization

Namespace LMS.Common

    Public Class LMSUtil
        ''' <summary>
        ''' True when the server at url answers at all; an HTTP error status still counts as an
        ''' answer, only no connection does not.
        ''' </summary>
        Public Shared Function IsAlive(ByVal url As String) As Boolean
            Try
                Dim req As HttpWebRequest = WebRequest.Create(url)
                req.Method = "GET"
                req.Timeout = 15000
                req.GetResponse().Close()
                Return True
            Catch wex As WebException
                If wex.Response IsNot Nothing Then
                    wex.Response.Close()
                    Return True
                End If
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The grade report e-mailed to one participant: each question with the participant's
    ''' response and the correct answer(s), then the grade, points and number correct.
    ''' </summary>
    Public Class ReportHelper
        Public Function createGradeReport(ByVal participant As TPParticipant, ByVal session As TPSession) As String
            Dim sb As New StringBuilder
            Dim iNumber As Integer = 0
            Dim dMax As Double = 0
            For Each q As TPQuestion In session.Questions
                iNumber += 1
                dMax += q.MaxPoints
                sb.AppendLine(iNumber & ". " & q.Text)
                Dim oResponse As TPResponse = q.Responses(participant.DeviceID)
                sb.AppendLine(TPLanguage.DISPLAYTEXT("LMSServices-ReportUsersAnswers") & If(oResponse Is Nothing, "", AnswerText(q, oResponse.Response)))
                Dim sCorrect As String = String.Join(", ", q.Answers.Where(Function(a) a.ValueType = eValueType.Correct).Select(Function(a) a.Text).ToArray())
                If sCorrect <> "" Then sb.AppendLine(TPLanguage.DISPLAYTEXT("LMSServices-ReportCorrectAnswers") & " " & sCorrect)
                sb.AppendLine()
            Next
            sb.AppendLine(TPLanguage.DISPLAYTEXT("LMSServices-ReportUserGrade", CStr(Math.Round(participant.PercentCorrect * 100, 2))))
            sb.AppendLine(TPLanguage.DISPLAYTEXT("LMSServices-ReportUserPoints", CStr(participant.CalculatePoints()), CStr(dMax)))
            sb.AppendLine(TPLanguage.DISPLAYTEXT("LMSServices-ReportUserCorrect", CStr(participant.TotalCorrect), CStr(iNumber)))
            Return sb.ToString()
        End Function

        ''' <summary>A response given by answer number reads as that answer's text.</summary>
        Private Function AnswerText(ByVal q As TPQuestion, ByVal sResponse As String) As String
            If IsNumeric(sResponse) AndAlso CInt(sResponse) >= 1 AndAlso CInt(sResponse) <= q.AnswerCount Then
                Return q.Answers(CInt(sResponse) - 1).Text
            End If
            Return sResponse
        End Function
    End Class

End Namespace
