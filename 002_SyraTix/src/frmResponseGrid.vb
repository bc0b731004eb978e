' Shows session participants as a paged grid of coloured cells in a resizable window, and pages
' through them on a timer. LoadParticipants and AddParticipant fill a list plus a DeviceID lookup.
' Toggle advances a participant's state, and the Paint handler draws the visible index range
' through RefreshCell. RecalculateSizes derives the column and row counts from the font-measured
' cell size and the client area, and these counts set the page length. The rotation timer also
' snaps the window back to the grid size, fades the control panel and applies changed grid
' settings.
Imports System
Imports System.Runtime.InteropServices
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPSettings

Public Class frmResponseGrid
    Implements ITPParticipantDisplay

    ''' <summary>
    ''' One grid entry: State 0 means no response yet, and each Toggle adds one. Index is the
    ''' entry's position in oList, which is also its position in the paging order.
    ''' </summary>
    Private Class ParticipantData
        Public Participant As TPParticipant
        Public State As Integer
        Public Index As Integer

        Public Sub New(ByVal oPart As TPParticipant, ByVal iIndex As Integer)
            Participant = oPart
            State = 0
            Index = iIndex
        End Sub

    End Class

    Private oGraphics As Graphics
    Private oFormat As StringFormat

    ''' <summary>
    ''' Fill and text colour for cells in state 0, and for the blank placeholder cells drawn while
    ''' resizing.
    ''' </summary>
    Private oBaseBrush As Brush = Brushes.LightBlue
    Private oBaseFore As Color = Color.Black
    Private oBaseDark As Color
    Private oBaseLight As Color

    ''' <summary>
    ''' Three fill colours for answered cells, picked by (State - 1) Mod 3, so state 4 reuses the
    ''' first colour. oCellFore holds the matching text and border colours.
    ''' </summary>
    Private oBrushes() As Brush
    Private oCellFore() As Color
    Private oFont As Font

    Private Const kMINFONTSIZE As Integer = 12
    Private Const kMAXFONTSIZE As Integer = 48

    ''' <summary>
    ''' iStart and iEnd are the first and last oList indexes on the current page. iEnd may run past
    ''' the end of the list, and Paint skips indexes beyond oList.Count.
    ''' </summary>
    Private iStart As Integer = 0
    Private iEnd As Integer = 0
    Private iCellWidth As Integer = 100
    Private iCellHeight As Integer = 50

    Private Const kMINSPACE As Integer = 10
    Private iColumnSpacer As Integer = kMINSPACE
    Private iRowSpacer As Integer = kMINSPACE
    Private iColumns As Integer = 1
    Private iRows As Integer = 1

    ''' <summary>
    ''' Set when RecalculateSizes finds a different cell count. It drives the blank-cell preview
    ''' while resizing and a later SnapBackSize, which clears it.
    ''' </summary>
    Private bHasChanged As Boolean = False

    Private iDisplayType As TPApplicationSettings.eGridDisplayType = TPApplicationSettings.eGridDisplayType.Name_DeviceID
    Private m_oPanelColor As Color

    Private WithEvents oPartList As TPParticipantList

    ''' <summary>
    ''' The sample text that SetFontSize measures to size every cell, so it should be at least as
    ''' wide and tall as a real entry in the current display mode.
    ''' </summary>
    Private sTemplateMessage As String = "Johnathon Longname" & vbCrLf & "GuestID_5000"

    Private bNonResponseGrid As Boolean = False

    ''' <summary>
    ''' When set to True, answered cells are drawn as plain dark-gray blocks and only unanswered
    ''' participants show a name. Changing the value also changes the window caption.
    ''' </summary>
    Public Property NonResponseGrid() As Boolean
        Get
            Return bNonResponseGrid
        End Get
        Set(ByVal value As Boolean)
            If bNonResponseGrid <> value Then
                bNonResponseGrid = value
                If bNonResponseGrid Then
                    Me.Text = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("NonresponseGrid")
                Else
                    Me.Text = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("ResponseGrid")
                End If
                Me.Refresh()
            End If
        End Set
    End Property

    Private iFontSize As Integer = kMINFONTSIZE

    ''' <summary>
    ''' oLookup finds an entry by DeviceID for Toggle. oList keeps insertion order for paging. Both
    ''' hold the same ParticipantData objects, so a state change made through one is seen through
    ''' the other.
    ''' </summary>
    Private oLookup As New SortedList(Of String, ParticipantData)
    Private oList As New List(Of ParticipantData)

    ''' <summary>
    ''' Set by Toggle when a visible cell changes. The rotation tick repaints only then, so bursts
    ''' of responses produce at most one repaint per tick.
    ''' </summary>
    Private bNeedsRefresh As Boolean = False
    Private bResizing As Boolean = False


    Private iRotationInterval As Integer = 5

    Private dLastRotate As DateTime = Now()

    ''' <summary>
    ''' Opacity of the control panel from 0 to 1. The timer lowers it toward dMinFade, and mouse
    ''' hover puts it back to 1.
    ''' </summary>
    Private dFade As Double = 1
    Private dMinFade As Double = 0

    ''' <summary>
    ''' Index is one-based: 1 sets the state-0 colour, and 2 to 4 set the three answered colours.
    ''' Any other value returns without changes.
    ''' </summary>
    Public Sub SetCellColor(ByVal Index As Integer, ByVal oColor As Color)
        Index -= 1
        Select Case Index
            Case -1
                oBaseBrush = New SolidBrush(oColor)

                ' GetBrightness is HSL lightness. For example, dark blue (0,0,139) gives about
                ' 0.27, which is not above 0.3, so its text is white.
                If oColor.GetBrightness() > 0.3 Then
                    oBaseFore = Color.Black
                Else
                    oBaseFore = Color.White
                End If

            Case 0
                oBrushes(0) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(0) = Color.Black
                Else
                    oCellFore(0) = Color.White
                End If
            Case 1
                oBrushes(1) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(1) = Color.Black
                Else
                    oCellFore(1) = Color.White
                End If
            Case 2
                oBrushes(2) = New SolidBrush(oColor)
                If oColor.GetBrightness() > 0.3 Then
                    oCellFore(2) = Color.Black
                Else
                    oCellFore(2) = Color.White
                End If
            Case Else
                Exit Sub
        End Select
        ' Each accepted colour change resets the display mode. The rotation tick compares this
        ' field with the setting straight after its SetCellColor calls, so the configured mode
        ' gets applied again.
        iDisplayType = TPApplicationSettings.eGridDisplayType.Name_DeviceID
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Each mode has its own template string sized for its worst case. Re-running SetFontSize with
    ''' the current size re-measures the cells for the new template.
    ''' </summary>
    Public Sub SetDisplayType(ByVal iType As TPApplicationSettings.eGridDisplayType)
        Select Case iType
            Case TPApplicationSettings.eGridDisplayType.DeviceID
                sTemplateMessage = "GuestID_5000"
            Case TPApplicationSettings.eGridDisplayType.Name
                sTemplateMessage = "Johnathon" & vbCrLf & "HasareallyLongname"
            Case Else
                sTemplateMessage = "Johnathon Longname" & vbCrLf & "GuestID_5000"
        End Select
        iDisplayType = iType
        SetFontSize(iFontSize)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Name mode falls back to the DeviceID when both name parts are empty. Trim removes the line
    ''' break left between two blank names.
    ''' </summary>
    Private Function GetDisplay(ByVal oPart As TPParticipant) As String
        Select Case iDisplayType
            Case TPApplicationSettings.eGridDisplayType.DeviceID
                Return oPart.DeviceID.Trim()
            Case TPApplicationSettings.eGridDisplayType.Name
                Dim sName As String = (oPart.FirstName & vbCrLf & oPart.LastName).Trim
                If sName Is Nothing OrElse sName.Length = 0 Then
                    sName = oPart.DeviceID.Trim
                End If
                Return sName
            Case Else
                Return (oPart.FirstName & " " & oPart.LastName & vbCrLf & oPart.DeviceID).Trim()
        End Select
    End Function

    ''' <summary>
    ''' Set the Font Size to use in the grid
    ''' </summary>
    Public Sub SetFontSize(ByVal iSize As Integer)
        ' The size is clamped to 12 to 48, so the smaller and larger buttons stop at these limits.
        If iSize < kMINFONTSIZE Then
            iSize = kMINFONTSIZE
        ElseIf iSize > kMAXFONTSIZE Then
            iSize = kMAXFONTSIZE
        End If

        ' The shared setting is written only on a real change. The rotation tick compares the
        ' setting with iFontSize, so this keeps the two equal and stops the tick from applying the
        ' same size again.
        If iFontSize <> iSize Then
            SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize = iSize
        End If
        iFontSize = iSize

        lblFontSize.Text = Globalization.TPLanguage.DISPLAYTEXT("GridFontSize:", iFontSize)

        oFont = New Font("Tahoma", iSize, FontStyle.Bold)
        Dim oSize As SizeF
        Using oMeasure As Graphics = Me.CreateGraphics()
            oSize = oMeasure.MeasureString(sTemplateMessage, oFont, New PointF(0, 0), oFormat)
        End Using
        ' The +1 adds a pixel margin. Assigning the Single width to an Integer rounds it.
        iCellWidth = oSize.Width + 1
        iCellHeight = oSize.Height + 1

        RecalculateSizes()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Each cell takes its own size plus kMINSPACE. For example, a 1000-pixel client width with
    ''' 100-pixel cells gives 1000 \ 110 = 9 columns. The spare space, (1000 - 900) / 9 = 11.1,
    ''' rounds to a spacer of 11, which only the blank preview cells use.
    ''' </summary>
    Private Sub RecalculateSizes()
        Dim iOldCells As Integer = iColumns * iRows

        'Set Minimum Form Size
        Dim oMSize As Size = New Size
        ' The minimum window is one cell plus spacing plus the window border, so at least one full
        ' cell always fits.
        oMSize.Width = (iCellWidth + kMINSPACE + Me.Width - Me.ClientSize.Width)
        oMSize.Height = (iCellHeight + kMINSPACE + Me.Height - Me.ClientSize.Height)
        Me.MinimumSize = oMSize

        iColumns = Me.ClientSize.Width \ (kMINSPACE + iCellWidth)
        iRows = Me.ClientSize.Height \ (kMINSPACE + iCellHeight)
        If iColumns < 1 Then
            iColumns = 1
        End If
        If iRows < 1 Then
            iRows = 1
        End If
        ' Comparing only the total cell count means a 2x3 to 3x2 change does not count as a layout
        ' change.
        If (iColumns * iRows) <> iOldCells Then
            bHasChanged = True
        End If

        iColumnSpacer = ((Me.ClientSize.Width - iColumns * iCellWidth) / iColumns)
        iRowSpacer = ((Me.ClientSize.Height - iRows * iCellHeight) / iRows)
    End Sub

    ''' <summary>
    ''' Scales the control panel, the buttons and the labels together. At 0.2, the button backs get
    ''' alpha 51 and iFore is 26, so the back and forward text is gray 102 and the label colour
    ''' channels are 153.
    ''' </summary>
    Public Sub MakeTransparent(ByVal dPercent As Double)
        If dPercent > 1 Then
            dPercent = 1
        ElseIf dPercent < 0 Then
            dPercent = 0
        End If

        Dim iBack As Integer = 255 * dPercent
        Dim iFore As Integer = 128 * dPercent

        pnlControls.TransparentColor = Color.FromArgb(255 * dPercent, m_oPanelColor.R, m_oPanelColor.G, m_oPanelColor.B)

        With btnBack.BackColor
            btnBack.BackColor = Color.FromArgb(iBack, .R, .G, .B)
        End With
        With btnForward.BackColor
            btnForward.BackColor = Color.FromArgb(iBack, .R, .G, .B)
        End With
        With btnSmaller.BackColor
            btnSmaller.BackColor = Color.FromArgb(iBack, .R, .G, .B)
        End With
        With btnLarger.BackColor
            btnLarger.BackColor = Color.FromArgb(iBack, .R, .G, .B)
        End With
        With btnBack.ForeColor
            btnBack.ForeColor = Color.FromArgb(255, 128 - iFore, 128 - iFore, 128 - iFore)
            btnForward.ForeColor = btnBack.ForeColor
            btnSmaller.ForeColor = Color.FromArgb(128 - iFore, 128 - iFore, 128 - iFore, 128 - iFore)
            btnLarger.ForeColor = btnSmaller.ForeColor
            lblFontSize.ForeColor = Color.FromArgb(127 + iFore, 127 + iFore, 127 + iFore, 127 + iFore)
            lblRotate.ForeColor = lblFontSize.ForeColor
        End With
    End Sub

    ''' <summary>
    ''' Resets every participant to the unanswered state but keeps the list and the paging position.
    ''' </summary>
    Public Sub Clear()
        For Each oPart As ParticipantData In oList
            oPart.State = 0
        Next
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Adds a participant only if its trimmed DeviceID is not already in the lookup. The new entry
    ''' goes at the end of the paging order, and the grid is not repainted.
    ''' </summary>
    Public Sub AddParticipant(ByVal oPart As SyraTix.TPSessionLibrary.TPParticipant) Implements ITPParticipantDisplay.AddParticipant
        Dim sKey As String = Trim(oPart.DeviceID)
        If Not oLookup.ContainsKey(sKey) Then
            Dim oData As New ParticipantData(oPart, oList.Count)
            oList.Add(oData)
            oLookup.Add(sKey, oData)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both collections from the source, and hides the window when the source is Nothing.
    ''' Participants with an empty DeviceID are left out. The DeviceIDs must be unique, because
    ''' SortedList.Add throws on a repeated key.
    ''' </summary>
    Public Sub LoadParticipants(ByVal oSource As SyraTix.TPSessionLibrary.TPParticipantList) Implements ITPParticipantDisplay.LoadParticipants
        oList.Clear()
        oLookup.Clear()
        If oSource Is Nothing Then
            oPartList = Nothing
            Me.Visible = False
            Exit Sub
        End If

        For Each oPart As TPParticipant In oSource.Participants
            If oPart.DeviceID <> "" Then
                Dim oData As New ParticipantData(oPart, oList.Count)
                ' A participant that already has a response starts in state 1, so reloading keeps
                ' the cells already coloured.
                If oPart.CurrentResponse Is Nothing Then
                Else
                    oData.State = 1
                End If
                oList.Add(oData)
                oLookup.Add(oPart.DeviceID, oData)
            End If
        Next
        ' Assigning the WithEvents field subscribes to this list's added and updated events. The
        ' old list's events stop reaching this form.
        oPartList = oSource
        iStart = 0
        iEnd = iColumns * iRows - 1
        dLastRotate = Now
        Me.Refresh()
    End Sub

    Private Function Darken(ByVal oColor As Color, ByVal dPercent As Double) As Color
        Return Color.FromArgb(0, oColor.R - dPercent * oColor.R, oColor.G - dPercent * oColor.G, oColor.B - dPercent * oColor.B)
    End Function

    Private Function Lighten(ByVal oColor As Color, ByVal dPercent As Double) As Color
        Return Color.FromArgb(0, oColor.R + dPercent * (255 - oColor.R), oColor.G + dPercent * (255 - oColor.G), oColor.B + dPercent * (255 - oColor.B))
    End Function

    ''' <summary>
    ''' Cells are placed at the spread-out spacing computed by RecalculateSizes, with half a spacer
    ''' as the margin. This shows the new layout while the user drags the window edge.
    ''' </summary>
    Private Sub DrawBlankCell(ByVal iPosition As Integer)
        Dim iX As Integer = (iPosition Mod iColumns) * (iCellWidth + iColumnSpacer) + iColumnSpacer / 2
        Dim iY As Integer = (iPosition \ iColumns) * (iCellHeight + iRowSpacer) + iRowSpacer / 2
        oGraphics.FillRectangle(oBaseBrush, iX, iY, iCellWidth, iCellHeight)
        oGraphics.DrawRectangle(Pens.Black, iX - 1, iY - 1, iCellWidth + 2, iCellHeight + 2)
    End Sub

    ''' <summary>
    ''' Cells outside the current page are skipped. Visible cells use a fixed kMINSPACE pitch with a
    ''' 5-pixel margin, which matches the window size that SnapBackSize sets.
    ''' </summary>
    Private Sub RefreshCell(ByVal oData As ParticipantData)
        If oData.Index < iStart OrElse oData.Index > iEnd Then
            Exit Sub
        End If
        Dim iPos As Integer = oData.Index - iStart
        Dim iX As Integer = (iPos Mod iColumns) * (iCellWidth + kMINSPACE) + 5
        Dim iY As Integer = (iPos \ iColumns) * (iCellHeight + kMINSPACE) + 5
        If Not bNonResponseGrid Then
            Dim oFill As Brush
            Dim oText As Brush
            Dim oCell As Pen
            ' oFill is a shared brush from the arrays and is not disposed. Only the text brush and
            ' the pen made for this call are disposed.
            If oData.State = 0 Then
                oFill = oBaseBrush
                oText = New SolidBrush(oBaseFore)
                oCell = New Pen(oBaseFore)
            Else
                oFill = oBrushes((oData.State - 1) Mod oBrushes.Length)
                oText = New SolidBrush(oCellFore((oData.State - 1) Mod oBrushes.Length))
                oCell = New Pen(oCellFore((oData.State - 1) Mod oBrushes.Length))
            End If
            oGraphics.FillRectangle(oFill, iX, iY, iCellWidth, iCellHeight)
            oGraphics.DrawString(GetDisplay(oData.Participant), oFont, oText, New RectangleF(iX, iY, iCellWidth, iCellHeight), oFormat)
            oGraphics.DrawRectangle(oCell, iX - 1, iY - 1, iCellWidth + 2, iCellHeight + 2)
            oText.Dispose()
            oCell.Dispose()
        Else
            If oData.State = 0 Then
                Dim oFill As Brush
                Dim oText As Brush
                Dim oCell As Pen
                oFill = oBaseBrush
                oText = New SolidBrush(oBaseFore)
                oCell = New Pen(oBaseFore)
                oGraphics.FillRectangle(oFill, iX, iY, iCellWidth, iCellHeight)
                oGraphics.DrawString(GetDisplay(oData.Participant), oFont, oText, New RectangleF(iX, iY, iCellWidth, iCellHeight), oFormat)
                oGraphics.DrawRectangle(oCell, iX - 1, iY - 1, iCellWidth + 2, iCellHeight + 2)
                oText.Dispose()
                oCell.Dispose()
            Else
                Dim oBrush As Brush = New SolidBrush(Color.DarkGray)
                oGraphics.FillRectangle(oBrush, iX - 1, iY - 1, iCellWidth + 2, iCellHeight + 2)
                oBrush.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Key must match a lookup key exactly. Unknown keys are ignored, and the Response argument is
    ''' not used. The cell is only marked for repaint, and the next timer tick draws it.
    ''' </summary>
    Public Sub Toggle(ByVal Key As String, ByVal Response As String)
        If oLookup.ContainsKey(Key) Then
            Dim oData As ParticipantData = oLookup.Item(Key)
            oData.State += 1
            If oData.Index >= iStart AndAlso oData.Index <= iEnd Then
                bNeedsRefresh = True
            End If
        End If
    End Sub

    Private Sub frmResponseGrid_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        If Not pnlControls.Visible Then
            pnlControls.Visible = True
            dFade = 1
            MakeTransparent(1)
        End If
    End Sub

    ''' <summary>
    ''' Uses e.Graphics for this paint, so the helper draws go to the double-buffered surface
    ''' instead of the window graphics made in the constructor.
    ''' </summary>
    Private Sub frmResponseGrid_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        bNeedsRefresh = False
        oGraphics = e.Graphics
        oGraphics.Clear(Color.DarkGray)

        ' During a drag that changed the cell count, only blank placeholders are drawn, and the
        ' page restarts at index 0.
        If bHasChanged AndAlso bResizing Then
            iStart = 0
            iEnd = iStart + iColumns * iRows - 1
            For iPos As Integer = 0 To iColumns * iRows - 1
                DrawBlankCell(iPos)
            Next
        Else
            For iPos As Integer = iStart To iEnd
                If iPos < oList.Count Then
                    RefreshCell(oList(iPos))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' A change in cell count moves the page back to the start so that iEnd matches the new page
    ''' length.
    ''' </summary>
    Private Sub frmResponseGrid_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RecalculateSizes()
        If bHasChanged Then
            iStart = 0
            iEnd = iRows * iColumns - 1
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Expects "left,top,width,height". If a value fails to parse, the exception is caught and the
    ''' values already set stay in place.
    ''' </summary>
    Private Sub SetPositionSize(ByVal sData As String)
        Dim sArray() As String = Split(sData, ",")
        If sArray.Length = 4 Then
            Try
                Me.Left = CInt(sArray(0))
                Me.Top = CInt(sArray(1))
                Me.Width = CInt(sArray(2))
                Me.Height = CInt(sArray(3))
            Catch ex As Exception

            End Try
        End If
    End Sub


    Public Sub New()
        InitializeComponent()

        ' The default bounds are the full working-area width and a third of its height, centred
        ' and placed at the bottom of the screen.
        TPFormInfo.FormData(Me.Name).CurrentForm = Me
        TPFormInfo.FormData(Me.Name).DefaultSize = New Size(Screen.PrimaryScreen.WorkingArea.Size.Width, CInt(Screen.PrimaryScreen.WorkingArea.Height / 3))
        Dim iLeft As Integer = CInt((Screen.PrimaryScreen.WorkingArea.Width - TPFormInfo.FormData(Me.Name).DefaultSize.Width) / 2)
        Dim iTop As Integer = Screen.PrimaryScreen.WorkingArea.Height - TPFormInfo.FormData(Me.Name).DefaultSize.Height
        TPFormInfo.FormData(Me.Name).DefaultLoc = New Point(iLeft, iTop)

        Me.DoubleBuffered = True

        'Prepare the graphics methods
        oGraphics = Me.CreateGraphics()
        oFormat = New StringFormat(StringFormatFlags.NoWrap)
        oFormat.Alignment = StringAlignment.Center
        oFormat.LineAlignment = StringAlignment.Center

        ' ReDim with 2 gives three slots, which matches SetCellColor indexes 2 to 4.
        ReDim oBrushes(2)
        ReDim oCellFore(2)

        ' This call order matters: the colour calls reset iDisplayType, so the saved mode is read
        ' afterwards and applied last through SetDisplayType, which also measures the font.
        SetCellColor(0, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor)
        SetCellColor(1, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1)
        SetCellColor(2, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor2)
        SetCellColor(3, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor3)

        iDisplayType = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType

        iRotationInterval = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime

        iFontSize = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize

        m_oPanelColor = pnlControls.BackColor
        pnlControls.BackColor = Color.Transparent

        RecalculateSizes()

        lblRotate.Text = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("GridRotate")

        MakeTransparent(0.2)

        SetDisplayType(iDisplayType)
    End Sub

    Private Sub frmResponseGrid_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        bResizing = True
    End Sub

