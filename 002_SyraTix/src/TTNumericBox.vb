Imports System.ComponentModel


''' <summary>
''' A Basic(ish) Numeric Text Box
''' </summary>
Public Class TTPercentBox
    Inherits TextBox

    ''' <summary>
    ''' Range defaults to 0 to 100. The bounds are read only by the minus and plus keys below,
    ''' so stepped or typed values are not limited by them.
    ''' </summary>
    Private dMin As Double
    Private dMax As Double
    Public Sub New()
        MyBase.New()
        dMin = 0
        dMax = 100
    End Sub
    ''' <summary>
    ''' Sets the minimum value allowed
    ''' </summary>
    ''' <value>minimum value</value>
    ''' <returns>minimum value</returns>
    <Category("TT Settings"), Description("Minimum Value allowed"), DefaultValue(0)> Property Minimum() As Double
        Get
            Return dMin
        End Get
        Set(ByVal Value As Double)
            ' A minimum above the current maximum is silently ignored. To move the range from
            ' 0–100 to 200–300, set the maximum first; setting the minimum first drops the
            ' 200.
            If Value > dMax Then Return
            dMin = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the maximum value allowed 
    ''' </summary>
    ''' <value>maximum value</value>
    ''' <returns>maximum value</returns>
    <Category("TT Settings"), Description("Maximum Value Allowed"), DefaultValue(100)> Property Maxiumum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal Value As Double)
            ' A maximum below the current minimum is silently ignored, so lower the minimum
            ' first when moving the range down.
            If Value < dMin Then Return
            dMax = Value
        End Set
    End Property

    Protected Overloads Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' An emptied box becomes "0" with everything selected, so the next digit replaces it.
        ' The assignment re-enters this handler once with non-empty text.
        If Me.Text = "" Then
            Me.Text = "0"
            SelectAll()
        End If

        MyBase.OnTextChanged(e)
    End Sub

    Protected Overloads Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' Only digit keys without Ctrl or Alt, plus Tab, reach the base handler, so KeyDown
        ' subscribers see only those keys.
        If (e.KeyCode >= Keys.D0 AndAlso e.KeyCode <= Keys.D9) OrElse (e.KeyCode >= Keys.NumPad0 AndAlso e.KeyCode <= Keys.NumPad9) Then
            If e.Control = False AndAlso e.Alt = False Then
                MyBase.OnKeyDown(e)
            End If
        ElseIf e.KeyCode = Keys.Subtract Then
            ' A sign is allowed only when the minimum is zero or below. It always goes at the
            ' start, whatever the caret position.
            If dMin > 0 Then Exit Sub
            If Me.Text.StartsWith("-") = True Then Exit Sub
            Me.SelectionStart = 0
            Me.SelectionLength = 0
            Me.SelectedText = "-"
            e.SuppressKeyPress = True
        ElseIf e.KeyCode = Keys.Add Then
            ' The plus key makes the value positive by removing a leading minus, unless the
            ' range is wholly negative.
            If dMax < 0 Then Exit Sub
            If Me.Text.StartsWith("-") = True Then
                Me.SelectionStart = 0
                Me.SelectionLength = 1
                Me.SelectedText = ""
            End If

        ElseIf e.KeyCode = Keys.Delete Then
            Me.Text = 0
            SelectAll()
            Exit Sub

        ElseIf e.KeyCode = Keys.PageUp Then

            Me.Text = Val(Me.Text) + 10
            SelectAll()
            Exit Sub

        ElseIf e.KeyCode = Keys.PageDown Then

            ' Val reads the leading number, so "45" becomes "35".
            Me.Text = Val(Me.Text) - 10
            SelectAll()
            Exit Sub
        ElseIf e.KeyCode = Keys.Tab Then
            MyBase.OnKeyDown(e)
            Exit Sub

        ElseIf e.KeyCode = Keys.Up Then
            ' Each arrow step reselects the whole text, so typing afterwards replaces the
            ' stepped value.
            Me.Text = Val(Me.Text) + 1
            SelectAll()
            Exit Sub

        ElseIf e.KeyCode = Keys.Down Then
            Me.Text = Val(Me.Text) - 1
            SelectAll()
            Exit Sub

        ElseIf e.KeyCode = Keys.Left Then
            Me.Text = Val(Me.Text) - 10
            SelectAll()
            Exit Sub
        ElseIf e.KeyCode = Keys.Right Then
            Me.Text = Val(Me.Text) + 10
            SelectAll()
            Exit Sub
        End If

    End Sub

    Protected Overloads Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
    End Sub


End Class

''' <summary>
''' A Basic(ish) Numeric Text Box
''' </summary>
Public Class TTNumericBox
    Inherits TextBox
    Private dMin As Double
    Private dMax As Double
    Private bDecimal As Boolean
    Private bAllowNoValue As Boolean

    Private bRevertOnBlank As Boolean

    Private sOriginal As String
    Private bValidateOnTextChange As Boolean
    ''' <summary>
    ''' This is a one-shot flag. It is cleared by the next OnTextChanged, which then skips both
    ''' validation and the TextChanged event.
    ''' </summary>
    Private bIgnoreChange As Boolean
    ''' <summary>
    ''' Instantiate the TTNumeric box, sets default settings no minimum or maximum value (well actually double.minvalue, and double.maxvalue) and no decimal values permitted, and does not permit no value.  
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' These bounds are effectively unbounded. Because the minimum is negative, sign keys
        ' are accepted by default.
        dMin = Double.MinValue
        dMax = Double.MaxValue
        bDecimal = False
        bAllowNoValue = False
        bRevertOnBlank = False
        sOriginal = ""
        bValidateOnTextChange = True
        bIgnoreChange = False
    End Sub
    <DefaultValue(False), Description("RevertOnBlank"), Category("TT Settings")> Property RevertOnBlank() As Boolean
        Get
            Return bRevertOnBlank
        End Get
        Set(ByVal Value As Boolean)
            bRevertOnBlank = Value
        End Set
    End Property
    ''' <summary>
    ''' Allows or disallows decimal values. Set False to disallow, True to allow (Default is false) 
    ''' </summary>
    ''' <value>True to allow decimals, False(Default) to disallow</value>
    ''' <returns>True if Decimal allowed, else false</returns>
    <Category("TT Settings"), Description("Decimal Values allowed"), DefaultValue(False)> Property AllowDecimal() As Boolean
        Get
            Return bDecimal
        End Get
        Set(ByVal Value As Boolean)
            bDecimal = Value
        End Set
    End Property

    <Category("TT Settings"), Description("Validate on Text Change"), DefaultValue(True)> Property ValidateOnTextChange() As Boolean
        Get
            Return bValidateOnTextChange
        End Get
        Set(ByVal Value As Boolean)
            bValidateOnTextChange = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the minimum value allowed
    ''' </summary>
    ''' <value>minimum value</value>
    ''' <returns>minimum value</returns>
    <Category("TT Settings"), Description("Minimum Value allowed"), DefaultValue(Double.MinValue)> Property Minimum() As Double
        Get
            Return dMin
        End Get
        Set(ByVal Value As Double)
            If Value > dMax Then Return
            dMin = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the maximum value allowed 
    ''' </summary>
    ''' <value>maximum value</value>
    ''' <returns>maximum value</returns>
    <Category("TT Settings"), Description("Maximum Value Allowed"), DefaultValue(Double.MaxValue)> Property Maximum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal Value As Double)
            If Value < dMin Then Return
            dMax = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets whether or not No Value (ie a Blank value) is acceptable,  Set False (default) to not permit no value, True to permit no Value. Note any entered value will still be validated versus the minimum and maximum entered.
    ''' </summary>
    ''' <value>True to allow No Value (a blank entry), False(Default) to disallow</value>
    ''' <returns>True if No Value (NULL) allowed, else false</returns>
    <Category("TT Settings"), Description("No Value (Blank) allowed"), DefaultValue(False)> Property AllowNoValue() As Boolean
        Get
            Return bAllowNoValue
        End Get
        Set(ByVal Value As Boolean)
            bAllowNoValue = Value
        End Set
    End Property
    ReadOnly Property Value() As Double
        Get
            ' Blank or "-" gives 0, so zero cannot be told apart from blank here.
            If IsNumeric(Me.Text) = True Then
                Return Val(Me.Text)
            Else
                Return 0
            End If
        End Get
    End Property

    Public Sub StampText(ByVal sText As String)
        ' The stamped text bypasses clamping, and TextChanged subscribers are not raised for
        ' it.
        bIgnoreChange = True
        Me.Text = sText
    End Sub
    ReadOnly Property NoValue() As Boolean
        Get
            If bAllowNoValue = True AndAlso Trim(Me.Text = "") Then Return True
            Return Nothing
        End Get
    End Property

    Protected Overloads Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        ' Returning before MyBase.OnTextChanged means handlers never see changes made by this
        ' control.
        If bIgnoreChange = True Then
            bIgnoreChange = False
            Exit Sub
        End If
        If bValidateOnTextChange = True Then
            ' True lets a partial entry below a positive minimum stand while typing. The full
            ' clamp happens when focus is lost.
            ValidateValue(True)
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overloads Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ' The text captured on focus gain is restored without validation or normalising.
        If Trim(Me.Text) = "" AndAlso bRevertOnBlank = True Then
            bIgnoreChange = True
            Me.Text = sOriginal
            MyBase.OnLostFocus(e)
            Exit Sub
        End If
        ' This is a full clamp with no temporary values. With a minimum of 10, "5" becomes
        ' "10".
        ValidateValue()

        ' This suppresses validation and TextChanged for the normalising assignment below.
        bIgnoreChange = True
        If Trim(Me.Text) = "" AndAlso bAllowNoValue = True Then
            Me.Text = ""
        Else
            ' Val keeps only the leading number, so "12." becomes "12", "007" becomes "7", and
            ' "-" or blank becomes "0".
            Me.Text = Val(Me.Text)
        End If
        bIgnoreChange = False
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overloads Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        ' This is the value restored by RevertOnBlank.
        sOriginal = Me.Text
        MyBase.OnGotFocus(e)
    End Sub
    ''' <summary>
    ''' Protected call to addjust the value in case it has exceeded maximum or minimum values
    ''' </summary>
    Protected Sub ValidateValue(Optional ByVal bAcceptTemporaryValues As Boolean = False)
        Try
            If Trim(Me.Text) = "" Then Exit Sub
            If Val(Me.Text) > dMax Then
                ' Assigning here re-enters OnTextChanged. The new text is within range, so the
                ' second pass makes no change.
                Me.Text = dMax
                ' The caret moves to the end after replacing the text, so further typing
                ' appends.
                Me.SelectionStart = Me.TextLength
            ElseIf Val(Me.Text) < dMin Then
                ' Example with a minimum of 10: typing "1" on the way to "15" is left alone.
                ' Zero or negative input is clamped at once.
                If bAcceptTemporaryValues = True AndAlso dMin > 0 AndAlso Val(Me.Text) > 0 Then
                    'If value is a multiple digit value that is less than the minimum, check for temp value
                Else
                    Me.Text = dMin

                    Me.SelectionStart = Me.TextLength
                End If
            End If

        Catch ex As Exception
            ' Any failure while clamping reverts the text box's last edit.
            Me.Undo()
        End Try
    End Sub

    ''' <summary>
    ''' The return value becomes e.Handled, so True swallows the key and False lets it through.
    ''' </summary>
    Private Function NumbersOnly(ByVal pstrChar As Char) As Boolean
        ' Non-numeric text such as "-" is fully selected, so the typed key replaces it.
        If IsNumeric(Me.Text) = False Then
            Me.SelectionStart = 0
            Me.SelectionLength = Me.Text.Length
        End If
        Dim lPos As Int32 = Me.SelectionStart
        Dim lLength As Int32 = Me.SelectionLength
        ' Either sign key toggles a leading minus. The caret then shifts one place to stay on
        ' the same character.
        If Convert.ToString(pstrChar) = "-" OrElse Convert.ToString(pstrChar) = "+" Then
            If dMin < 0 Then
                If Me.Text.StartsWith("-") = False Then
                    Me.Text = Me.Text.Insert(0, "-")
                    lPos += 1
                Else
                    Me.Text = Me.Text.Remove(0, 1)
                    lPos -= 1
                End If
                ' -1 means the caret was at the start and the minus was removed. Assigning
                ' Text has already reset the selection.
                If lPos = -1 Then Return True
                Me.SelectionStart = lPos
                Me.SelectionLength() = lLength
                Return True
            Else
                ' Sign keys are swallowed when negatives are outside the range.
                Return True
            End If
        Else
            ' A caret placed before the minus is moved after it, so digits cannot be inserted
            ' ahead of the sign.
            If Me.Text.StartsWith("-") = True AndAlso lPos = 0 AndAlso lLength = 0 Then
                Me.SelectionStart = 1
            End If
            ' Only one decimal point is allowed, and only when AllowDecimal is set. The check
            ' is for a literal ".", whatever the culture.
            If Convert.ToString(pstrChar) = "." Then
                If bDecimal = False Then
                    Return True
                ElseIf InStr(Me.Text, ".") <> 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf Convert.ToString(pstrChar) <> Constants.vbBack Then
                Return IIf(IsNumeric(pstrChar), False, True)
            End If
        End If
    End Function

    Protected Overloads Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = NumbersOnly(e.KeyChar)
        If e.Handled = False Then
            MyBase.OnKeyPress(e)
        End If
    End Sub
    Protected Overloads Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
    End Sub


