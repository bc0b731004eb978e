Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Represents a Panel control for displaying in the Options Screen to organize sub-options.
''' </summary>
Public Class GridPanel
    Inherits Panel

#Region " Variables "


#End Region

#Region " Properties "

    ''' <summary>
    ''' Sets the background color of the panel.
    ''' </summary>
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            ' Refresh repaints the panel at once so the gradient is redrawn over the new
            ' BackColor.
            Me.Refresh()
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The base OnPaint is not called, so Paint handlers are not raised; all drawing happens in
    ''' OnPaintBackground.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    ''' <summary>
    ''' Draws the rounded borders of the panel.
    ''' </summary>
    ''' <param name="oGraphics">Graphics area to draw the borders on.</param>
    ''' <param name="oBrush">Brush defining the color scheme of the borders</param>
    Public Sub DrawRoundRect(ByVal oGraphics As System.Drawing.Graphics, ByVal oBrush As System.Drawing.Brush)
        'drawing with the rectangles, and the radius of the corners
        Dim intHeight As Integer = Height
        ' The shape spans the full control size, so it scales with any resize that repaints.
        Dim intWidth As Integer = Width

        ' intVert is used as the x offset and intHor as the y offset; both stay 0, so the path
        ' starts at the control's top left corner.
        Dim intVert As Integer = 0
        Dim intHor As Integer = 0

        'create the radius for the edges of the button
        Dim intRad As Integer = intHeight / 4
        'draw the button shape
        Dim m_Path As New System.Drawing.Drawing2D.GraphicsPath

        'set the smoothing mode to antialias
        oGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        'create the outline of the path for the button shape
        m_Path.AddLine(intVert + intRad, intHor, intVert + intWidth - intRad, intHor)
        ' Each arc's bounding box is intRad square, so a corner spans intRad, not twice it;
        ' with Height 80, intRad is 20 and each corner fits a 20 by 20 box. The path joins
        ' each segment to the next with a straight line, so the gaps between the inset lines
        ' and the arcs close on their own.
        m_Path.AddArc((intVert + intWidth) - intRad, intHor, intRad, intRad, 270, 90)
        m_Path.AddLine(intVert + intWidth, intHor + intRad, intVert + intWidth, intHor + intHeight - intRad)
        m_Path.AddArc((intVert + intWidth) - intRad, (intHor + intHeight) - intRad, intRad, intRad, 0, 90)
        m_Path.AddLine(intVert + intWidth - intRad, intHor + intHeight, intVert + intRad, intHor + intHeight)
        m_Path.AddArc(intVert, (intHor + intHeight) - intRad, intRad, intRad, 90, 90)
        m_Path.AddLine(intVert, (intHor + intHeight) - intRad, intVert, intHor + intRad)
        m_Path.AddArc(intVert, intHor, intRad, intRad, 180, 90)
        ' Closes the figure from the last arc back to the first line so FillPath fills one
        ' solid shape.
        m_Path.CloseFigure()
        'draw the button onto the canvas
        oGraphics.FillPath(oBrush, m_Path)

    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Event that occurs when the background for the panel is painted.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        ' The base paints BackColor first, so the area outside the rounded corners shows
        ' BackColor.
        MyBase.OnPaintBackground(pevent)
        ' The bottom color takes the top color's alpha, so transparency stays the same from
        ' top to bottom while the color fades to dark gray.
        Dim bottomColor As Color = Color.FromArgb(oTransparentColor.A, 64, 64, 64)
        ' Vertical gradient over the client area, from TransparentColor at the top to the dark
        ' gray at the bottom.
        Dim oBrush As Brush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, oTransparentColor, bottomColor, Drawing2D.LinearGradientMode.Vertical)
        DrawRoundRect(pevent.Graphics, oBrush)
        oBrush.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Sets the default transparency color of the control.
    ''' </summary>
    Private oTransparentColor As Color = Color.Black
    Public Property TransparentColor() As Color
        Get
            Return oTransparentColor
        End Get
        Set(ByVal Value As Color)
            oTransparentColor = Value
            ' Refresh redraws the gradient at once with the new top color.
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Initializes a new instance of the GridPanel class.
    ''' </summary>
    Public Sub New()
        ' Double buffering avoids flicker while the gradient and rounded shape are repainted.
        DoubleBuffered = True
    End Sub

