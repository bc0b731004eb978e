' Paints a panel whose background colors come from a shared TPStyle instance: a vertical gradient
' fill, optionally glossy, plus an optional rounded outline (the "pill") inset from the edges. The
' designer properties store drawing options and call Invalidate only when a value actually
' changes, and OnPaintBackground rebuilds every path and brush from the current fields on each
' paint. RoundRectangle builds the GraphicsPath shapes, while DarkenColor and LightenColor derive
' the shading colors from the back color. The StyleChanged handler and the VisibleChanged handler
' copy the style's FlatStyle setting into the gradient flags, and VisibleChanged also restyles
' non-panel child controls. The Disposed handler drops the style reference.
Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Design


#Region "TP Panel"
''' <summary>
''' Represents an override for the standard panel control
''' </summary>
Public Class TPPanel

    ''' <summary>
    ''' Bit flags that combine with Or; All is 15, the sum of the four corner bits 1+2+4+8, and
    ''' RoundRectangle tests each bit on its own.
    ''' </summary>
    <Flags()> _
    Public Enum TPFormCorners
        None = 0
        TopLeft = 1
        TopRight = 2
        BottomLeft = 4
        BottomRight = 8
        All = 15
    End Enum

    ' Internal member variables, defaults to this class

    Private contentRect As Rectangle
    Private m_DisplayText As String
    ''' <summary>
    ''' Passed to RoundRectangle as the size of each corner arc's bounding box, so the visible
    ''' rounding is about half this value.
    ''' </summary>
    Private m_CornerRadius As Integer = 8
    ''' <summary>
    ''' Height of the outline rectangle; OnPaintBackground ignores it when FillArea is set.
    ''' </summary>
    Private m_PillHeight As Integer = 8
    'define tp style object to style the forms from
    Private WithEvents m_tpStyle As TPStyle
    Private m_RoundCorners As TPFormCorners

    Private m_TextAlign As System.Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleRight
    Private m_DrawPill As Boolean = True
    Private m_FillArea As Boolean = False
    ''' <summary>
    ''' Backs PillInset: the gap between the control edges and the outline on the left, top and
    ''' right, and the top and bottom margin when FillArea is on.
    ''' </summary>
    Private m_BorderSize As Integer = 15
    Private m_GradientOffset As Integer = 0

    Private m_DrawGlossGradient As Boolean = True

    Private m_invertGradient As Boolean = False
    Private m_darkGradient As Boolean = False

    ''' <summary>
    ''' The shared style is fetched before InitializeComponent, so handlers that fire during
    ''' initialization already find m_tpStyle set.
    ''' </summary>
    Sub New()
        'set the style to be a singleton.
        m_tpStyle = TPStyle.GetInstance
        Me.InitializeComponent()

        ' UserPaint with AllPaintingInWmPaint routes all drawing through the paint overrides,
        ' double buffering avoids flicker, and ResizeRedraw repaints the whole control after every
        ' resize, because every shape depends on the client size.
        Me.SetStyle( _
            ControlStyles.AllPaintingInWmPaint Or _
            ControlStyles.ResizeRedraw Or _
             ControlStyles.UserPaint Or _
            ControlStyles.OptimizedDoubleBuffer, _
        True)
        ' Applies the flags just set with SetStyle.
        Me.UpdateStyles()

    End Sub


