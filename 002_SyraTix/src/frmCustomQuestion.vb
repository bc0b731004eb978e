Imports System.ComponentModel
Imports SyraTix.Globalization
Partial Public Class frmCustomQuestion

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		SetFormText()

	End Sub

#Region "Fields"

    Private _Title As String = TPLanguage.DISPLAYTEXT("EntQuesTxt")
    Private _Body As String = TPLanguage.DISPLAYTEXT("EntAnsTxt")
    ''' <summary>
    ''' Set only by a successful Insert; the Closing handler reads it to decide whether to keep the
    ''' entered text or blank both properties.
    ''' </summary>
    Private m_bGood As Boolean = False
#End Region

#Region " Properties "
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal value As String)
            _Title = value
        End Set
    End Property

    Public Property Body() As String
        Get
            Return _Body
        End Get
        Set(ByVal value As String)
            _Body = value
        End Set
    End Property
#End Region

#Region " Functions "
    ''' <summary>
    ''' Runs from the constructor and resets _Title and _Body to the localized prompts, so values a
    ''' caller sets afterwards, before showing the form, are what Load puts in the boxes.
    ''' </summary>
    Private Sub SetFormText()
        btnInsert.Text = TPLanguage.DISPLAYTEXT("Custom-Insert")
        btnCancel.Text = TPLanguage.DISPLAYTEXT("Cancel")
        lblAnswerInstructions.Text = TPLanguage.DISPLAYTEXT("AnswersOnNewLine")
        Me.Text = TPLanguage.DISPLAYTEXT("Custom-CustQues", "DraleZa AnyWhere")
        Me._Title = TPLanguage.DISPLAYTEXT("EntQuesTxt")
        Me._Body = TPLanguage.DISPLAYTEXT("EntAnsTxt")
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the current property values into the text boxes, so the prompts appear unless the
    ''' caller supplied text.
    ''' </summary>
    Private Sub frmCustomQuestion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtTitle.Text = _Title
        txtBody.Text = _Body
        txtTitle.Focus()
    End Sub

    ''' <summary>
    ''' Clears the box only while it still holds the prompt, so text the user typed survives
    ''' refocusing.
    ''' </summary>
    Private Sub txtBody_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBody.GotFocus
        If txtBody.Text = TPLanguage.DISPLAYTEXT("EntAnsTxt") Then txtBody.Clear()
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        ' Trim makes a title or body of only spaces count as empty; either case shows a message
        ' and leaves the form open.
        If Trim(txtTitle.Text) = "" Then
            DisplayInfo(TPLanguage.DISPLAYTEXT("MustEnterQuesText"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
        ElseIf Trim(txtBody.Text) = "" Then
            DisplayInfo(TPLanguage.DISPLAYTEXT("MustEnterAnsText"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
        Else
            m_bGood = True
            Me.Close()
        End If
    End Sub

    Private Sub frmCustomQuestion_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Any close without a valid Insert, whether by Cancel or the window's close box, leaves
        ' both Title and Body empty.
        If Not m_bGood Then
            _Body = ""
            _Title = ""
        Else
            _Title = txtTitle.Text

            Dim s As String
            Dim i As Integer
            Dim n As Integer = 0

            ' Keeps at most 10 non-empty lines, each prefixed with vbCrLf; s starts as Nothing,
            ' which VB concatenation treats as empty.
            For i = 0 To UBound(txtBody.Lines)
                If Not txtBody.Lines(i).Equals("") Then
                    s = s & vbCrLf & txtBody.Lines(i)
                    n = n + 1
                    If n = 10 Then Exit For
                End If
            Next
            ' Substring(2) drops the leading vbCrLf, so lines "a", "", "b" give s = vbCrLf & "a" &
            ' vbCrLf & "b" and a body of "a" & vbCrLf & "b".
            If s Is Nothing Then _Body = "" Else _Body = s.Substring(2)
        End If
    End Sub

#End Region

    Private Sub txtTitle_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitle.GotFocus
        ' Clears the title box only while it still holds the question prompt.
        If txtTitle.Text = TPLanguage.DISPLAYTEXT("EntQuesTxt") Then txtTitle.Clear()
    End Sub
End Class
