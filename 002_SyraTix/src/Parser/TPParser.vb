Imports SyraTix.Globalization

Namespace Parser
    ''' <summary>
    ''' Counts kept while XMLParser reads one file: slides seen, slides skipped, and the skipped
    ''' slides by kind, for the message asking whether to import the rest.
    ''' </summary>
    Public Module TPParser
        Public iQuestionCount As Integer = 0
        Public iSkipped As Integer = 0
        Private oSkippedCounts As New Dictionary(Of TPSessionLibrary.QuestionCounts, Integer)

        Public Sub ResetMessageInfo()
            iQuestionCount = 0
            iSkipped = 0
            oSkippedCounts.Clear()
        End Sub

        Public Sub AddQuestionCount(ByVal eType As TPSessionLibrary.QuestionCounts)
            If oSkippedCounts.ContainsKey(eType) Then oSkippedCounts(eType) += 1 Else oSkippedCounts.Add(eType, 1)
        End Sub

        ''' <summary>
        ''' Shows how many slides were skipped, by kind. With bInformOnly it only informs and
        ''' returns True; otherwise it returns True when the user chooses to import the rest.
        ''' </summary>
        Public Function DisplayMessage(ByVal bInformOnly As Boolean, ByVal bShowTotal As Boolean) As Boolean
            Dim sMessage As String = TPLanguage.DISPLAYTEXT("Parser-SkippedQuestions", CStr(iSkipped))
            If bShowTotal Then sMessage = TPLanguage.DISPLAYTEXT("Parser-TotalQuestions", CStr(iQuestionCount)) & vbCrLf & sMessage
            For Each eType As TPSessionLibrary.QuestionCounts In oSkippedCounts.Keys
                sMessage &= vbCrLf & eType.ToString & ": " & oSkippedCounts(eType)
            Next
            If bInformOnly Then
                MsgBox(sMessage, MsgBoxStyle.Information, "DraleZa AnyWhere")
                Return True
            End If
            sMessage &= vbCrLf & vbCrLf & TPLanguage.DISPLAYTEXT("Parser-Continue", CStr(iQuestionCount - iSkipped))
            Return MsgBox(sMessage, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "DraleZa AnyWhere") = MsgBoxResult.Yes
        End Function
    End Module
End Namespace
