' Paints a custom form background in colours taken from the shared TPStyle instance.
' OnPaintBackground first fills the style's back colour. It then draws either a two-layer gloss
' gradient or a single vertical gradient, picked by the gloss, dark and invert flags, and finishes
' with a one-pixel outline. All shades are derived from the back colour by DarkenColor and
' LightenColor, and every path comes from RoundRectangle. The flags follow the style: flat style
' overrides them on each paint, and the StyleChanged handler resets two of them.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Public Class TPForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The values are powers of two, so corners combine with Or and are tested with And.
    ''' </summary>
    <Flags()> _
 Public Enum TPFormCorners
        [None] = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        ''' <summary>
        ''' 1 + 2 + 4 + 8 = 15, which sets all four corner bits.
        ''' </summary>
        All = (TopLeft + TopRight + BottomLeft + BottomRight)
    End Enum

    ''' <summary>
    ''' Passed as the arc size to RoundRectangle for the inner border path.
    ''' </summary>
    Private m_CornerRadius As Integer = 2
    ''' <summary>
    ''' Recomputed on every paint from the client height, so this initial value is overwritten
    ''' before use.
    ''' </summary>
    Private m_PillHeight As Integer = 8
    Private m_BorderSize As Integer = 2
    ''' <summary>
    ''' Added to half the base height to set where the top gloss layer ends.
    ''' </summary>
    Private m_GradientOffset As Integer = 0
    Private m_RoundCorners As TPFormCorners
    Private WithEvents m_tpStyle As TPStyle = TPStyle.GetInstance
    ''' <summary>
    ''' Read from the shared style when the field is initialised, so gloss starts off when the style
    ''' is flat.
    ''' </summary>
    Private m_DrawGlossGradient As Boolean = Not m_tpStyle.FlatStyle
    Private m_invertGradient As Boolean = m_tpStyle.FlatStyle
    Private m_darkGradient As Boolean = True


    ''' <summary>
    ''' The style flags below give flicker-free, double-buffered custom painting, and ResizeRedraw
    ''' repaints the whole form on every resize.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
              ControlStyles.ResizeRedraw Or _
              ControlStyles.UserPaint Or _
              ControlStyles.OptimizedDoubleBuffer, _
              True)
        Me.UpdateStyles()
    End Sub

    ''' <summary>
    ''' Get/Set if the gradient fill is drawn
    ''' </summary>
    <Category("Appearance"), Description("Draw the gradient fill"), DefaultValue(True)> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return m_DrawGlossGradient
        End Get
        Set(ByVal value As Boolean)
            ' The early return matters because OnPaintBackground assigns these properties on every
            ' flat-style paint. Without it, each paint would call Invalidate and queue another
            ' paint.
            If m_DrawGlossGradient = value Then
                Return
            End If

            m_DrawGlossGradient = value

            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Get/Set if the gradient fill is darkened
    ''' </summary>
    <Category("Appearance"), Description("Draw the gradient fill"), DefaultValue(True)> _
    Public Property DrawDarkGradient() As Boolean
        Get
            Return m_darkGradient
        End Get
        Set(ByVal value As Boolean)
            If m_darkGradient = value Then
                Return
            End If

            m_darkGradient = value

            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Get/Set if the gradient fill is drawn upsidedown
    ''' </summary>
    <Category("Appearance"), Description("Draw the gradient fill upsidedown"), DefaultValue(False)> _
    Public Property InvertDrawGradientFill() As Boolean
        Get
            Return m_invertGradient
        End Get
        Set(ByVal value As Boolean)
            If m_invertGradient = value Then
                Return
            End If

            m_invertGradient = value

            Me.Invalidate()
        End Set
    End Property


    Protected Overrides Sub OnPaintBackground(ByVal pevent As PaintEventArgs)

        ' A zero-sized client area would give LinearGradientBrush an empty rectangle, which it
        ' rejects with an exception.
        If Me.ClientRectangle.Width = 0 Or Me.ClientRectangle.Height = 0 Then
            Return
        End If
        ' make sure flat style implies it's light and no gloss
        If m_tpStyle.FlatStyle Then
            InvertDrawGradientFill = True
            DrawGlossGradient = False
            DrawDarkGradient = False
        End If

        Me.BackColor = m_tpStyle.FormBackColor

        Dim solidbrush As New SolidBrush(BackColor)
        pevent.Graphics.FillRectangle(solidbrush, Me.Bounds)
        solidbrush.Dispose()

        ' Example with BackColor (200,100,0): colorA is (180,90,0), colorB is (150,75,0), colorC
        ' is (214,139,64) and colorD is (228,178,128).
        Dim colorA As Color = DarkenColor(Me.BackColor, 10)
        Dim colorB As Color = DarkenColor(Me.BackColor, 25)
        Dim colorC As Color = LightenColor(Me.BackColor, 25)
        Dim colorD As Color = LightenColor(Me.BackColor, 50)

        Dim upperLeftColor As Color = colorC
        Dim lowerLeftColor As Color = colorB

        ' Grows the client rectangle by one pixel on every side, so a 300x200 client becomes
        ' (-1,-1,302,202).
        Dim rectBase As Rectangle = Me.ClientRectangle
        rectBase.X -= 1
        rectBase.Y -= 1
        rectBase.Width += 2
        rectBase.Height += 2

        Dim rectTop As Rectangle = rectBase
        ' Half of 202 is 101, plus the offset. For an odd height such as 203, 101.5 rounds to the
        ' even 102.
        rectTop.Height = CType((rectBase.Height / 2 + m_GradientOffset), Integer)

        ' A radius of 0 makes RoundRectangle return a plain rectangle.
        Dim pathOuterBounds As GraphicsPath = Me.RoundRectangle(rectBase, 0, TPFormCorners.All)
        Dim pathTopHalf As GraphicsPath = Me.RoundRectangle(rectTop, 0, TPFormCorners.All)

        ' With a border size of 2, a 200-pixel client gives an inner height of 196.
        m_PillHeight = Me.ClientRectangle.Height - (2 * m_BorderSize)

        Dim rectInnerBorderBounds As Rectangle = New Rectangle(rectBase.X + m_BorderSize, rectBase.Y + m_BorderSize, rectBase.Width - (m_BorderSize * 2), m_PillHeight)
        Dim pathInnerBounds As GraphicsPath = Me.RoundRectangle(rectInnerBorderBounds, m_CornerRadius, TPFormCorners.All)

        Dim gradientBrushBrush As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, colorD, LinearGradientMode.Vertical)
        Dim gradientBrushLightTop As LinearGradientBrush = New LinearGradientBrush(rectBase, colorD, Me.BackColor, LinearGradientMode.Vertical)
        Dim gradientBrushTopHalf As LinearGradientBrush = New LinearGradientBrush(rectBase, colorD, colorC, LinearGradientMode.Vertical)

        Dim blend As New Blend
        With blend
            ' The blend holds the start colour for the first 30%, ramps between 30% and 70%, and
            ' holds the end colour for the last 30%.
            .Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
            .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
        End With

        gradientBrushLightTop.Blend = blend

        ' The top-half brush spans the full base rectangle but fills only the upper path, so its
        ' colour reaches only about halfway from colorD to colorC.
        If Me.DrawGlossGradient Then
            pevent.Graphics.FillPath(gradientBrushLightTop, pathOuterBounds)
            pevent.Graphics.FillPath(gradientBrushTopHalf, pathTopHalf)
        Else
            ' The initial brush is disposed before the variable is reassigned, so it is not
            ' leaked.
            gradientBrushBrush.Dispose()
            ' Brush colours run top to bottom: dark and inverted is C to B, dark is B to C, light
            ' and inverted is A to C, light is C to A. Flat style therefore gets colorA at the top
            ' and colorC at the bottom.
            If Me.DrawDarkGradient Then
                If Me.InvertDrawGradientFill Then
                    gradientBrushBrush = New LinearGradientBrush(Me.ClientRectangle, colorC, colorB, LinearGradientMode.Vertical)
                Else
                    gradientBrushBrush = New LinearGradientBrush(Me.ClientRectangle, colorB, colorC, LinearGradientMode.Vertical)
                End If
            Else
                If Me.InvertDrawGradientFill Then
                    gradientBrushBrush = New LinearGradientBrush(Me.ClientRectangle, colorA, colorC, LinearGradientMode.Vertical)
                Else
                    gradientBrushBrush = New LinearGradientBrush(Me.ClientRectangle, colorC, colorA, LinearGradientMode.Vertical)
                End If
            End If

            Using pathClientFill As GraphicsPath = Me.RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
                pevent.Graphics.FillPath(gradientBrushBrush, pathClientFill)
            End Using
        End If

        gradientBrushTopHalf.Dispose()
        gradientBrushLightTop.Dispose()
        gradientBrushBrush.Dispose()

        upperLeftColor = Color.FromArgb(255, colorC.R, colorC.G, colorC.B)

        ' The outline fades from white to colorB with the same 30/70 blend.
        Dim CurvePen As New LinearGradientBrush(Me.ClientRectangle, Color.White, lowerLeftColor, LinearGradientMode.Vertical)
        CurvePen.Blend = blend
        Dim pen As New Pen(CurvePen)
        pen.Width = 1.0F
        ' RoundRectangle shrinks the rectangle by one pixel, so the right and bottom edges of the
        ' outline fall on the last visible pixel row and column.
        Using pathClientOutline As GraphicsPath = Me.RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
            pevent.Graphics.DrawPath(pen, pathClientOutline)
        End Using
        pen.Dispose()
        CurvePen.Dispose()


        Dim drawingComplete As Boolean = False

        Do While Not drawingComplete AndAlso _
            rectBase.Width >= 1 AndAlso rectBase.Height >= 1

            ' Each IsVisible result maps to 1 or 0, and the And is 1 only when all four corners
            ' lie inside the outer path. Inflate shrinks rectBase until that holds or it
            ' collapses.
            drawingComplete = (If(pathOuterBounds.IsVisible(rectBase.Left, rectBase.Top), 1, 0) And If(pathOuterBounds.IsVisible(rectBase.Right, rectBase.Top), 1, 0) And If(pathOuterBounds.IsVisible(rectBase.Left, rectBase.Bottom), 1, 0) And If(pathOuterBounds.IsVisible(rectBase.Right, rectBase.Bottom), 1, 0)) = 1
            rectBase.Inflate(-1, -1)
        Loop

        pathOuterBounds.Dispose()
        pathTopHalf.Dispose()
        pathInnerBounds.Dispose()

    End Sub