#Region "DesignerProperties"


    <Category("Appearance"), _
    Description("Defines thw height of the PillBox.")> _
    <System.ComponentModel.DefaultValue(8)> _
    Public Property PillHeight() As Integer
        Get
            Return Me.m_PillHeight
        End Get
        Set(ByVal Value As Integer)
            ' Setters skip Invalidate when the value is unchanged, which prevents needless
            ' repaints when the style handlers reassign the same values.
            If Me.m_PillHeight = Value Then Exit Property
            Me.m_PillHeight = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property
    <Category("Appearance"), _
    Description("Defines the X offset of the pill.")> _
    <System.ComponentModel.DefaultValue(0)> _
    Public Property PillGradientOffset() As Integer
        Get
            Return Me.m_GradientOffset
        End Get
        Set(ByVal Value As Integer)
            If Me.m_GradientOffset = Value Then Exit Property
            Me.m_GradientOffset = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    Description("Defines the border around the PillBox."), _
    System.ComponentModel.DefaultValue(15)> _
    Public Property PillInset() As Integer
        Get
            Return Me.m_BorderSize
        End Get
        Set(ByVal Value As Integer)
            If Me.m_BorderSize = Value Then Exit Property
            Me.m_BorderSize = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property


    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(30), _
    System.ComponentModel.Description("Draw the pill")> _
    Public Property DrawPill() As Boolean
        Get
            Return Me.m_DrawPill
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_DrawPill = Value Then Exit Property
            Me.m_DrawPill = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property
    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Draw the gradient fill")> _
    Public Property DrawGlossGradient() As Boolean
        Get
            Return Me.m_DrawGlossGradient
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_DrawGlossGradient = Value Then Exit Property
            Me.m_DrawGlossGradient = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property

    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
        System.ComponentModel.Description("Draw the gradient fill")> _
    Public Property DrawDarkGradient() As Boolean
        Get
            Return Me.m_darkGradient
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_darkGradient = Value Then Exit Property
            Me.m_darkGradient = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property
    <Category("Appearance"), _
    DefaultValue(False), _
    System.ComponentModel.Description("Draw the gradient fill upsidedown")> _
    Public Property InvertDrawGradientFill() As Boolean
        Get
            Return Me.m_invertGradient
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_invertGradient = Value Then Exit Property
            Me.m_invertGradient = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property


    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(30), _
    System.ComponentModel.Description("Fill the entire form with the pill")> _
    Public Property FillArea() As Boolean
        Get
            Return Me.m_FillArea
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_FillArea = Value Then Exit Property
            Me.m_FillArea = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Determines the radius of the corners of the RoundedPanel control.
    ''' </summary>
    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(8), _
    System.ComponentModel.Description("Defines the radius of the controls RoundedCorners.")> _
    Public Property CornerRadius() As Integer
        Get
            Return Me.m_CornerRadius
        End Get
        Set(ByVal Value As Integer)
            If Me.m_CornerRadius = Value Then Exit Property
            Me.m_CornerRadius = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Sets the PillText to be displayed in the face of the RoundedPanel control.
    ''' </summary>
    <Category("Appearance"), _
    Description("Gets/sets the display text."), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property PillText() As String
        Get
            Return Me.m_DisplayText
        End Get
        Set(ByVal Value As String)
            If Me.m_DisplayText = Value Then Exit Property
            Me.m_DisplayText = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Sets the corners of the RoundedPanel control to round.
    ''' </summary>
    <Category("Appearance"), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Visible), _
    System.ComponentModel.Editor(GetType(RoundCornersEditor), GetType(UITypeEditor)), _
    Description("Gets/sets the corners of the control to round."), _
    DefaultValue(GetType(TPFormCorners), "None")> _
    Public Property RoundCorners() As TPFormCorners
        Get
            Return Me.m_RoundCorners
        End Get
        Set(ByVal Value As TPFormCorners)
            If Me.m_RoundCorners = Value Then Exit Property
            Me.m_RoundCorners = Value
            ' Force the control to be redrawn
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Set/Get the alignment of the text in the face of the control.
    ''' </summary>
    <Category("Appearance"), _
    System.ComponentModel.DefaultValue(GetType(ContentAlignment), "MiddleRight"), _
    Description("The alignment of the text that will be displayed in the face of the control.")> _
    Public Property TextAlign() As ContentAlignment
        Get
            Return Me.m_TextAlign
        End Get
        Set(ByVal Value As ContentAlignment)
            ' Validate value
            If Not [Enum].IsDefined(GetType(ContentAlignment), Value) Then
                Throw New _
                    InvalidEnumArgumentException("value", Value, GetType(ContentAlignment))
            End If
            If Me.m_TextAlign = Value Then Exit Property
            Me.m_TextAlign = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "Overrides"

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        'allow users to set the transparent background so they can overlay the panels
        If Me.BackColor = Color.Transparent Then
            MyBase.OnPaintBackground(pevent)
        Else
            ' Every opaque paint overwrites BackColor with the style's FormBackColor, so any other
            ' opaque BackColor is replaced at the next paint. Transparent survives because that
            ' branch skips this line.
            Me.BackColor = m_tpStyle.FormBackColor
            'cover from back color
            Dim brush1 As SolidBrush = New SolidBrush(Me.BackColor)
            pevent.Graphics.Clear(Me.BackColor)
            brush1.Dispose()
            pevent.Graphics.SmoothingMode = SmoothingMode.AntiAlias

            ' Draw the body and border of the pill
            Dim b As New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2)
            Dim b2 As New Rectangle(Me.ClientRectangle.X - 1, Me.ClientRectangle.Y - 1, Me.ClientRectangle.Width + 2, Me.ClientRectangle.Height + 2)

            ' Example: a back color channel of 200 becomes 180 in insideColor (less 10%) and 150
            ' in outsideColor (less 25%). In gradientInsideColor it becomes 214, because 55 * 25 /
            ' 100 = 13.75 rounds to 14.
            Dim insideColor As Color = DarkenColor(Me.BackColor, 10)
            Dim outsideColor As Color = DarkenColor(Me.BackColor, 25)

            Dim gradientInsideColor As Color = LightenColor(Me.BackColor, 25)
            Dim gradientOutsideColor As Color = LightenColor(Me.BackColor, 50)
            'set the gradient colors
            Dim Color3 As Color = gradientInsideColor
            Dim Color4 As Color = outsideColor
            ' Half the enlarged height plus the offset: a 100-pixel client gives 102 / 2 = 51, so
            ' an offset of 5 makes b 56 pixels tall.
            b.Height = b.Height / 2 + Me.PillGradientOffset
            Dim pillBox As GraphicsPath = Me.RoundRectangle(b2, 0, TPFormCorners.All)
            Dim pillHalfBox As GraphicsPath = Me.RoundRectangle(b, 0, TPFormCorners.All)
            Dim outlinePath As GraphicsPath
            'draw Pill outline
            Dim drawHeight As Integer = Me.m_PillHeight
            ' With FillArea the outline spans the client height minus both insets: a height of 100
            ' with inset 15 gives 70.
            If Me.FillArea Then drawHeight = Me.ClientRectangle.Height - (2 * Me.PillInset)
            ' For a 200-pixel-wide client with inset 15 this gives c = (14, 14, 172, drawHeight).
            ' It is inset from the enlarged rectangle b2, not from the client rectangle.
            Dim c As Rectangle = New Rectangle(b2.X + Me.PillInset, b2.Y + Me.PillInset, b2.Width - (Me.PillInset * 2), drawHeight)

            ' Only the outline uses a non-zero radius; both fill paths are built with radius 0 and
            ' are plain rectangles.
            outlinePath = Me.RoundRectangle(c, m_CornerRadius, TPFormCorners.All)
            'declare gradient fill
            Dim brush2 As LinearGradientBrush = New LinearGradientBrush(Me.ClientRectangle, Me.BackColor, gradientOutsideColor, LinearGradientMode.Vertical)
            Dim PillGradientBrush As LinearGradientBrush = New LinearGradientBrush(b2, gradientOutsideColor, gradientInsideColor, LinearGradientMode.Vertical)
            Dim brush3 As LinearGradientBrush = New LinearGradientBrush(b, Me.BackColor, insideColor, LinearGradientMode.Vertical)
            Dim pillFillBrush As LinearGradientBrush = New LinearGradientBrush(c, outsideColor, gradientOutsideColor, LinearGradientMode.Vertical)
            'declare blending area
            Dim blend1 As Blend = New Blend
            With blend1
                .Positions = New Single() {0.0F, 0.3F, 0.7F, 1.0F}
                .Factors = New Single() {0.0F, 0.0F, 1.0F, 1.0F}
            End With
            PillGradientBrush.Blend = blend1

            If Me.DrawGlossGradient Then

                ' Gloss blend: near the end color by 10% of the height, held to 20%, back near the
                ' start color by 30%, held to 80%, then fully the end color at the bottom. This
                ' gives a bright band near the top.
                blend1 = New Blend
                With blend1
                    .Positions = New Single() {0.0F, 0.1F, 0.2F, 0.3F, 0.8F, 1.0F}
                    .Factors = New Single() {0.0F, 0.9F, 0.9F, 0.1F, 0.1F, 1.0F}
                End With
                brush2.Blend = blend1

                ' Using disposes this temporary path. The other paths are disposed explicitly at
                ' the end of the method.
                Using clientPath As GraphicsPath = Me.RoundRectangle(Me.ClientRectangle, 0, TPFormCorners.All)
                    pevent.Graphics.FillPath(brush2, clientPath)
                End Using
                ' Painted after the client fill, so it draws on top over the same area.
                pevent.Graphics.FillPath(PillGradientBrush, pillBox)
            Else
                ' The gloss brush is disposed before brush2 is reassigned, so it is not lost
                ' undisposed.
                brush2.Dispose()
                ' Color3 equals gradientInsideColor, so the four branches use the same two colors.
                ' The lighter one (lightened 25%) is on top when DrawDarkGradient and
                ' InvertDrawGradientFill are equal, and the darker one (darkened 10%) is on top
                ' when they differ.
                If Me.DrawDarkGradient Then
                    If Me.InvertDrawGradientFill Then
                        brush2 = New LinearGradientBrush(Me.ClientRectangle, Color3, insideColor, LinearGradientMode.Vertical)
                    Else
                        brush2 = New LinearGradientBrush(Me.ClientRectangle, insideColor, Color3, LinearGradientMode.Vertical)
                    End If
                Else
                    If Me.InvertDrawGradientFill Then
                        brush2 = New LinearGradientBrush(Me.ClientRectangle, insideColor, gradientInsideColor, LinearGradientMode.Vertical)
                    Else
                        brush2 = New LinearGradientBrush(Me.ClientRectangle, gradientInsideColor, insideColor, LinearGradientMode.Vertical)
                    End If

                End If
                ' In this branch the order is reversed from the gloss branch: the pill gradient
                ' goes first, and brush2 is painted over the same b2 area.
                pevent.Graphics.FillPath(PillGradientBrush, pillBox)
                Using b2Path As GraphicsPath = Me.RoundRectangle(b2, 0, TPFormCorners.All)
                    pevent.Graphics.FillPath(brush2, b2Path)
                End Using

            End If

            ' A pen made from a brush is one pixel wide. Inset alignment keeps the stroke inside
            ' the outline path, and its color follows pillFillBrush down the height of c.
            If Me.DrawPill Then
                Dim pen2 As Object = New Pen(pillFillBrush)
                pen2.Alignment = Drawing2D.PenAlignment.Inset
                pevent.Graphics.DrawPath(pen2, outlinePath)
                pen2.Dispose()
            End If
            ' Every brush and path created above is released on each paint, since all of them are
            ' rebuilt from scratch on the next one.
            brush2.Dispose()
            PillGradientBrush.Dispose()
            brush3.Dispose()
            pillFillBrush.Dispose()
            pillBox.Dispose()
            pillHalfBox.Dispose()
            outlinePath.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' All drawing happens in OnPaintBackground; this override only calls the base.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

