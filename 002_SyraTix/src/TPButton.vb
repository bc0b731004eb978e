' Implements a custom-painted button control that draws rounded, gradient-filled faces over a copy
' of its parent's background, and can act as a toggle, a default button or a drop-down menu
' opener. Pointer and keyboard overrides update a private button state, and OnStateChange repaints
' only when that state differs from the last recorded one. OnPaintBackground draws the body and
' border and computes the content rectangle, which OnPaint then uses to place the image and text.
' On hover, an animator drives ButtonAlpha to fade the back colour, and a shared style object
' supplies the form, hover and text colours.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class TPButton
    Inherits System.Windows.Forms.UserControl
    Implements System.Windows.Forms.IButtonControl

#Region " Vars & Properties "

    Private m_DefaultImageColor As DefaultImageColor = DefaultImageColor.Black

    ''' <summary>
    ''' Declared WithEvents so handleBackColorChanged receives the style's BackColorChanged event;
    ''' it also supplies FormBackColor for the alpha fade, the text brush and the border.
    ''' </summary>
    Private WithEvents currentStyle As TPStyle = TPStyle.GetInstance()

    Private m_DialogResult As System.Windows.Forms.DialogResult
    Private m_IsDefault As Boolean
    Private m_CornerRadius As Integer = 8
    ''' <summary>
    ''' Bit flags tested one by one in RoundRectangle; only the corners whose flag is set are drawn
    ''' as arcs.
    ''' </summary>
    Private m_RoundCorners As Corners
    ''' <summary>
    ''' Written only by the input, focus and enabled overrides below and exposed read-only through
    ''' ButtonState; it selects the gradient and border in OnPaintBackground.
    ''' </summary>
    Private m_ButtonState As CustomButtonState = CustomButtonState.Normal
    Private btnText As String
    Private btnImage As System.Drawing.Image
    Private m_ImageAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleCenter
    Private m_TextAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleCenter
    ''' <summary>
    ''' True while Space is held, so that mouse enter, leave and move do not overwrite the Pressed
    ''' state set by the keyboard.
    ''' </summary>
    Private keyPressed As Boolean
    ''' <summary>
    ''' Computed at the end of each OnPaintBackground and read by DrawImage, DrawText and DrawFocus,
    ''' so those depend on the background having been painted first in the same paint cycle.
    ''' </summary>
    Private contentRect As Rectangle
    Private asToggle As Boolean = False
    Private m_Selected As Boolean = False
    Private m_DropDownContextMenu As System.Windows.Forms.ContextMenuStrip

    ''' <summary>
    ''' Supplies the hover colour (ButtonBackColor) and the resting colour (FormBackColor) once the
    ''' fade has ended.
    ''' </summary>
    Private m_tpStyle As TPStyle = TPStyle.GetInstance

    Private m_DrawFocus As Boolean = True

    Private m_AutoAdjustColor As Boolean = True

#Region " Implimented Props "

#Region " BackColor Alpha Animation "

    ''' <summary>
    ''' Animates ButtonAlpha by property name; it is started on mouse enter and stopped on mouse
    ''' leave, and its finished flag tells OnPaintBackground whether the fade still owns BackColor.
    ''' </summary>
    Private WithEvents buttonAlphaAnimation As Animation.Animator

    <Category("Appearance"), Description("Set opacity of bg color")> Public Property ButtonAlpha As Integer
        Get
            ' Reads the alpha of the current BackColor, so after the hover colour is applied this
            ' reports that colour's alpha rather than the last animated value.
            Return BackColor.A
        End Get
        Set(ByVal value As Integer)
            ' Only the upper bound is clamped; a negative value reaches Color.FromArgb, which
            ' throws ArgumentException.
            If value > 255 Then
                value = 255
            End If
            Dim _FormBackColor As Color = currentStyle.FormBackColor
            ' Keeps the form colour's RGB and varies only alpha, e.g. value 128 over form colour
            ' (240,240,240) gives ARGB (128,240,240,240). A translucent BackColor is accepted
            ' because the constructor enables SupportsTransparentBackColor.
            BackColor = Color.FromArgb(value, _FormBackColor.R, _FormBackColor.G, _FormBackColor.B)
        End Set
    End Property