#Region " Generate Round Border Path "

    ''' <summary>
    ''' Width and height lose one pixel so that Right and Bottom land on the last pixel inside r.
    ''' The radius is used as the arc's bounding-box size and is clamped to fit: a 10x10 rectangle
    ''' with radius 20 becomes 9x9 with radius 9. Corners run clockwise from top-left, and unrounded
    ''' corners add a zero-length line so the path still passes through the square corner.
    ''' </summary>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TPFormCorners) As GraphicsPath

        r.Width -= 1
        r.Height -= 1

        If radius > r.Width Then
            radius = r.Width
        End If

        If radius > r.Height Then
            radius = r.Height
        End If

        Dim path As New GraphicsPath()

        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            If (corners And TPFormCorners.TopLeft) = TPFormCorners.TopLeft Then
                path.AddArc(r.Left, r.Top, radius, radius, 180, 90)
            Else
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If

            If (corners And TPFormCorners.TopRight) = TPFormCorners.TopRight Then
                path.AddArc(r.Right - radius, r.Top, radius, radius, 270, 90)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If

            If (corners And TPFormCorners.BottomRight) = TPFormCorners.BottomRight Then
                path.AddArc(r.Right - radius, r.Bottom - radius, radius, radius, 0, 90)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If

            If (corners And TPFormCorners.BottomLeft) = TPFormCorners.BottomLeft Then
                path.AddArc(r.Left, r.Bottom - radius, radius, radius, 90, 90)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If

            path.CloseFigure()
        End If
        Return path
    End Function

