''' <summary>
''' Edits one question object inside a user control. SetQuestion chooses a panel from the question's
''' type (multiple choice, fill-in-the-blank, numeric response, matching, or an unsupported notice)
''' and loads the question's values into that panel's controls. Handlers on those controls then
''' write edits back into the held question, mostly when a control loses focus, mark the question's
''' parent dirty, and usually raise DataChanged. oQuestion is the state every handler reads.
''' oNumRespQuestion holds the same object cast to a numeric-response question, but only while the
''' numeric panel is shown. The numeric handlers keep the correct value, minimum and maximum in
''' step, and switch the value type between correct-only, range-only and both as boxes are filled or
''' emptied.
''' </summary>
Public Class TTQuestionViewer

    ''' <summary>
    ''' Raised with the question after an edit is written back to it. It is also relayed unchanged
    ''' from the matching view.
    ''' </summary>
    Public Event DataChanged(ByVal oQuestion As TPSessionLibrary.TPQuestion)
    ''' <summary>
    ''' The question being edited. It is Nothing until SetQuestion receives one, and every handler
    ''' except the question-text one reads it without a null check.
    ''' </summary>
    Private oQuestion As TPSessionLibrary.TPQuestion
    ''' <summary>
    ''' The same object as oQuestion, cast to the numeric type. UpdateNumericResponse is the only
    ''' place it is set, and every other Update routine sets it back to Nothing. The three range
    ''' handlers read only this field.
    ''' </summary>
    Private oNumRespQuestion As TPSessionLibrary.NumericResponseQuestion

    Private bCanChangeAnswers As Boolean = False
    <System.ComponentModel.Category("TT Settings")> _
     <System.ComponentModel.Description("Allow Answer Text and value to change")> _
     <System.ComponentModel.DefaultValue(False)> _
    Public Property CanChangeAnswers() As Boolean
        Get
            Return bCanChangeAnswers
        End Get
        Set(ByVal value As Boolean)
            bCanChangeAnswers = value
        End Set
    End Property

    Private bCanReorderAnswers As Boolean = True
    <System.ComponentModel.Category("TT Settings")> _
     <System.ComponentModel.Description("Allow Answers to be reordered via Drag and Drop")> _
     <System.ComponentModel.DefaultValue(True)> _
    Public Property CanReorderAnswers() As Boolean
        Get
            Return bCanReorderAnswers
        End Get
        Set(ByVal value As Boolean)
            bCanReorderAnswers = value
            ' The flag is also pushed to the answer list, so drag-and-drop reordering follows the
            ' property as soon as it is set.
            avAnswers.AllowReorder = value
        End Set
    End Property

    Private bCanAddDeleteAnswers As Boolean = False
    <System.ComponentModel.Category("TT Settings")> _
     <System.ComponentModel.Description("Allow Answers to be Added and Deleted")> _
     <System.ComponentModel.DefaultValue(False)> _
    Public Property CanAddDeleteAnswers() As Boolean
        Get
            Return bCanAddDeleteAnswers
        End Get
        Set(ByVal value As Boolean)
            bCanAddDeleteAnswers = value
            ' The bottom strip of the multiple-choice panel is shown or hidden together with the
            ' flag.
            pnlMCBottom.Visible = value
        End Set
    End Property

    Private bIsQuestionList As Boolean = False
    <System.ComponentModel.Category("TT Settings")> _
     <System.ComponentModel.Description("Display Question List Properties")> _
     <System.ComponentModel.DefaultValue(False)> _
    Public Property IsQuestionList() As Boolean
        Get
            Return bIsQuestionList
        End Get
        Set(ByVal value As Boolean)
            bIsQuestionList = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the caret in the question box with all of its text selected, so typing replaces the
    ''' text.
    ''' </summary>
    Public Sub EnterQuestionText()
        Me.txtQuestion.Focus()
        Me.txtQuestion.SelectAll()
    End Sub

    Private ReadOnly Property IsViewOnly() As Boolean
        Get
            ' True once the question has any recorded responses.
            Return oQuestion.ResponseCount > 0
        End Get
    End Property

    ''' <summary>
    ''' Fills the fixed captions from the localized text table. The constructor calls it once,
    ''' before any question is set.
    ''' </summary>
    Private Sub SetFormText()
        lblKeyword.Text = Globalization.TPLanguage.DISPLAYTEXT("Keywords")
        lblKeywordValue.Text = Globalization.TPLanguage.DISPLAYTEXT("KeywordAnsVal")
        lblKeywordDescription.Text = Globalization.TPLanguage.DISPLAYTEXT("FIBLabel")
        lblValueDescription.Text = Globalization.TPLanguage.DISPLAYTEXT("AnswerValLabel")

        btnAddAnswer.Text = Globalization.TPLanguage.DISPLAYTEXT("AddAnsChoice")

        lblAcceptableNumVal.Text = Globalization.TPLanguage.DISPLAYTEXT("AcceptableValue")
        lblAcceptableValDesc.Text = Globalization.TPLanguage.DISPLAYTEXT("AcceptableValueDesc")
        lblRange.Text = Globalization.TPLanguage.DISPLAYTEXT("AcceptableRange")
        lblRangeDesc.Text = Globalization.TPLanguage.DISPLAYTEXT("AcceptableRangeDesc")
        lblMinVal.Text = Globalization.TPLanguage.DISPLAYTEXT("MinimumValue")
        lblMaxVal.Text = Globalization.TPLanguage.DISPLAYTEXT("LMSGUI-MaxVal")

        lblNumRespAnsVal.Text = Globalization.TPLanguage.DISPLAYTEXT("NumRespAnsVal")
        lblNumRespAnsValDesc.Text = Globalization.TPLanguage.DISPLAYTEXT("NumRespAnsValDesc")

    End Sub

    Public Sub SetQuestion(ByVal oNewQuestion As TPSessionLibrary.TPQuestion)
        ' Passing the same instance again returns at once, so the panels are not reloaded. To
        ' force a reload, pass a different object or Nothing first.
        If oQuestion Is oNewQuestion Then
            Exit Sub
        End If

        oQuestion = oNewQuestion

        If oQuestion Is Nothing Then
            ' With no question, the question-text strip is hidden and the unsupported notice fills
            ' the control, which itself stays visible.
            pnlTop.Visible = False
            Me.Visible = True
            UpdateUnsupported()
        Else
            pnlTop.Visible = True
            Me.Visible = True
            txtQuestion.Text = oQuestion.Text
            ' Single-response and multi-response questions share the answer list view. Any type
            ' not listed falls through to the unsupported notice.
            Select Case oQuestion.TPQuestionType
                Case TPSessionLibrary.eQuestionType.SingleResponse, TPSessionLibrary.eQuestionType.MultiResponse
                    UpdateMultiChoice()
                Case TPSessionLibrary.eQuestionType.FillBlank
                    UpdateFIB()
                Case TPSessionLibrary.eQuestionType.Numeric
                    UpdateNumericResponse()
                Case TPSessionLibrary.eQuestionType.Matching
                    UpdateMatching()
                Case Else
                    UpdateUnsupported()
            End Select
        End If
    End Sub
    Private Sub UpdateUnsupported()
        ' Each Update routine docks and shows one content area and hides the other four. This lets
        ' a new question replace whatever layout the previous one used.
        Me.lblUnsupported.Dock = DockStyle.Fill
        Me.lblUnsupported.Visible = True
        Me.pnlFIB.Visible = False
        Me.pnlMultiChoice.Visible = False
        Me.pnlMatching.Visible = False
        Me.pnlNumericResponse.Visible = False
        Me.oNumRespQuestion = Nothing


    End Sub

    Private Sub UpdateFIB()
        Me.pnlFIB.Dock = DockStyle.Fill
        Me.pnlFIB.Visible = True
        Me.lblUnsupported.Visible = False
        Me.pnlMultiChoice.Visible = False
        Me.pnlMatching.Visible = False
        Me.pnlNumericResponse.Visible = False
        Me.oNumRespQuestion = Nothing

        Dim intI As Integer = 0
        ' Any exception while reading keywords or scoring info is swallowed. The boxes then keep
        ' whatever was written before the failure.
        Try
            txtKeywords.Text = oQuestion.KeywordString
            cboKeywordVal.Text = oQuestion.ScoringInfo.KeywordValue
            ' The value types NoValue and Correct are shown as their localized words. Any other
            ' type shows the raw keyword value, for example a points figure.
            If oQuestion.ScoringInfo.KeywordValueType = TPSessionLibrary.eValueType.NoValue Then
                cboKeywordVal.Text = Globalization.TPLanguage.DISPLAYTEXT("No Value")
            ElseIf oQuestion.ScoringInfo.KeywordValueType = TPSessionLibrary.eValueType.Correct Then
                cboKeywordVal.Text = Globalization.TPLanguage.DISPLAYTEXT("Correct")
            Else
                cboKeywordVal.Text = oQuestion.ScoringInfo.KeywordValue
            End If
        Catch
        End Try
    End Sub
    Private Sub UpdateNumericResponse()
        Me.pnlNumericResponse.Dock = DockStyle.Fill
        Me.pnlNumericResponse.Visible = True
        Me.lblUnsupported.Visible = False
        Me.pnlMultiChoice.Visible = False
        Me.pnlMatching.Visible = False
        Me.pnlFIB.Visible = False
        ' The cast gives the range handlers access to CorrectValue, MinimumValue and MaximumValue.
        ' This routine is reached only for the Numeric question type.
        Me.oNumRespQuestion = CType(oQuestion, TPSessionLibrary.NumericResponseQuestion)

        Try
            ' Which boxes are filled follows the value type. Correct-only fills just the
            ' acceptable value, range-only fills just min and max, correct-and-range fills all
            ' three, and any other type clears all three.
            If oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly Then
                txtAcceptableVal.Text = oNumRespQuestion.CorrectValue
                txtMinVal.Text = ""
                txtMaxVal.Text = ""
            ElseIf oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.RangeOnly Then
                txtAcceptableVal.Text = ""
                txtMinVal.Text = oNumRespQuestion.MinimumValue
                txtMaxVal.Text = oNumRespQuestion.MaximumValue
            ElseIf oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectAndRange Then
                txtAcceptableVal.Text = oNumRespQuestion.CorrectValue
                txtMinVal.Text = oNumRespQuestion.MinimumValue
                txtMaxVal.Text = oNumRespQuestion.MaximumValue
            Else
                txtAcceptableVal.Text = ""
                txtMinVal.Text = ""
                txtMaxVal.Text = ""
            End If

            ' For the two fixed words, both SelectedItem and Text are set so the combo lands on
            ' its list entry. A points value is not in the list, so it is only written to Text.
            If oNumRespQuestion.ScoringInfo.KeywordValueType = TPSessionLibrary.eValueType.NoValue Then
                cboNumRespAnsVal.SelectedItem = Globalization.TPLanguage.DISPLAYTEXT("No Value")
                cboNumRespAnsVal.Text = Globalization.TPLanguage.DISPLAYTEXT("No Value")
            ElseIf oNumRespQuestion.ScoringInfo.KeywordValueType = TPSessionLibrary.eValueType.Correct Then
                cboNumRespAnsVal.SelectedItem = Globalization.TPLanguage.DISPLAYTEXT("Correct")
                cboNumRespAnsVal.Text = Globalization.TPLanguage.DISPLAYTEXT("Correct")
            Else
                cboNumRespAnsVal.Text = oQuestion.ScoringInfo.KeywordValue
            End If
        Catch
        End Try

    End Sub

    Private Sub UpdateMatching()
        Me.pnlMatching.Dock = DockStyle.Fill
        ' The shared answer list is emptied here too, so rows from a previous multiple-choice
        ' question are not left behind.
        Me.avAnswers.ClearItems()
        Me.pnlFIB.Visible = False
        Me.lblUnsupported.Visible = False
        Me.pnlMultiChoice.Visible = False
        Me.pnlNumericResponse.Visible = False
        Me.oNumRespQuestion = Nothing

        Me.pnlMatching.Visible = True
        Me.tmvMatching.Visible = True
        ' The cast matching question is handed to the matching view's Populate, which loads it.
        Me.tmvMatching.Populate(CType(oQuestion, TPSessionLibrary.MatchingQuestion))

    End Sub

    Private Sub UpdateMultiChoice()
        Me.pnlMultiChoice.Dock = DockStyle.Fill
        ' Clearing the list first means each load starts from no rows, so rows are never appended
        ' to an earlier question's rows.
        Me.avAnswers.ClearItems()
        Me.pnlFIB.Visible = False
        Me.lblUnsupported.Visible = False
        Me.pnlMultiChoice.Visible = True
        Me.pnlMatching.Visible = False
        Me.pnlNumericResponse.Visible = False
        Me.oNumRespQuestion = Nothing
        Dim intI As Integer
        Dim intNewItem As Integer = 0

        ' A failure part way through is not reported and leaves the rows added so far.
        Try
            ' One row is added per answer, in order, so row index equals answer index. Every list
            ' handler below relies on this when it indexes oQuestion.Answers.
            For intI = 0 To (oQuestion.AnswerCount - 1)
                intNewItem = avAnswers.AddItem(ReplaceSpecialChars(oQuestion.Answers(intI).Text), oQuestion.Answers(intI).Value)
            Next
        Catch

        End Try
    End Sub

    Private Sub RemoveAnsChoice(ByVal AnsNum As Integer)
        ' The first answer cannot be removed while it is the only one, so this path never leaves
        ' the question with no choices.
        If AnsNum = 0 AndAlso oQuestion.AnswerCount <= 1 Then
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MsgMustHaveAns"), "DraleZa AnyWhere")
            Exit Sub
        End If
        ' Only indexes strictly greater than HighestResponse can be removed. For example, with
        ' HighestResponse 2, index 3 is removed but index 2 is refused with a message.
        Dim intHighestAnswer As Integer = oQuestion.HighestResponse

        If intHighestAnswer < AnsNum Then
            ' The list row and the model answer are removed at the same index, which keeps later
            ' rows aligned with their answers.
            avAnswers.RemoveItem(AnsNum)
            oQuestion.RemoveAnswer(AnsNum)
            btnAddAnswer.Visible = True
            oQuestion.Parent.MakeDirty()
            RaiseEvent DataChanged(oQuestion)
        Else
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MsgNoRemoveAnswers"), "DraleZa AnyWhere")
        End If
    End Sub

    Private Sub avAnswers_AnswerViewItemButtonClick(ByVal Index As Integer) Handles avAnswers.AnswerViewItemButtonClick
        ' The per-row button deletes that row's answer, subject to the checks in RemoveAnsChoice.
        RemoveAnsChoice(Index)
    End Sub

    Private Sub avAnswers_AnswerViewItemsSwitched(ByVal Index1 As Integer, ByVal Index2 As Integer) Handles avAnswers.AnswerViewItemsSwitched
        ' After the list swaps two rows by drag, the same move is applied to the model so row and
        ' answer indexes keep matching.
        oQuestion.MoveAnswer(Index1, Index2)
        oQuestion.Parent.MakeDirty()
        RaiseEvent DataChanged(oQuestion)
    End Sub

    ''' <summary>
    ''' Maps the text chosen in a row's value box onto that answer's ValueType, and onto Points for
    ''' numbers. The text is compared case-insensitively against the localized words.
    ''' </summary>
    Private Sub UpdateAnswerValue(ByVal AnsNum As Integer, ByVal AnsVal As String)
        Dim intI As Integer
        Select Case AnsVal.ToUpper()

            ' Marking one answer Correct turns every other row still showing No Value into
            ' Incorrect. Rows already showing a number or Incorrect are left alone.
            Case Globalization.TPLanguage.DISPLAYTEXT("Correct").ToUpper()
                oQuestion.Answers(AnsNum).ValueType = TPSessionLibrary.eValueType.Correct
                For intI = 0 To (avAnswers.Items.Count - 1)
                    If Not CBool(intI = AnsNum) Then
                        If avAnswers.Items(intI).cboAnsValue.Text = Globalization.TPLanguage.DISPLAYTEXT("No Value") Then
                            avAnswers.Items(intI).cboAnsValue.Text = Globalization.TPLanguage.DISPLAYTEXT("Incorrect")
                        End If
                    End If
                Next
            Case Globalization.TPLanguage.DISPLAYTEXT("Incorrect").ToUpper()
                oQuestion.Answers(AnsNum).ValueType = TPSessionLibrary.eValueType.Incorrect
            Case Globalization.TPLanguage.DISPLAYTEXT("No Value").ToUpper()
                ' No Value is stored only when HasCorrectAnswer is false for this index. Otherwise
                ' the answer keeps its previous type.
                If Not oQuestion.HasCorrectAnswer(AnsNum) Then
                    oQuestion.Answers(AnsNum).ValueType = TPSessionLibrary.eValueType.NoValue
                End If
            Case Else
                ' A number is trimmed by TrimAnswerValZeros before it is stored as points. Text
                ' that is neither a known word nor a number changes nothing in the model, but
                ' scoring and the event below still run.
                If IsNumeric(AnsVal) Then
                    AnsVal = TrimAnswerValZeros(AnsVal)
                    oQuestion.Answers(AnsNum).ValueType = TPSessionLibrary.eValueType.Value
                    oQuestion.Answers(AnsNum).Points = CDbl(AnsVal)
                End If

        End Select
        ' Score runs on every branch before DataChanged is raised.
        oQuestion.Score()
        RaiseEvent DataChanged(oQuestion)
        oQuestion.Parent.MakeDirty()

    End Sub

    Private Sub avAnswers_AnswerViewItemTextChanged(ByVal Index As Integer) Handles avAnswers.AnswerViewItemTextChanged
        ' Empty text is rejected by copying the model's text back into the row, so this handler
        ' never blanks an answer.
        If avAnswers.Items(Index).AnswerText <> "" Then
            oQuestion.Answers(Index).Text = avAnswers.Items(Index).AnswerText
            oQuestion.Parent.MakeDirty()
            RaiseEvent DataChanged(oQuestion)
        Else
            avAnswers.Items(Index).AnswerText = oQuestion.Answers(Index).Text
        End If
    End Sub

    Private Sub avAnswers_AnswerViewItemValueChanged(ByVal Index As Integer) Handles avAnswers.AnswerViewItemValueChanged
        ' The model is updated first, from whatever the row shows. The display fixes below then
        ' run against the model's new state.
        UpdateAnswerValue(Index, avAnswers.Items(Index).cboAnsValue.Text)

        ' A row left showing text that is not Correct, Incorrect or a number is reset to Incorrect
        ' when HasCorrectAnswer is true for it.
        If avAnswers.Items(Index).cboAnsValue.Text.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("Correct").ToUpper And avAnswers.Items(Index).cboAnsValue.Text.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("Incorrect").ToUpper AndAlso Not IsNumeric(avAnswers.Items(Index).cboAnsValue.Text) Then
            If oQuestion.HasCorrectAnswer(Index) Then
                avAnswers.Items(Index).cboAnsValue.Text = Globalization.TPLanguage.DISPLAYTEXT("Incorrect")
            End If

        End If

        ' A number is rewritten in its trimmed form, so the row shows the same text that was
        ' stored as points.
        If IsNumeric(avAnswers.Items(Index).cboAnsValue.Text) Then
            avAnswers.Items(Index).cboAnsValue.Text = TrimAnswerValZeros(avAnswers.Items(Index).cboAnsValue.Text)
        End If
    End Sub

