Imports SyraTix.Globalization
Imports SyraTix.RWWHostService

''' <summary>
''' The ResponseWare connection: a login to the WebPadHost service, then a new session ID or a
''' reserved one, which web devices join with. The connection stays when the window closes;
''' Disconnect ends the session on the host.
''' </summary>
Public Class frmResponseWare
    Inherits System.Windows.Forms.Form

    Public Host As New WebPadHost
    Private sUserTicket As String
    Private oSession As SessionStruct
    Private iConnections As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The saved URL falls back to the proxy's own Url when it is empty; Remember me starts
        ' checked whenever a username was saved, because btnLogin_Click stores the username and
        ' password only while that box is checked.
        With TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings
            txtURL.Text = If(.URL = "", Host.Url, .URL)
            txtUsername.Text = .Username
            txtPassword.Text = .Password
            chkRememberMe.Checked = .Username <> ""
        End With
        ' SetFormText ends in ShowState, so the controls start in the logged-out state as well as
        ' with their captions.
        SetFormText()
    End Sub

    Public Sub SetFormText()
        Me.Text = TPLanguage.RWARENAME
        lblURL.Text = TPLanguage.DISPLAYTEXT("URL")
        lblUsername.Text = TPLanguage.DISPLAYTEXT("Username")
        lblPassword.Text = TPLanguage.DISPLAYTEXT("Password")
        chkRememberMe.Text = TPLanguage.DISPLAYTEXT("RWW-RememberMe")
        lblEventCode.Text = TPLanguage.DISPLAYTEXT("RWW-EventCode") & " (" & TPLanguage.DISPLAYTEXT("RWW-Optional") & ")"
        btnLogin.Text = TPLanguage.DISPLAYTEXT("Login")
        btnGenerate.Text = TPLanguage.DISPLAYTEXT("RWW-Generate")
        lblReservedID.Text = TPLanguage.DISPLAYTEXT("RWW-ReservedID")
        btnConnect.Text = TPLanguage.DISPLAYTEXT("Connect")
        btnDisconnect.Text = TPLanguage.DISPLAYTEXT("Disconnect")
        btnClose.Text = TPLanguage.DISPLAYTEXT("Close")
        ' Calling ShowState here rebuilds the session ID and connection-count labels, which are
        ' built from translated captions.
        ShowState()
    End Sub

    ''' <summary>
    ''' The connected session's ID, or Nothing.
    ''' </summary>
    Public ReadOnly Property SessionID() As String
        Get
            If oSession Is Nothing Then Return Nothing
            Return oSession.SessionID
        End Get
    End Property

    Public ReadOnly Property SessionTicket() As String
        Get
            Return oSession.SessionTicket
        End Get
    End Property

    ''' <summary>
    ''' The web devices that have joined the session.
    ''' </summary>
    Public Property Connections() As Integer
        Get
            ' This count is set from outside through the setter; the form itself only resets the
            ' field to 0 when a session starts.
            Return iConnections
        End Get
        Set(ByVal value As Integer)
            iConnections = value
            ' The setter redraws the connection label at once; writing iConnections directly, as
            ' btnSession_Click does, needs its own ShowState call.
            ShowState()
        End Set
    End Property

    Private Sub ShowState()
        ' The logged-in state is derived from the ticket alone: it is set only by a successful
        ' login and cleared only by Disconnect.
        Dim bLoggedIn As Boolean = sUserTicket IsNot Nothing
        txtURL.Enabled = Not bLoggedIn
        txtUsername.Enabled = Not bLoggedIn
        txtPassword.Enabled = Not bLoggedIn
        txtEventCode.Enabled = Not bLoggedIn
        btnLogin.Enabled = Not bLoggedIn
        ' Generate and Connect are offered only between a login and a session; Connect copies the
        ' same rule, so the two buttons are always enabled together.
        btnGenerate.Enabled = bLoggedIn AndAlso oSession Is Nothing
        btnConnect.Enabled = btnGenerate.Enabled
        btnDisconnect.Enabled = oSession IsNot Nothing
        ' The welcome text is written only by a successful login and cleared here once the ticket
        ' is gone.
        If Not bLoggedIn Then lblWelcome.Text = ""
        ' With no session, SessionID is Nothing, which concatenates as empty, so the label shows
        ' only its caption.
        lblSessionID.Text = TPLanguage.DISPLAYTEXT("RWW-SessionID") & ": " & SessionID
        lblConnections.Text = TPLanguage.DISPLAYTEXT("RWW-CurConnect") & ": " & iConnections
    End Sub

    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        Dim oLogin As LoginInfo
        Try
            ' The Url is replaced before Login; a UriFormatException from either line shows the
            ' translated bad-URL text, and any other exception shows its own message. oLogin stays
            ' unset on both paths because each returns.
            Host.Url = txtURL.Text
            oLogin = Host.Login(txtUsername.Text, txtPassword.Text, txtEventCode.Text)
        Catch ex As UriFormatException
            DisplayWarning(TPLanguage.DISPLAYTEXT("RWW-BadURL"), MsgBoxStyle.OkOnly, TPLanguage.RWARENAME)
            Return
        Catch ex As Exception
            DisplayWarning(ex.Message, MsgBoxStyle.OkOnly, TPLanguage.RWARENAME)
            Return
        End Try
        ' A failure names its text: "LoginInvalid" is RWW-LoginInvalid.
        If oLogin.Failure <> "" Then
            ' The two-argument If shows the raw failure code when DISPLAYTEXT returns Nothing for
            ' a key it lacks.
            DisplayWarning(If(TPLanguage.DISPLAYTEXT("RWW-" & oLogin.Failure), oLogin.Failure), MsgBoxStyle.OkOnly, TPLanguage.RWARENAME)
            Return
        End If
        ' The ticket is stored only after Failure is empty, so a refused login leaves the form
        ' logged out.
        sUserTicket = oLogin.UserTicket
        ' Trim drops the joining space when one name part is empty, e.g. "Ann" and "" give "Ann".
        lblWelcome.Text = TPLanguage.DISPLAYTEXT("RWW-Welcome") & " " & Trim(oLogin.FirstName & " " & oLogin.LastName)
        With TPSettings.TPAllSettings.TPAppSettings.ResponseDeviceSettings
            .URL = txtURL.Text
            ' With Remember me unchecked the stored username and password are blanked, while the
            ' URL is always kept, so the next form opens with the box unchecked.
            .Username = If(chkRememberMe.Checked, txtUsername.Text, "")
            .Password = If(chkRememberMe.Checked, txtPassword.Text, "")
        End With
        TPSettings.TPAllSettings.TPAppSettings.UpdateSettingsXML()
        ShowState()
    End Sub

    ''' <summary>
    ''' One handler serves both buttons; sender selects a new session or the reserved ID typed in
    ''' txtReservedID.
    ''' </summary>
    Private Sub btnSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click, btnConnect.Click
        Dim oNew As SessionStruct
        Try
            If sender Is btnGenerate Then
                oNew = Host.GenerateSession(sUserTicket)
            Else
                oNew = Host.ConnectSession(sUserTicket, txtReservedID.Text)
            End If
        Catch ex As Exception
            DisplayWarning(ex.Message, MsgBoxStyle.OkOnly, TPLanguage.RWARENAME)
            Return
        End Try
        If oNew.Failure <> "" Then
            ' Unlike a login failure, a session failure is shown as sent, with no translation
            ' lookup.
            DisplayWarning(oNew.Failure, MsgBoxStyle.OkOnly, TPLanguage.RWARENAME)
            Return
        End If
        ' The session and the zeroed connection count replace the old state only after the host
        ' reports no failure.
        oSession = oNew
        iConnections = 0
        ShowState()
        TPLoginInfo.LoginInfo.UpdateLoginInfo()
    End Sub

    Private Sub btnDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisconnect.Click
        Try
            ' Any error from the host is swallowed so that Disconnect still clears the local state
            ' when the host cannot be reached.
            Host.EndSession(oSession.SessionTicket)
        Catch ex As Exception
        End Try
        Disconnect()
    End Sub

    ''' <summary>
    ''' Forgets the session and the login; the host is not asked (it may be gone).
    ''' </summary>
    Public Sub Disconnect()
        oSession = Nothing
        ' Clearing the ticket too means a new login is needed before another session; ShowState
        ' then re-enables the login fields.
        sUserTicket = Nothing
        ShowState()
        TPLoginInfo.LoginInfo.UpdateLoginInfo()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
