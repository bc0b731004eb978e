' Lets an operator pair response devices with participants by showing the participant list ten
' rows at a time in a grid whose rows are labelled 1 to 9 and then 0. The list comes either from
' the current session, rebuilt as a separate object through a temporary file, or from a
' participant list file. While registration is open the form is the polling object, so each
' numeric keypad response is routed through Response into SetDevice and assigns the sending device
' to the participant in the matching row of the page on screen. Pages can be stepped by hand or
' advanced by a one-second timer, and closing the form offers to save the list or merge it back
' into the session.
Imports SyraTix.TPSessionLibrary
Imports SyraTix.TPFileHandler
Imports System.Xml
Imports SyraTix.Globalization
Imports SyraTix.ResponseDevices

Public Class frmRegistration
    Implements TPPollingObject

#Region " Global Variables "
    ''' <summary>
    ''' Set by every load and by every numeric response, and cleared only by a successful save;
    ''' CheckDirty reads it to decide whether closing needs a prompt.
    ''' </summary>
    Private bIsDirty As Boolean
    ''' <summary>
    ''' The list being edited: either a copy rebuilt from the session list or a list opened from a
    ''' file, never the session's own instance.
    ''' </summary>
    Private oPartList As TPParticipantList
    ''' <summary>
    ''' Pages of up to ten participants in list order, each page filling the ten grid rows;
    ''' participants without a name are left out.
    ''' </summary>
    Private oPagesList As List(Of List(Of TPParticipant))
    ''' <summary>
    ''' Zero-based index into oPagesList of the page on screen; SetDevice resolves row numbers
    ''' against this page.
    ''' </summary>
    Private iCurrentPage As Integer
    Private bIsCycling As Boolean
    ''' <summary>
    ''' Counts one-second timer ticks since the last page change; manual page buttons reset it so a
    ''' full interval follows.
    ''' </summary>
    Private iTimerCount As Integer
    ''' <summary>
    ''' Incremented when a device that no participant held yet gets assigned.
    ''' </summary>
    Private iPartsMatchedCount As Integer
    Private bCurrentSessionList As Boolean
    ''' <summary>
    ''' Participants whose first and last names are both empty; PopulateInternalPages skips every
    ''' entry in this list.
    ''' </summary>
    Private oNoNameParts As List(Of TPParticipant)
#End Region

#Region " Private Worker Functions and Procedures "

#Region " Initialization "
    Public Sub New()
        InitializeComponent()

        SetFormText()
        bIsDirty = False
        iCurrentPage = 0
        bIsCycling = False
        bCurrentSessionList = False
        iPartsMatchedCount = 0
        iTimerCount = 0
        ' The tick is one second, so the page counter in tmrPageChange_Tick counts seconds.
        tmrPageChange.Interval = 1000
        oNoNameParts = New List(Of TPParticipant)
    End Sub

    Private Sub frmRegistration_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The states are saved first because polling and cycling are stopped before the save
        ' prompt, so no response or page change arrives while the dialog is up.
        Dim bWasPolling As Boolean = IsPolling
        Dim bWasCycling As Boolean = bIsCycling

        If IsPolling Then
            EndPolling()
        End If

        If bIsCycling Then
            ChangeTimerStatus()
        End If

        ' CheckDirty returns False only on Cancel; the close is then refused and polling and
        ' cycling are restored to how they were.
        If Not CheckDirty() Then
            e.Cancel = True
            If bWasPolling Then
                StartPolling(Me)
            End If
            If bWasCycling Then
                ChangeTimerStatus()
            End If
        ElseIf IO.File.Exists(m_sWorkingDirectory & "\RegistrationPList.tpl") Then
            IO.File.Delete(m_sWorkingDirectory & "\RegistrationPList.tpl")
        End If
    End Sub

    Private Sub frmRegistration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Navigation stays disabled until a list with more than one page is loaded; the first load
        ' tries the current session's list.
        InitializeGrid()
        Me.btnBack.Enabled = False
        Me.btnForward.Enabled = False
        Me.btnCycle.Enabled = False
        LoadParticipantList(True)
    End Sub

    Private Sub SetFormText()
        ' Every caption, header and tooltip is looked up by key through TPLanguage, so the form
        ' follows the active language.
        Me.Text = "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("RegToolHeader")
        Me.btnLoad.Text = TPLanguage.DISPLAYTEXT("LoadPList")
        Me.btnSave.Text = TPLanguage.DISPLAYTEXT("SavePList")
        Me.btnRegistration.Text = TPLanguage.DISPLAYTEXT("RegistrationClosed")
        Me.colDevID.HeaderText = TPLanguage.DISPLAYTEXT("FieldDevID")
        Me.colName.HeaderText = TPLanguage.DISPLAYTEXT("FieldName")
        Me.lblPartRegister.Text = TPLanguage.DISPLAYTEXT("PartsRegistered")
        SetToolTips()
    End Sub

    Private Sub SetToolTips()
        Me.RegisterToolTip.SetToolTip(Me.btnCycle, TPLanguage.DISPLAYTEXT("TT-RegCycle"))
        Me.RegisterToolTip.SetToolTip(Me.btnForward, TPLanguage.DISPLAYTEXT("TT-RegForward"))
        Me.RegisterToolTip.SetToolTip(Me.btnBack, TPLanguage.DISPLAYTEXT("TT-RegBack"))
    End Sub

    Private Sub InitializeGrid()
        ' Ten rows, one per keypad key: rows 0 to 8 are labelled 1 to 9.
        dgvRegistration.Rows.Add(10)

        Dim x As Integer
        For x = 0 To 8 Step 1
            dgvRegistration.Rows(x).Cells(0).Value = x + 1
        Next

        ' After the loop x is 9, so the last row is labelled 0, matching SetDevice, which maps a
        ' response of 0 to row index 9.
        dgvRegistration.Rows(x).Cells(0).Value = 0
    End Sub
#End Region

#Region " ReSizeing Functions "
    Private Sub frmRegistration_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Columns take 10, 70 and 20 percent of the grid width.
        Me.colRegNum.Width = Me.dgvRegistration.Width * 0.1
        Me.colName.Width = Me.dgvRegistration.Width * 0.7
        Me.colDevID.Width = Me.dgvRegistration.Width * 0.2

        For Each Row As DataGridViewRow In Me.dgvRegistration.Rows
            ' Each row gets a tenth of the height left after the header and a 10 pixel margin, so
            ' the ten rows fill the grid; for a height of 410 and a header of 30 that is (410 - 30
            ' - 10) * 0.1 = 37.
            Row.Height = (Me.dgvRegistration.Height - Me.dgvRegistration.ColumnHeadersHeight - 10) * 0.1
        Next
    End Sub
#End Region

#Region " Set Row Colors "
    Private Sub dgvRegistration_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvRegistration.SelectionChanged
        SetRowColor(dgvRegistration.CurrentRow.Index)
    End Sub

    Private Sub SetRowColor(ByVal RowIndex As Integer)
        If Me.dgvRegistration.Rows(RowIndex) IsNot Nothing Then
            ' An empty device cell means the row has no device yet and is drawn white; any device
            ' ID gives it the light blue tint. Selection colours are set to the same values so the
            ' selected row still shows its state.
            If dgvRegistration.Rows(RowIndex).Cells(2).Value Is Nothing OrElse dgvRegistration.Rows(RowIndex).Cells(2).Value.ToString = "" Then
                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.BackColor = Color.White
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.BackColor = Color.White
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.BackColor = Color.White

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionBackColor = Color.White
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionBackColor = Color.White
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionBackColor = Color.White

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.ForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.ForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.ForeColor = Color.Black

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionForeColor = Color.Black
            Else
                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.BackColor = Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.BackColor = Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.BackColor = Color.FromArgb(196, 217, 244)

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionBackColor = Color.FromArgb(196, 217, 244)

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.ForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.ForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.ForeColor = Color.Black

                Me.dgvRegistration.Rows(RowIndex).Cells(0).Style.SelectionForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(1).Style.SelectionForeColor = Color.Black
                Me.dgvRegistration.Rows(RowIndex).Cells(2).Style.SelectionForeColor = Color.Black
            End If
        End If
    End Sub
#End Region

    Private Sub UnsetRow(ByVal DeviceID As String)
        For iloop As Integer = 0 To Me.dgvRegistration.Rows.Count - 1 Step 1
            ' Both sides are passed through LTrimZeros, so IDs differing only in leading zeros,
            ' such as 007 and 7, match. Only the rows shown on the current page are searched, and
            ' only the first match is cleared.
            If ParticipantMethods.LTrimZeros(Me.dgvRegistration.Rows(iLoop).Cells(2).Value.ToString) = ParticipantMethods.LTrimZeros(DeviceID) Then
                Me.dgvRegistration.Rows(iloop).Cells(2).Value = ""
                SetRowColor(iLoop)
                Exit For
            End If
        Next
    End Sub

#Region " Load Participant List "

    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        LoadParticipantList()
    End Sub

#Region " Load Functions "
    Private Sub LoadParticipantList(Optional ByVal bInitialLoad As Boolean = False)

        If bInitialLoad = True Then
            ' The session list is used only when there is a session with a list that is neither an
            ' auto list nor part of an anonymous session; otherwise the grid stays empty until a
            ' file is loaded.
            If m_oSession Is Nothing OrElse m_oSession.ParticipantList Is Nothing OrElse m_oSession.ParticipantList.IsAutoList OrElse m_oSession.Anonymous Then
                Exit Sub
            End If
            oPartList = LoadCurrentSessionList()
            bCurrentSessionList = True
        Else
            Dim oPListFile As New TPPListFile
            ' A Nothing result leaves the current list and pages untouched.
            Dim oNewList As TPParticipantList = oPListFile.Open(True)
            If oNewList Is Nothing Then
                Exit Sub
            End If
            oPartList = oNewList
            bCurrentSessionList = False
        End If

        If oPartList IsNot Nothing Then
            iCurrentPage = 0
            oPagesList = New List(Of List(Of TPParticipant))
            ' Any fresh load counts as a change, so closing afterwards always raises the save
            ' prompt.
            bIsDirty = True

            PopulateInternalPages()
            ShowNewPage()
            ' ShowNewPage colours row 0 only, so the row holding the grid's current cell is
            ' recoloured here as well.
            SetRowColor(Me.dgvRegistration.CurrentRow.Index)

            ' Paging and cycling are useful only with at least two pages; with ten or fewer named
            ' participants they stay disabled.
            Me.btnBack.Enabled = oPagesList.Count > 1
            Me.btnForward.Enabled = oPagesList.Count > 1
            Me.btnCycle.Enabled = oPagesList.Count > 1
            UpdatePartCountLabel()
        End If

    End Sub

    Private Function LoadCurrentSessionList() As TPParticipantList
        Dim oListFile As New TPFileHandler.TPPListFile()
        Dim oTempListFile As New TPFileHandler.TPPListFile()
        ' The session list is written to a .tpl file named after the list, read back as XML and
        ' loaded into a new TPParticipantList. Device assignments made here therefore change only
        ' that new object until CheckDirty merges it back. The file is deleted once the copy
        ' exists.
        oListFile.SilentSave(m_oSession.ParticipantList, m_sWorkingDirectory & "\" & m_oSession.ParticipantList.Name & ".tpl")
        Dim oTempDocument As XmlDocument = oTempListFile.SilentOpen(m_sWorkingDirectory & "\" & m_oSession.ParticipantList.Name & ".tpl")
        Dim oSessionList As New TPParticipantList()
        oSessionList.Load(oTempDocument)
        IO.File.Delete(m_sWorkingDirectory & "\" & m_oSession.ParticipantList.Name & ".tpl")
        Return oSessionList
    End Function

    Private Sub UpdatePartCountLabel()
    End Sub
#End Region

#End Region

#Region " Save Participant List "

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveParticipantList()
    End Sub

#Region " Save Procedures "
    Private Sub SaveParticipantList()
        If oPartList IsNot Nothing Then
            Dim oPListFile As New TPFileHandler.TPPListFile()
            ' The dirty flag is cleared only when Save reports success, so a failed or abandoned
            ' save still triggers the prompt on close.
            If oPListFile.Save(Me.oPartList, "") Then bIsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the user picks Cancel, and the form then stays open. With a session
    ''' list, Yes writes the list to its LongName and merges it into the session; without one, Yes
    ''' saves the list to a file. No closes without
    ''' saving. Anonymous sessions and auto lists get no prompt, nor, without a session list, a list
    ''' saved since its last change.
    ''' </summary>
    Private Function CheckDirty() As Boolean
        Dim bNoSessionList As Boolean = m_oSession Is Nothing OrElse m_oSession.ParticipantList Is Nothing
        If Not bIsDirty AndAlso bNoSessionList Then
            Return True
        End If
        If m_oSession Is Nothing OrElse (m_oSession.Anonymous = False AndAlso (m_oSession.ParticipantList Is Nothing OrElse m_oSession.ParticipantList.IsAutoList = False)) Then
            Dim ResponseCode As DialogResult

            ResponseCode = MessageBox.Show(TPLanguage.DISPLAYTEXT("SavePListPrompt"), "DraleZa AnyWhere", MessageBoxButtons.YesNoCancel)
            If ResponseCode = DialogResult.Cancel Then
                Return False
            ElseIf ResponseCode = DialogResult.Yes Then
                If bNoSessionList Then
                    SaveParticipantList()
                Else
                    Dim oPListFile As New TPFileHandler.TPPListFile
                    ' Merging needs both a loaded list and a LongName on the session list to write
                    ' to; if either is missing an error is shown, and True is still returned so
                    ' the form closes.
                    If oPartList IsNot Nothing AndAlso m_oSession.ParticipantList.LongName IsNot Nothing Then
                        oPListFile.SilentSave(oPartList, m_oSession.ParticipantList.LongName)
                        m_oSession.ParticipantList.MergeParticipantList(oPartList)
                    Else
                        MessageBox.Show(TPLanguage.DISPLAYTEXT("RegSaveError"), "DraleZa AnyWhere")
                    End If
                End If
            End If
        End If
        Return True
    End Function