#Region "Add Answer Choice"
    Private Sub btnAddAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAnswer.Click
        ' The list is capped at ten rows. Clicks after that do nothing.
        If avAnswers.Items.Count < 10 Then
            ' A new answer starts with 0 points. It is Incorrect when HasCorrectAnswer(-1) is true
            ' and No Value otherwise, and the row shows the matching word.
            If oQuestion.HasCorrectAnswer(-1) Then
                oQuestion.AddAnswer(String.Format(Globalization.TPLanguage.DISPLAYTEXT("EnterAnsText"), oQuestion.AnswerCount + 1), TPSessionLibrary.eValueType.Incorrect, 0)
                ' The model add runs first, so AnswerCount here already includes the new answer
                ' and both placeholder texts use the same number. For example, with 3 answers both
                ' read with 4.
                avAnswers.AddItem(String.Format(Globalization.TPLanguage.DISPLAYTEXT("EnterAnsText"), oQuestion.AnswerCount), Globalization.TPLanguage.DISPLAYTEXT("Incorrect"))
            Else
                oQuestion.AddAnswer(String.Format(Globalization.TPLanguage.DISPLAYTEXT("EnterAnsText"), oQuestion.AnswerCount + 1), TPSessionLibrary.eValueType.NoValue, 0)
                avAnswers.AddItem(String.Format(Globalization.TPLanguage.DISPLAYTEXT("EnterAnsText"), oQuestion.AnswerCount), Globalization.TPLanguage.DISPLAYTEXT("No Value"))
            End If
            avAnswers.SelectLastEntry()
            oQuestion.Parent.MakeDirty()
        End If
    End Sub
