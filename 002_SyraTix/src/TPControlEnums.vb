''' <summary>
''' Corners of a TPButton to round. Each corner is its own bit, so corners combine with Or; the
''' RoundCornersEditor parses the member names.
''' </summary>
<Flags()> _
Public Enum Corners
    None = 0
    TopLeft = 1
    TopRight = 2
    BottomLeft = 4
    BottomRight = 8
    All = 15
End Enum

''' <summary>
''' The state a TPButton paints.
''' </summary>
Public Enum CustomButtonState
    Normal
    Hot
    Pressed
    Focused
    Disabled
End Enum

''' <summary>
''' The colour a TPButton recolours its image to when AutoAdjustImageColor is False.
''' </summary>
Public Enum DefaultImageColor
    Black
    White
End Enum

''' <summary>
''' Window state kept by TPFormInfo across runs; stored as a number.
''' </summary>
Public Enum TPWindowState
    Normal = 0
    Minimized
    Maximized
    FullScreen
    Docked
End Enum
