' A user control that shows and edits the shared settings of one or more TPQuestion objects:
' anonymous answering, the correct-answer indicator, the countdown timer and the correct and
' incorrect score values. SetQuestions or SetQuestion fill the private list and call
' UpdateDisplay, which loads the first question's values into the controls and then marks any
' field where a later question differs. Each edit handler passes the new value to a Set routine
' that writes it to every listed question, raises DataChanged once per question and then redraws.
' The bUpdating flag is shared by these parts and keeps the control's own redraw from being read
' back as a user edit.
Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPSettings

Public Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Sentinel text shown in a numeric box when the listed questions hold different values; the
    ''' LostFocus handlers write nothing back while a box still holds it.
    ''' </summary>
    Public Const kNUMERIC_INDETERMINITE As String = "*"

    Public Event DataChanged(ByVal oQuestion As TPQuestion)

    ''' <summary>
    ''' When False, UpdateDisplay disables the anonymous check box, so that setting can be seen but
    ''' not changed.
    ''' </summary>
    Private bIsQuestionList As Boolean = False
    <System.ComponentModel.Category("TT Settings"), _
    System.ComponentModel.Description("Display Question List Properties"), _
    System.ComponentModel.DefaultValue(False)> _
   Public Property IsQuestionList() As Boolean
        Get
            Return bIsQuestionList
        End Get
        Set(ByVal value As Boolean)
            bIsQuestionList = value
        End Set
    End Property
    ''' <summary>
    ''' Decides whether pnlPresentation is shown; it is applied only when at least one question is
    ''' listed.
    ''' </summary>
    Private bDisplayPresentationItems As Boolean = False
    <System.ComponentModel.Category("TT Settings"), _
    System.ComponentModel.Description("Display Presentation Properties"), _
    System.ComponentModel.DefaultValue(False)> _
    Public Property DisplayPresentationItems() As Boolean
        Get
            Return bDisplayPresentationItems
        End Get
        Set(ByVal value As Boolean)
            bDisplayPresentationItems = value
        End Set
    End Property

    Private Sub SetFormText()
        chkAnonymous.Text = TPLanguage.DISPLAYTEXT("plwiz-Anon")
        lblCorrectValue.Text = TPLanguage.DISPLAYTEXT("CorrectValue")
        lblIncorrectValue.Text = TPLanguage.DISPLAYTEXT("IncorrectValue")
        lblPresentationHeader.Text = TPLanguage.DISPLAYTEXT("PresProps")
        lblQuestionHeader.Text = TPLanguage.DISPLAYTEXT("QuesProps")
        lblTime.Text = TPLanguage.DISPLAYTEXT("Seconds")
        chkUseCAIndicator.Text = TPLanguage.DISPLAYTEXT("UseCAIndicator")
        chkCountDown.Text = TPLanguage.DISPLAYTEXT("DispCountdown")
        lblNoQuestion.Text = TPLanguage.DISPLAYTEXT("NoQuestionSelected")

    End Sub
