' Shows the session, channel, IR or simulated status as large centered text on a panel that can
' dock under the main form. Dragging uses the grab offset and width that MouseDown records;
' MouseMove then either moves the form or docks it, and MouseUp ends the drag. PerformDock saves
' the size limits and the pre-dock size into oMin, oMax and oRevert, and Undock restores them.
' While docked, width follows the main form and height is width times aspect_ratio. Paint picks
' the text and the ratio, then steps the font size until the text fills most of the width.
Imports SyraTix.TPResponseSources
Imports SyraTix.Globalization
Imports SyraTix.TPSettings
Imports SyraTix.TPLoginInfo
Imports System.Runtime.InteropServices

Namespace TPLoginInfo
Public Class frmLoginInfo

    Public WithEvents oChannelManager As TPChannelManager
    Private WithEvents oStyle As TPStyle = TPStyle.GetInstance


    ''' <summary>
    ''' Matches the Win32 RECT that WM_SIZING passes through LParam, so the field order left, top,
    ''' right, bottom must stay as it is for PtrToStructure and StructureToPtr.
    ''' </summary>
    Public Structure Rect
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure
    Enum eTopOrBottom
        Top
        Bottom
        Ignore
    End Enum

    Enum eLeftOrRight
        Left
        Right
        Center
        Ignore
    End Enum

    Dim sessionLabel As String
    Dim channelLabel As String
    Dim irLabel As String
    Dim simlulatedLabel As String
    Dim noResponseSourceLabel As String

    Dim m_SessionID As String
    Dim m_ChannelIDs As String
    Dim m_Simulated As Boolean
    Dim m_IR As Boolean
    Dim oFont As System.Drawing.Font

    Private moved As Boolean = False
    Private bInitialized As Boolean = False

    ''' <summary>
    ''' Cursor offset inside the form at mouse-down. MouseMove subtracts it from the screen position
    ''' so the form keeps its grab point.
    ''' </summary>
    Private MDX As Integer
    Private MDY As Integer
    Private MDWidth As Integer

    Private STARTPOS As Point

    ''' <summary>
    ''' Size limits and size saved when docking and restored by Undock. An oRevert width of 0 means
    ''' no size was saved.
    ''' </summary>
    Private oMin As Size
    Private oMax As Size
    Private oRevert As Size

    ''' <summary>
    ''' Form width at mouse-down, used by the right-edge dock test. Zero means no drag is in
    ''' progress.
    ''' </summary>
    Private iOriginalWidth As Integer = 0

    Private bDocked As Boolean = False
    Public bPutBackFocus As Boolean = False

    Private bBackgroundMode As Boolean = True
    Private sMessage As String = "Test Message"

    Private fontBrush As Brush = Brushes.White

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1

    Private Const HT_CAPTION As Integer = &H2

    ''' <summary>
    ''' Font pixel size stored by the Resize handler. Paint uses it for ypos.
    ''' </summary>
    Private iSize As Integer = 30
    ''' <summary>
    ''' Height-to-width ratio. Paint sets it to 0.3 for two-line text and 0.2 for one line, and the
    ''' docking, activation and WM_SIZING code size the form with it.
    ''' </summary>
    Private aspect_ratio As Double = 0.3

    Private ReadOnly Property ResizeRegion() As Region
        Get
            ' 20-pixel square at the bottom-right corner, relative to the form's own width and
            ' height.
            Dim ResizeRect As New Rectangle(Me.Width - 20, Me.Height - 20, 20, 20)
            Return New Region(ResizeRect)
        End Get
    End Property

    ''' <summary>
    ''' Reverses PerformDock. It restores the saved limits and, if one was saved, the pre-dock size,
    ''' lets the form resize and fall behind other windows, tells the main form, and records Normal
    ''' as the state to restore.
    ''' </summary>
    Public Sub Undock()

        bDocked = False
        Me.MaximumSize = oMax
        Me.MinimumSize = oMin
        If oRevert.Width <> 0 Then
            Me.Size = oRevert
        End If
        Me.TopMost = False
        Me.Resizable = True

        ControlModule.m_ofrmMain.UndockCI()
        TPFormInfo.FormData(Name).DefaultState = TPWindowState.Normal
    End Sub


    Private Sub frmLoginInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Left-button drags move the form unless a border resize is under way. While near the dock
        ' point, the form docks instead of moving.
        If e.Button = Windows.Forms.MouseButtons.Left And Not IsResizing Then


            ' A move with no prior MouseDown seeds the offsets and width from this event.
            If iOriginalWidth = 0 Then
                frmLoginInfo_MouseDown(sender, e)
            End If

            Dim pt As Point
            Dim canDock As Boolean


            pt = MousePosition

            pt.Offset(MDX * -1, MDY * -1)

            canDock = False

            ' Docks when the form's top is within 6 pixels of the main form's bottom and either
            ' its left edge or its right edge lines up with the matching half of the main form.
            ' Example: Bottom 500, Left 100, Width 400, pt (95, 503) gives a Y gap of 3 and an X
            ' gap of -5, and 95 is left of the midpoint 300, so it docks.
            If pt.Y - ControlModule.m_ofrmMain.Bottom < 7 AndAlso pt.Y - ControlModule.m_ofrmMain.Bottom > -7 Then
                If (pt.X - ControlModule.m_ofrmMain.Left) > -7 And pt.X < ControlModule.m_ofrmMain.Left + ControlModule.m_ofrmMain.Width / 2 Then
                    canDock = True
                ElseIf pt.X + iOriginalWidth - ControlModule.m_ofrmMain.Right < 7 And pt.X + iOriginalWidth > ControlModule.m_ofrmMain.Left + ControlModule.m_ofrmMain.Width / 2 Then
                    canDock = True
                End If
            End If

            If canDock Then
                Call PerformDock()
            Else
                ' Moving away from the dock point while docked undocks, which restores the
                ' pre-dock size.
                Me.Location = pt
                If bDocked Then
                    Undock()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Places the form under the main form and registers it with the main form. WharfResized then
    ''' fixes the width and height. A repeat call while docked only records Docked again as the
    ''' default state.
    ''' </summary>
    Public Sub PerformDock()
        If Not bDocked Then
            Me.Left = ControlModule.m_ofrmMain.Left
            Me.Top = ControlModule.m_ofrmMain.Top + ControlModule.m_ofrmMain.Height

            ' Saved before WharfResized overwrites MinimumSize and MaximumSize with the fixed
            ' docked size.
            oMin = Me.MinimumSize
            oMax = Me.MaximumSize
            oRevert = Me.Size

            ControlModule.m_ofrmMain.DockCI(Me)
            Me.TopMost = True
            WharfResized(ControlModule.m_ofrmMain)

            bDocked = True
            Me.Resizable = False
        End If

        TPFormInfo.FormData(Name).DefaultState = TPWindowState.Docked

    End Sub


    ''' <summary>
    ''' Skipped while resizing so that a border drag does not also move the form.
    ''' </summary>
    Private Sub frmLoginInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Not IsResizing Then

            MDX = e.X
            MDY = e.Y
            iOriginalWidth = Me.Width
        End If

    End Sub


    Private Sub frmLoginInfo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' Clearing the width ends the drag, so the next move reseeds the offsets.
            iOriginalWidth = 0
        End If

    End Sub

    ''' <summary>
    ''' Keeps at least 20 pixels of the form on the working area horizontally. Vertically, Top stays
    ''' between the working-area top and WorkingArea.Height minus 20. Example: Left 0, Width 1920,
    ''' form width 300 at Left -290 has its right edge at 10, so it moves to -280. The result is
    ''' stored as the default location.
    ''' </summary>
    Private Sub ValidatePosition()
        Dim oScreen As Screen

        oScreen = My.Computer.Screen

        If Me.Top > oScreen.WorkingArea.Height - 20 Then
            Me.Top = oScreen.WorkingArea.Height - 20
        End If

        If Me.Top < oScreen.WorkingArea.Top Then
            Me.Top = oScreen.WorkingArea.Top
        End If

        If (Me.Left + Me.Width) < (oScreen.WorkingArea.Left + 20) Then
            Me.Left = (oScreen.WorkingArea.Left - Me.Width) + 20
        End If

        If Me.Left > (oScreen.WorkingArea.Left + oScreen.WorkingArea.Width) - 20 Then
            Me.Left = (oScreen.WorkingArea.Left + oScreen.WorkingArea.Width) - 20
        End If

        TPFormInfo.FormData(Name).DefaultLoc = Me.Location

    End Sub

    ''' <summary>
    ''' Sets the minimum and maximum both to the new size, so the docked form cannot be resized by
    ''' hand. Example: parent width 400 at ratio 0.3 gives a size of 400 by 120.
    ''' </summary>
    Public Sub WharfResized(ByVal Parent As Form)


        Me.Top = Parent.Top + Parent.Height
        Me.Left = Parent.Left

        Dim oSize As Size

        oSize.Width = Parent.Width
        oSize.Height = oSize.Width * aspect_ratio
        Me.MinimumSize = oSize
        Me.MaximumSize = oSize

        Me.Size = oSize

        bPutBackFocus = True
    End Sub

    ''' <summary>
    ''' Follows the main form's moves without changing size.
    ''' </summary>
    Public Sub WharfMoved(ByVal Parent As Form)
        Me.Left = Parent.Left
        Me.Top = Parent.Top + Parent.Height
    End Sub

    ''' <summary>
    ''' The session and channel labels get a trailing space because Paint appends the IDs directly
    ''' after them.
    ''' </summary>
    Public Sub SetFormText()

        sessionLabel = TPLanguage.DISPLAYTEXT("RWW-SessionID") + " "
        channelLabel = TPLanguage.DISPLAYTEXT("Channels") + " "
        irLabel = TPLanguage.DISPLAYTEXT("IROnly")
        simlulatedLabel = TPLanguage.DISPLAYTEXT("Simulated")
        noResponseSourceLabel = TPLanguage.DISPLAYTEXT("NoResponseSource")

    End Sub


    ''' <summary>
    ''' Hides the panel, unchecks the menu item and clears the saved display setting, so the panel
    ''' stays off.
    ''' </summary>
    Private Sub frmLoginInfo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        frmMain.mnuLoginInfo.Checked = False
        Me.Visible = False
        TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.DisplayConnectInfo = False
    End Sub

    Private Property BackgroundMode() As Boolean

        Get
            Return bBackgroundMode
        End Get
        Set(ByVal Value As Boolean)
            bBackgroundMode = Value
            Me.Refresh()
            If bBackgroundMode Then
            End If
        End Set
    End Property


    Public ReadOnly Property IsDocked() As Boolean
        Get
            Return bDocked
        End Get
    End Property

    Public Property Message() As String
        Get
            Return sMessage
        End Get
        Set(ByVal Value As String)
            sMessage = Value
            Me.Refresh()
        End Set
    End Property
    Public Property SessionID() As String
        Get
            Return m_SessionID
        End Get
        Set(ByVal Value As String)
            m_SessionID = Value
            Me.Refresh()
        End Set
    End Property
    Public Property ChannelIDs() As String
        Get
            Return m_ChannelIDs
        End Get
        Set(ByVal Value As String)
            m_ChannelIDs = Value
            Me.Refresh()
        End Set
    End Property
    Public Property UsingIR() As Boolean
        Get
            Return m_IR
        End Get
        Set(ByVal Value As Boolean)
            m_IR = Value
            Me.Refresh()
        End Set
    End Property
    Public Property UsingSimulated() As Boolean
        Get
            Return m_Simulated
        End Get
        Set(ByVal Value As Boolean)
            m_Simulated = Value
            Me.Refresh()
        End Set
    End Property


    ''' <summary>
    ''' On each paint, chooses the text, sets the ratio, corrects the height, and then scales the
    ''' font.
    ''' </summary>
    Private Sub frmLoginInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim bAutoScale As Boolean = False
        Dim iNewWidth As Integer
        Dim sFormText As String
        Dim fmt As New StringFormat()

        ' Visibility follows sMessage: a blank or missing message hides the form.
        If sMessage Is Nothing OrElse Trim(sMessage) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If

        fmt.Alignment = StringAlignment.Center
        fmt.LineAlignment = StringAlignment.Center

        Dim oSize As SizeF = e.Graphics.MeasureString(sMessage, oFont, New PointF(10, 10), fmt)

        Dim bSimulated As Boolean = ResponseDevices.Simulated
        Dim bHaveSession As Boolean = If(m_SessionID Is Nothing OrElse m_SessionID Is "", False, True)
        Dim bHaveChannel As Boolean = If(m_ChannelIDs Is Nothing OrElse m_ChannelIDs Is "", False, True)
        Dim bUsingIR As Boolean = ResponseDevices.UsingIR
        Dim xpos = CInt(Me.Width / 2 - 5)
        Dim ypos = 5 + (CInt(Me.ClientRectangle.Height / 2) - iSize)

        ' Priority is simulated, then channels, then IR, then session alone. The text becomes two
        ' lines only when a session accompanies channels or IR.
        If bSimulated Then
            sFormText = simlulatedLabel
        ElseIf bHaveChannel Then
            If bHaveSession Then
                sFormText = sessionLabel & m_SessionID & vbCrLf & channelLabel & m_ChannelIDs
            Else
                sFormText = channelLabel & m_ChannelIDs
            End If
        ElseIf bUsingIR Then
            If bHaveSession Then
                sFormText = sessionLabel & m_SessionID & vbCrLf & irLabel
            Else
                sFormText = irLabel
            End If
        ElseIf bHaveSession Then
            sFormText = sessionLabel & m_SessionID
        Else
            sFormText = noResponseSourceLabel
        End If

        ' Example: a 400-wide form becomes 120 high for two lines and 80 high for one.
        If sFormText.Contains(vbCrLf) Then
            aspect_ratio = 0.3
        Else
            aspect_ratio = 0.2
        End If

        iNewWidth = 0
        iNewWidth = Me.Width * aspect_ratio
        If iNewWidth <> Me.Height Then
            ' While docked, the minimum and maximum must change along with the size, or the new
            ' height would be clamped back.
            If bDocked Then
                Dim oNewSize As Size = Me.Size
                oNewSize.Height = iNewWidth
                Me.MaximumSize = oNewSize
                Me.MinimumSize = oNewSize
                Me.Size = oNewSize
            Else

                Me.Height = iNewWidth
            End If
        End If


        oSize = e.Graphics.MeasureString(sFormText, oFont, New PointF(1000, 1000), fmt)
        ' Grows the font one pixel at a time until the text is at least 80% of the form width,
        ' then shrinks it until the text is at most 90%, stopping at size 1. Each replaced font is
        ' disposed because oFont is owned here. Example: a 400-wide form ends with text 320 to 360
        ' wide.
        Do While oSize.Width / Me.Width < 0.8
            Dim oOldFont As System.Drawing.Font = oFont
            oFont = New System.Drawing.Font(oFont.FontFamily, oFont.Size + 1, oFont.Style, GraphicsUnit.Pixel)
            oOldFont.Dispose()
            oSize = e.Graphics.MeasureString(sFormText, oFont, New SizeF(1000, 1000))
        Loop

        Do While oSize.Width / Me.Width > 0.9 AndAlso oFont.Size > 1
            Dim oOldFont As System.Drawing.Font = oFont
            oFont = New System.Drawing.Font(oFont.FontFamily, oFont.Size - 1, oFont.Style, GraphicsUnit.Pixel)
            oOldFont.Dispose()
            oSize = e.Graphics.MeasureString(sFormText, oFont, New SizeF(1000, 1000))
        Loop
        ' Drawn around the form's center with the centered StringFormat.
        e.Graphics.DrawString(sFormText, oFont, fontBrush, CInt(Me.Width / 2 - 5), CInt(Me.Height / 2), fmt)

    End Sub


    ''' <summary>
    ''' Saves the designer's size limits as the Undock fallback, registers this instance, loads the
    ''' labels, and picks a text color that contrasts with the style background.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        oMax = Me.MaximumSize
        oMin = Me.MinimumSize
        TPFormInfo.FormData(Name).CurrentForm = Me
        Call SetFormText()

        If TPStyle.IsDarkBackground(oStyle.FormBackColor) Then
            fontBrush = Brushes.White
        Else
            fontBrush = Brushes.Black
        End If

    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one leaves oMin and oMax at their defaults until
    ''' a dock saves them.
    ''' </summary>
    Public Sub New(ByVal NewMessage As String)
        MyBase.New()
        sMessage = NewMessage

        InitializeComponent()
        TPFormInfo.FormData(Name).CurrentForm = Me
        Call SetFormText()
        If TPStyle.IsDarkBackground(oStyle.FormBackColor) Then
            fontBrush = Brushes.White
        Else
            fontBrush = Brushes.Black
        End If
    End Sub

    ''' <summary>
    ''' Each setter calls Refresh, so every change repaints. Message decides visibility in Paint.
    ''' </summary>
    Private Sub oChannelManager_DevicesChanged() Handles oChannelManager.DevicesChanged

        Message = ResponseDevices.LoginInfo
        SessionID = ResponseDevices.Session
        ChannelIDs = ResponseDevices.Channels
        UsingIR = ResponseDevices.UsingIR
        UsingSimulated = ResponseDevices.Simulated

    End Sub



    ''' <summary>
    ''' Sets the starting font from the width: 24 × 1.2 × width × 0.003, limited to 12–96 pixels.
    ''' Example: width 400 gives 34.56, and width 100 gives 8.64, which is raised to 12. Paint
    ''' adjusts the font from here.
    ''' </summary>
    Private Sub resizeme(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim iSize

        Me.SuspendLayout()

        Dim bSimulated As Boolean = ResponseDevices.Simulated
        Dim bHaveSession As Boolean = If(m_SessionID Is Nothing OrElse m_SessionID Is "", False, True)
        Dim bHaveChannel As Boolean = If(m_ChannelIDs Is Nothing OrElse m_ChannelIDs Is "", False, True)
        Dim bUsingIR As Boolean = ResponseDevices.UsingIR

        Dim ncw As Double = Me.Width * 0.3 / 100
        iSize = 24 * ncw * 1.2
        If iSize < 12 Then
            iSize = 12
        ElseIf iSize > 96 Then
            iSize = 96
        End If
        Dim myInfoFont As New System.Drawing.Font("Tahoma", CSng(iSize), FontStyle.Regular, GraphicsUnit.Pixel)

        ' The local iSize hides the field of the same name, so Me is needed to store the value.
        Me.iSize = iSize
        oFont = myInfoFont

        Me.ResumeLayout()
        ' While docked, focus goes back to the main form.
        If bDocked Then
            m_ofrmMain.Focus()
        End If


    End Sub
    ''' <summary>
    ''' Until the form has been moved, every activation snaps it under the main form at the main
    ''' form's width and docks it.
    ''' </summary>
    Private Sub frmLoginInfo_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated


        Me.InvertDrawGradientFill = oStyle.LoginInfoUseDarkGradient()


        If moved Then Exit Sub
        Me.Location = New System.Drawing.Point(frmMain.Location.X, frmMain.Location.Y + frmMain.Height)
        Me.Width = frmMain.Width
        Me.Height = frmMain.Width * aspect_ratio
        Me.Left = m_ofrmMain.Left
        Me.Top = m_ofrmMain.Top + m_ofrmMain.Height
        ' Saving only when undocked keeps Undock's restore values from being overwritten by docked
        ' sizes.
        If Not bDocked Then
            oMin = Me.MinimumSize
            oMax = Me.MaximumSize
            oRevert = Me.Size
        End If
        bDocked = True
        Me.MaximumSize = Me.Size
        Me.MinimumSize = Me.Size
        Me.TopMost = True
        m_ofrmMain.DockCI(Me)
        WharfResized(m_ofrmMain)
    End Sub

    ''' <summary>
    ''' The first location change is the initial placement. Any later one marks the form as moved,
    ''' so Activated stops re-docking it.
    ''' </summary>
    Private Sub frmLoginInfo_LocationChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If bInitialized Then
            moved = True
        Else
            bInitialized = True
        End If
    End Sub

    Private Sub frmLoginInfo_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If bDocked Then

            m_ofrmMain.Focus()
        End If


    End Sub

    ''' <summary>
    ''' On WM_SIZING for this window, rewrites the proposed rectangle in place so that height equals
    ''' width × aspect_ratio, keeping the edge opposite the dragged one fixed. These messages skip
    ''' the base WndProc. Example: at ratio 0.2, a right-edge drag to 500×150 gives 0.3 &gt; 0.2, so
    ''' the width becomes 750 and right becomes left + 750.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        Const WMSZ_TOP = 3
        Const WMSZ_TOPRIGHT = 5
        Const WMSZ_BOTTOMLEFT = 7
        Const WMSZ_LEFT = 1
        Const WMSZ_TOPLEFT = 4
        Const WM_SIZING As Integer = &H214


        Static bEnabled As Boolean = True


        If m.Msg = WM_SIZING And m.HWnd.Equals(Me.Handle) Then
            Dim rc As Rect = CType(Marshal.PtrToStructure(m.LParam, GetType(Rect)), Rect)
            Dim dWidth As Double = rc.right - rc.left
            Dim dHeight As Double = rc.bottom - rc.top
            If dHeight / dWidth > aspect_ratio Then
                dWidth = dHeight / aspect_ratio
            Else
                dHeight = dWidth * aspect_ratio
            End If


            ' Drags on any top edge move the top and keep the bottom fixed. All other drags move
            ' the bottom.
            If m.WParam.ToInt32 = WMSZ_TOP Or m.WParam.ToInt32 = WMSZ_TOPLEFT Or m.WParam.ToInt32 = WMSZ_TOPRIGHT Then

                rc.top = rc.bottom - dHeight
            Else

                rc.bottom = rc.top + dHeight
            End If

            ' Drags on any left edge move the left and keep the right fixed.
            If m.WParam.ToInt32 = WMSZ_LEFT Or m.WParam.ToInt32 = WMSZ_TOPLEFT Or m.WParam.ToInt32 = WMSZ_BOTTOMLEFT Then


                rc.left = rc.right - dWidth
            Else

                rc.right = rc.left + dWidth
            End If

            ' Writes the adjusted rectangle back so that Windows applies it.
            Marshal.StructureToPtr(rc, m.LParam, True)
        Else

            MyBase.WndProc(m)

        End If




    End Sub
    ''' <summary>
    ''' The text brush follows the background's brightness so the text stays readable.
    ''' </summary>
    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles oStyle.BackColorChanged
        If TPStyle.IsDarkBackground(newColor) Then
            fontBrush = Brushes.White
        Else
            fontBrush = Brushes.Black
        End If
        Me.Invalidate()

    End Sub

    ''' <summary>
    ''' Activated sets InvertDrawGradientFill from the same style flag.
    ''' </summary>
    Private Sub handleStyleChanged() Handles oStyle.StyleChanged

        Me.DrawDarkGradient = Not oStyle.LoginInfoUseDarkGradient

        Me.Invalidate()

    End Sub
    Private Sub handleDisposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        ' Clearing the WithEvents field detaches this form from the shared style.
        oStyle = Nothing
    End Sub

End Class
End Namespace
