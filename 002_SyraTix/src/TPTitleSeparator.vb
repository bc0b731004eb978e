''' <summary>
''' A label that draws a horizontal rule after its text, at mid-height, running to the control's
''' right edge. The rule is either a solid line or a gradient fading to transparent. Setting
''' LineThickness or Gradient repaints it. The line is drawn in the control's ForeColor, which
''' TPStyle.StyleControl sets for this type from the form background.
''' </summary>
Public Class TPTitleSeparator
    Inherits TPLabel

    Private _LineThickness As Double = 1
    Private _Gradient As Boolean = False

    <ComponentModel.Description("Defines the thickness of the line that follows the title. Valid values between 0 and 20.")> _
    <ComponentModel.DefaultValue(1)> _
    <ComponentModel.Category("Appearance")> _
    Public Property LineThickness() As Double
        Get
            Return _LineThickness
        End Get
        Set(ByVal value As Double)
            ' Values outside the range above 0 up to 20 are ignored silently, with no error and no
            ' repaint, so 0 itself is rejected.
            If (value > 0 AndAlso value <= 20) Then
                _LineThickness = value
                Refresh()
            End If
        End Set
    End Property

    <ComponentModel.DefaultValue(False)> _
    <ComponentModel.Description("Defines whether the control is drawn with a solid line or a gradient.")> _
    <ComponentModel.Category("Appearance")> _
    Public Property Gradient() As Boolean
        Get
            Return _Gradient
        End Get
        Set(ByVal value As Boolean)
            _Gradient = value
            Refresh()
        End Set
    End Property


    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)

        Me.BackColor = Color.Transparent
        Me.TextAlign = ContentAlignment.MiddleLeft
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim penDark As Color = TPStyle.DarkenColor(TPStyle.GetInstance.FormBackColor, 10)
        Dim pen As Color = TPStyle.DarkenColor(TPStyle.GetInstance.FormBackColor, 25)
        Dim penLight As Color = TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 25)
        Dim penLightest As Color = TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 60)

        ' The base background is painted first so the line is drawn on top of it.
        MyBase.OnPaintBackground(e)

        Dim size As SizeF = e.Graphics.MeasureString(Me.Text, Me.Font)
        Dim AnchorPoint As PointF
        Dim OffsetFromText As PointF
        Dim margin = 3
        Dim offset = 0
        ' The end point works out to X = Width. Example: a control 200 wide with text 60 wide
        ' draws from 63 to 200. If the text is wider than the control, both points lie past the
        ' right edge and nothing shows.
        offset = Me.Width - size.Width - margin
        AnchorPoint = New PointF(size.Width + margin, CSng(Me.Height / 2))
        OffsetFromText = New PointF(AnchorPoint.X + offset, AnchorPoint.Y)
        If (Not _Gradient) Then
            Dim pn As New Pen(Me.ForeColor)
            pn.Width = _LineThickness
            e.Graphics.DrawLine(pn, AnchorPoint, OffsetFromText)
            pn.Dispose()
        Else
            ' The gradient runs from ForeColor at the text end to transparent at the right edge.
            Dim linGrBrush As _
                  New System.Drawing.Drawing2D.LinearGradientBrush(AnchorPoint, OffsetFromText, Me.ForeColor, Color.Transparent)
            Dim pn As New Pen(linGrBrush)
            pn.Width = _LineThickness
            e.Graphics.DrawLine(pn, AnchorPoint, OffsetFromText)
            pn.Dispose()
            linGrBrush.Dispose()
        End If

    End Sub

End Class
