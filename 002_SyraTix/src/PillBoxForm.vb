Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' The rounded "pill" window under the showbar (frmMain), the login info window and the text
''' import dialog. It paints the TPForm gradient with a pill like TPPanel's, and, for a borderless
''' form, the rounded outline and the FormTitle; the corners outside the outline are painted in
''' the TransparencyKey. With Resizable, dragging the bottom-right corner resizes the form.
''' </summary>
Public Class PillBoxForm
    Inherits TPForm

    ''' <summary>
    ''' Win32 message for a right-button release over the non-client area.
    ''' </summary>
    Protected Const WM_NCRBUTTONUP As Integer = &HA5

    ''' <summary>
    ''' The square at the bottom-right corner that starts a resize when Resizable.
    ''' </summary>
    Private Const RESIZE_GRIP As Integer = 20

    ''' <summary>
    ''' One value drives both the window's own outline and the pill's rounded corners. It is the
    ''' size of the arc box, not the drawn radius.
    ''' </summary>
    Private m_CornerRadius As Integer = 8
    Private m_PillHeight As Integer = 8
    ''' <summary>
    ''' Backs PillInset. It also sets the height of the title band.
    ''' </summary>
    Private m_BorderSize As Integer = 15
    ''' <summary>
    ''' Added to half the form height to place the lower edge of the gloss top.
    ''' </summary>
    Private m_GradientOffset As Integer = 0
    Private m_DrawPill As Boolean = True
    Private m_FillArea As Boolean = False
    Private m_FormTitle As String
    Private m_Resizable As Boolean = False
    ''' <summary>
    ''' These two fields carry a resize from OnMouseDown through OnMouseMove to OnMouseUp.
    ''' </summary>
    Private m_IsResizing As Boolean = False
    ''' <summary>
    ''' The distance from the press point to the bottom-right edge. It is kept so the edge does not
    ''' jump to the cursor.
    ''' </summary>
    Private m_ResizeOffset As Size

    ''' <summary>
    ''' The shared style instance. Its FormBackColor is read again on each paint.
    ''' </summary>
    Private m_tpStyle As TPStyle = TPStyle.GetInstance

