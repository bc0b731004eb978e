''' <summary>
''' Singleton class used to track the Form Background Color and Tab Color for AnyWhere
''' </summary>
''' <remarks></remarks>
Public Class TPStyle

    ''' <summary>
    ''' Holds the one shared instance; it stays Nothing until the first GetInstance call builds it.
    ''' </summary>
    Private Shared m_Instance As TPStyle = Nothing
    Private m_UseDefaults As Boolean = True
    ''' <summary>
    ''' Set by the field initializer, then overwritten in the constructor through FormBackColor with
    ''' DEFAULT_BG_COLOR, so this system-based value is never returned by the getter.
    ''' </summary>
    Private m_BackColor As Color = DarkenColor(SystemColors.ActiveCaption, SB_ROUND)
    ''' <summary>
    ''' Starts fully transparent. Because the setter rejects any alpha below 255, it cannot be set
    ''' back to transparent once it has been changed.
    ''' </summary>
    Private m_ButtonBackColor As Color = Color.FromArgb(0, 0, 0, 0)

    ''' <summary>
    ''' SB_ROUND serves both as the showbar corner radius and as the 50 percent passed to
    ''' DarkenColor and LightenColor below.
    ''' </summary>
    Private Const SB_ROUND As Integer = 50
    Private Const SB_SQUARE As Integer = 8
    Private m_FlatStyle As Boolean = False
    Private m_ShowbarCornerRadius As Integer = SB_ROUND
    Private m_ShowbarDrawGradient As Boolean = True
    Private m_LoginDarkGradient As Boolean = False
    Private m_FontFamily As String = "Tahoma"

    Private m_ControlBackground As Color
    Private m_ControlForeground As Color

    ''' <summary>
    ''' Each channel of 20 darkened by 10 percent gives 20 - CInt(2.0) = 18, so the default is (255,
    ''' 18, 18, 18). It is opaque, so the FormBackColor setter accepts it. It is a public shared
    ''' field, so assigning it changes what a later UseDefaults = True applies.
    ''' </summary>
    Public Shared DEFAULT_BG_COLOR = DarkenColor(Color.FromArgb(255, 20, 20, 20), 10)

    Event BackColorChanged(ByVal newColor As Color)
    Event StyleChanged()
    ''' <summary>
    ''' Builds the instance on first use and switches FlatStyle on. That sets the showbar and login
    ''' flags and raises StyleChanged before any caller could have subscribed. Every later call
    ''' returns the same object.
    ''' </summary>
    Public Shared Function GetInstance() As TPStyle
        If (m_Instance Is Nothing) Then
            m_Instance = New TPStyle()
            m_Instance.FlatStyle = True
        End If
        Return m_Instance
    End Function

    ''' <summary>
    ''' Returns the system background color
    ''' </summary>
    Public ReadOnly Property SystemBackgroundColor As Color
        Get
            ' Recomputed from the current system caption color on each read, independent of
            ' FormBackColor.
            Return DarkenColor(SystemColors.ActiveCaption, SB_ROUND)
        End Get
    End Property

    ''' <summary>
    ''' Set and Get UseDefaults
    ''' </summary>
    ''' <value>Boolean</value>
    Public Property UseDefaults() As Boolean
        Get
            Return m_UseDefaults
        End Get
        Set(ByVal value As Boolean)
            ' Turning defaults on resets FormBackColor to DEFAULT_BG_COLOR and so raises
            ' BackColorChanged. Turning them off keeps the current color.
            m_UseDefaults = value
            If (m_UseDefaults = True) Then
                FormBackColor = DEFAULT_BG_COLOR
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set and Get Background Color
    ''' </summary>
    ''' <value>Color</value>
    Public Property FormBackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            'check for transparent
            If value.A >= 255 Then
                ' Any alpha below 255 is dropped silently with no event. An opaque value raises
                ' BackColorChanged even when it equals the current color. The control colors
                ' derived in the constructor are not recomputed here.
                m_BackColor = value
                RaiseEvent BackColorChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set and Get Button Background Color
    ''' </summary>
    ''' <value>Color</value>
    Public Property ButtonBackColor() As Color
        Get
            Return m_ButtonBackColor
        End Get
        Set(ByVal value As Color)
            ' Same opacity rule as FormBackColor, but no event is raised.
            If value.A >= 255 Then
                m_ButtonBackColor = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' returns either Black or White based on the background color of the text area
    ''' </summary>
    ''' <param name="NewColor"></param>
    ''' <returns></returns>
    ''' <remarks>Not sure if this should be public</remarks>
    Public Shared Function TextColor(ByVal NewColor As Color) As Color
        ' ToArgb packs A, R, G and B into a signed 32-bit value, so every opaque color is negative
        ' and its value rises mostly with red. The default (255, 18, 18, 18) gives -15592942,
        ' which is below the threshold, so White. Color.White gives -1, so Black. A value of 0 is
        ' transparent black and also gets White.
        If (NewColor.ToArgb < -8000000) OrElse (NewColor.ToArgb = 0) Then
            Return Color.White
        Else
            Return Color.Black
        End If
    End Function

    ''' <summary>
    ''' Lightens a solid black icon to a solid white icon
    ''' </summary>
    ''' <param name="oldImage"></param>
    ''' <returns>lighter version of the image</returns>
    ''' <remarks>Sorry, no semitransparency here</remarks>
    Public Shared Function LightenImage(ByVal oldImage As System.Drawing.Image) As System.Drawing.Image
        ' A null image passes straight through. The copy leaves the caller's image unchanged.
        ' Every pixel of the copy takes white RGB and keeps its own alpha, so only the alpha shape
        ' survives.
        If oldImage Is Nothing Then Return oldImage
        Dim newImage As New System.Drawing.Bitmap(oldImage)
        Return BitmapToHue2(newImage, Color.White)
    End Function

    ''' <summary>
    ''' Darkens a solid white icon to a solid black icon
    ''' </summary>
    ''' <param name="oldImage"></param>
    ''' <returns>darker version of the image</returns>
    ''' <remarks>Sorry, no semitransparency here</remarks>
    Public Shared Function DarkenImage(ByVal oldImage As System.Drawing.Image) As System.Drawing.Image
        ' Same as LightenImage, but the copy takes black RGB.
        If oldImage Is Nothing Then Return oldImage
        Dim newImage As New System.Drawing.Bitmap(oldImage)
        Return BitmapToHue2(newImage, Color.Black)
    End Function

    Public Shared Function CreateShadow(ByVal oldImage As System.Drawing.Image) As System.Drawing.Image
        If oldImage Is Nothing Then Return oldImage
        Dim newImage As New System.Drawing.Bitmap(oldImage)
        ' Tints the copy with the form color moved halfway toward white, read from the shared
        ' instance at call time.
        Return BitmapToHue2(newImage, LightenColor(GetInstance().FormBackColor, SB_ROUND))
    End Function

    Public Shared Function IsDarkBackground(ByVal NewColor As Color) As Boolean
        ' Uses the same test as TextColor, so it returns True exactly when TextColor returns
        ' White; the two must change together.
        If (NewColor.ToArgb < -8000000) OrElse (NewColor.ToArgb = 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Property FlatStyle() As Boolean
        Get
            Return m_FlatStyle
        End Get
        Set(ByVal value As Boolean)
            ' Both branches set the same corner radius, so only the two gradient flags differ:
            ' flat turns the login dark gradient on and the showbar gradient off. StyleChanged
            ' fires on every set, and StyleControl reads this flag to choose its styling branch.
            m_FlatStyle = value
            If (m_FlatStyle) Then
                m_ShowbarCornerRadius = SB_ROUND
                m_LoginDarkGradient = True
                m_ShowbarDrawGradient = False
            Else
                m_ShowbarCornerRadius = SB_ROUND
                m_LoginDarkGradient = False
                m_ShowbarDrawGradient = True
            End If
            RaiseEvent StyleChanged()
        End Set
    End Property

    Public ReadOnly Property ShowbarCornerRadius As Integer
        Get
            Return m_ShowbarCornerRadius
        End Get

    End Property

    Public ReadOnly Property ShowbarDrawGradient As Integer
        Get
            ' CInt of a Boolean gives -1 for True and 0 for False, so callers should test for
            ' nonzero rather than 1.
            Return CInt(m_ShowbarDrawGradient)
        End Get

    End Property

    Public ReadOnly Property LoginInfoUseDarkGradient As Boolean
        Get
            Return m_LoginDarkGradient
        End Get

    End Property

    Public Shared Function DarkenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Each channel loses percent of its own value, so it stays within 0 to 255, and alpha is
        ' kept. Example: 200 at 25 percent gives 200 - CInt(50.0) = 150. CInt rounds halves to
        ' even.
        If percent < 0 OrElse percent > 100 Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R - CInt(colorIn.R / 100 * percent)
        Dim g As Integer = colorIn.G - CInt(colorIn.G / 100 * percent)
        Dim b As Integer = colorIn.B - CInt(colorIn.B / 100 * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    Public Shared Function LightenColor(ByVal colorIn As Color, ByVal percent As Integer) As Color
        ' Each channel closes percent of its gap to 255, so 100 percent gives white and 0 leaves
        ' the color unchanged. Example: 55 at 50 percent gives 55 + CInt(100.0) = 155.
        If percent < 0 OrElse percent > 100 Then Throw New ArgumentOutOfRangeException("percent")
        Dim a As Integer = colorIn.A
        Dim r As Integer = colorIn.R + CInt((255 - colorIn.R) / 100 * percent)
        Dim g As Integer = colorIn.G + CInt((255 - colorIn.G) / 100 * percent)
        Dim b As Integer = colorIn.B + CInt((255 - colorIn.B) / 100 * percent)
        Return Color.FromArgb(a, r, g, b)
    End Function

    ''' <summary>
    ''' Recolors the bitmap in place and returns a new copy. The hue is scaled by a brightness
    ''' fraction taken as (R + R + G) / 3 over 255. Example: a pixel (255, 255, 0) gives 255,
    ''' fraction 1, so the full hue; a black pixel stays black. Alpha is kept.
    ''' </summary>
    Private Shared Function BitmapToHue(ByVal oBitmap As Bitmap, ByVal oHue As Color) As System.Drawing.Bitmap
        For i As Integer = 0 To oBitmap.Width - 1
            For y As Integer = 0 To oBitmap.Height - 1
                Dim oPixel As Color = oBitmap.GetPixel(i, y)
                Dim nPixel As Double = (CInt(oPixel.R) + oPixel.R + oPixel.G) / 3
                Dim fPixel As Double = nPixel / 255.0
                Dim rPixel As Byte = CByte((oHue.R * fPixel))
                Dim gPixel As Byte = CByte((oHue.G * fPixel))
                Dim bPixel As Byte = CByte((oHue.B * fPixel))
                oBitmap.SetPixel(i, y, Color.FromArgb(oPixel.A, rPixel, gPixel, bPixel))
            Next y
        Next i
        Return New Bitmap(oBitmap)
    End Function

    ''' <summary>
    ''' Overwrites the passed bitmap in place, giving every pixel the hue's RGB with the pixel's own
    ''' alpha, and returns that same bitmap. The public callers pass a fresh copy, so their source
    ''' image is untouched.
    ''' </summary>
    Private Shared Function BitmapToHue2(ByVal oBitmap As Bitmap, ByVal oHue As Color) As System.Drawing.Bitmap
        For i As Integer = 0 To oBitmap.Width - 1
            For y As Integer = 0 To oBitmap.Height - 1
                Dim oPixel As Color = oBitmap.GetPixel(i, y)
                Dim nPixel As Double = (CInt(oPixel.R) + oPixel.R + oPixel.G) / 3
                Dim fPixel As Double = nPixel / 255.0
                Dim rPixel As Byte = oHue.R
                Dim gPixel As Byte = oHue.G
                Dim bPixel As Byte = oHue.B
                oBitmap.SetPixel(i, y, Color.FromArgb(oPixel.A, rPixel, gPixel, bPixel))
            Next y
        Next i
        Return oBitmap
    End Function
    ''' <summary>
    ''' Field initializers run first. Then FormBackColor is set through the property, which raises
    ''' BackColorChanged while no handlers are attached yet. The control background is derived once
    ''' from that color: 18 lightened by 25 percent is 18 + CInt(59.25) = 77, giving (77, 77, 77).
    ''' </summary>
    Sub New()
        'set the initial background color
        FormBackColor = DEFAULT_BG_COLOR
        m_ControlBackground = LightenColor(FormBackColor, 25)
        m_ControlForeground = Color.White
    End Sub


    Public Property ControlBackColor() As Color
        Get
            Return m_ControlBackground
        End Get
        Set(ByVal value As Color)
            ' Only opaque colors are accepted; any other value is ignored.
            If value.A >= 255 Then
                m_ControlBackground = value
            End If
        End Set
    End Property

    Public Property ControlForeColor() As Color
        Get
            Return m_ControlForeground
        End Get
        Set(ByVal value As Color)
            If value.A >= 255 Then
                m_ControlForeground = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applies the base control colors first and then type-specific overrides, so later assignments
    ''' win. In flat style, text inputs get a background 25 percent lighter than the form instead of
    ''' ControlBackColor, and CheckBoxes become transparent only there. The Object casts rely on
    ''' late binding to reach BorderStyle.
    ''' </summary>
    Public Sub StyleControl(ByRef control As System.Windows.Forms.Control)
        control.BackColor = ControlBackColor
        control.ForeColor = ControlForeColor
        If TypeOf control Is TPTitleSeparator Then
            control.Font = New Font(control.Font.FontFamily, 9.75F, FontStyle.Bold, control.Font.Unit)
            ' A White text color means a dark form, so the separator text moves 90 percent toward
            ' white. With the default channel of 18 this is 18 + CInt(213.3) = 231. On a light
            ' form it moves 90 percent toward black.
            If TextColor(FormBackColor) = Color.White Then
                control.ForeColor = LightenColor(FormBackColor, 90)
            Else
                control.ForeColor = DarkenColor(FormBackColor, 90)
            End If
            ' Runs after the bold font is made, so the family is replaced while the 9.75 point
            ' bold size and style are kept.
            UpdateFont(control)
        End If

        If TypeOf control Is TPButton Then
            Dim button As TPButton = control
            ' Buttons get square corners on every side, whatever the showbar radius is.
            button.CornerRadius = 0
            button.RoundCorners = Corners.All
        End If

        If FlatStyle Then
            If TypeOf control Is Label Or TypeOf control Is CheckBox Then
                control.BackColor = Color.Transparent
                UpdateFont(control)
            End If

            If TypeOf control Is TTNumericTextBox Or TypeOf control Is TextBox Or TypeOf control Is ListView Or TypeOf control Is ListBox Then
                Dim obj As Object = control
                obj.BorderStyle = BorderStyle.FixedSingle
                obj.BackColor = LightenColor(FormBackColor, 25)
                UpdateFont(control)
            End If
        Else
            If TypeOf control Is TTNumericTextBox Or TypeOf control Is TextBox Or TypeOf control Is ListView Or TypeOf control Is ListBox Then
                Dim obj As Object = control
                obj.BorderStyle = BorderStyle.FixedSingle
                UpdateFont(control)
            End If
            If TypeOf control Is Label Then
                control.BackColor = Color.Transparent
                UpdateFont(control)
            End If
        End If
    End Sub

    Public Property DefaultFontFamily() As String
        Get
            Return m_FontFamily
        End Get
        Set(ByVal value As String)
            ' No check is made here; UpdateFont builds fonts from whatever name is stored.
            m_FontFamily = value
        End Set
    End Property

    Public Sub UpdateFont(ByRef control As System.Windows.Forms.Control)
        Dim newFont As Font = control.Font
        ' A new Font is made only when the family name differs, and it keeps the old size, style,
        ' unit and character set.
        If newFont.FontFamily.Name <> DefaultFontFamily Then
            newFont = New Font(DefaultFontFamily, newFont.Size, newFont.Style, newFont.Unit, newFont.GdiCharSet)
            control.Font = newFont
        End If
    End Sub
End Class
