' Dialog that asks for a lower and an upper limit as whole numbers. Each box blocks keys other
' than digits and control keys, and a TextChanged check puts back the last saved text when
' non-numeric, non-empty text arrives by another route. However the dialog is closed, FormClosing
' copies both boxes into sLower and sUpper, and callers tell Done from Cancel by DialogResult.
Imports SyraTix.Globalization
Public Class frmLimits
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Raw box text as of closing, possibly empty, so callers must convert and check it themselves.
    ''' </summary>
    Public sLower As String
    Public sUpper As String
    ''' <summary>
    ''' Text saved before each keystroke. The starting "1" is what a box reverts to if bad text
    ''' arrives before any key is pressed.
    ''' </summary>
    Private sUpperString As String = "1"
    Private sLowerString As String = "1"

    ''' <summary>
    ''' Setting the result to Cancel first means only btnDone_Click can report OK.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the text characters 
        SetFormText()

        ' Set Result to Cancel (in case user clicks on X button to close the dialog.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub
    Public Sub SetFormText()
        ' Set the text characters 
        btnDone.Text = TPLanguage.DISPLAYTEXT("Done")
        btnCancel.Text = TPLanguage.DISPLAYTEXT("Cancel")
        lblMessage.Text = TPLanguage.DISPLAYTEXT("NumPartsSplit")
        lblLowerLimit.Text = TPLanguage.DISPLAYTEXT("LowerLimit")
        lblUpperLimit.Text = TPLanguage.DISPLAYTEXT("UpperLimit")
        Me.Text = TPLanguage.DISPLAYTEXT("LimitsTitle")

    End Sub

    ''' <summary>
    ''' Runs on every close path, so both fields are filled even when the dialog is cancelled.
    ''' </summary>
    Private Sub frmLimits_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        sLower = txtLower.Text
        sUpper = txtUpper.Text
    End Sub
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        ' Done clicked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Leaves DialogResult at the Cancel value set in the constructor.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The text is saved before the key takes effect, so it holds the last accepted value. Setting
    ''' Handled discards the character, while control characters such as Backspace and Ctrl+V still
    ''' pass.
    ''' </summary>
    Private Sub txtUpper_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtUpper.KeyPress
        sUpperString = txtUpper.Text
        If Char.IsDigit(e.KeyChar) Then
            Exit Sub
        End If
        If Char.IsControl(e.KeyChar) Then
            Exit Sub
        End If
        e.Handled = True
    End Sub
    Private Sub txtLower_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLower.KeyPress
        sLowerString = txtLower.Text
        If Char.IsDigit(e.KeyChar) Then
            Exit Sub
        End If
        If Char.IsControl(e.KeyChar) Then
            Exit Sub
        End If
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Catches text that got past KeyPress, such as a paste. For example, pasting "x" into "12"
    ''' gives "12x", which is not numeric, so the box goes back to the saved "12". An empty box is
    ''' accepted so the user can clear it.
    ''' </summary>
    Private Sub txtUpper_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUpper.TextChanged
        If Not (IsNumeric(txtUpper.Text)) Then
            If txtUpper.Text = "" Then

            Else
                txtUpper.Text = sUpperString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the same check to the lower box, using its own saved text.
    ''' </summary>
    Private Sub txtLower_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLower.TextChanged
        If Not (IsNumeric(txtLower.Text)) Then
            If txtLower.Text = "" Then

            Else
                txtLower.Text = sLowerString
            End If
        End If
    End Sub

End Class
