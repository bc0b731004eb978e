' Shows the current question as generated HTML in an embedded browser, on a presenter-facing
' window that runs either full screen or as a movable window. One shared instance is created
' lazily by DisplayQuestion or MakeVisible. A user close becomes MakeHidden, which saves the
' windowed position and keeps the form for the next show. WriteQuestion builds the page, taking
' its styles from GetStyleSheet. An owned frmPresMenu bar is kept at the form's lower-left corner
' on every move and toggles the mode through ChangeWindowMode, while load and each show reapply
' the mode stored in the settings.
Imports System.Windows.Forms
Imports System.Text
Imports SyraTix.Globalization
Imports SyraTix.TPSettings

''' <summary>
''' Instances are created only by the shared members below, because the parameterless constructor is
''' private.
''' </summary>
Public Class frmPresentation

#Region "Constants"
    'Win32 Constants to scale the form in x, y, dx, and dy fields
    Private Const SM_CXSCREEN As Integer = 0
    Private Const SM_CYSCREEN As Integer = 1
    Private Const SWP_SHOWWINDOW As Integer = 64
#End Region

    'Win32 Declaration for SetWindowPos - allows us to force a window to be on top of everything
    Private Declare Function SetWindowPos Lib "user32.dll" _
    (ByVal hWnd As IntPtr, _
     ByVal hWndIntertAfter As IntPtr, _
        ByVal X As Integer, _
        ByVal Y As Integer, _
        ByVal cx As Integer, _
        ByVal cy As Integer, _
        ByVal uFlags As Integer) As Boolean

    'Win32 Declaration for GetSystemMetrics - allows us to get the native screen resolution - otherwise scales are messed up
    Private Declare Function GetSystemMetrics Lib "user32.dll" (ByVal Which As Integer) As Integer
    Private Shared HWND_TOP As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' The instance used by every shared method. It is recreated only when missing or disposed, and
    ''' each new one is also stored in m_ofrmPresentation.
    ''' </summary>
    Private Shared oForm As frmPresentation

    ''' <summary>
    ''' ShowCorrect adds check marks beside correct answers. After Show, the main window is brought
    ''' back in front so the presentation does not cover it, unless the main window is minimized.
    ''' </summary>
    Public Shared Sub DisplayQuestion(ByVal oQuestion As TPSessionLibrary.TPQuestion, Optional ByVal ShowCorrect As Boolean = False)
        If (oForm Is Nothing OrElse oForm.IsDisposed) Then
            oForm = New frmPresentation
            m_ofrmPresentation = oForm
        End If

        oForm.WriteQuestion(oQuestion, ShowCorrect)
        oForm.Show()
        If Not m_ofrmMain.WindowState = FormWindowState.Minimized Then m_ofrmMain.BringToFront()
    End Sub

    Public Shared Function IsVisible() As Boolean
        If (oForm Is Nothing OrElse oForm.IsDisposed) Then Return False
        Return oForm.Visible
    End Function

    ''' <summary>
    ''' Also shows the menu bar when the main window is not minimized, then redraws the session's
    ''' current question, if any, with that question's own correct-answer setting.
    ''' </summary>
    Public Shared Sub MakeVisible()

        If (oForm Is Nothing OrElse oForm.IsDisposed) Then
            oForm = New frmPresentation
            m_ofrmPresentation = oForm
        End If
        oForm.Show()
        If Not (m_ofrmMain.WindowState = FormWindowState.Minimized) Then
            m_ofrmMain.BringToFront()
            oForm.oMenuForm.Show()
        End If
        If Not m_oSession.CurrentQuestion Is Nothing Then
            DisplayQuestion(m_oSession.CurrentQuestion, m_oSession.CurrentQuestion.UseCorrectAnswerIndicator)
        End If
        
    End Sub

    Public Shared Sub MakeHidden()
        If Not (oForm Is Nothing OrElse oForm.IsDisposed) Then
            ' The location is saved only in windowed mode, so the full-screen origin never
            ' replaces the remembered windowed position.
            If oForm.FormBorderStyle <> Windows.Forms.FormBorderStyle.None Then TPSettings.TPAllSettings.TPAppSettings.PresentationSettings.PresentationLoc = oForm.Location
            oForm.Visible = False
            oForm.oMenuForm.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole page on each call and replaces the browser's content through
    ''' DocumentText.
    ''' </summary>
    Private Sub WriteQuestion(ByVal oQuestion As TPSessionLibrary.TPQuestion, Optional ByVal bShowCorrect As Boolean = False)
        Dim oHTML As StringBuilder = New StringBuilder
        Dim sHTML As String = ""
        Dim i As Integer

        oHTML.AppendLine("<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Strict//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-strict.dtd"">")
        oHTML.AppendLine("<html xmlns=""http://www.w3.org/1999/xhtml"">")
        oHTML.AppendLine("<head>")
        oHTML.AppendLine("<title></title>")
        oHTML.AppendLine(GetStyleSheet)
        oHTML.AppendLine("<meta http-equiv=""content-type"" content=""text/html;charset=utf-8"" />")
        oHTML.AppendLine("</head>")
        oHTML.AppendLine("<body>")

        ' Only single-response questions list their answers. Fill-in-the-blank and numeric
        ' questions show just the question text, and any other type yields an empty body.
        Select Case oQuestion.TPQuestionType
            Case TPSessionLibrary.eQuestionType.SingleResponse
                oHTML.Append("<div class=""TPQuestion"">")
                oHTML.Append(TPReports.ReplaceSpecialCharacters(oQuestion.Text))
                oHTML.AppendLine("</div>")
                oHTML.AppendLine("<table class=""TPAnswer"">")
                For i = 0 To oQuestion.AnswerCount - 1
                    oHTML.AppendLine("<tr>")
                    ' Every row gets an indicator cell, so the answer columns line up whether or
                    ' not check marks are shown.
                    If Not bShowCorrect Then
                        oHTML.AppendLine("<td class=""TPCorrectAnswerIndicator"" />")
                    Else
                        ' An answer counts as correct when its value is "correct" in any letter
                        ' case, or a number above zero. For example, "Correct" and "2" get a check
                        ' mark, while "0", "-1" and "wrong" leave the cell empty.
                        If (oQuestion.Answers(i).Value.ToUpper = "CORRECT" Or (IsNumeric(oQuestion.Answers(i).Value) AndAlso CDbl(oQuestion.Answers(i).Value) > 0)) Then
                            oHTML.AppendLine("<td class=""TPCorrectAnswerIndicator"">&#x2713;</td>")
                        Else
                            oHTML.AppendLine("<td class=""TPCorrectAnswerIndicator""/>")
                        End If
                    End If

                    oHTML.AppendLine("<td class=""TPAnswerBullet"">" & (i + 1).ToString & ". </td>")
                    oHTML.AppendLine("<td>" & TPReports.ReplaceSpecialCharacters(oQuestion.Answers(i).Text) & "</td>")
                    oHTML.AppendLine("</tr>")
                Next
                oHTML.AppendLine("</table>")
            Case TPSessionLibrary.eQuestionType.FillBlank
                oHTML.Append("<div class=""TPQuestion"">")
                oHTML.Append(TPReports.ReplaceSpecialCharacters(oQuestion.Text))
                oHTML.AppendLine("</div>")
            Case TPSessionLibrary.eQuestionType.Numeric
                oHTML.Append("<div class=""TPQuestion"">")
                oHTML.Append(TPReports.ReplaceSpecialCharacters(oQuestion.Text))
                oHTML.AppendLine("</div>")
        End Select

        oHTML.AppendLine("</body>")
        oHTML.Append("</html>")

        sHTML = oHTML.ToString
        wbPresentation.DocumentText = sHTML
    End Sub

    ''' <summary>
    ''' A file named Custom Presentation.css in the executable's folder replaces the whole generated
    ''' style block, and the page links to it by its full path.
    ''' </summary>
    Private Function GetStyleSheet() As String
        Dim oHTML As StringBuilder = New StringBuilder
        Dim fontQuestion As Font
        Dim fontAnswer As Font
        Dim sCustomLink As String = TPApplicationSettings.EXECPATH & "\Custom Presentation.css"
        If Not System.IO.File.Exists(sCustomLink) Then
            oHTML.AppendLine("<style type=""text/css"">")


            fontQuestion = TPAllSettings.TPAppSettings.PresentationSettings.QuestionFont
            oHTML.AppendLine("body {")
            oHTML.AppendLine("padding-top: 4%;")
            oHTML.AppendLine("padding-left: 2%;")
            oHTML.AppendLine("}")
            oHTML.AppendLine(".TPQuestion  {")
            oHTML.AppendLine("font-family:  " & fontQuestion.Name & ";")
            ' Sizes use the invariant culture so CSS always gets a dot decimal, e.g. 12.5pt rather
            ' than 12,5pt under a comma-decimal culture.
            oHTML.AppendLine("font-size:  " & fontQuestion.Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & "pt;")
            If fontQuestion.Bold = True Then oHTML.AppendLine("font-weight:  bold;")
            If fontQuestion.Italic = True Then oHTML.AppendLine("font-style:  italic;")
            If fontQuestion.Underline = True Then oHTML.AppendLine("text-decoration:  underline;")
            oHTML.AppendLine("padding-bottom: 2%;")
            oHTML.AppendLine("}" & vbCrLf)

            oHTML.AppendLine(".TPAnswerBullet {")
            oHTML.AppendLine("text-align: right;")
            oHTML.AppendLine("padding-right: 0.5em;")
            oHTML.AppendLine("}" & vbCrLf)


            fontAnswer = TPAllSettings.TPAppSettings.PresentationSettings.AnswerFont
            oHTML.AppendLine(".TPAnswer {")
            oHTML.AppendLine("padding-left: 2%;")
            oHTML.AppendLine("font-family:  " & fontAnswer.Name & ";")
            oHTML.AppendLine("font-size:  " & fontAnswer.Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & "pt;")
            If fontAnswer.Bold = True Then oHTML.AppendLine("font-weight:  bold;")
            If fontAnswer.Italic = True Then oHTML.AppendLine("font-style:  italic;")
            If fontAnswer.Underline = True Then oHTML.AppendLine("text-decoration:  underline;")
            oHTML.AppendLine("}" & vbCrLf)

            ' The indicator uses the answer font's family and size but resets weight, style and
            ' decoration, so a bold or underlined answer font does not alter the check mark.
            oHTML.AppendLine(".TPCorrectAnswerIndicator {")
            oHTML.AppendLine("font-family:  " & fontAnswer.Name & ";")
            oHTML.AppendLine("font-size:  " & fontAnswer.Size.ToString(System.Globalization.CultureInfo.InvariantCulture) & "pt;")
            oHTML.AppendLine("font-weight: normal;")
            oHTML.AppendLine("font-style: normal;")
            oHTML.AppendLine("text-decoration: none;")
            oHTML.AppendLine("color: #00A100;")
            oHTML.AppendLine("width: 1.5em;")
            oHTML.AppendLine("}")
            oHTML.AppendLine("</style>")
        Else
            oHTML.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""" & sCustomLink & """ />")
        End If

        Return oHTML.ToString
    End Function

