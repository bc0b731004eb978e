''' <summary>
'''  Class to keep track of window states information across multiple application runs
''' </summary>
''' <remarks></remarks>
Public Class TPFormInfo

    ''' <summary>
    ''' One shared entry per name for the whole process. The list exists from the start, so FormList
    ''' (saved by TPAllSettings.UpdateSettingsXML) is empty before FormData's first call.
    ''' </summary>
    Private Shared oFormList As New SortedList(Of String, TPFormInfo)

    ''' <summary>
    ''' WithEvents lets the Load, Move, ResizeEnd and FormClosing handlers below follow whichever
    ''' form CurrentForm was last given.
    ''' </summary>
    Private WithEvents oForm As System.Windows.Forms.Form
    ''' <summary>
    ''' While True, Move and ResizeEnd do not write geometry to the settings node. It is set on
    ''' construction and on closing, and cleared at the end of the form's Load event.
    ''' </summary>
    Private bInitializing As Boolean
    Private oDefaultSize As Size
    Private oDefaultLoc As Point
    ''' <summary>
    ''' The border style as it was when the form was attached. Load puts it back for Maximized and
    ''' Minimized because FullScreen replaces it with None.
    ''' </summary>
    Private eBorderStyle As FormBorderStyle
    Private oRootNode As Xml.XmlElement
    Private bFirstLoad As Boolean
    Private eWindowState As TPWindowState

    Public Shared ReadOnly Property FormList() As IEnumerable(Of TPFormInfo)
        Get
            Return oFormList.Values
        End Get
    End Property

    ''' <summary>
    ''' Get-or-create: an unknown name adds a new, still-initializing entry, so every caller asking
    ''' for the same name shares one instance.
    ''' </summary>
    Public Shared ReadOnly Property FormData(ByVal Name As String) As TPFormInfo
        Get
            If (oFormList Is Nothing) Then
                oFormList = New SortedList(Of String, TPFormInfo)
            End If
            If (oFormList.ContainsKey(Name)) Then
                Return oFormList.Item(Name)
            Else
                Dim cNew As New TPFormInfo
                oFormList.Add(Name, cNew)
                Return cNew
            End If
        End Get
    End Property

    Public Sub New()
        bInitializing = True
    End Sub

    Public Property CurrentForm() As System.Windows.Forms.Form
        Get
            Return oForm
        End Get
        Set(ByVal value As System.Windows.Forms.Form)
            oForm = value
            If Not (oForm Is Nothing) Then
                eBorderStyle = oForm.FormBorderStyle
            End If
        End Set
    End Property

    Public Property Initializing() As Boolean
        Get
            Return bInitializing
        End Get
        Set(ByVal value As Boolean)
            bInitializing = value
        End Set
    End Property

    Public Property SettingsNode() As Xml.XmlElement
        Get
            Return oRootNode
        End Get
        Set(ByVal value As Xml.XmlElement)
            oRootNode = value
        End Set
    End Property

    Public Property DefaultSize() As Size
        Get
            Return oDefaultSize
        End Get
        Set(ByVal value As Size)
            oDefaultSize = value
        End Set
    End Property

    Public Property DefaultLoc() As Point
        Get
            Return oDefaultLoc
        End Get
        Set(ByVal value As Point)
            oDefaultLoc = value
        End Set
    End Property

    ''' <summary>
    ''' The setter calls Update, which records the form's current geometry and state in the settings
    ''' node, not the value assigned here.
    ''' </summary>
    Public Property DefaultState() As TPWindowState
        Get
            Return eWindowState
        End Get
        Set(ByVal value As TPWindowState)
            eWindowState = value
            Update()
        End Set
    End Property

    Public Property FirstLoad() As Boolean
        Get
            Return bFirstLoad
        End Get
        Set(ByVal value As Boolean)
            bFirstLoad = value
        End Set
    End Property

    ''' <summary>
    ''' Load raises bFirstLoad when there is no settings node. In that case the defaults are
    ''' applied, skipping any that are still at their zero value (Size 0x0 or Point 0,0).
    ''' </summary>
    Private Sub oForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles oForm.Load
        Load()
        If (bFirstLoad = True) Then
            If (oDefaultSize <> Nothing) Then
                oForm.Size = oDefaultSize

            End If
            If (oDefaultLoc <> Nothing) Then
                oForm.Location = oDefaultLoc
            End If
        End If


        ' Only from here on do Move and ResizeEnd record changes, so the positioning done during
        ' load is not written back as user changes.
        bInitializing = False
    End Sub

    Private Sub oForm_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oForm.Move
        If (bInitializing = True) Then Return
        Update()
    End Sub

    Private Sub oForm_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oForm.ResizeEnd
        If (bInitializing = True) Then Return
        Update()
    End Sub

    ''' <summary>
    ''' Stops recording, so movements made while the form closes do not overwrite the stored
    ''' geometry.
    ''' </summary>
    Private Sub oForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles oForm.FormClosing
        bInitializing = True
    End Sub

    ''' <summary>
    ''' Reads the window, size and location child elements of the settings node and applies them.
    ''' Non-numeric or empty attributes are skipped, and Val parses the numeric ones. Without a form
    ''' or settings node, it only marks the entry for first-load defaults.
    ''' </summary>
    Public Sub Load()
        If (Not oForm Is Nothing) AndAlso Not (oRootNode Is Nothing) Then
            Dim eState As TPWindowState
            Dim oNode As Xml.XmlElement

            oNode = oRootNode.SelectSingleNode("window")
            If (Not oNode Is Nothing) Then
                If (oNode.HasAttribute("state") AndAlso oNode.Attributes("state").Value <> "" AndAlso IsNumeric(oNode.Attributes("state").Value)) Then
                    eState = CInt(Val(oNode.Attributes("state").Value))
                End If
            End If
            ' A docked form skips size, location and window state here, because the docking call
            ' further down positions it.
            If eState <> TPWindowState.Docked Then
                oNode = oRootNode.SelectSingleNode("size")
                If (Not oNode Is Nothing) Then
                    ' Update saves only the width for frmMain, so the main form never gets a
                    ' stored height.
                    If (oForm.Name <> "frmMain") Then
                        If (oNode.HasAttribute("width") AndAlso oNode.Attributes("width").Value <> "" AndAlso IsNumeric(oNode.Attributes("width").Value)) Then
                            oForm.Width = CInt(Val(oNode.Attributes("width").Value))
                        End If
                        If (oNode.HasAttribute("height") AndAlso oNode.Attributes("height").Value <> "" AndAlso IsNumeric(oNode.Attributes("height").Value)) Then
                            oForm.Height = CInt(Val(oNode.Attributes("height").Value))
                        End If
                    Else
                        Dim frm As frmMain = CType(oForm, frmMain)
                        ' When a stored width differs from the main form's current width, the
                        ' information bar is toggled off instead of resizing.
                        If (oNode.HasAttribute("width") AndAlso oNode.Attributes("width").Value <> "" AndAlso IsNumeric(oNode.Attributes("width").Value) AndAlso Not frm.Width = Val(oNode.Attributes("width").Value)) Then
                            frm.ToggleShowbarInformation(False)
                        Else
                            frm.Width = CInt(Val(oNode.Attributes("width").Value))
                        End If
                    End If
                Else
                    ' With no size element, the default size is used, unless it is still 0x0.
                    If (oDefaultSize <> Nothing) Then
                        oForm.Size = oDefaultSize
                    End If
                End If
                oNode = oRootNode.SelectSingleNode("location")
                If (Not oNode Is Nothing) Then
                    If (oNode.HasAttribute("x") AndAlso oNode.Attributes("x").Value <> "" AndAlso IsNumeric(oNode.Attributes("x").Value)) Then
                        oForm.Left = CInt(Val(oNode.Attributes("x").Value))
                    End If
                    If (oNode.HasAttribute("y") AndAlso oNode.Attributes("y").Value <> "" AndAlso IsNumeric(oNode.Attributes("y").Value)) Then
                        oForm.Top = CInt(Val(oNode.Attributes("y").Value))
                    End If

                Else
                    If (Not oDefaultLoc = Nothing) Then
                        oForm.Location = oDefaultLoc
                    End If
                End If
                ' Maximized and Minimized return at once and skip the frmLoginInfo docking step
                ' below. FullScreen and Normal fall through to it.
                Select Case eState
                    Case TPWindowState.Maximized
                        oForm.FormBorderStyle = eBorderStyle
                        oForm.WindowState = FormWindowState.Maximized
                        Exit Sub
                    Case TPWindowState.Minimized
                        oForm.FormBorderStyle = eBorderStyle
                        oForm.WindowState = FormWindowState.Minimized
                        Exit Sub
                    ' Mirrors GetWindowState, which reports a maximized form with no border as
                    ' FullScreen, so the saved state survives a restart.
                    Case TPWindowState.FullScreen
                        Dim oScreen As Screen

                        oForm.FormBorderStyle = FormBorderStyle.None
                        oScreen = Screen.FromControl(oForm)
                        oForm.Bounds = oScreen.Bounds
                        oForm.Top = 0
                        oForm.Left = 0
                        oForm.WindowState = FormWindowState.Maximized
                        oForm.BringToFront()
                    Case TPWindowState.Normal, TPWindowState.Docked
                        oForm.WindowState = FormWindowState.Normal
                End Select
            End If
            ' The login form is docked or undocked to match the stored state. This also runs when
            ' the state was Docked and the size and location steps were skipped.
            If oForm.Name = "frmLoginInfo" Then
                Dim frm As TPLoginInfo.frmLoginInfo = CType(oForm, TPLoginInfo.frmLoginInfo)
                If eState = TPWindowState.Docked Then
                    frm.PerformDock()
                Else
                    frm.Undock()
                End If
            End If
        Else
            bFirstLoad = True
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the window, size and location elements from the form's live values. Each one is
    ''' removed before being re-added, so the node holds at most one of each.
    ''' </summary>
    Public Sub Update()
        If (Not oForm Is Nothing) Then
            If Not (oRootNode Is Nothing) Then
                Dim oNode As Xml.XmlElement
                ' A minimized form is not recorded, so the last normal or maximized geometry stays
                ' in the node for the next start.
                If GetWindowState() = TPWindowState.Minimized Then
                    Exit Sub
                End If
                oNode = oRootNode.SelectSingleNode("window")
                If Not oNode Is Nothing Then
                    oRootNode.RemoveChild(oNode)
                End If

                oNode = oRootNode.OwnerDocument.CreateElement("window")
                ' Load reads this attribute back only when it is numeric.
                oNode.SetAttribute("state", GetWindowState)
                oRootNode.AppendChild(oNode)

                ' Size is stored only for resizable or borderless forms. For fixed-border forms,
                ' any existing size element is left untouched.
                If oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable OrElse _
                    oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow OrElse _
                    oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then


                    oNode = oRootNode.SelectSingleNode("size")
                    If Not oNode Is Nothing Then
                        oRootNode.RemoveChild(oNode)
                    End If
                    oNode = oRootNode.OwnerDocument.CreateElement("size")
                    oNode.SetAttribute("width", oForm.Width)
                    If (oForm.Name <> "frmMain") Then
                        oNode.SetAttribute("height", oForm.Height)
                    End If

                    oRootNode.AppendChild(oNode)
                End If

                oNode = oRootNode.SelectSingleNode("location")
                If Not oNode Is Nothing Then
                    oRootNode.RemoveChild(oNode)
                End If
                oNode = oRootNode.OwnerDocument.CreateElement("location")
                oNode.SetAttribute("x", oForm.Left)
                oNode.SetAttribute("y", oForm.Top)
                oRootNode.AppendChild(oNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the WinForms state to TPWindowState. Maximized with no border counts as FullScreen, and
    ''' a normal frmLoginInfo that reports IsDocked counts as Docked.
    ''' </summary>
    Private Function GetWindowState() As TPWindowState
        If Not oForm Is Nothing Then
            If oForm.WindowState = FormWindowState.Minimized Then
                Return TPWindowState.Minimized
            ElseIf oForm.WindowState = FormWindowState.Maximized Then
                If oForm.FormBorderStyle = FormBorderStyle.None Then
                    Return TPWindowState.FullScreen
                Else
                    Return TPWindowState.Maximized
                End If
            ElseIf oForm.WindowState = FormWindowState.Normal Then
                If oForm.Name = "frmLoginInfo" Then
                    Dim frm As TPLoginInfo.frmLoginInfo = CType(oForm, TPLoginInfo.frmLoginInfo)
                    If frm.IsDocked Then
                        Return TPWindowState.Docked
                    Else
                        Return TPWindowState.Normal
                    End If
                Else
                    Return TPWindowState.Normal
                End If
            Else
                Return TPWindowState.Normal
            End If
        End If
    End Function

    Public Function FormInBounds(ByVal oSize As Size) As Boolean
        Return FormInBounds(oSize, oForm.Location)
    End Function

    Public Function FormInBounds(ByVal oLocation As Point) As Boolean
        Return FormInBounds(oForm.Size, oLocation)
    End Function

    ''' <summary>
    ''' Builds the bounding box of all screens and tests the form against it. The horizontal test
    ''' only needs some overlap, while the vertical test needs the whole form inside. With screens
    ''' at 0,0 1920x1080 and 1920,0 1280x1024 the box is x 0..3200, y 0..1080. A 400x300 form at
    ''' (3000,100) passes, and at (3000,900) it fails because 1200 &gt; 1080.
    ''' </summary>
    Public Shared Function FormInBounds(ByVal oSize As Size, ByVal oLocation As Point) As Boolean
        Dim iMinX, iMaxX, iMinY, iMaxY As Integer

        ' The box starts from the primary screen and is widened by each screen in the loop, so
        ' screens to the left of or above the primary screen give negative minimums.
        iMinX = Screen.PrimaryScreen.Bounds.X
        iMaxX = Screen.PrimaryScreen.Bounds.X + Screen.PrimaryScreen.Bounds.Width
        iMinY = Screen.PrimaryScreen.Bounds.Y
        iMaxY = Screen.PrimaryScreen.Bounds.Y + Screen.PrimaryScreen.Bounds.Height
        For Each oScreen As Screen In Screen.AllScreens
            If oScreen.Bounds.X < iMinX Then iMinX = oScreen.Bounds.X
            If oScreen.Bounds.X + oScreen.Bounds.Width > iMaxX Then iMaxX = oScreen.Bounds.X + oScreen.Bounds.Width
            If oScreen.Bounds.Y < iMinY Then iMinY = oScreen.Bounds.Y
            If oScreen.Bounds.Y + oScreen.Bounds.Height > iMaxY Then iMaxY = oScreen.Bounds.Y + oScreen.Bounds.Height
        Next
        If oLocation.X + oSize.Width >= iMinX AndAlso _
            oLocation.X <= iMaxX AndAlso _
            oLocation.Y >= iMinY AndAlso _
            oLocation.Y + oSize.Height <= iMaxY Then
            Return True
        End If
        Return False
    End Function
End Class