#End Region

#End Region

#Region " Page Functions "

    Private Sub PopulateInternalPages()
        Dim oTempList As List(Of TPParticipant)
        Dim iNumInCurrentPage As Integer = 0

        ' No-name participants are collected first so the loop below can skip them.
        RemoveNoNameParticipants()

        For Index As Integer = 0 To oPartList.Count - 1 Step 1
            If iNumInCurrentPage = 0 Then
                oTempList = New List(Of TPParticipant)
            End If

            ' Only named participants take a slot. For 23 named participants the pages hold 10, 10
            ' and 3.
            If oNoNameParts.Contains(oPartList.Participants(Index)) = False Then
                oTempList.Add(oPartList.Participants(Index))
                ' At the tenth entry the page is stored and the counter is set to -1, so the
                ' increment below returns it to 0 and the next named participant starts a new
                ' list.
                If iNumInCurrentPage = 9 Then
                    iNumInCurrentPage = -1
                    oPagesList.Add(oTempList)
                    oTempList = Nothing
                End If
                iNumInCurrentPage += 1
            End If
        Next

        ' oTempList is Nothing here when the named count is an exact multiple of ten, because the
        ' last page was already stored inside the loop.
        If oTempList IsNot Nothing AndAlso oTempList.Count > 0 Then
            oPagesList.Add(oTempList)
        End If
    End Sub

    Private Sub RemoveNoNameParticipants()
        For iPart As Integer = 0 To oPartList.Count - 1 Step 1
            If oPartList.Participants(iPart).FirstName Is Nothing OrElse oPartList.Participants(iPart).FirstName = "" Then
                If oPartList.Participants(iPart).LastName Is Nothing OrElse oPartList.Participants(iPart).LastName = "" Then
                    oNoNameParts.Add(oPartList.Participants(iPart))
                End If
            End If
        Next
    End Sub


    Private Sub ShowNewPage()
        Dim iMaxPart As Integer
        Dim index As Integer

        If oPagesList.Count = 0 Then
            Exit Sub
        End If

        ' With a full page the loop fills rows 0 to 8 and the tenth participant is written after
        ' it, at row 9, which carries the label 0.
        If Me.oPagesList.Item(iCurrentPage).Count = 10 Then
            iMaxPart = Me.oPagesList.Item(iCurrentPage).Count - 2
        Else
            iMaxPart = Me.oPagesList.Item(iCurrentPage).Count - 1
        End If

        ClearPage()

        For index = 0 To iMaxPart Step 1
            Me.dgvRegistration.Rows(index).Cells(1).Value = oPagesList.Item(iCurrentPage)(index).FirstName & " " & oPagesList.Item(iCurrentPage)(index).LastName

            If Me.oPagesList.Item(iCurrentPage)(index).sDeviceID IsNot Nothing AndAlso Me.oPagesList.Item(iCurrentPage)(index).sDeviceID <> "" Then
                Me.dgvRegistration.Rows(index).Cells(2).Value = oPagesList.Item(iCurrentPage)(index).DeviceID

                Me.dgvRegistration.Rows(index).Cells(0).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(1).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(2).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)

                Me.dgvRegistration.Rows(index).Cells(0).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(1).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(2).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
            End If
        Next

        If Me.oPagesList.Item(iCurrentPage).Count = 10 Then
            ' The loop has left index at 9, so these lines write the tenth participant into the
            ' last row.
            dgvRegistration.Rows(index).Cells(1).Value = oPagesList.Item(iCurrentPage)(9).FirstName & " " & oPagesList.Item(iCurrentPage)(9).LastName
            If Me.oPagesList.Item(iCurrentPage)(9).sDeviceID IsNot Nothing AndAlso Me.oPagesList.Item(iCurrentPage)(9).sDeviceID <> "" Then
                dgvRegistration.Rows(index).Cells(2).Value = oPagesList.Item(iCurrentPage)(9).DeviceID

                Me.dgvRegistration.Rows(9).Cells(0).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(9).Cells(1).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(9).Cells(2).Style.BackColor = System.Drawing.Color.FromArgb(196, 217, 244)

                Me.dgvRegistration.Rows(index).Cells(0).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(1).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
                Me.dgvRegistration.Rows(index).Cells(2).Style.SelectionBackColor = System.Drawing.Color.FromArgb(196, 217, 244)
            End If
        End If

        ' Colours from the loop are applied directly, so only the first row is run through
        ' SetRowColor.
        SetRowColor(0)
    End Sub

    Private Sub ClearPage()
        ' Clears the name and device cells and resets all ten rows to white; the label column is
        ' kept.
        For index As Integer = 0 To 9 Step 1
            dgvRegistration.Rows(index).Cells(1).Value = ""
            dgvRegistration.Rows(index).Cells(2).Value = ""

            Me.dgvRegistration.Rows(index).Cells(0).Style.BackColor = Color.White
            Me.dgvRegistration.Rows(index).Cells(1).Style.BackColor = Color.White
            Me.dgvRegistration.Rows(index).Cells(2).Style.BackColor = Color.White

            Me.dgvRegistration.Rows(index).Cells(0).Style.SelectionBackColor = Color.White
            Me.dgvRegistration.Rows(index).Cells(1).Style.SelectionBackColor = Color.White
            Me.dgvRegistration.Rows(index).Cells(2).Style.SelectionBackColor = Color.White
        Next
    End Sub

