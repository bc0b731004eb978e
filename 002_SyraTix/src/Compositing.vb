Namespace Compositing

    ''' <summary>
    ''' Compared with TPStyle.ShowbarDrawGradient, which is CInt of a Boolean (-1 or 0).
    ''' </summary>
    Public Enum Gradients
        NOGRADIENT = 0
    End Enum

End Namespace