End Class


''' <summary>
''' Represents a standard button control, and overrides the OnPaint routine to draw an arrow on the button.
''' </summary>
Public Class GridButton
    Inherits Button

#Region " Variables "

    ''' <summary>
    ''' Initializes a new instance of the GridButton class.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' A non-selectable button cannot take the focus, so clicking it leaves the focus where
        ' it was.
        Me.SetStyle(ControlStyles.Selectable, False)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Defines the image type to appear in the button's graphic.
    ''' </summary>
    Public Enum ImageType
        None


        RightArrow

        LeftArrow

    End Enum

    Private eImageType As ImageType
    ''' <summary>
    ''' Sets the image to appear on the button.
    ''' </summary>
    <Description("Sets the image to appear on the button."), Category("Appearance")> _
    Public Property ButtonImage() As ImageType
        Get
            Return eImageType
        End Get
        Set(ByVal Value As ImageType)
            eImageType = Value
            ' Refresh redraws the button so the new arrow, or no arrow, shows at once.
            Me.Refresh()
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Smoothing is set on the shared Graphics, and the arrow is drawn after the base paint so
    ''' it sits on top of the button face.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Select Case eImageType
            Case ImageType.LeftArrow
                MyBase.OnPaint(e)
                Me.DrawArrow(e.Graphics)
            Case ImageType.RightArrow
                MyBase.OnPaint(e)
                Me.DrawArrow(e.Graphics)
            Case Else
                MyBase.OnPaint(e)
        End Select

    End Sub

    ''' <summary>
    ''' Draws a grid-mas style arrow either to the left or right
    ''' </summary>
    ''' <param name="oGraphics">Graphics area to draw the arrow on.</param>
    Private Sub DrawArrow(ByRef oGraphics As Graphics)
        Dim gpBody As New Drawing2D.GraphicsPath
        Dim oArrowBrush As New SolidBrush(Me.ForeColor)

        If Me.eImageType = ImageType.LeftArrow Then
            ' The body runs from 0.5 * Width - 2 to 0.75 * Width, reaching 2 pixels under the
            ' head so no gap shows; with a 40 by 40 button the body is x 18, y 15, 12 wide and
            ' 10 high.
            Dim rcBody As New Rectangle(0.5 * Width - 2, 0.375 * Height, 0.25 * Width + 2, 0.25 * Height)
            gpBody.AddRectangle(rcBody)

            oGraphics.FillPath(oArrowBrush, gpBody)

            gpBody.Dispose()
            gpBody = New Drawing2D.GraphicsPath
            ' The head's tip is one eighth in from the left, and its base is the vertical line
            ' at half width, from one quarter to three quarters of the height.
            Dim ptTail As New PointF(0.125 * Width, 0.5 * Height)
            Dim ptTop As New PointF(0.5 * Width, 0.25 * Height)
            Dim ptBottom As New PointF(0.5 * Width, 0.75 * Height)
            Dim ptsArrow() As PointF = {ptTail, ptTop, ptBottom}
            gpBody.AddPolygon(ptsArrow)

            oGraphics.FillPath(oArrowBrush, gpBody)
        ElseIf Me.eImageType = ImageType.RightArrow Then
            ' Mirror of the left arrow: the body ends at 0.5 * Width + 2, just past the head's
            ' base at half width.
            Dim rcBody As New Rectangle(0.25 * Width, 0.375 * Height, 0.25 * Width + 2, 0.25 * Height)
            gpBody.AddRectangle(rcBody)

            oGraphics.FillPath(oArrowBrush, gpBody)

            gpBody.Dispose()
            gpBody = New Drawing2D.GraphicsPath
            Dim ptTail As New PointF(0.875 * Width, 0.5 * Height)
            Dim ptTop As New PointF(0.5 * Width, 0.75 * Height)
            Dim ptBottom As New PointF(0.5 * Width, 0.25 * Height)
            Dim ptsArrow() As PointF = {ptTail, ptTop, ptBottom}
            gpBody.AddPolygon(ptsArrow)

            oGraphics.FillPath(oArrowBrush, gpBody)
        End If
        oArrowBrush.Dispose()
        gpBody.Dispose()
    End Sub

#End Region


End Class