#End Region

#Region " Next / Previous Page Buttons "

    Private Sub btnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForward.Click
        ChangePage(True)
        ' Restarts the cycle count so an automatic change doesn't follow right after a manual one.
        iTimerCount = 0
    End Sub

    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ChangePage(False)
        iTimerCount = 0
    End Sub

    Private Sub ChangePage(ByVal bMoveForward As Boolean)
        If bMoveForward = True Then
            If Me.oPagesList IsNot Nothing Then
                ' Paging wraps: with three pages, forward from page 2 goes to 0 and back from 0
                ' goes to 2.
                If iCurrentPage + 1 <= Me.oPagesList.Count - 1 Then
                    iCurrentPage += 1
                Else
                    iCurrentPage = 0
                End If
                ShowNewPage()
            End If
        Else
            If Me.oPagesList IsNot Nothing Then
                If iCurrentPage - 1 >= 0 Then
                    Me.iCurrentPage -= 1
                Else
                    iCurrentPage = Me.oPagesList.Count - 1
                End If
                ShowNewPage()
            End If
        End If
    End Sub

#End Region

#Region " Cycle Buttons "

    Private Sub btnCycle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCycle.Click
        ChangeTimerStatus()
    End Sub

    Private Sub ChangeTimerStatus()
        If bIsCycling Then
            Me.tmrPageChange.Stop()
            Me.btnCycle.Image = My.Resources.poll
        Else
            Me.tmrPageChange.Start()
            Me.btnCycle.Image = My.Resources._pause
        End If

        ' The flag is flipped after the timer and button image change, so each call alternates
        ' between start and stop.
        Me.bIsCycling = Not Me.bIsCycling
    End Sub

    Private Sub tmrPageChange_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrPageChange.Tick
        ' The count goes from 0 to 15 over fifteen ticks, and the sixteenth tick changes the page,
        ' so each page stays about sixteen seconds.
        If iTimerCount = 15 Then
            ChangePage(True)
            iTimerCount = 0
        Else
            iTimerCount += 1
        End If
    End Sub