#End Region

    ''' <summary>
    ''' A flat style turns gloss and inversion off and dark on, so the fill runs from darker at the
    ''' top to lighter at the bottom. A non-flat style turns gloss on, which skips the flat branch
    ''' altogether.
    ''' </summary>
    Private Sub tpstyleChanged() Handles m_tpStyle.StyleChanged
        'gradient colors
        Me.DrawGlossGradient = Not m_tpStyle.FlatStyle
        ' Each assignment goes through the property setter, so a change triggers a repaint.
        Me.InvertDrawGradientFill = Not m_tpStyle.FlatStyle
        Me.DrawDarkGradient = m_tpStyle.FlatStyle
    End Sub
    Private Sub updateControlStyle()
        ' Only direct children are visited. Panel children and anything nested inside them are
        ' left for the style object to skip.
        For Each c As Control In Me.Controls
            If TypeOf (c) Is Panel Then

            Else
                m_tpStyle.StyleControl(c)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Gets the drawing path for the control.
    ''' </summary>
    ''' <param name="r">Controls area.</param>
    ''' <param name="radius">Radius of corners.</param>
    ''' <param name="corners">Corners to round.</param>
    ''' <returns>Drawing path for the control.</returns>
    Private Function RoundRectangle(ByVal r As Rectangle, ByVal radius As Integer, ByVal corners As TPFormCorners) As GraphicsPath
        ' Trimming one pixel keeps the right and bottom edges of the path inside the rectangle,
        ' since Right and Bottom lie one past the last pixel.
        r.Width -= 1
        r.Height -= 1
        ' The arc box is clamped to the rectangle's size: a radius of 8 in a 5-pixel-high
        ' rectangle becomes 5.
        If radius > r.Width Then radius = r.Width
        If radius > r.Height Then radius = r.Height
        Dim path As New GraphicsPath
        ' Radius 0 or less gives a plain rectangle path, and the corner flags are ignored.
        If radius <= 0 Then
            path.AddRectangle(r)
        Else
            ' Top Left corner
            If (corners And TPFormCorners.TopLeft) = TPFormCorners.TopLeft Then
                ' Arcs run clockwise from the left side (180 degrees) to the top (270 degrees).
                ' Each arc's box is radius by radius, so the rounding itself is radius / 2.
                path.AddArc(r.Left, r.Top, radius, radius, 180.0F, 90.0F)
            Else
                ' A zero-length line adds the sharp corner point, so CloseFigure joins straight
                ' edges through it.
                path.AddLine(r.Left, r.Top, r.Left, r.Top)
            End If
            ' Top Right corner
            If (corners And TPFormCorners.TopRight) = TPFormCorners.TopRight Then
                path.AddArc((r.Right - radius), r.Top, radius, radius, 270.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Top, r.Right, r.Top)
            End If
            ' Bottom right corner
            If (corners And TPFormCorners.BottomRight) = TPFormCorners.BottomRight Then
                path.AddArc((r.Right - radius), (r.Bottom - radius), radius, radius, 0.0F, 90.0F)
            Else
                path.AddLine(r.Right, r.Bottom, r.Right, r.Bottom)
            End If
            ' Bottom left corner
            If (corners And TPFormCorners.BottomLeft) = TPFormCorners.BottomLeft Then
                path.AddArc(r.Left, (r.Bottom - radius), radius, radius, 90.0F, 90.0F)
            Else
                path.AddLine(r.Left, r.Bottom, r.Left, r.Bottom)
            End If
            ' Closing the figure adds the final edge from the bottom-left corner back to the
            ' top-left start.
            path.CloseFigure()
        End If
        Return path
    End Function

    ''' <summary>
    ''' Darkens a Color by the given percent.
    ''' </summary>
    ''' <param name="colorIn">Color to darken</param>
    ''' <param name="percent">Percent to darken</param>
    ''' <returns>Color</returns>
    Private Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Percent must lie between 0 and 100; otherwise ArgumentOutOfRangeException is thrown.
        If percent < 0 OrElse percent > 100 _
        Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        ' Subtracting a share of the channel itself keeps the result between 0 and 255: for R =
        ' 200 and 10%, CInt(2 * 10) = 20, giving 180. Alpha is kept unchanged.
        Dim r As Integer = colorIn.R - CInt((colorIn.R / 100) * percent)
        Dim g As Integer = colorIn.G - CInt((colorIn.G / 100) * percent)
        Dim b As Integer = colorIn.B - CInt((colorIn.B / 100) * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Lightens a Color by the given percent.
    ''' </summary>
    ''' <param name="colorIn">Color to lighten</param>
    ''' <param name="percent">Percent to lighten</param>
    ''' <returns>Color</returns>
    Private Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        If percent < 0 OrElse percent > 100 _
        Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        ' Adds a share of the distance to 255, so the result never exceeds 255: for R = 200 and
        ' 50%, CInt(0.55 * 50) = CInt(27.5) = 28 by banker's rounding, giving 228.
        Dim r As Integer = colorIn.R + CInt(((255 - colorIn.R) / 100) * percent)
        Dim g As Integer = colorIn.G + CInt(((255 - colorIn.G) / 100) * percent)
        Dim b As Integer = colorIn.B + CInt(((255 - colorIn.B) / 100) * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Runs on both show and hide. Unlike tpstyleChanged, it leaves DrawDarkGradient unchanged.
    ''' </summary>
    Private Sub TPPanel_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        'update component
        Me.DrawGlossGradient = Not m_tpStyle.FlatStyle
        Me.InvertDrawGradientFill = Not m_tpStyle.FlatStyle

        Me.updateControlStyle()
    End Sub
    ''' <summary>
    ''' Setting a WithEvents field to Nothing removes its Handles subscription, so the shared style
    ''' no longer holds a reference to this disposed panel.
    ''' </summary>
    Private Sub handleDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the WithEvents field detaches this panel from the shared style.
        m_tpStyle = Nothing
    End Sub

End Class
#End Region ' TP Panel
