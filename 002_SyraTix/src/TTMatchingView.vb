''' <summary>
''' A control for editing a matching question: it shows the question's answers in a left list and
''' its matches in a right list, keeps the two lists scrolling together, and draws lines on a panel
''' between them linking each answer to its match row. Edits to the answer list (reordering, text,
''' point values) are written back to the stored question, which is marked dirty and reported
''' through DataChanged. Populate must run before any edit handler fires, since every handler reads
''' the stored question. Resizing splits the width left over beside the link panel about two-thirds
''' to one-third.
''' </summary>
Public Class TTMatchingView

    Private oQuestion As TPSessionLibrary.MatchingQuestion

    Public Event DataChanged(ByVal oQuestion As TPSessionLibrary.TPQuestion)


    Public Sub Populate(ByVal oNewQuestion As TPSessionLibrary.MatchingQuestion)

        Dim index As Integer
        Dim str As String
        Dim budget As String
        Dim i As Integer = 0

        Dim X As Integer = 0


        oQuestion = oNewQuestion
        avAnswers.ClearItems()
        avMatches.ClearItems()

        ' Any exception while filling is swallowed, so rows added before the failure stay and the
        ' rest are skipped.
        Try
            For i = 0 To oQuestion.AnswerCount - 1
                X = avAnswers.AddItem(oQuestion(i).Text, oQuestion(i).Value)
                ' Matches is read with a one-based index (i + 1) while answers are zero-based, and
                ' every match row gets the value "0".
                avMatches.AddItem(oQuestion.Matches(i + 1), "0")
            Next
        Catch e As Exception

        End Try
        ' The repaint makes pnlLinks draw the links for the new question.
        Me.Refresh()

    End Sub

    Private Sub avMatches_ScrollChange(ByVal newValue As Integer) Handles avMatches.ScrollChange
        ' Mirrors the scroll onto the answer list so the rows stay aligned.
        avAnswers.ScrollbarValue = newValue
        ' Shifts the link panel by whole rows so its lines follow the rows: with item height 20
        ' and margin 4 the row pitch is 24, so scroll 2 gives Top = -48 and a fixed height of ten
        ' rows, 240.
        pnlLinks.Top = -newValue * (avAnswers.ItemHeight + avAnswers.MarginThickness)
        pnlLinks.Height = 10 * (avAnswers.ItemHeight + avAnswers.MarginThickness)
    End Sub

    Private Sub TTMatchingView_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim cellTotalWidth As Integer = Me.Width - pnlLinks.Width
        ' With width 300 and a 60-wide panel, 240 is split into 158 and 79, and the panel sits
        ' right after the answer list.
        avAnswers.Width = cellTotalWidth * 0.66
        avMatches.Width = cellTotalWidth * 0.33
        pnlLinks.Left = avAnswers.Width
    End Sub

    Private Sub avAnswers_AnswerViewItemsSwitched(ByVal Index1 As Integer, ByVal Index2 As Integer) Handles avAnswers.AnswerViewItemsSwitched
        ' Applies the same swap to the model so that row order and answer order match.
        oQuestion.MoveAnswer(Index1, Index2)
        oQuestion.Parent.MakeDirty()
        RaiseEvent DataChanged(oQuestion)

        Me.Refresh()
    End Sub

    Private Sub avAnswers_AnswerViewItemValueChanged(ByVal Index As Integer) Handles avAnswers.AnswerViewItemValueChanged

        ' The model is updated before the combo text is checked, so the reset below only changes
        ' the displayed text.
        UpdateAnswerValue(Index, avAnswers.Items(Index).cboAnsValue.Text)

        ' Check for valid input. 
        If avAnswers.Items(Index).cboAnsValue.Text.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("Correct").ToUpper And _
            avAnswers.Items(Index).cboAnsValue.Text.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("No Value").ToUpper And _
            avAnswers.Items(Index).cboAnsValue.Text.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("Incorrect").ToUpper _
            AndAlso Not IsNumeric(avAnswers.Items(Index).cboAnsValue.Text) Then
            ' Reset the point value
            avAnswers.Items(Index).cboAnsValue.Text = Globalization.TPLanguage.DISPLAYTEXT("Incorrect")
        End If
        ' Numeric entries are shown after TrimAnswerValZeros normalizes them.
        If IsNumeric(avAnswers.Items(Index).cboAnsValue.Text) Then
            avAnswers.Items(Index).cboAnsValue.Text = TrimAnswerValZeros(avAnswers.Items(Index).cboAnsValue.Text)
        End If

    End Sub

    Private Sub avAnswers_AnswerViewItemTextChanged(ByVal Index As Integer) Handles avAnswers.AnswerViewItemTextChanged
        ' Empty text is refused by restoring the model's text into the row.
        If avAnswers.Items(Index).AnswerText <> "" Then
            oQuestion(Index).Text = avAnswers.Items(Index).AnswerText
            oQuestion.Parent.MakeDirty()
            RaiseEvent DataChanged(oQuestion)
        Else
            avAnswers.Items(Index).AnswerText = oQuestion(Index).Text
        End If

    End Sub


    Private Sub avAnswers_ScrollChange(ByVal newValue As Integer) Handles avAnswers.ScrollChange
        ' Mirrors the scroll onto the match list.
        avMatches.ScrollbarValue = newValue
        pnlLinks.Top = -newValue * (avAnswers.ItemHeight + avAnswers.MarginThickness)
        pnlLinks.Height = 10 * (avAnswers.ItemHeight + avAnswers.MarginThickness)
    End Sub

    Private Sub DrawLinks()
    End Sub

    Private Sub pnlLinks_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlLinks.Paint
        Dim index As Integer = 0
        e.Graphics.Clear(Color.White)
        Dim answer As Integer
        Dim viFromYCoord As Integer
        Dim viToYCoord As Integer
        Dim modfLinkTracker As Pen = Pens.Black
        modfLinkTracker = New Pen(Color.Black, 3)

        If oQuestion IsNot Nothing Then
            For answer = 0 To oQuestion.AnswerCount - 1
                ' MatchIndex is 0-based, the row in the match list.
                index = oQuestion(answer).MatchIndex

                ' Both ends sit at row centres, which stay fixed because the panel itself moves on
                ' scroll: with pitch 24 and margin 4, answer 1 gives 1.5*24+4 = 40 and match row 2
                ' gives 64.
                viFromYCoord = (answer + 0.5) * (avAnswers.ItemHeight + avAnswers.MarginThickness) + avAnswers.MarginThickness
                viToYCoord = (index + 0.5) * (avAnswers.ItemHeight + avAnswers.MarginThickness) + avAnswers.MarginThickness

                ' A 3-by-6 marker is drawn at each end of the link.
                e.Graphics.DrawRectangle(modfLinkTracker, 0, viFromYCoord - 3, 3, 6)
                e.Graphics.DrawRectangle(modfLinkTracker, pnlLinks.Width - 3, viToYCoord - 3, 3, 6)

                e.Graphics.DrawLine(modfLinkTracker, 3, viFromYCoord, pnlLinks.Width - 3, viToYCoord)
            Next
        End If
        modfLinkTracker.Dispose()
    End Sub


    ' Update answer value
    Private Sub UpdateAnswerValue(ByVal AnsNum As Integer, ByVal AnsVal As String)
        Dim intAnsNumCounter As Integer
        Dim strAnsVal As String = AnsVal.ToUpper
        Dim intNumAnsw As Integer
        ' The labels are compared without regard to case against the localized display texts.
        If strAnsVal = Globalization.TPLanguage.DISPLAYTEXT("Correct").ToUpper Then

            oQuestion(AnsNum).ValueType = TPSessionLibrary.eValueType.Correct
            ' Set others to incorrect (single answer question)
            For intAnsNumCounter = 0 To avAnswers.Items.Count - 1
                ' Exclude the current one (we just set to correct).
                If intAnsNumCounter <> AnsNum Then
                    ' This check is case-sensitive, and it only changes other rows that show "No
                    ' Value"; it leaves their model value as it is.
                    If CType(avAnswers.Items(intAnsNumCounter).cboAnsValue, ComboBox).Text = Globalization.TPLanguage.DISPLAYTEXT("No Value") Then
                        CType(avAnswers.Items(intAnsNumCounter).cboAnsValue, ComboBox).Text = Globalization.TPLanguage.DISPLAYTEXT("Incorrect")
                    End If

                End If
            Next
        ElseIf strAnsVal = Globalization.TPLanguage.DISPLAYTEXT("Incorrect").ToUpper Then
            oQuestion(AnsNum).ValueType = TPSessionLibrary.eValueType.Incorrect
        ElseIf strAnsVal = Globalization.TPLanguage.DISPLAYTEXT("No Value").ToUpper Then
            oQuestion(AnsNum).ValueType = TPSessionLibrary.eValueType.NoValue
        Else
            ' Number 
            If IsNumeric(AnsVal) Then
                AnsVal = TrimAnswerValZeros(AnsVal)
                oQuestion(AnsNum).ValueType = TPSessionLibrary.eValueType.Value
                oQuestion(AnsNum).Points = AnsVal
            End If
        End If
        oQuestion.Score()
        RaiseEvent DataChanged(oQuestion)
        oQuestion.Parent.MakeDirty()
    End Sub

End Class
