''' <summary>
''' Supplies menu and tool-strip colours based on the shared TPStyle back colour. The renderer
''' passes a TPColorTable to the professional renderer, which then reads its overridden colours.
''' Each property queries TPStyle.GetInstance on every call, so the colours follow the current style
''' at render time, and flat style switches several of them.
''' </summary>
Public Class TPMenuRenderer
    Inherits ToolStripProfessionalRenderer

    Public Sub New()
        MyBase.New(New TPColorTable())
    End Sub

End Class

Friend Class TPColorTable
    Inherits ProfessionalColorTable
    Public Overrides ReadOnly Property MenuItemSelected() As System.Drawing.Color
        Get
            ' When the style is not flat, the selected-item colour has zero alpha, which makes it
            ' fully transparent.
            Return If(TPStyle.GetInstance.FlatStyle, _
                TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 75), _
                Color.FromArgb(0, 0, 0, 0))
        End Get
    End Property
    Public Overrides ReadOnly Property MenuBorder() As System.Drawing.Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 25)
        End Get
    End Property
    Public Overrides ReadOnly Property MenuItemBorder() As System.Drawing.Color
        Get
            ' The border is lighter than the back colour in flat style and darker otherwise.
            Return If(TPStyle.GetInstance.FlatStyle, _
                TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 50), _
                TPStyle.DarkenColor(TPStyle.GetInstance.FormBackColor, 25))
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientBegin() As System.Drawing.Color
        Get
            ' With the gradient middle and end lightened by 20 and 30, the image margin in
            ' non-flat style runs from dark to light.
            Return If(TPStyle.GetInstance.FlatStyle, _
                TPStyle.GetInstance.FormBackColor, TPStyle.DarkenColor(TPStyle.GetInstance.FormBackColor, 60))
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientMiddle() As System.Drawing.Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 20)
        End Get
    End Property
    Public Overrides ReadOnly Property ImageMarginGradientEnd() As System.Drawing.Color
        Get
            Return TPStyle.LightenColor(TPStyle.GetInstance.FormBackColor, 30)
        End Get
    End Property

End Class