#Region "Rotation Control"

    ''' <summary>
    ''' Resizes the window to exactly columns x rows cells at kMINSPACE pitch plus the window
    ''' borders, so no part-cell gap is left. Then it saves the form geometry.
    ''' </summary>
    Private Sub SnapBackSize()
        Dim iWoff As Integer = Me.Width - Me.ClientSize.Width
        Dim iHoff As Integer = Me.Height - Me.ClientSize.Height
        Me.Size = New Size(iColumns * (iCellWidth + kMINSPACE) + iWoff, iRows * (iCellHeight + kMINSPACE) + iHoff)
        bHasChanged = False
        TPFormInfo.FormData(Me.Name).Update()
    End Sub

    Private Sub frmResponseGrid_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        bResizing = False
        SnapBackSize()
    End Sub

    ''' <summary>
    ''' This single timer handles the snap-back, panel fading, settings changes, page rotation and
    ''' pending repaints, in that order. It does nothing while a drag is changing the layout.
    ''' </summary>
    Private Sub tmrRotate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRotate.Tick
        If bHasChanged AndAlso bResizing Then
            Exit Sub
        End If

        If bHasChanged Then
            ' Snap-back waits until the cursor has left the window, so a resize that is still
            ' being adjusted is not undone.
            If Not (Me.Left < Cursor.Position.X And Me.Right > Cursor.Position.X And Me.Top < Cursor.Position.Y And Me.Bottom > Cursor.Position.Y) Then
                SnapBackSize()
                If dFade = 0 Then
                    pnlControls.Visible = False
                End If
            End If
        End If

        ' Outside the window the panel can fade to fully clear and is then hidden. Inside, it
        ' stops at 0.2.
        If pnlControls.Visible AndAlso Not (Me.Left < Cursor.Position.X And Me.Right > Cursor.Position.X And Me.Top < Cursor.Position.Y And Me.Bottom > Cursor.Position.Y) Then
            SnapBackSize()
            dMinFade = 0
            If dFade = 0 Then
                pnlControls.Visible = False
            End If
        Else
            dMinFade = 0.2
        End If
        If pnlControls.Visible Then
            Dim PLoc As Point = Me.PointToScreen(pnlControls.Location)
            Dim PBot As Point = Me.PointToScreen(New Point(pnlControls.Right, pnlControls.Bottom))
            If Not (PLoc.X < Cursor.Position.X And PBot.X > Cursor.Position.X And PLoc.Y < Cursor.Position.Y And PBot.Y > Cursor.Position.Y) Then
                ' From 1, eight steps of 0.12 reach 0.04 and the ninth is clamped to exactly 0.
                ' This is what lets the dFade = 0 tests above hide the panel. A clamped step skips
                ' MakeTransparent, so the last applied value stays.
                dFade -= 0.12
                If dFade < dMinFade Then
                    dFade = dMinFade
                Else
                    MakeTransparent(dFade)
                End If
            Else
                dFade = 1
                MakeTransparent(dFade)
            End If
        End If

        ' Applies colour, rotation, font and display settings changed elsewhere. A font change
        ' re-reads the display type first, so a single re-measure covers both settings.
        If SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayChanged Then
            SetCellColor(0, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridBlankColor)
            SetCellColor(1, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor1)
            SetCellColor(2, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor2)
            SetCellColor(3, SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridCellColor3)

            If iRotationInterval <> SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime Then
                dLastRotate = Now()
                iRotationInterval = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridRotationTime
            End If
            If SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize <> iFontSize Then
                iDisplayType = SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType
                SetFontSize(SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridFontSize)
            ElseIf iDisplayType <> SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType Then
                SetDisplayType(SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayType)
            End If
            If bHasChanged Then
                SnapBackSize()
            Else
                Me.Refresh()
            End If
        End If


        ' Rotates only when there is more than one page or the view is not already on the first
        ' page. For example, 25 entries with 10 cells show 0-9, 10-19, 20-29, then wrap back to 0.
        If dLastRotate.AddSeconds(iRotationInterval) < Now Then
            dLastRotate = Now
            If iStart <> 0 OrElse oList.Count > iColumns * iRows Then
                iStart = iEnd + 1
                If iStart >= oList.Count Then
                    iStart = 0
                End If
                iEnd = iStart + iRows * iColumns - 1
                Me.Refresh()
            End If
        End If

        If bNeedsRefresh Then
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' oFont.Size is the clamped current size, so the button stops at 12.
    ''' </summary>
    Private Sub btnSmaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSmaller.Click
        SetFontSize(oFont.Size - 1)
        If SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayChanged Then

        End If
    End Sub

    Private Sub btnLarger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLarger.Click
        SetFontSize(oFont.Size + 1)
        If SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GridDisplayChanged Then

        End If
    End Sub

    ''' <summary>
    ''' Moves forward one page, wrapping to 0 past the end. It also restarts the rotation countdown
    ''' so that the automatic step does not follow at once.
    ''' </summary>
    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForward.Click
        dLastRotate = Now()
        iStart = iEnd + 1
        If iStart >= oList.Count Then
            iStart = 0
        End If
        iEnd = iStart + iRows * iColumns - 1
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Stepping back from the first page goes to the start of the last full page. For example, with
    ''' 25 entries and 10 cells, (24 \ 10) * 10 = 20.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        dLastRotate = Now()
        iStart = iStart - iRows * iColumns
        If iStart < 0 Then
            iStart = ((oList.Count - 1) \ (iRows * iColumns)) * (iRows * iColumns)
            If iStart < 0 Then
                iStart = 0
            End If
        End If
        iEnd = iStart + iRows * iColumns - 1
        Me.Refresh()
    End Sub

#End Region

    Private Sub oPartList_AddedParticipant(ByVal oPart As TPParticipant) Handles oPartList.AddedParticipant
        AddParticipant(oPart)
    End Sub

    ''' <summary>
    ''' A full list update rebuilds the grid from the same list object.
    ''' </summary>
    Private Sub oPartList_UpdatedParticipantList() Handles oPartList.UpdatedParticipantList
        LoadParticipants(oPartList)
    End Sub

    Private Sub pnlControls_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlControls.MouseEnter
        MakeTransparent(1)
    End Sub

    ''' <summary>
    ''' Moves focus straight back to the form when the back button gets it.
    ''' </summary>
    Private Sub btnBack_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.GotFocus
        Me.Focus()
    End Sub
End Class