#End Region

#Region " Start / Stop Polling "

    Private Sub btnRegistration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegistration.Click
        ' Registration can open only once at least one page exists, since responses are resolved
        ' against the page on screen.
        If Me.oPagesList IsNot Nothing AndAlso Me.oPagesList.Count > 0 Then
            ' StartPolling(Me) passes this form as the polling object, so device responses reach
            ' its Response method.
            If IsPolling Then
                EndPolling()
                Me.btnRegistration.Text = TPLanguage.DISPLAYTEXT("RegistrationClosed")
                Me.btnRegistration.Image = My.Resources.reddot
            Else
                StartPolling(Me)
                Me.btnRegistration.Text = "  " & TPLanguage.DISPLAYTEXT("RegistrationOpen")
                Me.btnRegistration.Image = My.Resources.greendot
            End If

            ' Loading and saving are disabled while polling, so the list and pages can't be
            ' replaced while responses arrive.
            Me.btnLoad.Enabled = Not IsPolling
            Me.btnSave.Enabled = Not IsPolling
        Else
            MessageBox.Show(TPLanguage.DISPLAYTEXT("LoadBeforeRegister"), "DraleZa AnyWhere")
        End If
    End Sub

#End Region

#Region " TPPollingObject Implementation "

#Region " Properties "
    Public ReadOnly Property Title() As String Implements TPPollingObject.Title
        Get
            ' The same localized text as the open-registration button caption.
            Return TPLanguage.DISPLAYTEXT("RegistrationOpen")
        End Get
    End Property
