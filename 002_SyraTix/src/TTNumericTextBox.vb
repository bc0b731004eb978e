' A control wrapping an inner text box, txtBox, that accepts only digits, one decimal point and a
' single leading minus, and reports the value when editing ends. KeyPress rewrites the text itself
' and marks accepted keys handled. Enter and focus loss both run the same commit routine, which
' restores or fills blank text and raises NumericValueChanged or DashOnlyEvent. Only a real focus
' loss raises NumericLoseFocus. The text captured on focus gain is what RevertOnBlank restores.
' Color and border properties pass through to the inner box so TPStyle can style it.
Imports System.ComponentModel
''' <summary>
''' A text box control that only accepts numeric input
''' </summary>
''' <remarks></remarks>
Public Class TTNumericTextBox

    ''' <summary>
    ''' True only while the Text setter writes txtBox; KeyPress exits early while it is set.
    ''' </summary>
    Dim m_bInitializing As Boolean = False
    ''' <summary>
    ''' Marks a commit that came from Enter so NumericLoseFocus is skipped; the commit routine
    ''' clears it at its end.
    ''' </summary>
    Dim m_bTriggered As Boolean = False
    ''' <summary>
    ''' Fired when only the dash '-' has been entered into the box
    ''' </summary>
    ''' <remarks></remarks>
    Public Event DashOnlyEvent()
    ''' <summary>
    ''' Fired when the NumericTextBox loses focus or Enter is pressed
    ''' </summary>
    ''' <param name="value">value of the numeric text box</param>
    ''' <remarks></remarks>
    Public Event NumericValueChanged(ByVal value As String)
    Public Event NumericLoseFocus()
    Public Event NumericGainFocus()
    Dim bRevertOnBlank As Boolean = False
    ''' <summary>
    ''' The text at the last focus gain, restored by RevertOnBlank.
    ''' </summary>
    Dim sOriginal As String = ""

    Private Sub txtBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.GotFocus
        sOriginal = txtBox.Text
        RaiseEvent NumericGainFocus()
    End Sub
    ''' <summary>
    ''' Only allows numbers and dash '-', and decimal points '.' to be entered into the TextBox area
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBox.KeyPress
        If m_bInitializing Then Exit Sub
        Dim sSelection As String = txtBox.SelectedText
        Dim nPos As Integer
        Select Case e.KeyChar

            Case "."c 'DECIMAL
                ' A second point is ignored. This check covers the whole text, even when the
                ' selection contains the existing point. Empty text becomes "0." with the caret
                ' after it. Without a selection, the point goes after any leading minus and gets a
                ' 0 before it if it would come first. Example: "-5" with the caret at 0 becomes
                ' "-0.5", with the caret after the point.
                If Not txtBox.Text.Contains(".") Then
                    nPos = txtBox.SelectionStart
                    If txtBox.Text.Length = 0 Then
                        txtBox.Text = "0" & e.KeyChar
                        nPos += 1
                    ElseIf sSelection.Length = 0 Then
                        If nPos = 0 AndAlso txtBox.Text.StartsWith("-") Then nPos = 1
                        txtBox.Text = txtBox.Text.Insert(nPos, e.KeyChar)
                        If nPos = 0 OrElse txtBox.Text(nPos - 1) = "-"c Then
                            txtBox.Text = txtBox.Text.Insert(nPos, "0")
                            nPos += 1
                        End If
                    Else
                        txtBox.Text = txtBox.Text.Remove(nPos, sSelection.Length).Insert(nPos, e.KeyChar)
                    End If
                    txtBox.SelectionStart = nPos + 1
                End If
                e.Handled = True

            Case "-"c 'DASH
                ' Only one minus is allowed. It is always prepended, whatever the caret position,
                ' and the caret shifts right by one to stay beside the same character.
                If Not txtBox.Text.Contains("-") Then
                    nPos = txtBox.SelectionStart
                    txtBox.Text = "-" & txtBox.Text
                    txtBox.SelectionStart = nPos + 1
                End If
                e.Handled = True

            Case "0"c To "9"c
                ' Assigning Text resets the caret, so SelectionStart is restored explicitly. With
                ' no selection, a caret before the minus is moved after it, so "-12" with the
                ' caret at 0 plus "3" gives "-312". A selection is replaced by the digit.
                nPos = txtBox.SelectionStart
                If sSelection.Length = 0 Then
                    If nPos = 0 AndAlso txtBox.Text.StartsWith("-") Then nPos = 1
                    txtBox.Text = txtBox.Text.Insert(nPos, e.KeyChar)
                Else
                    txtBox.Text = txtBox.Text.Remove(nPos, sSelection.Length).Insert(nPos, e.KeyChar)
                End If
                txtBox.SelectionStart = nPos + 1
                e.Handled = True

            ' Backspace is left to the text box, so deletions can leave text such as "-" or "5.".
            Case vbBack
                e.Handled = False

            ' Enter commits through the same routine as focus loss, without leaving the box.
            Case vbCr
                m_bTriggered = True
                txtBox_LostFocus(sender, e)

            Case Else
                e.Handled = True

        End Select
    End Sub


    <Description("RevertOnBlank")> _
    <DefaultValue(False)> _
    <Category("TT Settings")> _
    Public Property RevertOnBlank() As Boolean
        Get
            Return bRevertOnBlank
        End Get
        Set(ByVal value As Boolean)
            bRevertOnBlank = value
        End Set
    End Property

    Private Sub txtBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBox.LostFocus
        ' Blank text with RevertOnBlank returns to the focus-time value without raising
        ' NumericValueChanged. A lone minus raises DashOnlyEvent. Otherwise blank becomes "0", and
        ' the text is reported as it stands, for example "5.", even when it has not changed.
        If bRevertOnBlank AndAlso txtBox.Text = "" Then
            txtBox.Text = sOriginal
        ElseIf txtBox.Text = "-" Then
            RaiseEvent DashOnlyEvent()
        Else
            If txtBox.Text = "" Then
                txtBox.Text = "0"
            End If
            RaiseEvent NumericValueChanged(txtBox.Text)
        End If
        If Not m_bTriggered Then
            RaiseEvent NumericLoseFocus()
        End If
        m_bTriggered = False
    End Sub

#Region "Inherited Properties and Methods"

    Public Overrides Property Text() As String
        Get
            Return txtBox.Text
        End Get
        Set(ByVal value As String)
            ' The flag makes KeyPress ignore keys during the assignment. The value itself is not
            ' filtered, so any string can be set this way.
            m_bInitializing = True
            txtBox.Text = value
            m_bInitializing = False
        End Set
    End Property

    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return txtBox.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            txtBox.BackColor = value
        End Set
    End Property

    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return txtBox.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            txtBox.ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the inner box's border so TPStyle.StyleControl can set FixedSingle through its
    ''' late-bound call.
    ''' </summary>
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return txtBox.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            txtBox.BorderStyle = value
        End Set
    End Property

#End Region

End Class
