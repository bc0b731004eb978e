' Keeps a single login-info form, created on first use, and copies the current response-device
' state into it. DisplayLoginInfo and HideLoginInfo both go through UpdateLoginInfo before setting
' visibility, so the form exists after either call. TopMost passes through to the form and reads
' True until the form is created.
Namespace TPLoginInfo
Public Module LoginInfo
    Private oLoginInfo As frmLoginInfo

    Public Sub UpdateLoginInfo()
        If oLoginInfo Is Nothing Then
            oLoginInfo = New frmLoginInfo()
            ' The channel manager is attached only when the form is created, so the form's
            ' DevicesChanged handler keeps it current between these explicit updates.
            oLoginInfo.oChannelManager = ResponseDevices.ChannelManager
        End If

        oLoginInfo.SetFormText()
        Dim oChannel = ResponseDevices.Channels
        Dim oSession = ResponseDevices.Session

        If oChannel IsNot Nothing Then
            oLoginInfo.ChannelIDs = oChannel
        End If

        If oSession IsNot Nothing Then
            oLoginInfo.SessionID = oSession
        End If

        oLoginInfo.UsingIR = ResponseDevices.UsingIR
        oLoginInfo.UsingSimulated = ResponseDevices.Simulated
    End Sub

    Public Property TopMost() As Boolean
        Get
            If oLoginInfo Is Nothing Then Return True
            Return oLoginInfo.TopMost
        End Get
        Set(ByVal value As Boolean)
            If oLoginInfo Is Nothing Then Exit Property
            oLoginInfo.TopMost = value
        End Set
    End Property

    Public Sub BringToFront()
        If oLoginInfo Is Nothing Then Exit Sub
    End Sub

    Public Sub DisplayLoginInfo()

        UpdateLoginInfo()
        oLoginInfo.Visible = True
    End Sub

    Public Sub HideLoginInfo()
        UpdateLoginInfo()
        oLoginInfo.Visible = False
    End Sub

    Public Sub Dock()
        oLoginInfo.PerformDock()
    End Sub
End Module
End Namespace