#Region "Property Accessors"
    ''' <summary>
    ''' Returns the X coordinate of the top left screen coordinates.  
    ''' </summary>
    Public ReadOnly Property ScreenX As Integer
        Get
            ' Screen.FromControl picks the screen holding the largest part of the browser control,
            ' which may be a secondary monitor.
            Return Screen.FromControl(wbPresentation).Bounds.X
        End Get
    End Property

    ''' <summary>
    ''' Returns the Y coordinate of the top left screen coordinates.
    ''' </summary>
    Public ReadOnly Property ScreenY As Integer
        Get
            Return Screen.FromControl(wbPresentation).Bounds.Y
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Escape in either the form or the browser control calls Close, which FormClosing turns into a
    ''' hide for user closes.
    ''' </summary>
    Private Sub frmPresentation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    Private Sub wbPresentation_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles wbPresentation.PreviewKeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Full screen removes the border and maximizes onto the current screen's bounds. Windowed mode
    ''' restores the saved location, or the top-left origin when none is stored. The menu's Expanded
    ''' flag is set to match before the menu is shown and positioned.
    ''' </summary>
    Private Sub frmPresentation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oScreen As Screen
        If TPAllSettings.TPAppSettings.PresentationSettings.Fullscreen Then
            oScreen = Screen.FromControl(wbPresentation)
            MaximizedBounds = oScreen.Bounds
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            WindowState = FormWindowState.Maximized
            oMenuForm.Expanded = True
        Else
            If (TPAllSettings.TPAppSettings.PresentationSettings.PresentationLoc = Nothing) Then
                Me.Location = New Point(0, 0)
            Else
                Me.Location = TPAllSettings.TPAppSettings.PresentationSettings.PresentationLoc
            End If
            oMenuForm.Expanded = False
        End If
        oMenuForm.Show()
        ChangeMenuLocation()
    End Sub

    Private Sub frmPresentation_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        ChangeMenuLocation()
    End Sub

    ''' <summary>
    ''' Places the menu 20 px in from the left edge and 25 px above the bottom. For Left 100, Bottom
    ''' 700 and a menu 50 high, it lands at (120, 625). Owning the menu keeps it in front of the
    ''' presentation, and DoEvents processes pending messages before returning.
    ''' </summary>
    Private Sub ChangeMenuLocation()
        Me.oMenuForm.Left = Me.Left + 20
        Me.oMenuForm.Top = Me.Bottom - Me.oMenuForm.Height - 25
        AddOwnedForm(Me.oMenuForm)
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The border style decides the current mode: no border means full screen.
    ''' </summary>
    Public Sub ChangeWindowMode()
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            ' go to windowed
            MakeWindowed()
        Else
            'go to full screen
            MakeFullScreen()
        End If
    End Sub

    ''' <summary>
    ''' The border is removed before maximizing so the borderless window fills the bounds set in
    ''' MaximizedBounds. The main window is then raised above it.
    ''' </summary>
    Private Sub MakeFullScreen()
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Dim oScreen As Screen = Screen.FromControl(wbPresentation)
        Me.MaximizedBounds = oScreen.Bounds
        Me.Top = 0
        Me.Left = 0
        Me.WindowState = FormWindowState.Maximized
        Me.BringToFront()
        m_ofrmMain.BringToFront()
    End Sub

    ''' <summary>
    ''' Leaves the maximized state first, then reapplies the saved location and the last size
    ''' recorded by the Resize handler.
    ''' </summary>
    Private Sub MakeWindowed()
        Me.WindowState = FormWindowState.Normal
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

        If (TPAllSettings.TPAppSettings.PresentationSettings.PresentationLoc = Nothing) Then
            Me.Location = New Point(0, 0)
        Else
            Me.Location = TPAllSettings.TPAppSettings.PresentationSettings.PresentationLoc
        End If

        Me.Size = oSize
        Me.BringToFront()
        m_ofrmMain.BringToFront()
    End Sub

    ''' <summary>
    ''' Created during field initialization and given Me, so the menu can call ChangeWindowMode on
    ''' this form.
    ''' </summary>
    Private oMenuForm As New frmPresMenu(Me)
    Private oLoc As Point
    Private oSize As Size
    ''' <summary>
    ''' The size is recorded only while the border is sizable, so maximizing to full screen never
    ''' overwrites the size MakeWindowed restores.
    ''' </summary>
    Private Sub frmPresentation_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If (Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable) Then
            oSize = Me.Size
        End If
    End Sub


    Private Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SetFormText()
    End Sub

    Public Sub SetFormText()
        Me.Text = "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Presentation")
    End Sub

    ''' <summary>
    ''' Keeps the main window's menu check and toolbar button in step with visibility. Each show
    ''' reapplies the mode from the settings, so a mode chosen with the menu bar lasts only until
    ''' the form is hidden.
    ''' </summary>
    Private Sub frmPresentation_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            m_ofrmMain.mnuViewPresentation.Checked = True
            m_ofrmMain.btnPresentation.Selected = True
        Else
            m_ofrmMain.mnuViewPresentation.Checked = False
            m_ofrmMain.btnPresentation.Selected = False
        End If

        ' The menu is shown or hidden only while it exists and is not disposed.
        If Not (oMenuForm Is Nothing OrElse oMenuForm.IsDisposed) Then
            If Me.Visible Then
                oMenuForm.Show()
                If TPSettings.TPAllSettings.TPAppSettings.PresentationSettings.Fullscreen Then
                    MakeFullScreen()
                Else
                    MakeWindowed()
                End If
            Else
                oMenuForm.Hide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A user close is cancelled and becomes a hide, which saves the location and keeps the form for
    ''' reuse.
    ''' </summary>
    Private Sub frmPresentation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons are not cancelled, so the form can still close when they apply.
        If e.CloseReason = CloseReason.UserClosing Then
            MakeHidden()
            e.Cancel = True
        End If
    End Sub
End Class