#End Region

    <Category("Appearance"), Description("Draw a focus rectangle when active")> Public Property ShowFocus() As Boolean
        Get
            Return m_DrawFocus
        End Get
        Set(ByVal Value As Boolean)
            m_DrawFocus = Value
        End Set
    End Property

    <Category("Appearance"), Description("Auto Adjust the image color when the parent BackColor changes")> Public Property AutoAdjustImageColor() As Boolean
        Get
            Return m_AutoAdjustColor
        End Get
        Set(ByVal Value As Boolean)
            m_AutoAdjustColor = Value
        End Set
    End Property

    <Category("Appearance"), Description("The default image color to use. Only works if AutoAdjustImageColor is true.")> Public Property DefaultImageColor() As DefaultImageColor
        Get
            Return m_DefaultImageColor
        End Get
        Set(ByVal Value As DefaultImageColor)
            m_DefaultImageColor = Value
            ' The image is re-tinted here only when automatic adjustment is off; when it is on,
            ' handleBackColorChanged picks the tint from the style's new back colour instead.
            If AutoAdjustImageColor = False Then
                If m_DefaultImageColor = DefaultImageColor.Black Then
                    Me.Image = TPStyle.DarkenImage(Me.Image)
                Else
                    Me.Image = TPStyle.LightenImage(Me.Image)
                End If
            End If
        End Set
    End Property

    <Category("Behavior"), System.ComponentModel.Description("Use as toggle button")> Public Property Toggleable() As Boolean
        Get
            Return asToggle
        End Get
        Set(ByVal Value As Boolean)
            asToggle = Value
        End Set
    End Property

    <Category("Behavior"), System.ComponentModel.Description("The text for the button.")> Public Property ButtonText() As String
        Get
            Return btnText
        End Get
        Set(ByVal Value As String)
            btnText = Value
            ' Refresh repaints at once, whereas most other setters only Invalidate and let the
            ' next paint cycle pick up the change.
            Me.Refresh()
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            ' Returns an empty string when no text has been set, while ButtonText returns the raw
            ' field, which can be Nothing. Text and ButtonText share the same field.
            Return If(btnText, "")
        End Get
        Set(ByVal Value As String)
            btnText = Value
            Me.Refresh()
        End Set
    End Property

    <Category("Behavior"), System.ComponentModel.Description("The image for the button."), System.ComponentModel.DefaultValue(GetType(System.Windows.Forms.DialogResult), "None")> Public Overloads Property Image() As System.Drawing.Image
        Get
            Return btnImage
        End Get
        Set(ByVal Value As System.Drawing.Image)
            btnImage = Value
            Me.Refresh()
        End Set
    End Property

    Public Property DropDownContextMenuStrip() As ContextMenuStrip
        Get
            Return m_DropDownContextMenu
        End Get
        Set(ByVal Value As System.Windows.Forms.ContextMenuStrip)
            m_DropDownContextMenu = Value
            Me.Refresh()
        End Set
    End Property

    Public Overridable Property DialogResult() As System.Windows.Forms.DialogResult Implements System.Windows.Forms.IButtonControl.DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(ByVal Value As System.Windows.Forms.DialogResult)
            ' Undefined values are ignored silently rather than rejected with an exception as
            ' ImageAlign and TextAlign do.
            If System.Enum.IsDefined(GetType(System.Windows.Forms.DialogResult), Value) = True Then
                m_DialogResult = Value
            End If
        End Set
    End Property

    Public Sub NotifyDefault(ByVal value As Boolean) Implements System.Windows.Forms.IButtonControl.NotifyDefault
        ' Invalidates even when the flag did not change, so each call from OnGotFocus or
        ' OnLostFocus causes a repaint.
        If m_IsDefault <> value Then
            m_IsDefault = value
        End If
        Me.Invalidate()
    End Sub

    Public Sub PerformClick() Implements System.Windows.Forms.IButtonControl.PerformClick
        ' Toggles before raising Click, so Click handlers already see the new Selected value.
        If Me.Toggleable = True Then
            Me.Selected = Not Me.Selected
        End If
        ' Calls the base OnClick directly because the OnClick override below only forwards to
        ' PerformClick, which would otherwise recurse.
        MyBase.OnClick(System.EventArgs.Empty)
    End Sub

    Public Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal Value As Boolean)
            m_Selected = Value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property ButtonState() As CustomButtonState
        Get
            Return m_ButtonState
        End Get
    End Property

    <Category("Appearance"), System.ComponentModel.Description("Defines the radius of the controls RoundedCorners."), System.ComponentModel.DefaultValue(8)> Public Property CornerRadius() As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal Value As Integer)
            ' Skipping equal values avoids an invalidate and repaint when the designer reassigns
            ' the same radius.
            If m_CornerRadius = Value Then Exit Property
            m_CornerRadius = Value
            Me.Invalidate()
        End Set
    End Property

    Protected Overrides ReadOnly Property DefaultSize() As System.Drawing.Size
        Get
            Return New System.Drawing.Size(75, 23)
        End Get
    End Property

    <Browsable(False)> Public ReadOnly Property IsDefault() As Boolean
        Get
            Return m_IsDefault
        End Get
    End Property

    <Category("Appearance"), System.ComponentModel.Description("The alignment of the image that will be displayed in the face of the control."), System.ComponentModel.DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleCenter")> Public Property ImageAlign() As System.Drawing.ContentAlignment
        Get
            Return m_ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            ' Only the nine defined alignments pass; DrawImage's Select Case relies on this, since
            ' any other value would leave the image at point (0,0).
            If System.Enum.IsDefined(GetType(System.Drawing.ContentAlignment), Value) = False Then
                Throw New System.ComponentModel.InvalidEnumArgumentException("value", CInt(Value), GetType(System.Drawing.ContentAlignment))
            End If
            If m_ImageAlign = Value Then Exit Property
            m_ImageAlign = Value
            Invalidate()
        End Set
    End Property

    <Category("Appearance"), System.ComponentModel.Description("Gets/sets the corners of the control to round."), System.ComponentModel.DefaultValue(GetType(Corners), "None"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), Editor(GetType(RoundCornersEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Property RoundCorners() As Corners
        Get
            Return m_RoundCorners
        End Get
        Set(ByVal Value As Corners)
            If m_RoundCorners = Value Then Exit Property
            m_RoundCorners = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Description("The alignment of the text that will be displayed in the face of the control."), System.ComponentModel.DefaultValue(GetType(System.Drawing.ContentAlignment), "MiddleCenter"), Category("Appearance")> Public Property TextAlign() As System.Drawing.ContentAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            If System.Enum.IsDefined(GetType(System.Drawing.ContentAlignment), Value) = False Then
                Throw New System.ComponentModel.InvalidEnumArgumentException("value", CInt(Value), GetType(System.Drawing.ContentAlignment))
            End If
            If m_TextAlign = Value Then Exit Property
            m_TextAlign = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' UserPaint, AllPaintingInWmPaint and DoubleBuffer let the control paint itself without
        ' flicker; SupportsTransparentBackColor lets ButtonAlpha set a translucent BackColor;
        ' Selectable and StandardClick give it focus and click events.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable Or ControlStyles.StandardClick Or ControlStyles.SupportsTransparentBackColor, True)

        Dim _alphaProp As Animation.Property.AnimatedProperty = New Animation.Property.IntegerProperty
        ' The animator finds the property by this name, so renaming ButtonAlpha without updating
        ' this string would break the fade.
        _alphaProp.propertyName = "ButtonAlpha"
        _alphaProp.targetObject = Me
        buttonAlphaAnimation = New Animation.Animator(_alphaProp, 0, 255, 150)
        ' ReverseOnStop is set so that Stop on mouse leave plays the fade back rather than leaving
        ' the partial alpha in place.
        buttonAlphaAnimation.ReverseOnStop = True

    End Sub

#End Region

#Region " Render "

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        Dim State As Boolean
        Dim rect As Rectangle
        Dim colorBody As Blend

#Region " Background Fix: Draw Background "

        Dim _g As System.Drawing.Graphics = pevent.Graphics

        Dim _gState As GraphicsContainer = _g.BeginContainer
        ' Bounds gives the parent-relative area this button covers, which is the region the parent
        ' is asked to repaint.
        Dim _ie As New PaintEventArgs(pevent.Graphics, Me.Bounds)

        ' Shifting the origin by the control's offset makes the parent draw its own background and
        ' content into this control's surface at the right place, so translucent and rounded parts
        ' show what lies underneath.
        pevent.Graphics.TranslateTransform(-Me.Left, -Me.Top)
        Me.InvokePaintBackground(Me.Parent, _ie)
        Me.InvokePaint(Me.Parent, _ie)
        _g.ResetTransform()
        ' Restores the graphics state so the body and border below are drawn in this control's own
        ' coordinates.
        _g.EndContainer(_gState)

#End Region

        ' While the fade runs, the ButtonAlpha setter drives BackColor. Only after it finishes is
        ' the final hover or form colour applied here, by the pointer alone: the hover colour has
        ' its own alpha, so ButtonAlpha no longer tells which one was applied last.
        If buttonAlphaAnimation.finished = True Then
            If b_MouseOver Then
                Me.BackColor = m_tpStyle.ButtonBackColor
            Else
                Me.BackColor = m_tpStyle.FormBackColor
            End If
        End If

        pevent.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

#Region " Draw Body "

        'Shades of BackColor for the body of button
        Dim backShade1 As Color = DarkenColor(Me.BackColor, 10)
        ' Shades are percentages of each channel, e.g. DarkenColor of (200,200,200) by 25 gives
        ' (150,150,150) and LightenColor by 25 gives (214,214,214).
        Dim backShade2 As Color = DarkenColor(Me.BackColor, 25)
        Dim backShade3 As Color = LightenColor(Me.BackColor, 25)
        Dim backShade4 As Color = LightenColor(Me.BackColor, 60)

        'The colors of background to use in gradient
        Dim bgColor1 As Color
        Dim bgColor2 As Color

        'Set colors to use in gradient for the body of button
        If Me.ButtonState = CustomButtonState.Hot Then

            bgColor1 = backShade3 'Lighter shade
            bgColor2 = backShade2

        ElseIf Me.ButtonState = CustomButtonState.Pressed Then

            bgColor1 = Me.BackColor
            bgColor2 = Me.BackColor

        Else

            bgColor1 = Me.BackColor
            bgColor2 = backShade2

        End If

        'Create the client rectangle
        rect = Me.ClientRectangle

        'Create outer GraphicsPath
        Dim outerRound As Drawing2D.GraphicsPath = Me.RoundRectangle(rect, Me.CornerRadius, Me.RoundCorners)

        'Draw the body
        Dim bodyBrush As New Drawing2D.LinearGradientBrush(rect, bgColor1, bgColor2, Drawing2D.LinearGradientMode.Vertical)
        colorBody = New Drawing2D.Blend

        With colorBody
            ' With these positions and factors the top 45% is solid bgColor1, the bottom 45% solid
            ' bgColor2, and the blend happens in the middle tenth; on a 23-pixel-high button it
            ' runs from about y 10.4 to 12.7.
            .Positions = New Single() {0.0F, 0.45F, 0.55F, 1.0F}
            .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
        End With

        bodyBrush.Blend = colorBody

        pevent.Graphics.FillPath(bodyBrush, outerRound)
        bodyBrush.Dispose()

#End Region

#Region " Draw Outer Border "

        'Set the color of outer border
        If Me.Parent IsNot Nothing AndAlso Me.Parent.BackColor.A = 255 Then
            bgColor1 = TPStyle.TextColor(Me.Parent.BackColor)
        Else
            If buttonAlphaAnimation.finished = True Then
                bgColor1 = TPStyle.TextColor(currentStyle.FormBackColor)
            End If
        End If

        'Create the linear gradient brush to paint outer border
        Dim borderBrush As New Drawing2D.LinearGradientBrush(rect, bgColor1, bgColor2, Drawing2D.LinearGradientMode.Vertical)
        Dim borderPen As New Pen(borderBrush)

        'Set the width of the pen according to the state of control
        If Me.ButtonState = CustomButtonState.Pressed Then
            borderPen.Width = 2
        Else
            borderPen.Width = 1
            borderPen.Alignment = Drawing2D.PenAlignment.Inset
        End If

        If Me.Enabled = True Then
            'Draw the outer border
            If Me.Toggleable Then
                If Me.Selected OrElse (Me.ButtonState = CustomButtonState.Hot AndAlso ShowFocus) Then
                    pevent.Graphics.DrawPath(borderPen, outerRound)
                ElseIf ShowFocus AndAlso Me.ButtonState = CustomButtonState.Pressed Then
                    pevent.Graphics.DrawPath(borderPen, outerRound)
                End If
            Else
                If ShowFocus AndAlso (Me.ButtonState = CustomButtonState.Hot Or Me.ButtonState = CustomButtonState.Pressed) Then
                    pevent.Graphics.DrawPath(borderPen, outerRound)
                End If

            End If
        End If

        borderPen.Dispose()
        borderBrush.Dispose()

#End Region

#Region " Content Rectangle "

        ' Shrinks the client rectangle one pixel per side until all four of its corners fall
        ' inside the rounded path. Because Inflate runs after the test, the stored rectangle is
        ' one pixel smaller on each side than the first one that fits. The width and height checks
        ' end the loop when the path is too small.
        Do While Not State AndAlso rect.Width >= 1 AndAlso rect.Height >= 1
            State = outerRound.IsVisible(rect.Left, rect.Top) AndAlso outerRound.IsVisible(rect.Right, rect.Top) AndAlso outerRound.IsVisible(rect.Left, rect.Bottom) AndAlso outerRound.IsVisible(rect.Right, rect.Bottom)
            rect.Inflate(-1, -1)
        Loop

        'Set the content rectangle of button
        Me.contentRect = rect
        outerRound.Dispose()

#End Region

    End Sub

    ''' <summary>
    ''' Runs after OnPaintBackground, so contentRect already reflects the current size and corner
    ''' settings. The image is drawn before the text, so text is drawn over the image.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        'Draw image
        Me.DrawImage(e.Graphics)

        'Draw the caption text
        Me.DrawText(e.Graphics)

        ' Raising the base Paint event after the face is drawn lets external Paint handlers draw
        ' on top of it.
        MyBase.OnPaint(e)

    End Sub

    ''' <summary>
    ''' The face copies the parent's look, so any parent colour or image change must repaint this
    ''' control as well.
    ''' </summary>
    Protected Overrides Sub OnParentBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnParentBackColorChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnParentBackgroundImageChanged(ByVal e As System.EventArgs)
        MyBase.OnParentBackgroundImageChanged(e)
        Invalidate()
    End Sub

#End Region

#Region " Private Functions "

#Region " Draw Stuff "

    Private Sub DrawImage(ByVal g As System.Drawing.Graphics)

        'If the image is null then return
        If Me.btnImage Is Nothing Then Return

        Dim img As System.Drawing.Image = Me.btnImage
        Dim imgPoint As Point

        Select Case Me.ImageAlign

            Case ContentAlignment.TopLeft : imgPoint.X = Me.contentRect.Left : imgPoint.Y = Me.contentRect.Top
            ' The centred axes use the whole control size, while the edge-aligned axes use
            ' contentRect; e.g. width 75 and a 16-pixel image give X = 59 \ 2 = 29.
            Case ContentAlignment.TopCenter : imgPoint.X = (Me.Width - img.Width) \ 2 : imgPoint.Y = Me.contentRect.Top
            Case ContentAlignment.TopRight : imgPoint.X = Me.contentRect.Right - img.Width : imgPoint.Y = Me.contentRect.Top

            Case ContentAlignment.MiddleLeft : imgPoint.X = Me.contentRect.Left : imgPoint.Y = (Me.Height - img.Height) \ 2
            Case ContentAlignment.MiddleCenter : imgPoint.X = (Me.Width - img.Width) \ 2 : imgPoint.Y = (Me.Height - img.Height) \ 2
            Case ContentAlignment.MiddleRight : imgPoint.X = Me.contentRect.Right - img.Width : imgPoint.Y = (Me.Height - img.Height) \ 2

            Case ContentAlignment.BottomLeft : imgPoint.X = Me.contentRect.Left : imgPoint.Y = Me.contentRect.Bottom - img.Height
            Case ContentAlignment.BottomCenter : imgPoint.X = (Me.Width - img.Width) \ 2 : imgPoint.Y = Me.contentRect.Bottom - img.Height
            Case ContentAlignment.BottomRight : imgPoint.X = Me.contentRect.Right - img.Width : imgPoint.Y = Me.contentRect.Bottom - img.Height

        End Select

        If Me.Enabled = True Then
            g.DrawImage(Me.btnImage, New Rectangle(imgPoint.X, imgPoint.Y, img.Width, Me.btnImage.Height))
        Else
            ' Disabled images are drawn greyed using the current BackColor as the background
            ' reference.
            ControlPaint.DrawImageDisabled(g, img, imgPoint.X, imgPoint.Y, Me.BackColor)
        End If

    End Sub

    Private Sub DrawText(ByVal g As System.Drawing.Graphics)

        Dim txRect As RectangleF = Me.contentRect
        ' The text colour contrasts with the style's form colour, not with the button's current
        ' BackColor.
        Dim txBrush As New SolidBrush(TPStyle.TextColor(currentStyle.FormBackColor))

        If Me.Enabled = False Then txBrush.Color = SystemColors.GrayText
        Dim stringFormat As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)

        ' With Show the character after an ampersand is underlined, and with Hide the underline is
        ' suppressed; in both cases the ampersand itself is not drawn.
        If Me.ShowKeyboardCues = True Then
            stringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Show
        Else
            stringFormat.HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide
        End If

        Select Case Me.TextAlign
            Case ContentAlignment.TopLeft : stringFormat.Alignment = StringAlignment.Near : stringFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopCenter : stringFormat.Alignment = StringAlignment.Center : stringFormat.LineAlignment = StringAlignment.Near
            Case ContentAlignment.TopRight : stringFormat.Alignment = StringAlignment.Far : stringFormat.LineAlignment = StringAlignment.Near

            Case ContentAlignment.MiddleLeft : stringFormat.Alignment = StringAlignment.Near : stringFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleCenter : stringFormat.Alignment = StringAlignment.Center : stringFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.MiddleRight : stringFormat.Alignment = StringAlignment.Far : stringFormat.LineAlignment = StringAlignment.Center

            Case ContentAlignment.BottomLeft : stringFormat.Alignment = StringAlignment.Near : stringFormat.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomCenter : stringFormat.Alignment = StringAlignment.Center : stringFormat.LineAlignment = StringAlignment.Far
            Case ContentAlignment.BottomRight : stringFormat.Alignment = StringAlignment.Far : stringFormat.LineAlignment = StringAlignment.Far
        End Select

        If Me.Enabled = True Then
            ' Enabled draws ButtonText while disabled draws Text; both read the same field, but
            ' Text substitutes an empty string for Nothing.
            g.DrawString(Me.ButtonText, Me.Font, txBrush, txRect, stringFormat)
        Else
            ControlPaint.DrawStringDisabled(g, Me.Text, Me.Font, Me.BackColor, txRect, stringFormat)
        End If
        txBrush.Dispose()
        stringFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Draws a dotted rectangle one pixel outside contentRect, only when the control has focus,
    ''' focus cues are shown and it is a tab stop.
    ''' </summary>
    Private Sub DrawFocus(ByVal g As System.Drawing.Graphics)

        Dim focusRect As Rectangle = Me.contentRect
        focusRect.Inflate(1, 1)

        If Me.Focused AndAlso Me.ShowFocusCues AndAlso Me.TabStop Then
            ControlPaint.DrawFocusRectangle(g, focusRect, Me.ForeColor, Me.BackColor)
        End If

    End Sub

#End Region

#Region " Handles "

    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles currentStyle.BackColorChanged

        ' With automatic adjustment off, the style's colour changes leave ForeColor and the image
        ' as they are.
        If AutoAdjustImageColor() = False Then Exit Sub

        ' Dark backgrounds get white text and a lightened image, light ones black text and a
        ' darkened image; Refresh then repaints at once.
        If TPStyle.IsDarkBackground(newColor) Then
            ForeColor = Color.White
            Me.Image = TPStyle.LightenImage(Me.Image)
        Else
            ForeColor = Color.Black
            Me.Image = TPStyle.DarkenImage(Me.Image)
        End If

        Refresh()

    End Sub

#End Region

#Region " Other Functions "

    Protected Function GetTextColor(ByVal NewColor As Color) As Color

        ' Provide text in high contrast to BG color

        If NewColor.ToArgb < -8000000 OrElse NewColor.ToArgb = 0 Then
            Return Color.White
        End If

        Return Color.Black

    End Function

    Protected Function IsDarkBackground(ByVal NewColor As Color) As Boolean

        Dim _result As Boolean = False

        If NewColor.ToArgb < -8000000 OrElse NewColor.ToArgb = 0 Then
            ' dark
            _result = True
        End If

        Return _result

    End Function

    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal cornerFlags As Corners) As Drawing2D.GraphicsPath

        ' Shrinking by one keeps the right and bottom edges inside the client area, since a
        ' 75-pixel-wide control has its last pixel column at x 74.
        r.Width -= 1
        r.Height -= 1

        ' Clamping keeps the arc boxes within the rectangle; a non-positive radius then falls back
        ' to a plain rectangle.
        If radius > r.Width Then radius = r.Width
        If radius > r.Height Then radius = r.Height

        Dim path As New Drawing2D.GraphicsPath()
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            If (cornerFlags And Corners.TopLeft) = Corners.TopLeft Then
                ' Each arc sits in a radius-by-radius box, so the visible curve has half that
                ' radius; CornerRadius 8 gives a box of 8 and a curve of radius 4.
                path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
            Else
                ' A zero-length line at the exact corner keeps that corner square while the path
                ' still passes through it, so the next segment connects from there.
                path.AddLine(r.Left, r.Top, r.Left, r.Top)

            End If
            If (cornerFlags And Corners.TopRight) = Corners.TopRight Then
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)

            End If
            If (cornerFlags And Corners.BottomRight) = Corners.BottomRight Then
                path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)

            End If
            If (cornerFlags And Corners.BottomLeft) = Corners.BottomLeft Then
                path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            ' Segments are added clockwise from the top-left, and CloseFigure joins the
            ' bottom-left back to the start.
            path.CloseFigure()
        End If

        Return path

    End Function

    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color

        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' CInt rounds half values to even; since percent is limited to 0 to 100, each channel
        ' stays within 0 to 255. Alpha is preserved, so translucent colours stay translucent.
        Dim red As Integer = colorIn.R - CInt(colorIn.R / 100.0 * percent)
        Dim green As Integer = colorIn.G - CInt(colorIn.G / 100.0 * percent)
        Dim blue As Integer = colorIn.B - CInt(colorIn.B / 100.0 * percent)

        Return Color.FromArgb(alpha, red, green, blue)

    End Function

    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color

        If percent < 0 OrElse percent > 100 Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        Dim alpha As Integer = colorIn.A
        ' Moves each channel toward 255 by the given share of the remaining gap, e.g. R 200 at 25%
        ' adds CInt(13.75) = 14, giving 214.
        Dim red As Integer = colorIn.R + CInt((255 - colorIn.R) / 100.0 * percent)
        Dim green As Integer = colorIn.G + CInt((255 - colorIn.G) / 100.0 * percent)
        Dim blue As Integer = colorIn.B + CInt((255 - colorIn.B) / 100.0 * percent)

        Return Color.FromArgb(alpha, red, green, blue)

    End Function

#End Region

#End Region

#Region " Events "

    Private Sub TPButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        If Not Me.DropDownContextMenuStrip Is Nothing Then
            ' Opens the menu at the button's bottom-left corner so it drops down directly beneath
            ' it.
            Me.DropDownContextMenuStrip.Show(Me, 0, Me.Height)
        End If
    End Sub

    Private Sub CustomButton_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private b_MouseOver As Object = False
    Private Sub TPButton_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' These handlers run from the base MouseEnter and MouseLeave events, alongside the
        ' overrides below that set the button state.
        b_MouseOver = True
        buttonAlphaAnimation.Start()
    End Sub

    Private Sub TPButton_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        b_MouseOver = False
        buttonAlphaAnimation.Stop()
    End Sub

    Private Sub buttonAlphaAnimation_animationStopped() Handles buttonAlphaAnimation.animationStopped
        ' Once the fade ends, full alpha with the pointer still inside applies the hover colour;
        ' any other case returns to the form colour.
        If ButtonAlpha = 255 AndAlso b_MouseOver Then
            Me.BackColor = m_tpStyle.ButtonBackColor
        Else
            Me.BackColor = m_tpStyle.FormBackColor
        End If

    End Sub

#End Region

#Region " Overrides "

#Region " State Changes "

    Protected Overloads Overrides Sub OnKeyDown(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(kevent)
        ' Only Space presses the button; every key still goes through OnStateChange, which
        ' repaints only if the state actually changed.
        If kevent.KeyValue = Keys.Space Then
            Me.keyPressed = True
            Me.m_ButtonState = CustomButtonState.Pressed
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overloads Overrides Sub OnKeyUp(ByVal kevent As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(kevent)
        If kevent.KeyValue = Keys.Space Then
            ' A click fires only if the button is still Pressed when Space is released, so a mouse
            ' action in between can cancel it.
            If Me.ButtonState = CustomButtonState.Pressed Then
                Me.PerformClick()
            End If
            Me.keyPressed = False
            Me.m_ButtonState = CustomButtonState.Focused
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseEnter(eventargs)
        ' While Space is held, hovering leaves the keyboard's Pressed state in place.
        If Not Me.keyPressed Then
            Me.m_ButtonState = CustomButtonState.Hot
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal eventargs As System.EventArgs)
        MyBase.OnMouseLeave(eventargs)
        If Not Me.keyPressed Then
            ' When the pointer leaves, the default button shows as Focused and any other button as
            ' Normal.
            If Me.IsDefault Then
                Me.m_ButtonState = CustomButtonState.Focused
            Else
                Me.m_ButtonState = CustomButtonState.Normal
            End If
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(mevent)
        If mevent.Button = MouseButtons.Left Then
            Me.Focus()
            Me.m_ButtonState = CustomButtonState.Pressed
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(mevent)
        Me.m_ButtonState = CustomButtonState.Focused
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal mevent As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(mevent)
        Dim rect As New Rectangle(Point.Empty, Me.Size)
        With rect
            ' Dragging with the left button inside the bounds keeps the state Pressed; without a
            ' held key the state is Hot, and with Space held it exits without changing anything.
            If .Contains(mevent.X, mevent.Y) AndAlso mevent.Button = MouseButtons.Left Then
                Me.m_ButtonState = CustomButtonState.Pressed
            ElseIf Not Me.keyPressed Then
                Me.m_ButtonState = CustomButtonState.Hot
            Else
                Exit Sub
            End If
        End With
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        Me.m_ButtonState = CustomButtonState.Focused
        ' Gaining focus makes this the default button for painting; NotifyDefault invalidates, so
        ' the new state is drawn.
        Me.NotifyDefault(True)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        ' The default flag is cleared only when focus moves to the form itself, so moving focus
        ' elsewhere leaves IsDefault set.
        If Me.FindForm.Focused Then
            Me.NotifyDefault(False)
        End If
        Me.m_ButtonState = CustomButtonState.Normal
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)
        If Me.Enabled Then
            Me.m_ButtonState = CustomButtonState.Normal
        Else
            Me.m_ButtonState = CustomButtonState.Disabled
        End If
        Me.OnStateChange(EventArgs.Empty)
    End Sub

    Private Sub OnStateChange(ByVal e As System.EventArgs)
        ' Comparing with the last state keeps frequent mouse moves from invalidating when nothing
        ' visible changed.
        If Me.ButtonState <> m_LastState Then
            m_LastState = Me.ButtonState
            Me.Invalidate()
        End If
    End Sub
    Private m_LastState As CustomButtonState

#End Region

#Region " Block Click Events on Disabled Controls "

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Click is raised only through PerformClick and only while the state is Pressed, which
        ' filters out clicks that StandardClick reports for disabled buttons or for other states.
        If Me.ButtonState = CustomButtonState.Pressed Then
            Me.Focus()
            Me.PerformClick()
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        If Me.ButtonState = CustomButtonState.Pressed Then
            Me.Focus()
            Me.PerformClick()
        End If
    End Sub

#End Region

    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        ' A matching mnemonic raises Click through the base directly, so a toggle button's
        ' Selected value does not change this way.
        If System.Windows.Forms.Control.IsMnemonic(charCode, Me.Text) Then
            MyBase.OnClick(System.EventArgs.Empty)
            Return True
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        Me.Invalidate()
    End Sub

#End Region

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the WithEvents field detaches this button from the shared style.
        currentStyle = Nothing
    End Sub

End Class