#Region "UI Event Handling"
    Private Sub chkAnonymous_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnonymous.CheckStateChanged
        ' While UpdateDisplay is setting check states, bUpdating is True, so those changes are not
        ' pushed back into every question.
        If bUpdating Then Return
        ' In WinForms, Checked reads True for both the Checked and Indeterminate states, so a box
        ' left indeterminate writes True.
        SetAnonymous(chkAnonymous.Checked)
    End Sub
    Private Sub chkUseCAIndicator_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseCAIndicator.CheckStateChanged
        If bUpdating Then Return
        SetUseCorrectAnswerIndicator(chkUseCAIndicator.Checked)
    End Sub


    ''' <summary>
    ''' The seconds box is enabled or disabled here, before the countdown is written to the
    ''' questions.
    ''' </summary>
    Private Sub chkCountDown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCountDown.CheckedChanged
        If bUpdating Then Return
        If chkCountDown.Checked = False Then
            txtSeconds.Enabled = False
        Else
            txtSeconds.Enabled = True
        End If
        SetUseCountdownTimer(chkCountDown.Checked)
    End Sub
    Private Sub txtIncorrectValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIncorrectValue.LostFocus
        ' The box turns its text into the current culture when it loses the focus, so the text is
        ' read in that culture. Text that does not parse, such as the point-decimal text that
        ' UpdateDisplay writes, falls back to Val, which reads only the leading number, so "12abc"
        ' gives 12 and text with no digits gives 0.
        If txtIncorrectValue.Text <> kNUMERIC_INDETERMINITE Then SetIncorrect(ReadNumber(txtIncorrectValue.Text))
    End Sub
    Private Sub txtCorrectValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCorrectValue.LostFocus
        If txtCorrectValue.Text <> kNUMERIC_INDETERMINITE Then SetCorrect(ReadNumber(txtCorrectValue.Text))
    End Sub
    ''' <summary>
    ''' Nothing as the format provider means the current culture. In a comma-decimal culture, "1,5"
    ''' parses to 1.5. "1.5" fails because Float does not allow group separators, and Val then reads
    ''' it as 1.5.
    ''' </summary>
    Private Function ReadNumber(ByVal sText As String) As Double
        Dim dValue As Double
        If Double.TryParse(sText, System.Globalization.NumberStyles.Float, Nothing, dValue) Then Return dValue
        Return Val(sText)
    End Function

    Private Sub txtSeconds_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeconds.LostFocus
        ' CInt rounds the Val result to the nearest integer and sends halves to the even number,
        ' so "12.7" gives 13 and "12.5" gives 12.
        If txtSeconds.Text <> kNUMERIC_INDETERMINITE Then SetCountdownTime(CInt(Val(txtSeconds.Text)))
    End Sub
#End Region

#Region "Data Changed"
    ''' <summary>
    ''' Every Set routine follows the same order: write to all questions, raise DataChanged for each
    ''' one, then redraw so the indeterminate marks match the new shared value.
    ''' </summary>
    Private Sub SetAnonymous(ByVal bState As Boolean)
        For Each oQuestion As TPQuestion In oQuestions
            oQuestion.Anonymous = bState
            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
    Private Sub SetUseCorrectAnswerIndicator(ByVal bState As Boolean)
        For Each oQuestion As TPQuestion In oQuestions
            oQuestion.UseCorrectAnswerIndicator = bState
            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
    Private Sub SetCountdownTime(ByVal dValue As Integer)
        For Each oQuestion As TPQuestion In oQuestions
            oQuestion.CountdownTime = dValue
            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
    ''' <summary>
    ''' A countdown counts as on when CountdownTime is above zero. Turning it on keeps any nonzero
    ''' time and gives zero times the application default. Turning it off sets the time to zero.
    ''' </summary>
    Private Sub SetUseCountdownTimer(ByVal bState As Boolean)
        For Each oQuestion As TPQuestion In oQuestions
            If bState Then
                If oQuestion.CountdownTime = 0 Then oQuestion.CountdownTime = TPAllSettings.TPAppSettings.ApplicationSettings.CountdownTime
            Else
                oQuestion.CountdownTime = 0
            End If

            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
    Private Sub SetCorrect(ByVal dValue As Double)
        For Each oQuestion As TPQuestion In oQuestions
            oQuestion.ScoringInfo.Correct = dValue
            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
    Private Sub SetIncorrect(ByVal dValue As Double)
        For Each oQuestion As TPQuestion In oQuestions
            oQuestion.ScoringInfo.Incorrect = dValue
            RaiseEvent DataChanged(oQuestion)
        Next
        Call UpdateDisplay()
    End Sub
#End Region

    ''' <summary>
    ''' Filled only by SetQuestions and SetQuestion, which skip Nothing entries, so every element
    ''' can be dereferenced without a check.
    ''' </summary>
    Private oQuestions As New List(Of TPQuestion)
    Private bUpdating As Boolean = False
    Private Sub UpdateDisplay()
        'show none
        If oQuestions.Count = 0 Then
            ' With no questions, only the empty-selection panel is shown and none of the edit
            ' controls are touched.
            pnlMain.Visible = False
            pnlPresentation.Visible = False
            pnlEmpty.Visible = True
            Return
        End If

        pnlMain.Visible = True
        pnlEmpty.Visible = False
        pnlPresentation.Visible = bDisplayPresentationItems
        Try
            'we are going to set the displayed values based on what we know about the questions
            bUpdating = True

            'first ASSUME they are all set the same  as with the first one
            Dim oQuestion As TPQuestion = oQuestions(0)

            ' Setting Checked alone would not clear an Indeterminate state left by a previous
            ' display, because Checked is already True there. Forcing Checked first makes the
            ' later assignments give a definite state.
            chkAnonymous.CheckState = CheckState.Checked
            chkUseCAIndicator.CheckState = CheckState.Checked
            chkCountDown.CheckState = CheckState.Checked


            chkAnonymous.Checked = oQuestion.Anonymous
            ' The anonymous setting can only be edited when the control is in question-list mode.
            chkAnonymous.Enabled = IsQuestionList

            txtCorrectValue.Text = oQuestion.ScoringInfo.Correct.ToString(System.Globalization.CultureInfo.InvariantCulture)
            txtIncorrectValue.Text = oQuestion.ScoringInfo.Incorrect.ToString(System.Globalization.CultureInfo.InvariantCulture)

            ' The correct-answer indicator only applies to single-response and multi-response
            ' questions. For any other first question it is unchecked and disabled, and the loop
            ' below re-enables it if a later question qualifies.
            If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
                chkUseCAIndicator.Enabled = True
                chkUseCAIndicator.Checked = oQuestion.UseCorrectAnswerIndicator
            Else
                chkUseCAIndicator.Checked = False
                chkUseCAIndicator.Enabled = False
            End If

            chkCountDown.Checked = oQuestion.CountdownTime > 0
            If chkCountDown.Checked = False Then
                ' A zero time can only be displayed when the countdown is off, so the minimum
                ' drops to 0. When it is on, the minimum is 1.
                txtSeconds.Minimum = 0
            Else
                txtSeconds.Minimum = 1
            End If
            txtSeconds.Text = oQuestion.CountdownTime

            ' The comparison starts at the second question. Once a field is marked indeterminate
            ' or "*", it is not checked again.
            For i As Integer = 1 To oQuestions.Count - 1
                oQuestion = oQuestions(i)
                If chkAnonymous.CheckState <> CheckState.Indeterminate Then
                    If chkAnonymous.Checked <> oQuestion.Anonymous Then chkAnonymous.CheckState = CheckState.Indeterminate
                End If
                If txtCorrectValue.Text <> kNUMERIC_INDETERMINITE Then
                    If txtCorrectValue.Value <> oQuestion.ScoringInfo.Correct Then txtCorrectValue.Text = kNUMERIC_INDETERMINITE
                End If
                If txtIncorrectValue.Text <> kNUMERIC_INDETERMINITE Then
                    If txtIncorrectValue.Value <> oQuestion.ScoringInfo.Incorrect Then txtIncorrectValue.Text = kNUMERIC_INDETERMINITE
                End If

                ' Questions of other types are skipped here. A checked single-response question
                ' followed by a question of another type therefore leaves the box checked rather
                ' than indeterminate.
                If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
                    chkUseCAIndicator.Enabled = True
                    If chkUseCAIndicator.CheckState <> CheckState.Indeterminate Then
                        If chkUseCAIndicator.Checked <> oQuestion.UseCorrectAnswerIndicator Then
                            chkUseCAIndicator.CheckState = CheckState.Indeterminate
                        End If
                    End If

                End If
                If chkCountDown.CheckState <> CheckState.Indeterminate Then
                    If chkCountDown.Checked <> (oQuestion.CountdownTime > 0) Then chkCountDown.CheckState = CheckState.Indeterminate
                End If

                If txtSeconds.Text <> kNUMERIC_INDETERMINITE Then
                    ' The shown seconds are compared as a number, so text such as "30" matches a
                    ' CountdownTime of 30.
                    If CDbl(txtSeconds.Text) <> oQuestion.CountdownTime Then txtSeconds.StampText(kNUMERIC_INDETERMINITE)
                End If

            Next

        Catch
        Finally
            ' This runs whether or not the loop threw, so the edit handlers are never left muted.
            bUpdating = False
        End Try

        'set the seconds based on the checked state of the countdown timer
        If chkCountDown.CheckState = CheckState.Checked Then
            ' The seconds box can only be edited when every question has a countdown. Both the
            ' unchecked and the indeterminate states disable it.
            txtSeconds.Enabled = True
        Else
            txtSeconds.Enabled = False
        End If


    End Sub
    ''' <summary>
    ''' Replaces the current selection rather than adding to it. A Nothing list, or a list with only
    ''' Nothing entries, shows the empty panel.
    ''' </summary>
    Public Sub SetQuestions(ByVal oList As ICollection(Of TPQuestion))
        oQuestions.Clear()
        If oList Is Nothing = False Then
            For Each oQuestion As TPQuestion In oList
                If oQuestion Is Nothing = False Then oQuestions.Add(oQuestion)
            Next
        End If
        Call UpdateDisplay()
    End Sub
    ''' <summary>
    ''' Passing Nothing clears the selection and shows the empty panel.
    ''' </summary>
    Public Sub SetQuestion(ByVal oNewQuestion As TPQuestion)
        oQuestions.Clear()
        If oNewQuestion Is Nothing = False Then oQuestions.Add(oNewQuestion)
        Call UpdateDisplay()
    End Sub

    ''' <summary>
    ''' The captions are set after InitializeComponent because the labels and check boxes only exist
    ''' once that call has run.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetFormText()
    End Sub

End Class
