Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary

Namespace LMSForm

    ''' <summary>Tools ▸ Learning Management System opens the wizard here.</summary>
    Public Module TPLMS
        ''' <summary>The last login, offered again the next time the wizard opens.</summary>
        Public Integrations As New TPSettings.TPIntegrations

        ''' <summary>
        ''' Shows the wizard modally and disposes it when it closes. The caller gets no result back,
        ''' so a finished import is seen only through the shared session and the saved list file.
        ''' </summary>
        Public Sub DisplayForm(ByVal appName As String)
            Using f As New frmLMS(appName)
                f.ShowDialog()
            End Using
        End Sub
    End Module

    ''' <summary>
    ''' Carries the chosen system name, the trimmed server URL and the credentials to every adapter
    ''' call. Login replaces the instance each time its blank-field checks pass.
    ''' </summary>
    Public Class LMSDescriptor
        Implements ILMSDescriptor
        Public Property URL As String Implements ILMSDescriptor.URL
        Public Property UserName As String Implements ILMSDescriptor.UserName
        Public Property Password As String Implements ILMSDescriptor.Password
        Public Property Name As String Implements ILMSDescriptor.Name
    End Class

    ''' <summary>
    ''' Built only in ExportGrades for the e-mail step, with the sender taken from the wizard and an
    ''' empty header and footer.
    ''' </summary>
    Public Class LMSReportDescriptor
        Implements ILMSReportDescriptor
        Public Property EmailFrom As String Implements ILMSReportDescriptor.EmailFrom
        Public Property EmailHeader As String Implements ILMSReportDescriptor.EmailHeader
        Public Property EmailFooter As String Implements ILMSReportDescriptor.EmailFooter
    End Class

    ''' <summary>
    ''' The wizard: 1 system and login, 2 institution, 3 import or export, 4 course, 5 export
    ''' options. Finish imports the course roster as the session's participant list, or
    ''' uploads (and e-mails) the grades of the chosen session.
    ''' </summary>
    Public Class frmLMS
        Inherits Form

        Private sAppName As String
        ''' <summary>
        ''' Index of the visible panel, from 0 to 4. NextClick branches on it and Back subtracts one
        ''' from it.
        ''' </summary>
        Private iStep As Integer = 0
        ''' <summary>
        ''' Panels are kept in the order AddStep was called, so a panel's index is its step number.
        ''' </summary>
        Private oPanels As New List(Of Panel)
        ''' <summary>
        ''' Picked in Login from the selected system, and every later step calls this same instance.
        ''' </summary>
        Private oService As ILMSServiceAdapter
        ''' <summary>
        ''' Later steps read the system name from here rather than from cboLMS, so changing the list
        ''' after login has no effect until Login runs again.
        ''' </summary>
        Private oLMS As New LMSDescriptor
        Friend cboLMS As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Friend txtURL As New TextBox, txtUser As New TextBox, txtPassword As New TextBox With {.PasswordChar = "*"c}
        Friend cboInstitution As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        Friend rbImport As New RadioButton With {.Checked = True}, rbExport As New RadioButton
        Friend lstCourses As New ListBox
        Friend rbCurrent As New RadioButton With {.Checked = True}, rbOther As New RadioButton, txtSession As New TextBox, btnBrowse As New Button
        Friend rbNewItem As New RadioButton With {.Checked = True}, rbExistingItem As New RadioButton, txtHeader As New TextBox
        Friend cboExisting As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
        ''' <summary>
        ''' Maximum value for a new gradebook item. The default of 100 is checked in ExportGrades
        ''' like any typed value.
        ''' </summary>
        Friend txtMax As New TextBox With {.Text = "100"}, chkEmail As New CheckBox, txtEmail As New TextBox, chkIgnore As New CheckBox
        Friend btnBack As New Button, btnNext As New Button, btnCancel As New Button
        Friend lblTitle As New Label With {.Dock = DockStyle.Top, .Height = 30, .Font = New Font("Arial", 12, FontStyle.Bold)}

        ''' <summary>
        ''' Builds all five step panels up front and pre-fills the server and user from the saved
        ''' integration settings, while the password field starts empty.
        ''' </summary>
        Public Sub New(ByVal appName As String)
            sAppName = appName
            Text = TPLanguage.DISPLAYTEXT("LMSGUI-Header")
            ClientSize = New Size(460, 330)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ' Caption formats its text with cboLMS.Text, so a system must be selected before the
            ' captions below are built.
            cboLMS.Items.AddRange(LMS.Config.Registry.Systems)
            cboLMS.SelectedIndex = 0
            txtURL.Text = Integrations.ServerName
            txtUser.Text = Integrations.Username
            ' The URL, Username and Password captions are plain, so they are shown as written and
            ' not looked up.
            AddStep(New Control() {Caption("LMSGUI-LMS"), cboLMS, Caption("URL", True), txtURL, Caption("Username", True), txtUser, Caption("Password", True), txtPassword})
            AddStep(New Control() {Caption("LMSGUI-Institution"), cboInstitution})
            AddStep(New Control() {Caption("LMSGUI-LikeToDo"), Labelled(rbImport, "LMSGUI-ImportPList"), Labelled(rbExport, "LMSGUI-ExportData")})
            AddStep(New Control() {Caption("LMSGUI-SelectCourseExport"), lstCourses})
            ' The session pair sits in its own panel, so it is a choice apart from the item pair.
            Dim oSessionChoice As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Margin = Padding.Empty}
            oSessionChoice.Controls.AddRange(New Control() {Labelled(rbCurrent, "CurrentSession"), Labelled(rbOther, "OtherSession")})
            AddStep(New Control() {Caption("SelectSession"), oSessionChoice, txtSession, Labelled(btnBrowse, "Browse"),
                                   Caption("LMSGUI-ColHeader"), Labelled(rbNewItem, "LMSGUI-NewColHeader"), txtHeader, Labelled(rbExistingItem, "LMSGUI-ExistingColHeader"), cboExisting,
                                   Caption("LMSGUI-MaxVal"), txtMax, chkEmail, Caption("LMSGUI-YourEmail"), txtEmail, Labelled(chkIgnore, "LMSGUI-IgnoreNonResponders")})
            ' chkEmail is not passed through Labelled, so its text is set here with the
            ' application name filled in.
            chkEmail.Text = TPLanguage.DISPLAYTEXT("LMSGUI-EmailResults", sAppName)
            lstCourses.Height = 150
            Dim oButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            ' With right-to-left flow, the first control added sits at the right edge, which gives
            ' Back, Next, Cancel from left to right.
            oButtons.Controls.AddRange(New Control() {Labelled(btnCancel, "btnCancel"), Labelled(btnNext, "btnNext"), Labelled(btnBack, "btnBack")})
            Controls.Add(oButtons)
            Controls.Add(lblTitle)
            AddHandler btnNext.Click, AddressOf NextClick
            ' Back only re-shows the previous panel. Pressing Next there repeats that step, so for
            ' example Login builds a new adapter.
            AddHandler btnBack.Click, Sub() ShowStep(iStep - 1)
            AddHandler btnCancel.Click, Sub() Close()
            AddHandler btnBrowse.Click, AddressOf BrowseClick
            ' Handles Click rather than CheckedChanged, so the test finder opens on every click,
            ' even when the option is already checked.
            AddHandler rbExistingItem.Click, AddressOf FindPMTest
            ShowStep(0)
        End Sub

        ''' <summary>
        ''' Keys that are not plain are looked up with the system name as a format argument.
        ''' </summary>
        Private Function Caption(ByVal key As String, Optional ByVal plain As Boolean = False) As Label
            Return New Label With {.Text = If(plain, key, TPLanguage.DISPLAYTEXT(key, cboLMS.Text)), .AutoSize = True}
        End Function

        ''' <summary>
        ''' Sets the localized text on the control itself and returns that same control, so it can
        ''' be written inline in an AddStep array.
        ''' </summary>
        Private Function Labelled(ByVal c As Control, ByVal key As String) As Control
            c.Text = TPLanguage.DISPLAYTEXT(key)
            c.AutoSize = True
            Return c
        End Function

        ''' <summary>
        ''' Each call appends one hidden panel, so the order of the calls fixes the step numbers
        ''' used by ShowStep and NextClick.
        ''' </summary>
        Private Sub AddStep(ByVal oControls() As Control)
            Dim p As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True, .Visible = False}
            For Each c As Control In oControls
                ' Only entry controls get the fixed width of 300. Labels and buttons keep their
                ' automatic size.
                If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox OrElse TypeOf c Is ListBox Then c.Width = 300
                p.Controls.Add(c)
            Next
            oPanels.Add(p)
            Controls.Add(p)
        End Sub

        ''' <summary>
        ''' i must be from 0 to 4. Any other value fails when indexing the panel list or the title
        ''' array.
        ''' </summary>
        Private Sub ShowStep(ByVal i As Integer)
            iStep = i
            For n As Integer = 0 To oPanels.Count - 1
                oPanels(n).Visible = (n = i)
            Next
            ' Bringing the panel to the front makes the docking layout give it only the space left
            ' between the title bar and the button bar.
            oPanels(i).BringToFront()
            ' Titles are indexed by step, so this array must keep the same length and order as the
            ' AddStep calls.
            Dim sTitles() As String = {"LMSGUI-Login", "LMSGUI-Institution", "LMSGUI-Wizard", "LMSGUI-SelectCourse", "LMSGUI-ExportPreview"}
            lblTitle.Text = TPLanguage.DISPLAYTEXT(sTitles(i), cboLMS.Text)
            btnBack.Enabled = i > 0
            ' Next reads Finish on step 4, and on step 3 when importing, because ImportList closes
            ' the wizard there. For example, step 3 with rbImport checked shows btnFinish, and
            ' with rbExport checked it shows btnNext.
            btnNext.Text = TPLanguage.DISPLAYTEXT(If(i = 4 OrElse (i = 3 AndAlso rbImport.Checked), "btnFinish", "btnNext"))
        End Sub

        ''' <summary>
        ''' Gives Nothing when no entry is selected, which Connect checks before going on.
        ''' </summary>
        Private ReadOnly Property Institution() As ILMSInstitution
            Get
                Return cboInstitution.SelectedItem
            End Get
        End Property

        ''' <summary>
        ''' Gives Nothing when no course is selected, and step 3 then returns without a message.
        ''' </summary>
        Private ReadOnly Property Course() As ILMSCourse
            Get
                Return lstCourses.SelectedItem
            End Get
        End Property

        ''' <summary>
        ''' A step moves forward only when its method succeeds, so a failed step stays on its panel.
        ''' Only LMSException is caught and shown. Other exceptions leave the handler, but Finally
        ''' still resets the cursor.
        ''' </summary>
        Private Sub NextClick(ByVal sender As Object, ByVal e As EventArgs)
            Cursor = Cursors.WaitCursor
            Try
                Select Case iStep
                    Case 0 : If Login() Then ShowStep(1)
                    Case 1 : If Connect() Then ShowStep(2)
                    Case 2 : If LoadCourses() Then ShowStep(3)
                    Case 3
                        If Course Is Nothing Then Return
                        If rbImport.Checked Then
                            ImportList()
                        Else
                            ' For an export, the course's gradebook items are loaded before the
                            ' options panel is shown.
                            LoadExistingItems()
                            ShowStep(4)
                        End If
                    Case 4 : ExportGrades()
                End Select
            Catch ex As LMSException
                Warn(ex.Message)
            Finally
                Cursor = Cursors.Default
            End Try
        End Sub

        Private Sub Warn(ByVal sText As String)
            MessageBox.Show(Me, sText, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

        ''' <summary>The system and login; the server must answer and offer an institution.</summary>
        Friend Function Login() As Boolean
            ' Blank fields are rejected before any descriptor or adapter is created.
            If txtUser.Text = "" Then Warn(TPLanguage.DISPLAYTEXT("LMSGUI-MustEnterUsername")) : Return False
            If txtPassword.Text = "" Then Warn(TPLanguage.DISPLAYTEXT("LMSGUI-MustEnterPassword")) : Return False
            oLMS = New LMSDescriptor With {.Name = cboLMS.Text, .URL = txtURL.Text.TrimEnd("/"c), .UserName = txtUser.Text, .Password = txtPassword.Text}
            Try
                oService = LMS.Config.Registry.getLMSService(oLMS)
                ' The return value is ignored, because the call serves only as a server check. Any
                ' LMSException from the lookup or the check gives the same server warning.
                oService.getLoginURL(oLMS)
            Catch ex As LMSException
                Warn(TPLanguage.DISPLAYTEXT("LMSGUI-ValidateServerMsg"))
                Return False
            End Try
            ' This call is outside the Try, so an LMSException here reaches NextClick and shows
            ' its own message.
            Dim oInstitutions As List(Of ILMSInstitution) = oService.getInstitutions(oLMS)
            ' Performance Matters uses its own message keys, chosen by putting "PM-" in front of
            ' the key.
            Dim sPrefix As String = If(oLMS.Name = TPLanguage.PERFNAME, "PM-", "")
            If oInstitutions.Count = 0 Then Warn(TPLanguage.DISPLAYTEXT(sPrefix & "LMSGUI-NoInstitution")) : Return False
            cboInstitution.DisplayMember = "Name"
            cboInstitution.DataSource = oInstitutions
            ' Preselects the saved institution id. FindIndex returns -1 when that id is absent,
            ' and Math.Max turns it into 0, the first entry.
            cboInstitution.SelectedIndex = Math.Max(0, oInstitutions.FindIndex(Function(i) i.Id = Integrations.Institution))
            Return True
        End Function

        Friend Function Connect() As Boolean
            If Institution Is Nothing Then
                Warn(TPLanguage.DISPLAYTEXT(If(oLMS.Name = TPLanguage.PERFNAME, "PM-", "") & "LMSGUI-ChooseInstitution"))
                Return False
            End If
            Try
                ' A False result means the credentials were rejected. Only the SSO-required
                ' LMSException is handled here; any other one goes on to NextClick.
                If Not oService.connect(oLMS, Institution) Then Warn(TPLanguage.DISPLAYTEXT("LMSGUI-InvalidUsername")) : Return False
            Catch ex As LMSException When ex.ErrorType = LMSException.Type.LMSRequiresSSOLogin
                Warn(TPLanguage.DISPLAYTEXT("LMSGUI-UnableSSOLogin"))
                Return False
            End Try
            ' Settings are written only after a successful connect, so a failed login does not
            ' overwrite the remembered server, user or institution.
            Integrations.ServerName = oLMS.URL
            Integrations.Username = oLMS.UserName
            Integrations.Institution = Institution.Id
            Integrations.SaveLMSInfo = True
            Return True
        End Function

        ''' <summary>
        ''' Always reports success. An empty course list still moves on, and step 3 then stops
        ''' because no course is selected.
        ''' </summary>
        Friend Function LoadCourses() As Boolean
            lstCourses.DisplayMember = "Name"
            lstCourses.DataSource = oService.getCourses(oLMS, Institution)
            Return True
        End Function

        ''' <summary>The course roster becomes the session's participant list, saved as a .tpl.</summary>
        Friend Sub ImportList()
            ' The roster takes the course name, and that name, with special characters replaced,
            ' becomes the file name in the participants folder.
            Dim oList As TPParticipantList = oService.getParticipantList(oLMS, Institution, Course)
            oList.Name = Course.Name
            ' When no session is open, the list is only saved to file.
            If ControlModule.m_oSession IsNot Nothing Then ControlModule.m_oSession.ParticipantList = oList
            Dim sFile As String = ControlModule.m_sParticipantsDirectory & "\" & ControlModule.ReplaceSpecialChars(Course.Name) & ".tpl"
            ' If the save fails, the wizard stays open and LongName is left unset.
            If Not New TPFileHandler.TPPListFile().SilentSave(oList, sFile) Then Warn(TPLanguage.DISPLAYTEXT("XMLSaveError")) : Return
            ' LongName records the saved path, and only once the save has succeeded.
            oList.LongName = sFile
            MessageBox.Show(Me, TPLanguage.DISPLAYTEXT("LMSGUI-SuccessfulImportMsg", sAppName), Text)
            DialogResult = DialogResult.OK
            Close()
        End Sub

        Private Sub LoadExistingItems()
            ' Clearing the source first removes an earlier course's items in case the lookup below
            ' throws.
            cboExisting.DataSource = Nothing
            Try
                cboExisting.DisplayMember = "EntryName"
                ' Adapters that offer no gradebook listing throw here, which leaves the list
                ' empty.
                cboExisting.DataSource = oService.getGradebookDescriptors(oLMS, Institution, Course)
            Catch ex As LMSException
                ' This system lists no gradebook items: only a new item can be written.
            End Try
            ' For example, an adapter that throws above leaves zero items, so the existing-item
            ' option is disabled. Performance Matters is the exception, because FindPMTest
            ' supplies its item.
            rbExistingItem.Enabled = cboExisting.Items.Count > 0 OrElse oLMS.Name = TPLanguage.PERFNAME
        End Sub

        ''' <summary>A Performance Matters test is found by grade and subject.</summary>
        Private Sub FindPMTest(ByVal sender As Object, ByVal e As EventArgs)
            ' Other systems choose from the loaded list, so for them the click does nothing more.
            If oLMS.Name <> TPLanguage.PERFNAME Then Return
            Using f As New LMS.Extended.frmFindPMTest(oLMS)
                f.ShowDialog(Me)
                ' The chosen test replaces the whole list as its only entry. Cancelling the finder
                ' leaves the list unchanged.
                If f.SelectedTest IsNot Nothing Then cboExisting.DataSource = New List(Of ILMSGradebookDescriptor) From {f.SelectedTest}
            End Using
        End Sub

        Private Sub BrowseClick(ByVal sender As Object, ByVal e As EventArgs)
            Using dlg As New OpenFileDialog With {.Filter = "Session (*.tpz)|*.tpz", .InitialDirectory = ControlModule.m_sSessionsDirectory}
                ' Picking a file also switches the choice to the other session.
                If dlg.ShowDialog(Me) = DialogResult.OK Then txtSession.Text = dlg.FileName : rbOther.Checked = True
            End Using
        End Sub

        ''' <summary>Uploads the scores of the chosen session, and e-mails the reports if asked.</summary>
        Friend Sub ExportGrades()
            ' This is Nothing when no session is open or when the file fails to load, and both
            ' cases are caught below.
            Dim oSession As TPSession = If(rbCurrent.Checked, ControlModule.m_oSession, New TPFileHandler.TPSessionFile().SilentOpenSession(txtSession.Text, False))
            If oSession Is Nothing Then Warn(TPLanguage.DISPLAYTEXT("SessionLoadFailed")) : Return
            ' At least one participant must have a device ID. A session with none has nothing to
            ' match against the roster.
            If Not oSession.ParticipantList.Participants.Any(Function(p) p.DeviceID <> "") Then
                Warn(TPLanguage.DISPLAYTEXT("LMSGUI-AnonSessionExp")) : Return
            End If
            Dim oItem As LMSGradebookDescriptor
            ' If the existing-item option is chosen with nothing selected, the code falls through
            ' to the new-item path and its header checks.
            If rbExistingItem.Checked AndAlso cboExisting.SelectedItem IsNot Nothing Then
                Dim oExisting As ILMSGradebookDescriptor = cboExisting.SelectedItem
                ' Adapters take the concrete LMSGradebookDescriptor, so any other implementation
                ' is copied into one by name, maximum value and id.
                oItem = If(TryCast(oExisting, LMSGradebookDescriptor), New LMSGradebookDescriptor(oExisting.EntryName, oExisting.MaximumValue, oExisting.EntryID))
            Else
                If txtHeader.Text.Trim = "" Then Warn(TPLanguage.DISPLAYTEXT(If(oLMS.Name = TPLanguage.PERFNAME, "LMSGUI-PM-InvalidHeader", "LMSGUI-InvalidHeader"))) : Return
                ' For example, "0" or "abc" is rejected, while "50" passes and is sent on as text.
                If Not IsNumeric(txtMax.Text) OrElse CDbl(txtMax.Text) <= 0 Then Warn(TPLanguage.DISPLAYTEXT("LMSGUI-InvalidMaxValue")) : Return
                ' A new item has no entry id yet.
                oItem = New LMSGradebookDescriptor(txtHeader.Text.Trim, txtMax.Text, Nothing)
            End If
            If chkEmail.Checked AndAlso Not txtEmail.Text Like "?*@?*.?*" Then Warn(TPLanguage.DISPLAYTEXT("LMSGUI-InvalidEmail")) : Return
            ' rbExistingItem.Checked is passed as the adapter's overrideExisting argument.
            oService.addGrades(oLMS, Institution, Course, oSession, oItem, rbExistingItem.Checked, chkIgnore.Checked)
            If chkEmail.Checked Then
                ' E-mail runs only after the upload returns, so an LMSException here arrives after
                ' the grades have already been sent.
                oService.emailGrades(oLMS, Institution, Course, oSession, New LMSReportDescriptor With {.EmailFrom = txtEmail.Text, .EmailHeader = "", .EmailFooter = ""}, chkIgnore.Checked)
            End If
            MessageBox.Show(Me, TPLanguage.DISPLAYTEXT("LMSGUI-SuccessfulExportMsg"), Text)
            ' Setting OK and closing ends the wizard. After any earlier return, it stays on the
            ' options step.
            DialogResult = DialogResult.OK
            Close()
        End Sub

    End Class

End Namespace