End Class

''' <summary>
''' A combo box counterpart of TTNumericBox. It clamps immediately with no temporary values, and
''' leaves non-numeric text unchanged when focus is lost.
''' </summary>
Public Class TTNumericCombo
    Inherits ComboBox
    Private dMin As Double
    Private dMax As Double
    Private bDecimal As Boolean
    Private bAllowNoValue As Boolean
    Private bValidateOnTextChange As Boolean
    Private bIgnoreChange As Boolean
    Private bRaiseTextChangeAnyway As Boolean
    ''' <summary>
    ''' Instantiate the TTNumeric combo, sets default settings no minimum or maximum value (well actually double.minvalue, and double.maxvalue) and no decimal values permitted, and does not permit no value.  
    ''' </summary>
    Public Sub New()
        MyBase.New()
        dMin = Double.MinValue
        dMax = Double.MaxValue
        bDecimal = False
        bAllowNoValue = False
        bValidateOnTextChange = True
        bIgnoreChange = False
        bRaiseTextChangeAnyway = False
    End Sub
    ''' <summary>
    ''' Allows or disallows decimal values. Set False to disallow, True to allow (Default is false) 
    ''' </summary>
    ''' <value>True to allow decimals, False(Default) to disallow</value>
    ''' <returns>True if Decimal allowed, else false</returns>
    <Category("TT Settings"), Description("Decimal Values allowed"), DefaultValue(False)> Property AllowDecimal() As Boolean
        Get
            Return bDecimal
        End Get
        Set(ByVal Value As Boolean)
            bDecimal = Value
        End Set
    End Property

    <Category("TT Settings"), Description("Validate on Text Change"), DefaultValue(True)> Property ValidateOnTextChange() As Boolean
        Get
            Return bValidateOnTextChange
        End Get
        Set(ByVal Value As Boolean)
            bValidateOnTextChange = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the minimum value allowed
    ''' </summary>
    ''' <value>minimum value</value>
    ''' <returns>minimum value</returns>
    <Category("TT Settings"), Description("Minimum Value allowed"), DefaultValue(Double.MinValue)> Property Minimum() As Double
        Get
            Return dMin
        End Get
        Set(ByVal Value As Double)
            If Value > dMax Then Return
            dMin = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets the maximum value allowed 
    ''' </summary>
    ''' <value>maximum value</value>
    ''' <returns>maximum value</returns>
    <Category("TT Settings"), Description("Maximum Value Allowed"), DefaultValue(Double.MaxValue)> Property Maximum() As Double
        Get
            Return dMax
        End Get
        Set(ByVal Value As Double)
            If Value < dMin Then Return
            dMax = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets whether or not No Value (ie a Blank value) is acceptable,  Set False (default) to not permit no value, True to permit no Value. Note any entered value will still be validated versus the minimum and maximum entered.
    ''' </summary>
    ''' <value>True to allow No Value (a blank entry), False(Default) to disallow</value>
    ''' <returns>True if No Value (NULL) allowed, else false</returns>
    <Category("TT Settings"), Description("No Value (Blank) allowed"), DefaultValue(False)> Property AllowNoValue() As Boolean
        Get
            Return bAllowNoValue
        End Get
        Set(ByVal Value As Boolean)
            bAllowNoValue = Value
        End Set
    End Property
    ReadOnly Property Value() As Double
        Get
            If IsNumeric(Me.Text) = True Then
                Return Val(Me.Text)
            Else
                Return 0
            End If
        End Get
    End Property
    ReadOnly Property NoValue() As Boolean
        Get
            If bAllowNoValue = True AndAlso Trim(Me.Text = "") Then Return True
            Return Nothing
        End Get
    End Property
    Protected Overloads Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If bIgnoreChange = True Then
            bIgnoreChange = False
            Exit Sub
        End If
        If bValidateOnTextChange = True Then
            ' Unlike TTNumericBox, this clamps immediately. With a minimum of 10, typing "1"
            ' becomes "10" at once.
            ValidateValue()
        End If
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overloads Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ValidateValue()
        bIgnoreChange = True
        If Trim(Me.Text) = "" AndAlso bAllowNoValue = True Then
            Me.Text = ""
        ElseIf IsNumeric(Me.Text) = True Then
            ' Only numeric text is normalised. Text such as "abc" is left as entered.
            Me.Text = Val(Me.Text)
        End If
        bIgnoreChange = False
        MyBase.OnLostFocus(e)
    End Sub
    ''' <summary>
    ''' Protected call to addjust the value in case it has exceeded maximum or minimum values
    ''' </summary>
    Protected Sub ValidateValue()
        Try
            If Trim(Me.Text) = "" Then Exit Sub
            Dim lPos As Int32
            If Val(Me.Text) > dMax Then
                Me.Text = dMax
                lPos = Me.Text.Length
                Me.SelectionStart = lPos
            ElseIf Val(Me.Text) < dMin Then
                Me.Text = dMin
                lPos = Me.Text.Length
                Me.SelectionStart = lPos
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Function NumbersOnly(ByVal pstrChar As Char) As Boolean
        Dim lPos As Int32 = Me.SelectionStart
        Dim lLength As Int32 = Me.SelectionLength
        ' This is reset on every key, so only the current key's sign toggle raises TextUpdate.
        bRaiseTextChangeAnyway = False
        If Convert.ToString(pstrChar) = "-" OrElse Convert.ToString(pstrChar) = "+" Then
            If dMin < 0 Then
                If Me.Text.StartsWith("-") = False Then
                    Me.Text = Me.Text.Insert(0, "-")
                    lPos += 1
                Else
                    Me.Text = Me.Text.Remove(0, 1)
                    lPos -= 1
                End If
                ' The toggle changes Text by direct assignment, so OnKeyPress raises
                ' TextUpdate itself.
                bRaiseTextChangeAnyway = True
                If lPos = -1 Then Return True
                Me.SelectionStart = lPos
                Me.SelectionLength() = lLength
                Return True
            Else
                Return True
            End If
        Else
            If Me.Text.StartsWith("-") = True AndAlso lPos = 0 AndAlso lLength = 0 Then
                Me.SelectionStart = 1
            End If
            If Convert.ToString(pstrChar) = "." Then
                If bDecimal = False Then
                    Return True
                ElseIf InStr(Me.Text, ".") <> 0 Then
                    Return True
                Else
                    Return False
                End If
            ElseIf Convert.ToString(pstrChar) <> Constants.vbBack Then
                Return IIf(IsNumeric(pstrChar), False, True)
            End If
        End If
    End Function

    Protected Overloads Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = NumbersOnly(e.KeyChar)
        If e.Handled = False Then
            MyBase.OnKeyPress(e)
        End If
        ' TextUpdate handlers also see sign toggles, even though the key itself was swallowed.
        If bRaiseTextChangeAnyway = True Then
            MyBase.OnTextUpdate(New System.EventArgs())
        End If
    End Sub

    Protected Overloads Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
    End Sub

End Class
