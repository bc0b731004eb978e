''' <summary>
''' Floating control bar laid over the presentation window. It lets the presenter switch between
''' full screen and windowed mode, and minimize or restore the main window. Mode changes go to the
''' presentation form passed to the constructor, and Expanded tracks the mode so the toggle button
''' shows the matching icon.
''' </summary>
Public Class frmPresMenu

    Private oPresentationForm As frmPresentation

    Public Sub New(ByVal oPresentation As frmPresentation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oPresentationForm = oPresentation

    End Sub

    ''' <summary>
    ''' True means full screen. The setter swaps the toggle icon, so the icon always reflects the
    ''' stored value.
    ''' </summary>
    Private windowExpanded As Boolean = True
    Public Property Expanded() As Boolean
        Get
            Return windowExpanded
        End Get
        Set(ByVal value As Boolean)
            windowExpanded = value
            If (windowExpanded) Then
                Me.btnWindowMode.Image = My.Resources.presentation_min
            Else
                Me.btnWindowMode.Image = My.Resources.presentation_max
            End If
        End Set
    End Property

    Private Sub frmPresMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ChangeOpacity(True)
        m_ofrmMain.TopMost = True
    End Sub

    Private Sub btnShowbar_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowbar.MouseEnter, btnWindowMode.MouseEnter, Me.MouseEnter
        Me.ChangeOpacity(False)
    End Sub

    Private Sub btnShowbar_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowbar.MouseLeave, btnWindowMode.MouseLeave, Me.MouseLeave
        Me.ChangeOpacity(True)
    End Sub

    Private Sub btnWindowMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWindowMode.Click
        Me.oPresentationForm.ChangeWindowMode()
        ' Flipped after the mode change so the icon follows the window's new state.
        Me.Expanded = Not Me.Expanded
    End Sub

    ''' <summary>
    ''' The bar is faded (0.3) while the pointer is away and nearly opaque (0.8) while it is over
    ''' the bar or either button, through the shared enter and leave handlers.
    ''' </summary>
    Private Sub ChangeOpacity(ByVal bLighten As Boolean)
        If (bLighten) Then
            Me.Opacity = 0.3
        Else
            Me.Opacity = 0.8
        End If
    End Sub

    Private Sub btnShowbar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowbar.Click
        If (m_ofrmMain.WindowState = FormWindowState.Minimized) Then
            m_ofrmMain.WindowState = FormWindowState.Normal
            btnShowbar.Selected = True
            ' ShowDialog blocks, so the main window is made topmost again only after the question
            ' editor closes.
            If Not m_ofrmQuestionEditor Is Nothing Then m_ofrmQuestionEditor.ShowDialog()
            m_ofrmMain.TopMost = True
        Else
            btnShowbar.Selected = False
            m_ofrmMain.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmPresMenu_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If (m_ofrmMain.WindowState = FormWindowState.Minimized) Then
            Me.btnShowbar.Selected = False
        Else
            Me.btnShowbar.Selected = True
        End If
    End Sub
End Class