#End Region

    Private Sub txtQuestion_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If txtQuestion.Text <> "" Then
            oQuestion.Text = txtQuestion.Text
            RaiseEvent DataChanged(oQuestion)
        Else
            txtQuestion.Text = oQuestion.Text
        End If
    End Sub

    ''' <summary>
    ''' The control starts in the unsupported layout because no question has been set yet.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SetFormText()
        UpdateUnsupported()
        FillValueCombos()
    End Sub

    ''' <summary>
    ''' Both value combos offer the same two fixed words. Index 1 is No Value, which
    ''' CheckTextAnswerValueCombo relies on when it resets with SelectedIndex = 1.
    ''' </summary>
    Private Sub FillValueCombos()
        cboKeywordVal.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("Correct"))
        cboKeywordVal.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("No Value"))
        cboKeywordVal.SelectedItem = Globalization.TPLanguage.DISPLAYTEXT("No Value")

        cboNumRespAnsVal.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("Correct"))
        cboNumRespAnsVal.Items.Add(Globalization.TPLanguage.DISPLAYTEXT("No Value"))
        cboNumRespAnsVal.SelectedItem = Globalization.TPLanguage.DISPLAYTEXT("No Value")
    End Sub

    Private Sub cboKeywordVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeywordVal.LostFocus
        ' The keyword and numeric-response value combos share one normalizer, and both write to
        ' the question's KeywordValue.
        CheckTextAnswerValueCombo(Me.cboKeywordVal)
    End Sub

    Private Sub cboNumRespAnsVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNumRespAnsVal.LostFocus
        CheckTextAnswerValueCombo(Me.cboNumRespAnsVal)
    End Sub

    ''' <summary>
    ''' Normalizes a value combo when it loses focus and stores the result on the question's
    ''' KeywordValue. The question is marked dirty and DataChanged is raised whatever the outcome.
    ''' </summary>
    Private Sub CheckTextAnswerValueCombo(ByVal oCombo As ComboBox)
        Dim strUC As String

        If IsNumeric(oCombo.Text) Then
            ' Numbers must lie between -10000 and 10000 inclusive. For example, -10000 is kept in
            ' trimmed form, while 20000 shows a message and resets the value to No Value.
            If CDbl(oCombo.Text) <= 10000 AndAlso CDbl(oCombo.Text) >= -10000 Then
                oQuestion.KeywordValue = TrimAnswerValZeros(oCombo.Text)
                oCombo.Text = TrimAnswerValZeros(oCombo.Text)
            Else
                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("InvalidPointsMsg"), "DraleZa AnyWhere")
                ' The model stores the fixed untranslated words, while the combo shows the
                ' localized ones.
                oQuestion.KeywordValue = ("No Value")
                oCombo.SelectedIndex = 1
            End If
        Else
            ' Any non-numeric text other than the Correct word, including empty text, falls back
            ' to No Value.
            strUC = oCombo.Text.ToUpper()
            If strUC = Globalization.TPLanguage.DISPLAYTEXT("Correct").ToUpper() Then
                oCombo.Text = Globalization.TPLanguage.DISPLAYTEXT("Correct")
                oQuestion.KeywordValue = ("Correct")
            Else
                oCombo.Text = Globalization.TPLanguage.DISPLAYTEXT("No Value")
                oQuestion.KeywordValue = ("No Value")
            End If

        End If
        oQuestion.Parent.MakeDirty()
        RaiseEvent DataChanged(oQuestion)
    End Sub

    Private Sub txtQuestion_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuestion.LostFocus
        ' This guard covers focus leaving the box before any question has been set.
        If oQuestion Is Nothing Then
            Exit Sub
        End If
        ' Whitespace-only text counts as empty. The model's text is then put back, so the question
        ' never gets a blank title from here.
        If Trim(txtQuestion.Text) <> "" Then
            oQuestion.Text = txtQuestion.Text
            oQuestion.Parent.MakeDirty()
            RaiseEvent DataChanged(oQuestion)
        Else
            txtQuestion.Text = oQuestion.Text
        End If
    End Sub

    ''' <summary>
    ''' Passes on the matching view's change event. The parameter shadows the field of the same
    ''' name, so the view's question is what gets raised.
    ''' </summary>
    Private Sub tmvMatching_DataChanged(ByVal oQuestion As SyraTix.TPSessionLibrary.TPQuestion) Handles tmvMatching.DataChanged
        RaiseEvent DataChanged(oQuestion)
    End Sub

    Private Sub txtCorrectValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    End Sub


    ''' <summary>
    ''' Key filter helper. It returns True for sign keys, for a second decimal point and for any
    ''' non-digit other than '.' and Backspace, and False for digits. Paths that return nothing give
    ''' the default False.
    ''' </summary>
    Private Function NumbersOnly(ByVal pstrChar As Char, ByVal oTextBox As TextBox) As Boolean
        Dim intIndex As Integer = oTextBox.SelectionStart
        Dim intLength As Integer = oTextBox.SelectionLength
        ' A plus or minus key toggles a leading minus sign instead of being typed, and the caret
        ' moves with the text. For example, pressing '-' in "12" with the caret at 1 gives "-12"
        ' with the caret at 2.
        If Convert.ToString(pstrChar) = "-" OrElse Convert.ToString(pstrChar) = "+" Then
            If Not oTextBox.Text.StartsWith("-") Then
                oTextBox.Text = oTextBox.Text.Insert(0, "-")
                intIndex += 1
            Else
                oTextBox.Text = oTextBox.Text.Remove(0, 1)
                intIndex -= 1
            End If
            oTextBox.SelectionStart = intIndex
            oTextBox.SelectionLength = intLength
            Return True
        Else
            ' When a key is typed with the caret before a leading minus and nothing selected, the
            ' caret moves behind the sign so the entry goes after it.
            If oTextBox.Text.StartsWith("-") AndAlso intIndex = 0 AndAlso intLength = 0 Then
                oTextBox.SelectionStart = 1
            End If
        End If
        If Convert.ToString(pstrChar) = "." And InStr(oTextBox.Text, ".") Then
            Return True
        End If

        If Convert.ToString(pstrChar) <> "." And _
        Convert.ToString(pstrChar) <> Chr(Keys.Back) Then
            Return IIf(IsNumeric(pstrChar), False, True)
        End If


    End Function

    Private Sub pnlMCBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMCBottom.Paint
        ' Draws a one-pixel black rule across the top of the bottom strip.
        e.Graphics.DrawLine(Pens.Black, 0, 1, pnlMCBottom.Width, 1)

    End Sub

#Region "Correct Range Contol"

    Private Sub txtMinVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinVal.GotFocus
        ' Selecting all text on entry lets a typed number replace the old one. The
        ' acceptable-value box below does the same.
        txtMinVal.SelectionStart = 0
        txtMinVal.SelectionLength = txtMinVal.Text.Length
    End Sub

    Private Sub txtMaxVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVal.GotFocus
        txtMaxVal.SelectionStart = 0
        txtMaxVal.SelectionLength = txtMaxVal.Text.Length
    End Sub

    Private Sub txtAcceptableVal_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcceptableVal.GotFocus
        txtAcceptableVal.SelectionStart = 0
        txtAcceptableVal.SelectionLength = txtAcceptableVal.Text.Length
    End Sub
    ''' <summary>
    ''' Applies the typed correct value and keeps the minimum at or below it and the maximum at or
    ''' above it, widening the range when needed.
    ''' </summary>
    Private Sub txtAcceptableVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAcceptableVal.LostFocus
        If txtAcceptableVal.Text <> "" Then
            If IsNumeric(txtAcceptableVal.Text) Then
                Dim dblNewVal As Double = CDbl(txtAcceptableVal.Text)
                oNumRespQuestion.CorrectValue = dblNewVal
                Select Case oNumRespQuestion.ValueType
                    ' A correct value entered on a range-only question upgrades it to
                    ' correct-and-range. For example, range 5..10 with 12 entered becomes 5..12
                    ' with correct 12.
                    Case TPSessionLibrary.NumericResponseValueType.RangeOnly
                        oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If dblNewVal > oNumRespQuestion.MaximumValue Then
                            oNumRespQuestion.MaximumValue = dblNewVal
                            txtMaxVal.Text = dblNewVal.ToString
                        End If
                        If dblNewVal < oNumRespQuestion.MinimumValue Then
                            oNumRespQuestion.MinimumValue = dblNewVal
                            txtMinVal.Text = dblNewVal.ToString
                        End If
                    Case TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If dblNewVal > oNumRespQuestion.MaximumValue Then
                            oNumRespQuestion.MaximumValue = dblNewVal
                            txtMaxVal.Text = dblNewVal.ToString
                        End If
                        If dblNewVal < oNumRespQuestion.MinimumValue Then
                            oNumRespQuestion.MinimumValue = dblNewVal
                            txtMinVal.Text = dblNewVal.ToString
                        End If
                    ' Correct-only questions keep a zeroed range with blank boxes.
                    Case TPSessionLibrary.NumericResponseValueType.CorrectOnly
                        oNumRespQuestion.MinimumValue = 0
                        oNumRespQuestion.MaximumValue = 0
                        txtMinVal.Text = ""
                        txtMaxVal.Text = ""
                End Select
            Else
                ' Non-numeric text is reverted: to blank for range-only questions, otherwise to
                ' the stored correct value.
                If oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.RangeOnly Then
                    txtAcceptableVal.Text = ""
                Else
                    txtAcceptableVal.Text = oNumRespQuestion.CorrectValue.ToString
                End If
            End If
        Else
            ' Clearing the correct value turns the question into range-only. If both range boxes
            ' are also empty, they are first set to "0" so the conversions below have numbers to
            ' read.
            If txtMinVal.Text = "" AndAlso txtMaxVal.Text = "" Then
                txtMinVal.Text = "0"
                txtMaxVal.Text = "0"
            End If
            oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.RangeOnly
            oNumRespQuestion.MinimumValue = CDbl(txtMinVal.Text)
            oNumRespQuestion.MaximumValue = CDbl(txtMaxVal.Text)

        End If
        oNumRespQuestion.Parent.MakeDirty()
    End Sub
    Private Sub txtMaxVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMaxVal.LostFocus
        If txtMaxVal.Text <> "" Then
            If IsNumeric(txtMaxVal.Text) Then
                Dim dblNewVal As Double = CDbl(txtMaxVal.Text)
                oNumRespQuestion.MaximumValue = dblNewVal
                Select Case oNumRespQuestion.ValueType
                    ' On a range-only question, setting the maximum zeroes the correct value and
                    ' lowers the minimum when it is above the new maximum.
                    Case TPSessionLibrary.NumericResponseValueType.RangeOnly
                        oNumRespQuestion.CorrectValue = 0
                        If oNumRespQuestion.MinimumValue > dblNewVal Then
                            oNumRespQuestion.MinimumValue = dblNewVal
                            txtMinVal.Text = dblNewVal.ToString
                        End If
                    ' The minimum and the correct value are each pulled down to the new maximum
                    ' when above it. For example, min 5, correct 8 and max entered 6 give min 5,
                    ' correct 6.
                    Case TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If oNumRespQuestion.MinimumValue > dblNewVal Then
                            oNumRespQuestion.MinimumValue = dblNewVal
                            txtMinVal.Text = dblNewVal.ToString
                        End If
                        If oNumRespQuestion.CorrectValue > dblNewVal Then
                            oNumRespQuestion.CorrectValue = dblNewVal
                            txtAcceptableVal.Text = dblNewVal.ToString
                        End If
                    ' Typing a maximum on a correct-only question adds a range whose minimum
                    ' equals the new maximum. For example, correct 12 with max 10 entered gives
                    ' correct 10 and range 10..10.
                    Case TPSessionLibrary.NumericResponseValueType.CorrectOnly
                        oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If oNumRespQuestion.CorrectValue > dblNewVal Then
                            oNumRespQuestion.CorrectValue = dblNewVal
                            txtAcceptableVal.Text = dblNewVal.ToString
                        End If
                        oNumRespQuestion.MinimumValue = dblNewVal
                        txtMinVal.Text = dblNewVal.ToString
                End Select
            Else
                ' Non-numeric text on a correct-only question clears both range boxes. Otherwise
                ' the stored maximum is put back.
                If oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly Then
                    txtMinVal.Text = ""
                    txtMaxVal.Text = ""
                    oNumRespQuestion.MinimumValue = 0
                    oNumRespQuestion.MaximumValue = 0
                Else
                    txtMaxVal.Text = oNumRespQuestion.MaximumValue.ToString
                End If
            End If
        Else
            ' Emptying the maximum drops the range and makes the question correct-only. The
            ' correct value defaults to 0 when its box is empty too.
            If txtAcceptableVal.Text = "" Then
                txtAcceptableVal.Text = "0"
                oNumRespQuestion.CorrectValue = 0
            End If
            txtMinVal.Text = ""
            oNumRespQuestion.MinimumValue = 0
            oNumRespQuestion.MaximumValue = 0
            oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly
        End If
        oNumRespQuestion.Parent.MakeDirty()
    End Sub

    Private Sub txtMinVal_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinVal.LostFocus
        If txtMinVal.Text <> "" Then
            If IsNumeric(txtMinVal.Text) Then
                Dim dblNewVal As Double = CDbl(txtMinVal.Text)
                dblNewVal = CDbl(txtMinVal.Text)
                oNumRespQuestion.MinimumValue = dblNewVal

                Select Case oNumRespQuestion.ValueType
                    ' Raises the maximum to the new minimum when the maximum is lower.
                    Case TPSessionLibrary.NumericResponseValueType.RangeOnly
                        If oNumRespQuestion.MaximumValue < dblNewVal Then
                            oNumRespQuestion.MaximumValue = dblNewVal
                            txtMaxVal.Text = dblNewVal
                        End If
                    ' The maximum and the correct value are each pushed up to the new minimum when
                    ' below it. For example, correct 3, max 10 and min entered 5 give correct 5,
                    ' max 10.
                    Case TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If oNumRespQuestion.MaximumValue < dblNewVal Then
                            oNumRespQuestion.MaximumValue = dblNewVal
                            txtMaxVal.Text = dblNewVal.ToString
                        End If
                        If oNumRespQuestion.CorrectValue < dblNewVal Then
                            oNumRespQuestion.CorrectValue = dblNewVal
                            txtAcceptableVal.Text = dblNewVal.ToString
                        End If
                    ' A minimum typed on a correct-only question adds a range whose maximum equals
                    ' the new minimum, raising the correct value first if it is lower.
                    Case TPSessionLibrary.NumericResponseValueType.CorrectOnly
                        oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectAndRange
                        If oNumRespQuestion.CorrectValue < dblNewVal Then
                            oNumRespQuestion.CorrectValue = dblNewVal
                            txtAcceptableVal.Text = dblNewVal.ToString
                        End If
                        oNumRespQuestion.MaximumValue = dblNewVal
                        txtMaxVal.Text = dblNewVal.ToString
                End Select
            Else
                ' Non-numeric text on a correct-only question clears both range boxes. Otherwise
                ' the stored minimum is put back.
                If oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly Then
                    txtMinVal.Text = ""
                    txtMaxVal.Text = ""
                    oNumRespQuestion.MinimumValue = 0
                    oNumRespQuestion.MaximumValue = 0
                Else
                    txtMinVal.Text = oNumRespQuestion.MinimumValue.ToString
                End If
            End If
        Else
            ' Emptying the minimum drops the range, mirroring the maximum handler. The correct
            ' value defaults to 0 when its box is empty.
            If txtAcceptableVal.Text = "" Then
                txtAcceptableVal.Text = "0"
                oNumRespQuestion.CorrectValue = 0
            End If
            txtMaxVal.Text = ""
            oNumRespQuestion.MinimumValue = 0
            oNumRespQuestion.MaximumValue = 0
            oNumRespQuestion.ValueType = TPSessionLibrary.NumericResponseValueType.CorrectOnly
        End If

        oNumRespQuestion.Parent.MakeDirty()
    End Sub

#End Region

    Private Sub Vals_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        oQuestion.Parent.MakeDirty()
    End Sub


    ''' <summary>
    ''' Rebuilds the fill-in-the-blank answers from the keyword box. Existing answers are cleared,
    ''' and each semicolon-separated piece, trimmed, becomes a No Value answer with 0 points. For
    ''' example, "cat; dog" gives "cat" and "dog", and a trailing semicolon adds an empty answer.
    ''' </summary>
    Private Sub txtKeywords_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeywords.LostFocus

        ' Clear Answers
        oQuestion.ClearAnswers()
        Dim oKeyword As Object
        Dim ansKeyword As String() = Split(Me.txtKeywords.Text, ";")
        For Each oKeyword In ansKeyword
            oQuestion.AddAnswer(Trim(oKeyword), TPSessionLibrary.eValueType.NoValue, 0)
        Next
        oQuestion.Parent.MakeDirty()

    End Sub

    Private Sub pnlNumericResponse_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlNumericResponse.Resize
        ' Places the two range boxes so the width left over splits into three equal gaps. For
        ' example, a panel 400 wide with boxes 100 wide leaves 200, so min sits at 67 and max at
        ' 233.
        Dim dblWidth As Integer = Me.pnlNumericResponse.ClientRectangle.Width - (2 * Me.txtMinVal.Width)
        txtMinVal.Left = CInt(dblWidth / 3)
        lblMinVal.Left = txtMinVal.Left

        txtMaxVal.Left = CInt((dblWidth / 3 * 2) + txtMinVal.Width)
        lblMaxVal.Left = txtMaxVal.Left
    End Sub


End Class
