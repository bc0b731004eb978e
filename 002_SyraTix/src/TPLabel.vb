''' <summary>
''' A style-enabled label class, for use in DraleZa forms
''' </summary>
''' <remarks></remarks>
Public Class TPLabel
    Inherits System.Windows.Forms.Label

    Private WithEvents m_tpStyle As TPStyle

    ''' <summary>
    ''' create a TPLabel with the text color matched to the background color
    ''' used by DraleZa forms
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The shared style must be set before InitializeComponent and before the colour lookup
        ' below.
        m_tpStyle = TPStyle.GetInstance

        InitializeComponent()

        ' The text colour is chosen to contrast with the theme's form background.
        Dim labelColor As Color = TPStyle.TextColor(m_tpStyle.FormBackColor)
        If labelColor <> Me.ForeColor Then Me.ForeColor = labelColor
    End Sub

    Private Sub handleBackColorChanged(ByVal newColor As System.Drawing.Color) Handles m_tpStyle.BackColorChanged
        Dim labelColor As Color = TPStyle.TextColor(newColor)
        ' When the computed text colour equals the new background, ForeColor is left as it was.
        If labelColor <> newColor Then Me.ForeColor = labelColor
    End Sub

    Private Sub handleDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the WithEvents field detaches this label from the shared style.
        m_tpStyle = Nothing
    End Sub


End Class