#End Region

#Region " Color Manipulation Functions "

    ''' <summary>
    ''' Method that reduces the amount of light in a color or makes it darker.
    ''' </summary>
    ''' <param name="colorIn">Color to be darkened.</param>
    ''' <param name="percent">Number between 0 and 100 that specifies the amount 
    ''' to darken the color.</param>
    ''' <returns>Parameter color darkened the specified percent.</returns>
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Example: R=200 at 25% gives 200/100*25 = 50, so the result is 150. Since at most the
        ' channel itself is subtracted, results stay within 0 to 255.
        If (percent < 0) OrElse (percent > 100) Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        ' Get alpha value of color
        Dim alpha As Integer = colorIn.A

        ' Darken red, green and blue by the given percent
        Dim red As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        Dim green As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
        Dim blue As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)

        ' Return the new darkened color
        Return Color.FromArgb(alpha, red, green, blue)
    End Function


    ''' <summary>
    ''' Method that increases the amount of light in a color or makes it brighter.
    ''' </summary>
    ''' <param name="colorIn">Color to be brightened.</param>
    ''' <param name="percent">Number between 0 and 100 that specifies the amount 
    ''' to brighten the color.</param>
    ''' <returns>Parameter color brightened the specified percent.</returns>
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If (percent < 0) OrElse (percent > 100) Then
            Throw New ArgumentOutOfRangeException("percent")
        End If

        ' Get alpha value of color
        Dim alpha As Integer = colorIn.A

        ' Brighten red, green and blue by the given percent
        Dim red As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        Dim green As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        Dim blue As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)

        ' Return the new brightened color
        Return Color.FromArgb(alpha, red, green, blue)
    End Function

#End Region

    ''' <summary>
    ''' Both setters invalidate only on a change, so this repaints only when a flag actually flips.
    ''' </summary>
    Private Sub tpstyleChanged() Handles m_tpStyle.StyleChanged
        DrawGlossGradient = Not m_tpStyle.FlatStyle
        InvertDrawGradientFill = Not m_tpStyle.FlatStyle
    End Sub

    Private Sub updateControlStyle()
        Dim c As Control
        ' Only direct children are visited, so controls inside a Panel are not styled, and Panels
        ' themselves are skipped.
        For Each c In Me.Controls
            If Not TypeOf c Is System.Windows.Forms.Panel Then
                m_tpStyle.StyleControl(c)
            End If
        Next
    End Sub


    Private Sub handleDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the WithEvents field detaches this form from the shared style.
        m_tpStyle = Nothing
    End Sub

End Class