#Region "DesignerProperties"

    ''' <summary>
    ''' Ignored when FillArea is set, because the pill height is then derived from the client
    ''' height.
    ''' </summary>
    <Category("Appearance"), Description("Defines thw height of the PillBox."), DefaultValue(8)> _
    Public Property PillHeight() As Integer
        Get
            Return m_PillHeight
        End Get
        Set(ByVal Value As Integer)
            ' Each setter returns early on an unchanged value, so setting the same value does not
            ' force a repaint.
            If m_PillHeight = Value Then Exit Property
            m_PillHeight = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("Defines the X offset of the pill."), DefaultValue(0)> _
    Public Property PillGradientOffset() As Integer
        Get
            Return m_GradientOffset
        End Get
        Set(ByVal Value As Integer)
            If m_GradientOffset = Value Then Exit Property
            m_GradientOffset = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The same inset moves the pill in from every side and sets the minimum height of the title
    ''' band.
    ''' </summary>
    <Category("Appearance"), Description("Defines the border around the PillBox."), DefaultValue(15)> _
    Public Property PillInset() As Integer
        Get
            Return m_BorderSize
        End Get
        Set(ByVal Value As Integer)
            If m_BorderSize = Value Then Exit Property
            m_BorderSize = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("Draw the pill"), DefaultValue(True)> _
    Public Property DrawPill() As Boolean
        Get
            Return m_DrawPill
        End Get
        Set(ByVal Value As Boolean)
            If m_DrawPill = Value Then Exit Property
            m_DrawPill = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When set, the pill height is the client height minus twice PillInset. For example, 200 −
    ''' 2×15 = 170.
    ''' </summary>
    <Category("Appearance"), Description("Fill the entire form with the pill"), DefaultValue(False)> _
    Public Property FillArea() As Boolean
        Get
            Return m_FillArea
        End Get
        Set(ByVal Value As Boolean)
            If m_FillArea = Value Then Exit Property
            m_FillArea = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("Defines the radius of the controls RoundedCorners."), DefaultValue(8)> _
    Public Property CornerRadius() As Integer
        Get
            Return m_CornerRadius
        End Get
        Set(ByVal Value As Integer)
            If m_CornerRadius = Value Then Exit Property
            m_CornerRadius = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), Description("The title drawn above the pill of a borderless form.")> _
    Public Property FormTitle() As String
        Get
            Return m_FormTitle
        End Get
        Set(ByVal Value As String)
            ' VB string equality treats Nothing and "" as equal, so switching between them does
            ' not repaint. Both draw no title.
            If m_FormTitle = Value Then Exit Property
            m_FormTitle = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Behavior"), Description("Dragging the bottom-right corner resizes the form."), DefaultValue(False)> _
    Public Property Resizable() As Boolean
        Get
            Return m_Resizable
        End Get
        Set(ByVal Value As Boolean)
            ' No Invalidate here, because the flag changes only mouse handling and not the
            ' painting.
            m_Resizable = Value
        End Set
    End Property

    ''' <summary>
    ''' True from a press in the resize corner until the button is released.
    ''' </summary>
    <Browsable(False)> _
    Public ReadOnly Property IsResizing() As Boolean
        Get
            Return m_IsResizing
        End Get
    End Property

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Painting goes from back to front: the background, the gloss or plain gradient, the pill
    ''' stroke, and then, for a borderless form, the outline and the title.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' A LinearGradientBrush on an empty rectangle throws.
        If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then Return

        ' Every colour derived below comes from this style colour, so a style change shows on the
        ' next paint.
        Me.BackColor = m_tpStyle.FormBackColor
        Dim g As Graphics = pevent.Graphics
        Dim borderless As Boolean = Me.FormBorderStyle = FormBorderStyle.None

        ' Outside the rounded outline the TransparencyKey shows, so the window itself is round.
        Dim outline As GraphicsPath = Me.RoundRectangle(Me.ClientRectangle, m_CornerRadius, Corners.All)
        ' With a border or without a TransparencyKey, nothing is cleared or clipped, and the fills
        ' cover the whole client area.
        If borderless AndAlso Me.TransparencyKey <> Color.Empty Then
            g.Clear(Me.TransparencyKey)
            g.SetClip(outline)
        End If
        Dim brush1 As New SolidBrush(Me.BackColor)
        g.FillRectangle(brush1, Me.ClientRectangle)
        brush1.Dispose()
        ' Anti-aliasing is turned on after the square fill, so it applies only to the paths and
        ' strokes drawn afterwards.
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' The pill painting of TPPanel.
        Dim b As New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2)
        ' b and b2 both reach one pixel past each client edge. b is halved below for the gloss
        ' top, while b2 keeps the full height.
        Dim b2 As New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2)

        ' These four shades are offsets from BackColor: two darker ones for the plain gradient and
        ' the pill stroke, and two lighter ones for the gloss.
        Dim insideColor As Color = TPStyle.DarkenColor(Me.BackColor, 10)
        Dim outsideColor As Color = TPStyle.DarkenColor(Me.BackColor, 25)
        Dim gradientInsideColor As Color = TPStyle.LightenColor(Me.BackColor, 25)
        Dim gradientOutsideColor As Color = TPStyle.LightenColor(Me.BackColor, 50)

        ' VB's / divides as Double and rounds when assigned. A client height of 100 gives 102/2 =
        ' 51, and 101 gives 103/2 = 51.5, which rounds to 52, plus the offset. A large negative
        ' offset is clamped to 1.
        b.Height = b.Height / 2 + Me.PillGradientOffset
        If b.Height < 1 Then b.Height = 1
        ' A radius of 0 makes a plain rectangle of b2, less one pixel on the right and bottom.
        Dim pillBox As GraphicsPath = Me.RoundRectangle(b2, 0, Corners.All)
        Dim drawHeight As Integer = m_PillHeight
        If Me.FillArea Then drawHeight = Me.ClientRectangle.Height - (2 * Me.PillInset)
        ' The pill starts PillInset inside b2. With an inset of 15 and a width of 300, it spans x
        ' = 14 with a width of 272.
        Dim c As Rectangle = New Rectangle(b2.X + Me.PillInset, b2.Y + Me.PillInset, b2.Width - (Me.PillInset * 2), drawHeight)

        Dim brush2 As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, gradientOutsideColor, LinearGradientMode.Vertical)
        ' With this blend, the first 30% of the height is pure gradientOutsideColor and the last
        ' 30% is pure gradientInsideColor, with the change between them.
        Dim PillGradientBrush As LinearGradientBrush = New LinearGradientBrush(b2, gradientOutsideColor, gradientInsideColor, LinearGradientMode.Vertical)
        Dim blend1 As Blend = New Blend
        With blend1
            .Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
            .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
        End With
        PillGradientBrush.Blend = blend1

        ' DrawGlossGradient, DrawDarkGradient and InvertDrawGradientFill come from TPForm and
        ' choose between the two background styles.
        If Me.DrawGlossGradient Then
            Dim gloss As Blend = New Blend
            With gloss
                ' The gloss rises quickly near the top, stays high to 20%, drops back by 30%, and
                ' returns to the end colour only at the bottom.
                .Positions = New Single() {0.0F, 0.1F, 0.2F, 0.3F, 0.8F, 1.0F}
                .Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1F, 0.1F, 1.0F}
            End With
            brush2.Blend = gloss
            Using clientPath As GraphicsPath = Me.RoundRectangle(Me.ClientRectangle, 0, Corners.All)
                g.FillPath(brush2, clientPath)
            End Using
            ' Later fills paint over earlier ones, so the order of these three fills decides what
            ' shows.
            g.FillPath(PillGradientBrush, pillBox)
            ' As on TPForm, the gloss has a lighter top part; PillGradientOffset moves its edge.
            Dim topBrush As New LinearGradientBrush(b2, gradientOutsideColor, gradientInsideColor, LinearGradientMode.Vertical)
            Using topPath As GraphicsPath = Me.RoundRectangle(b, 0, Corners.All)
                g.FillPath(topBrush, topPath)
            End Using
            topBrush.Dispose()
        Else
            ' The gloss brush is disposed before brush2 is reassigned; without this it would leak
            ' in this branch.
            brush2.Dispose()
            ' InvertDrawGradientFill swaps the gradient ends, so dark with invert paints the same
            ' as light without it, and the reverse.
            If Me.DrawDarkGradient Then
                If Me.InvertDrawGradientFill Then
                    brush2 = New LinearGradientBrush(Me.ClientRectangle, gradientInsideColor, insideColor, LinearGradientMode.Vertical)
                Else
                    brush2 = New LinearGradientBrush(Me.ClientRectangle, insideColor, gradientInsideColor, LinearGradientMode.Vertical)
                End If
            Else
                If Me.InvertDrawGradientFill Then
                    brush2 = New LinearGradientBrush(Me.ClientRectangle, insideColor, gradientInsideColor, LinearGradientMode.Vertical)
                Else
                    brush2 = New LinearGradientBrush(Me.ClientRectangle, gradientInsideColor, insideColor, LinearGradientMode.Vertical)
                End If
            End If
            g.FillPath(PillGradientBrush, pillBox)
            Using b2Path As GraphicsPath = Me.RoundRectangle(b2, 0, Corners.All)
                ' brush2 is filled last here, over the pill gradient, so the chosen dark or light
                ' gradient is what remains visible.
                g.FillPath(brush2, b2Path)
            End Using
        End If

        ' A LinearGradientBrush on an empty rectangle throws. The pill is therefore skipped when
        ' the form is narrower or shorter than about twice the inset, or when the drawn height is
        ' 0 or negative.
        If Me.DrawPill AndAlso c.Width > 0 AndAlso c.Height > 0 Then
            Dim pillFillBrush As LinearGradientBrush = New LinearGradientBrush(c, outsideColor, gradientOutsideColor, LinearGradientMode.Vertical)
            Dim pen2 As New Pen(pillFillBrush)
            ' Inset alignment keeps the stroke inside c, so the pill's outer edge stays exactly
            ' PillInset from the form edge.
            pen2.Alignment = PenAlignment.Inset
            Using pillPath As GraphicsPath = Me.RoundRectangle(c, m_CornerRadius, Corners.All)
                g.DrawPath(pen2, pillPath)
            End Using
            pen2.Dispose()
            pillFillBrush.Dispose()
        End If
        brush2.Dispose()
        PillGradientBrush.Dispose()
        pillBox.Dispose()

        ' A bordered form has the system frame, so only a borderless form gets its own outline and
        ' title.
        If borderless Then
            ' The rounded outline, white at the top to the dark shade at the bottom, as TPForm's.
            Dim outlineBrush As New LinearGradientBrush(Me.ClientRectangle, Color.White, outsideColor, LinearGradientMode.Vertical)
            ' blend1 is reused, so the outline is white over the top 30% and at the dark shade
            ' over the bottom 30%.
            outlineBrush.Blend = blend1
            Dim pen As New Pen(outlineBrush)
            g.DrawPath(pen, outline)
            pen.Dispose()
            outlineBrush.Dispose()

            ' The title sits centred in the band above the pill.
            If Not String.IsNullOrEmpty(m_FormTitle) Then
                ' The band is the larger of PillInset and the font height. An inset of 15 with a
                ' 13-pixel font gives a 15-pixel band.
                Dim titleRect As New Rectangle(0, 0, Me.ClientRectangle.Width, Math.Max(Me.PillInset, Me.Font.Height))
                ' TextColor picks the text colour from BackColor. EndEllipsis cuts a title that is
                ' too long rather than wrapping it.
                TextRenderer.DrawText(g, m_FormTitle, Me.Font, titleRect, TPStyle.TextColor(Me.BackColor), _
                    TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            End If
        End If
        ' The clip is removed before the Graphics goes back to the rest of the paint chain.
        g.ResetClip()
        outline.Dispose()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The grip is measured against the outer Width and Height. With a width of 300, a press
        ' counts from x = 280.
        If m_Resizable AndAlso e.Button = MouseButtons.Left AndAlso _
            e.X >= Me.Width - RESIZE_GRIP AndAlso e.Y >= Me.Height - RESIZE_GRIP Then
            m_IsResizing = True
            ' A press at x = 290 on a 300-wide form keeps an offset of 10, so the right edge stays
            ' 10 pixels to the right of the cursor.
            m_ResizeOffset = New Size(Me.Width - e.X, Me.Height - e.Y)
            Me.OnResizeBegin(EventArgs.Empty)
        End If
        ' The base call runs for every press, so MouseDown handlers still see grip presses too.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' With the cursor at x = 350 and an offset of 10, the form becomes 360 wide.
        If m_IsResizing Then
            ' MinimumSize and MaximumSize still bound the new size.
            Me.Size = New Size(e.X + m_ResizeOffset.Width, e.Y + m_ResizeOffset.Height)
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        If m_IsResizing Then
            m_IsResizing = False
            ' ResizeEnd is raised only for a resize that OnMouseDown began, so ResizeBegin and
            ' ResizeEnd always come in pairs.
            Me.OnResizeEnd(EventArgs.Empty)
        End If
        MyBase.OnMouseUp(e)
    End Sub

#End Region

    ''' <summary>
    ''' The rounded path of TPPanel: radius is the arc box size, clamped to the rectangle; zero or
    ''' less gives a plain rectangle.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal cornerFlags As Corners) As GraphicsPath
        ' The rectangle is shrunk by one pixel so that the right and bottom strokes fall inside
        ' the area. 300×100 becomes 299×99.
        r.Width -= 1
        r.Height -= 1
        ' The arc box can be no larger than the rectangle, so a tiny form still gets a valid path.
        If radius > r.Width Then radius = r.Width
        If radius > r.Height Then radius = r.Height
        Dim path As New GraphicsPath
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            ' Each arc box is radius by radius, so a radius of 8 draws a curve of about 4 pixels.
            ' The arcs run clockwise from the top left.
            If (cornerFlags And Corners.TopLeft) = Corners.TopLeft Then
                path.AddArc(r.Left, r.Top, radius, radius, 180.0F, 90.0F)
            Else
                ' A zero-length line adds the square corner point, so the figure still passes
                ' through a corner that is not rounded.
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If
            If (cornerFlags And Corners.TopRight) = Corners.TopRight Then
                path.AddArc((r.Right - radius), r.Top, radius, radius, 270.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If
            If (cornerFlags And Corners.BottomRight) = Corners.BottomRight Then
                path.AddArc((r.Right - radius), (r.Bottom - radius), radius, radius, 0.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If
            If (cornerFlags And Corners.BottomLeft) = Corners.BottomLeft Then
                path.AddArc(r.Left, (r.Bottom - radius), radius, radius, 90.0F, 90.0F)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            ' CloseFigure joins the bottom-left back to the start, which completes the left edge.
            path.CloseFigure()
        End If
        Return path
    End Function

End Class