#End Region

    Public Sub Feedback(ByVal Source As String, ByVal DeviceID As String, ByVal Feedback As String) Implements TPPollingObject.Feedback
    End Sub

    Public Sub Response(ByVal Source As String, ByVal DeviceID As String, ByVal Response As String) Implements TPPollingObject.Response
        ' Every device response is handled as a registration key press.
        SetDevice(DeviceID, Response)
    End Sub

    Public Sub SetDevice(ByVal DeviceID As String, ByVal Response As String)
        ' Non-numeric responses are ignored; any numeric one marks the list dirty even if no row
        ' ends up matching.
        If IsNumeric(Response) Then
            Dim iIndex As Integer

            bIsDirty = True

            ' Keys 1 to 9 select rows 0 to 8 and key 0 selects row 9, following the labels from
            ' InitializeGrid; a response such as 12 gives index 11 and is dropped by the range
            ' check below.
            If Response <> "0" Then
                iIndex = CInt(Response) - 1
            Else
                iIndex = 9
            End If

            ' The chosen row must hold a participant name, so keys for empty rows on a short last
            ' page do nothing.
            If iIndex >= 0 AndAlso iIndex <= 9 AndAlso dgvRegistration.Rows(iIndex).Cells(1).Value IsNot Nothing AndAlso dgvRegistration.Rows(iIndex).Cells(1).Value <> "" Then
                ' The list is indexed by trimmed device ID; if another participant already holds
                ' this device it is taken from them, and their row is cleared when it is on the
                ' current page.
                If Me.oPartList.Participants(ParticipantMethods.LTrimZeros(DeviceID)) IsNot Nothing Then
                    Me.oPartList.Participants(ParticipantMethods.LTrimZeros(DeviceID)).RemoveDeviceID()
                    UnsetRow(ParticipantMethods.LTrimZeros(DeviceID))
                Else
                    ' Only devices no participant held before add to the matched count; moving a
                    ' device between participants doesn't count again.
                    iPartsMatchedCount += 1
                End If
                ' The chosen participant's previous device is removed before the new one is
                ' assigned, and the grid shows the zero-trimmed ID.
                Me.oPagesList.Item(iCurrentPage).Item(iIndex).RemoveDeviceID()
                Me.oPagesList.Item(iCurrentPage).Item(iIndex).AssignDeviceID(ParticipantMethods.LTrimZeros(DeviceID))
                dgvRegistration.Rows(iIndex).Cells(2).Value = ParticipantMethods.LTrimZeros(DeviceID)
                SetRowColor(iIndex)
            End If
        End If
    End Sub

#End Region

#End Region

End Class
