' Event handlers and helpers for the main polling bar form. Menu clicks open modal tools such as
' the session viewer, participant list editor and wizard, preferences, reports and exports, with
' mnuMain disabled while they are open, and they start or stop polls through ResponseDevices.
' Participant list choices (anonymous, automatic or loaded from a file) are kept in step with
' m_oSession.ParticipantList and with the trailing items of the mnuLoadPList dropdown, whose last
' tooltip holds the loaded file path. The borderless form drags itself by a 26-pixel title strip,
' scrolls long question text with a marquee timer and follows style change events. Closing ends
' any poll, asks about unsaved data, deletes the session scratch folders and saves window
' settings.
Imports SyraTix.TPFileHandler
Imports SyraTix.TPSettings
Imports SyraTix.TPSessionLibrary
Imports SyraTix.Globalization

Partial Public Class frmMain
    Inherits PillBoxForm

#Region " Check working directory for read/write privileges "

    ''' <summary>
    ''' The chosen folder is stored in m_sWorkingDirectory, which FormClosing later uses as the root
    ''' of the session folders it deletes.
    ''' </summary>
    Public Function VerifyWorkingDirectory() As Boolean
        ' Order of preference: a subfolder of the user temp folder, then the executable folder,
        ' then the configured file location. False is returned only when none of them passes the
        ' read-only check. The configured file location is made here on a first start.
        IO.Directory.CreateDirectory(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation)
        ' The temp path ends with a separator, so the subfolder name is appended directly without
        ' adding one.
        If TPFileCheck.CheckFolderReadOnly(IO.Path.GetTempPath) = TPFileCheck.PathMsg.PathOK Then
            'User has write privileces to C:\Documents and Settings\user\Local Settings\Temp
            If Not IO.Directory.Exists(IO.Path.GetTempPath & "AlvaTra") Then
                'No TT folder exists; create it
                IO.Directory.CreateDirectory(IO.Path.GetTempPath & "AlvaTra")
                m_sWorkingDirectory = IO.Path.GetTempPath & "AlvaTra"
            ElseIf TPFileCheck.CheckFolderReadOnly(IO.Path.GetTempPath & "AlvaTra") = TPFileCheck.PathMsg.PathOK Then
                'User has write permissions to this folder as well
                m_sWorkingDirectory = IO.Path.GetTempPath & "AlvaTra"
            End If
        ElseIf TPFileCheck.CheckFolderReadOnly(TPSettings.TPApplicationSettings.EXECPATH) = TPFileCheck.PathMsg.PathOK Then
            'Try the executable path 
            m_sWorkingDirectory = TPSettings.TPApplicationSettings.EXECPATH
        ElseIf TPFileCheck.CheckFolderReadOnly(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation) = TPFileCheck.PathMsg.PathOK Then
            'Try the original path
            m_sWorkingDirectory = TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation
        Else
            Return False
        End If
        Return True
    End Function

#End Region

#Region " Menu Items "

    '''''''''''''''''
    'Pre-Polling Menu
    '''''''''''''''''

    Private Sub mnuSessionViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSessionViewer.Click
        ' mnuMain stays disabled while the modal viewer is open so no second tool window can be
        ' started from the menu; the same pattern wraps the other dialogs in this file.
        mnuMain.Enabled = False
        Dim oSessionViewer As New frmSessionViewer
        oSessionViewer.ShowDialog()
        mnuMain.Enabled = True
    End Sub

    Private Sub mnuPListEd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPListEd.Click
        Dim oEditor As frmParticipantListEditor = New frmParticipantListEditor(Nothing, "DraleZa AnyWhere", frmParticipantListEditor.TTProducts.None)
        ' The editor can end up disposed right after construction; then nothing is shown and the
        ' menu is never disabled.
        If oEditor.IsDisposed Then
            Exit Sub
        End If

        mnuMain.Enabled = False

        oEditor.ShowDialog()
        If oEditor.Edited Then
            ' Changes are merged into the live session only when the edited file is the one
            ' already loaded, matched against the session list's LongName; edits to any other file
            ' are not merged here.
            If oEditor.FileName = m_oSession.ParticipantList.LongName Then
                m_oSession.ParticipantList.MergeParticipantList(oEditor.ReturnParticipantListObject)
            End If
        End If
        mnuMain.Enabled = True


    End Sub

    Private Sub mnuPListWiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPListWiz.Click
        Dim oWizard As frmParticipantListWizard = New frmParticipantListWizard("DraleZa AnyWhere")
        oWizard.ShowDialog()

        If oWizard.ParticipantListPopulated Then
            ' The wizard's list goes to a new editor, and the wizard is disposed before the editor
            ' is shown; the editor's result is not merged into the session.
            Dim oEditor As New frmParticipantListEditor(oWizard.ReturnParticipantListObject, "", frmParticipantListEditor.TTProducts.None)
            oWizard.Dispose()
            oEditor.ShowDialog()
        End If
    End Sub
    Private Sub mnuPreferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreferences.Click
        Dim oPrefForm As New frmPreferences
        mnuMain.Enabled = False
        oPrefForm.ShowDialog()
        ' Preferences may have changed the status item setting, so the tray icon visibility is
        ' read again after the dialog closes.
        nicoTPAW.Visible = TPAllSettings.TPAppSettings.GeneralSettings.ShowStatusItem
        mnuMain.Enabled = True
    End Sub


    ''''''''''''''
    'Session Menu
    ''''''''''''''

    Private Sub mnuSaveSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSession.Click
        SaveSession()
    End Sub

    Private Sub mnuContinueSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContinueSession.Click
        ContinueSession()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An active poll is ended first, even if the close is then cancelled at the unsaved-data
        ' prompt.
        If ResponseDevices.IsPolling Then EndPolling(True)

        ' When the user cancels, nothing below runs, so the session folders and settings are left
        ' as they are.
        If Not CheckForUnsavedData() Then e.Cancel = True : Exit Sub

        'Delete current session folder when closing, and temp folder if it exists.
        If IO.Directory.Exists(m_sWorkingDirectory & "\Current Session\Screenshots") Then IO.Directory.Delete(m_sWorkingDirectory & "\Current Session\Screenshots", True)
        ' Delete with recursive True removes the folder and everything in it; each Exists check
        ' keeps a missing folder from throwing.
        If IO.Directory.Exists(m_sWorkingDirectory & "\Current Session") Then IO.Directory.Delete(m_sWorkingDirectory & "\Current Session", True)
        If IO.Directory.Exists(m_sWorkingDirectory & "\TPTemp\Screenshots") Then IO.Directory.Delete(m_sWorkingDirectory & "\TPTemp\Screenshots", True)
        If IO.Directory.Exists(m_sWorkingDirectory & "\TPTemp") Then IO.Directory.Delete(m_sWorkingDirectory & "\TPTemp", True)

        'Save settings
        'Save position of form 
        TPAllSettings.TPAppSettings.ApplicationSettings.ShowbarExpanded = _ShowbarInfoEnabled
        ' Only the top-left corner is saved, together with the expanded state above, and
        ' UpdateSettingsXML writes the settings out.
        Dim ptForm As New Point(Me.Left, Me.Top)
        TPAllSettings.TPAppSettings.ApplicationSettings.ShowbarLocation = ptForm
        TPAllSettings.TPAppSettings.UpdateSettingsXML()


        ' ControlModule is disposed last, after the settings have been written.
        ControlModule.Dispose()
    End Sub
    Private Sub mnuResetSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetSession.Click
        ResetSession()
    End Sub

#End Region

#Region " Drop shadow "

    ''' <summary>
    ''' Window creation parameters replace the base style and class style with fixed values. The OS
    ''' version is folded into one number: version 5.1 gives 51 and 6.0 gives 60.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            Dim ClassStypeConst As Integer
            ClassStypeConst = &H8
            Dim c As Integer
            c = (System.Environment.OSVersion.Version.Major * 10 + Environment.OSVersion.Version.Minor)
            If c >= 51 Then
                'Need to use ShowbarClassStyleConst for OS's with Theme support (WinXP Luna Theme & Blue skin, Vista Basic Theme)
                ClassStypeConst = &H8
            End If
            cp.Style = &H20A0000
            cp.ClassStyle = ClassStypeConst
            CreateParams = cp
        End Get
    End Property

#End Region

    '###################################################################################################
    '                                               IF T_T EVENTS
    '###################################################################################################
#Region " If T_T Events "

#Region " Keypress i_tStyleChanged "

    ''' <summary>
    ''' The answer count comes from the menu item's name. The fourth character of mnu7Answers is 7,
    ''' giving seven answers. For mnu10Answers that character is 1, so the fifth character is
    ''' checked and the 0 there turns it into ten.
    ''' </summary>
    Private Sub mnuAnswers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu10Answers.Click, mnu9Answers.Click, mnu8Answers.Click, mnu7Answers.Click, mnu6Answers.Click, mnu5Answers.Click, mnu4Answers.Click, mnu3Answers.Click, mnu2Answers.Click
        Dim mnuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim intAnswers As Integer = Val(mnuItem.Name.Chars(3))
        If intAnswers = 1 Then
            If mnuItem.Name.Chars(4).ToString = "0" Then
                ResponseDevices.PollMultiChoiceQuestion(10)
                Exit Sub
            End If
        End If
        ResponseDevices.PollMultiChoiceQuestion(intAnswers)
    End Sub
    Private Sub mnuFIB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFIB.Click
        ResponseDevices.PollShortAnswerQuestion()
    End Sub

#End Region

#Region " Toolbar Events "

    Private Sub mnuNumericResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumericResponse.Click
        ResponseDevices.PollNumericResponseQuestion()
    End Sub


    ''' <summary>
    ''' The menu is disabled only for the duration of the DisplayForm call.
    ''' </summary>
    Private Sub mnuLMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLMS.Click
        mnuMain.Enabled = False 'Disable menu to prevent duplicate windows
        LMSForm.TPLMS.DisplayForm("DraleZa AnyWhere")
        mnuMain.Enabled = True
    End Sub

    Private Sub mnuStopPolling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopPolling.Click
        EndPolling(False)
    End Sub

    Private Sub btnCharts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCharts.Click
        ' The button's selected state is kept in b_ShowCharts and decides below whether the
        ' results form is shown or destroyed.
        b_ShowCharts = btnCharts.Selected

        'Don't try to display form if we're viewing a previous question or previous folder.
        If m_oSession.CurrentQuestion Is Nothing Then
            ' With no current question the results form is only created if needed and shown or
            ' hidden, with no data update.
            If oResultsForm Is Nothing OrElse oResultsForm.IsDisposed Then oResultsForm = New frmCharts
            oResultsForm.Visible = b_ShowCharts
            Exit Sub
        End If

        ' Fill-in-the-blank questions get no UpdateData call here. Other types show the form
        ' before UpdateData, so the data lands in a visible form.
        If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.FillBlank Then
            'Show and destroy the form
            If b_ShowCharts Then
                ShowResultsForm()
            Else
                DestroyResultsForm()
            End If
        Else
            'Show the form first, before updating the data
            If b_ShowCharts Then
                ShowResultsForm()
                'Update Results form
                oResultsForm.UpdateData(m_oSession.CurrentQuestion)
            Else
                DestroyResultsForm()
            End If
            ' DoEvents lets the shown or destroyed form repaint before the handler returns.
            Application.DoEvents()
        End If
    End Sub

#End Region

#Region " Toolbar Actions Menu "

    Private Sub mnuRepoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ResponseDevices.RePoll()
    End Sub


    Private Sub mnuResponseWare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResponseWare.Click
        ' Without a network connection a localized warning is shown and nothing is opened.
        If Not ResponseDevices.HasNetworkConnection Then
            DisplayWarning(Globalization.TPLanguage.DISPLAYTEXT("NetworkNotAvailable"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
        Else
            mnuMain.Enabled = False 'Disable menu to prevent duplicate windows
            ResponseDevices.ShowResponseWare()
            mnuMain.Enabled = True
        End If
    End Sub


    Private Sub mnuFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFeedback.Click
        FeedbackForm.FeedbackForm.Display()
    End Sub

#End Region

#End Region 'End If T_T events

    '###################################################################################################
    '                                               VIEW MENU
    '###################################################################################################

#Region " View "

#Region " Participant List Menu "

    Private Sub mnuAnonymous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnonymous.Click
        ' Together with the checks in mnuAuto_Click and mnuBrowse_Click, this makes switching
        ' between anonymous and named lists free only before the session's first question.
        If (m_oSession.QuestionCount > 0 AndAlso Not m_oSession.Anonymous) Then
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("AnonymousWarning"), "DraleZa AnyWhere")
            Exit Sub
        End If
        mnuAnonymous.Checked = True

        mnuAuto.Checked = False
        ' ResetPListMenu drops any loaded file entry from the dropdown, so ReLoadParticipantList
        ' no longer finds a file path there. The registration tool is enabled only for a list
        ' loaded from a file.
        ResetPListMenu()
        m_oSession.ParticipantList.MakeAnonymousList()
        mnuRegistrationTool.Enabled = False
        ParticipantListChanged()
    End Sub

    Private Sub mnuAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAuto.Click
        ' The automatic list is refused once questions were asked anonymously, mirroring the check
        ' in mnuAnonymous_Click.
        If (m_oSession.QuestionCount > 0 AndAlso m_oSession.Anonymous) Then
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("AnonymousWarning2"), "DraleZa AnyWhere")
            Exit Sub
        End If
        mnuAuto.Checked = True

        mnuAnonymous.Checked = False
        ResetPListMenu()
        m_oSession.ParticipantList.MakeAutoList()
        mnuRegistrationTool.Enabled = False
        ParticipantListChanged()
    End Sub


    Private Sub mnuBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrowse.Click
        If (m_oSession.QuestionCount > 0 AndAlso m_oSession.Anonymous) Then
            MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("AnonymousWarning2"), "DraleZa AnyWhere")
            Exit Sub
        End If
        ' b_DialogUp is cleared on every exit path below, including the duplicate-ID rejection, so
        ' a later click can open the file dialog again.
        If b_DialogUp Then Exit Sub 'Prevents users from opening more than 1 dialog box.
        b_DialogUp = True
        Dim oPFileCtrl As New TPPListFile
        ' Open returns Nothing when no list was chosen or read, and in that case the session and
        ' menu are left unchanged.
        Dim oPartList As TPParticipantList = oPFileCtrl.Open(True)

        If Not (oPFileCtrl.ShortFileName Is Nothing) Then
            If Not (oPartList Is Nothing) Then oPartList.Name = oPFileCtrl.ShortFileName
        End If

        If Not (oPartList Is Nothing) Then
            'Check for duplicate IDs
            If Not CheckForDuplicateIDs(oPartList, oPFileCtrl.GetFileSavePath) Then
                b_DialogUp = False
                Exit Sub
            End If

            m_oSession.ParticipantList.MergeParticipantList(oPartList)
            ResetPListMenu()
            ' A separator and one entry for the loaded list are added after the three fixed items.
            ' ReLoadParticipantList reads the file path from this entry's ToolTipText, so the
            ' entry must stay the last item.
            mnuLoadPList.DropDownItems.Add("-")
            Dim participantlistmnuitem As ToolStripMenuItem = CType(mnuLoadPList.DropDownItems.Add(m_oSession.ParticipantList.Name), ToolStripMenuItem)
            participantlistmnuitem.Text = m_oSession.ParticipantList.Name
            participantlistmnuitem.ToolTipText = oPFileCtrl.GetFileSavePath
            participantlistmnuitem.Checked = True


            ' Loading a file unchecks both built-in list modes, which sends ReLoadParticipantList
            ' into its file branch.
            mnuAnonymous.Checked = False
            mnuAuto.Checked = False
            mnuRegistrationTool.Enabled = True
            ParticipantListChanged()
        End If

        b_DialogUp = False
    End Sub

    ''' <summary>
    ''' Returns True at once for a valid list. Otherwise the user may open the editor on the list.
    ''' Afterwards the file at FileName is read again without a dialog, and a new list that keeps
    ''' the old Name and LongName replaces oPartList for the caller. False comes back when the user
    ''' declines, the file cannot be read or the reloaded list is still not valid.
    ''' </summary>
    Private Function CheckForDuplicateIDs(ByRef oPartList As TPParticipantList, ByVal FileName As String) As Boolean

        If oPartList.Valid Then Return True

        If MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("LoadPListDupError"), "DraleZa AnyWhere", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Dim oPLE As frmParticipantListEditor = New frmParticipantListEditor(oPartList, "DraleZa AnyWhere", frmParticipantListEditor.TTProducts.None)

            m_oTPListFileControl = New TPPListFile()
            ' The file path is stored in the shared m_oTPListFileControl before the editor runs.
            m_oTPListFileControl.ParticipantListSavePath = FileName

            oPLE.ShowDialog()

            Dim oPFileCtrl As New TPPListFile
            Dim oXML As System.Xml.XmlDocument = oPFileCtrl.SilentOpen(FileName)
            If Not (oXML Is Nothing) Then
                oPartList = New TPParticipantList With {.Name = oPartList.Name, .LongName = oPartList.LongName}
                oPartList.Load(oXML)
                If oPartList.Valid Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the session list from the current menu state. A checked anonymous or automatic item
    ''' regenerates that list. Otherwise an automatic list is made first and the file named by the
    ''' last dropdown item's tooltip is merged into it; if that file cannot be read, the automatic
    ''' list remains.
    ''' </summary>
    Private Sub ReLoadParticipantList()
        If (mnuAnonymous.Checked = True) Then
            m_oSession.ParticipantList.MakeAnonymousList()
        ElseIf (mnuAuto.Checked = True) Then
            m_oSession.ParticipantList.MakeAutoList()
        Else
            m_oSession.ParticipantList.MakeAutoList()

            Dim oPFileCtrl As New TPPListFile
            Dim oPartList As New TPParticipantList

            ' Relies on the last dropdown item being the entry added by mnuBrowse_Click.
            Dim oXML As System.Xml.XmlDocument = oPFileCtrl.SilentOpen(mnuLoadPList.DropDownItems.Item(mnuLoadPList.DropDownItems.Count - 1).ToolTipText)
            If Not (oXML Is Nothing) Then
                oPartList.Load(oXML)
                If Not (oPartList Is Nothing) Then
                    m_oSession.ParticipantList.MergeParticipantList(oPartList)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The first three dropdown items are fixed and always kept. Items are removed from the end, so
    ''' with six items the loop runs three times.
    ''' </summary>
    Private Sub ResetPListMenu()
        While mnuLoadPList.DropDownItems.Count > 3
            mnuLoadPList.DropDownItems.RemoveAt(mnuLoadPList.DropDownItems.Count - 1)
        End While
    End Sub

#End Region

#Region " Help Menu "
    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Try
            ' A help viewer that is still running is left alone; a new process starts only when
            ' none exists or the last one has exited.
            If oProcess Is Nothing OrElse oProcess.HasExited Then
                oProcess = New System.Diagnostics.Process
                oProcess.StartInfo.FileName = TPApplicationSettings.EXECPATH & "\TPAW.chm"
                oProcess.Start()
            End If
        Catch f As Exception
            ' Any failure to start, such as a missing help file, ends in a localized message
            ' instead of an exception.
            MessageBox.Show(TPLanguage.DISPLAYTEXT("HelpNotFound", "DraleZa AnyWhere"), "DraleZa AnyWhere", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        AboutForm.AboutForm.Display()
    End Sub
#End Region

#Region " ComingSoon Menu "
#End Region

#End Region

#Region "resultsForm"

    Private Sub lblResponses_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblResponses.Click
        'Not being used
    End Sub

    Private Sub mnuShowbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowbar.Click

        If (Me.WindowState = FormWindowState.Minimized) Then
            Me.WindowState = FormWindowState.Normal

        Else
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'Parent form has been resized (cascade re-positioning)
        btnPoll.Refresh()

        ' A docked window, when present, is told that the form was resized.
        If Not oDockedCI Is Nothing Then oDockedCI.WharfResized(Me)

    End Sub

#End Region

#Region " Menu Commands & Methods "

    Private Sub mnuExtractScreenshots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExtractScreenshots.Click
        Dim frmEI As New frmExtractImages
        mnuMain.Enabled = False
        frmEI.ShowDialog()
        mnuMain.Enabled = True
    End Sub

    ''' <summary>
    ''' True starts tmrUpdateChart, whose tick switches the timer off and runs one
    ''' UpdateResultsForm(False), so several True sets before a tick give a single update. False
    ''' hides any results form and cancels a pending update.
    ''' </summary>
    Public WriteOnly Property UpdateChartFlag() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                tmrUpdateChart.Enabled = True
            Else
                If Not oResultsForm Is Nothing Then
                    oResultsForm.Visible = False
                End If
                tmrUpdateChart.Enabled = False
            End If
        End Set
    End Property

    Private Sub tmrUpdateChart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateChart.Tick
        ' The timer is disabled before the update, so the update runs once for each time the timer
        ' is enabled.
        tmrUpdateChart.Enabled = False
        UpdateResultsForm(False)
    End Sub



    Private Sub mnuReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReports.Click
        mnuMain.Enabled = False
        Dim oReports As New TPReportsForm2
        oReports.ShowDialog()
        mnuMain.Enabled = True
    End Sub

    Private Sub mnuItemQuestionInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemQuestionInfo.Click


        ' Index is treated as 1-based. With Count 3 and Index 3, Next is disabled and Previous
        ' enabled; with Index 1, Previous is disabled.
        btnNext.Enabled = TPQuestionInfo.QuestionInfo.Count > TPQuestionInfo.QuestionInfo.Index
        btnPrevious.Enabled = TPQuestionInfo.QuestionInfo.Index > 1


        ' The check mark tracks whether the question info window is shown.
        If Not mnuItemQuestionInfo.Checked Then
            mnuItemQuestionInfo.Checked = True
            TPQuestionInfo.QuestionInfo.ShowQuestionInfo()
        Else
            mnuItemQuestionInfo.Checked = False
            TPQuestionInfo.QuestionInfo.HideQuestionInfo()
        End If

    End Sub

#Region " Fix for auto-resizing on ToolStrip.Dock = None "

    Private Sub mnuMain_Opened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMain.Opened

        ' AutoSize is switched off the first time the menu opens, and the height grows by one
        ' pixel at that moment only.
        If mnuMain.AutoSize = True Then
            mnuMain.AutoSize = False ' Keep the AutoSize false. 
            mnuMain.Height = mnuMain.Height + 1 ' One (firts) push on key will do nothing. Then can push on/off by any key.
        End If

    End Sub

    Private Sub mnuMain_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuMain.Opening
        ' The menu will not open while the form cannot take focus, for example while it is
        ' disabled behind a modal window.
        If Not Me.CanFocus Then e.Cancel = True
    End Sub

#Region "PaintResize"
    Private Sub mnuMain_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles mnuMain.Paint
        ' Pending messages are processed on every paint of the menu.
        Application.DoEvents()
    End Sub

#End Region

#Region "LargeQuestionLabel"

#Region "Properties"
    Private Sub lblQuestion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestion.Click

    End Sub

#Region "Animation"
    Private Sub tmrMarquee_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrMarquee.Tick

        ' Only a label wider than the 267-pixel visible width scrolls; a narrower label is held at
        ' iStartPosition.
        If lblQuestion.Width > 267 Then
            ' Worked example with iStartPosition 10 and width 400. The label moves 2 pixels left
            ' per tick until iPosition reaches -122, while its right edge stays at or past 277. It
            ' holds still while iPosition goes from -124 to -162 and jumps back to 10 at -164.
            iPosition = iPosition - 2
            If iPosition <= iStartPosition Then
                If lblQuestion.Width + iPosition >= 267 + iStartPosition Then
                    lblQuestion.Left = iPosition
                ElseIf lblQuestion.Width + iPosition >= 267 + iStartPosition - 40 Then

                Else
                    lblQuestion.Left = iStartPosition
                    ' Setting iPosition 40 above the start makes the label rest at the start for
                    ' 20 ticks (40 / 2) before it scrolls again, because nothing moves until
                    ' iPosition is back at or below iStartPosition.
                    iPosition = iStartPosition + 40
                End If


            End If

        Else
            iPosition = iStartPosition
            lblQuestion.Left = iStartPosition
        End If
    End Sub

    Private Sub lblQuestion_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestion.MouseHover

        ' Scrolling runs only while the pointer hovers; MouseLeave stops it and puts the label
        ' back.
        tmrMarquee.Enabled = True

    End Sub
    Private Sub lblQuestion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestion.MouseLeave

        If tmrMarquee.Enabled Then
            iPosition = iStartPosition
            lblQuestion.Left = iStartPosition
            tmrMarquee.Enabled = False
        End If
    End Sub


    Private Sub lblQuestion_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblQuestion.Resize
        ' The label's first left position is captured once, while iStartPosition is still 0, and
        ' used as the marquee origin from then on; every resize restarts the scroll from there.
        If iStartPosition = 0 Then
            iStartPosition = lblQuestion.Left
        End If

        iPosition = iStartPosition
        lblQuestion.Left = iStartPosition
    End Sub

#End Region
#End Region

#End Region
#End Region
#End Region


#Region "Theme Change Handlers"
    Private Sub backgroundChanged(ByVal newColor As System.Drawing.Color) Handles tpStyle.BackColorChanged
        ' The text color is derived from the new background color and applied to the divider and
        ' the three labels.
        pnlDivider.BackColor = TPStyle.TextColor(newColor)
        lblQuestion.ForeColor = TPStyle.TextColor(newColor)
        lblSlidesSmall.ForeColor = TPStyle.TextColor(newColor)
        lblSlidesLarge.ForeColor = TPStyle.TextColor(newColor)
    End Sub

    Private Sub handleStyleChanged() Handles tpStyle.StyleChanged
        ' A nonzero ShowbarDrawGradient turns the gloss gradient on; Invalidate then repaints with
        ' the new corner radius and style.
        Me.DrawGlossGradient = Not tpStyle.ShowbarDrawGradient = 0
        Me.CornerRadius = tpStyle.ShowbarCornerRadius
        Me.lblSeparator.Visible = tpStyle.FlatStyle

        Me.Invalidate()
    End Sub
#End Region


    '#########################################################################
    '             TEST MENU
    '##########################################################################
#Region " Test Menu "


    Private Sub mnuItemCustomQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuItemCustomQuestion.Click
        Dim oCustomQuestion As New frmCustomQuestion
        oCustomQuestion.ShowDialog()

        ' Title and Body must both be non-empty. Each line of Body becomes one answer choice.
        If Not oCustomQuestion.Title = "" And Not oCustomQuestion.Body = "" Then
            ' m_bShowingCustom is set before polling starts.
            m_bShowingCustom = True
            ResponseDevices.PollMultiChoiceQuestion(oCustomQuestion.Title, Split(oCustomQuestion.Body, vbCrLf))
            ' The question goes to the presentation window only when polling actually started and
            ' the Q&A display setting is on.
            If ResponseDevices.IsPolling AndAlso TPAllSettings.TPAppSettings.PresentationSettings.DisplayQA Then
                frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
            End If
        End If
        oCustomQuestion = Nothing
    End Sub


    Private Sub mnuViewPresentation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewPresentation.Click
        btnPresentation_Click(sender, e)
    End Sub

#End Region


    Private Sub lblResponsesCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblResponsesCaption.Click

    End Sub


    Private Sub frmMain_RegionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.RegionChanged


    End Sub

    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.Focus()
    End Sub

    Private ReadOnly Property TitleBar() As Region
        Get
            ' Provide a region based on the regin of the title bar without the icon or buttons.
            Dim rectbar As New Rectangle(0, 0, Me.Width, 26)
            ' The region covers the full width and the top 26 pixels. It is rebuilt on each read,
            ' so it follows the current width.
            Return New Region(rectbar)
        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub frmMain_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseEnter


    End Sub

    Private Sub frmMain_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.MouseLeave


    End Sub

    ''' <summary>
    ''' A left press inside the title strip releases mouse capture and passes a non-client
    ''' left-button-down at HT_CAPTION to WndProc, so Windows moves the form as if its caption were
    ''' dragged. FormDrag is cleared again on MouseUp.
    ''' </summary>
    Private Sub MainForm_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        ' Check if the mouse click is within the title bar area.
        FormDrag = e.Button = Windows.Forms.MouseButtons.Left AndAlso _
            TitleBar.IsVisible(e.X, e.Y)
        If FormDrag Then
            Me.Capture = False
            ' Send the mouse messages to the formbase even if the mouse is hold over a control.
            Me.WndProc(System.Windows.Forms.Message.Create(Me.Handle, WM_NCLBUTTONDOWN, _
                                                          HT_CAPTION, IntPtr.Zero))
        End If

        If TitleBar.IsVisible(e.X, e.Y) Then
            ' A Shift+Alt click in the title strip toggles tpStyle.FlatStyle.
            If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.AltKeyDown Then
                tpStyle.FlatStyle = Not tpStyle.FlatStyle
            End If
        End If


        Me.Invalidate()
    End Sub

    Private Sub lblTitle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Label mouse presses are passed to the form's own handlers, so a title drag also starts
        ' over these labels.
        Me.OnMouseDown(e)
    End Sub

    Private Sub lblTitle_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Me.OnMouseUp(e)
    End Sub

    Private Sub lblInfo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPollingStatus.MouseDown
        Me.OnMouseDown(e)
    End Sub

    Private Sub lblInfo_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblPollingStatus.MouseUp
        Me.OnMouseUp(e)
    End Sub

    Private Sub MainForm_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        FormDrag = False
        Me.Invalidate()
    End Sub
    Private Sub btnFormIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFormIcon.Click
        'Handle a click on a form icon, but watch for the user double clicking on it.
        If Now - IconClickTime <= IconClickSpan Then
            ' Don't pop-up the menu. This is a double click.  Instead, close the form.
            Me.Close()
        Else
            'Handle the request for a form icon menu
            Dim ptIcon As Point = Me.PointToScreen(btnFormIcon.Location)
            ' lParam packs screen coordinates with Y in the high 16 bits and X in the low 16 bits.
            ' For X 100 and a Y of 50 at the icon's bottom edge, the value is 50 * 65536 Or 100 =
            ' 3276900, which marks the icon's lower-left corner for the message below.
            Dim lParam As IntPtr = CInt((ptIcon.Y + btnFormIcon.Height) * &H10000 Or ptIcon.X And &HFFFF&)
            Me.WndProc(Message.Create(Me.Handle, WM_NCRBUTTONUP, IntPtr.Zero, lParam))
            Me.Invalidate()
        End If
        ' IconClickTime is updated after either branch, so a click counts as the second of a
        ' double click when it comes within IconClickSpan of the one before.
        IconClickTime = Now
    End Sub

    ''' <summary>
    ''' Reads the user's DoubleClickSpeed registry value as text. When the key or the value is
    ''' missing, it falls back to SystemInformation.DoubleClickTime in milliseconds. CDbl then
    ''' converts the text, so "500" gives 500.
    ''' </summary>
    Private Function GetMouseDoubleClickSpeed() As Double
        'Retrieve the system setting for the mouse double click speed and convert to seciton
        Dim reg As Microsoft.Win32.RegistryKey
        Dim value As String
        reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
        value = If(reg?.GetValue("DoubleClickSpeed"), SystemInformation.DoubleClickTime)
        Return CDbl(value)
    End Function

    Private Sub mnuDelPList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelPList.Click
        Dim oFrm As New frmDelPList
        oFrm.ShowDialog()
        ' The dropdown is trimmed only when the dialog reports that the session's list was
        ' deleted.
        If oFrm.SessionListDeleted Then ResetPListMenu()
        oFrm = Nothing
    End Sub




    Private Sub frmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'pop to front if registration dialog is active. 
        If TopMost <> Me.CanFocus Then
            TopMost = Me.CanFocus
            TPLoginInfo.LoginInfo.TopMost = Me.TopMost

            ' With the form disabled, focus moves to the first open form that accepts it, in
            ' OpenForms order.
            If Not Me.CanFocus Then
                'var not set yet: Deactivate will hapen before Activate
                For index As Integer = 0 To My.Application.OpenForms.Count - 1
                    If My.Application.OpenForms(index).CanFocus Then
                        My.Application.OpenForms(index).Focus()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub mnuRegistrationTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegistrationTool.Click
        Dim f As New frmRegistration
        f.ShowDialog()
    End Sub

    Private Sub mnuPListDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPListDisplay.Click
        Dim f As New frmPListDisplay
        f.ShowDialog()
    End Sub

    Private Sub mnuAnonymousQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnonymousQuestion.Click
        ' While polling, the current question is made anonymous and the item is disabled so the
        ' choice cannot be undone during this poll; otherwise only the check mark flips.
        If ResponseDevices.IsPolling Then
            mnuAnonymousQuestion.Checked = True
            mnuAnonymousQuestion.Enabled = False
            OverlayForm.ShowOverlay(Globalization.TPLanguage.DISPLAYTEXT("plwiz-Anon"))
            SetAnonymous(True)
        Else
            mnuAnonymousQuestion.Checked = Not mnuAnonymousQuestion.Checked
        End If
    End Sub

    Private Sub mnuTTalk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTTalk.Click
        ' A single frmLorriRix instance is reused until it is closed and disposed.
        If (frmLorriRix Is Nothing) OrElse frmLorriRix.IsDisposed Then
            frmLorriRix = New frmLorriRix
        End If
        frmLorriRix.Show()
    End Sub


    Private Sub mnuStartPolling_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuStartPolling.EnabledChanged
        ' The container item's enabled state follows mnuStartPolling.
        mnuStartPollingContainer.Enabled = mnuStartPolling.Enabled
    End Sub

    Private Sub mnuLoginInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoginInfo.Click
        If mnuLoginInfo.Checked = False Then
            'Update the XML file
            ToggleLoginInfo(True)
        Else
            'Update the XML file
            ToggleLoginInfo(False)
        End If
    End Sub


    ''' <summary>
    ''' Shows or hides the login info window and stores the choice in DisplayConnectInfo. When the
    ''' form is minimized, it is restored briefly so the window is shown from the normal state,
    ''' minimized again, and DisplayLoginInfo is then called once more.
    ''' </summary>
    Public Sub ToggleLoginInfo(ByVal MakeVisible As Boolean)
        If MakeVisible = True Then
            'simulate a click if the window is normal state. When minimize form SW level is "IDLE" cause ResultForm doesn't change back to normal if
            'minimized from CTL
            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                mnuLoginInfo.Checked = True
                TPLoginInfo.LoginInfo.DisplayLoginInfo()
                Me.WindowState = FormWindowState.Minimized
            End If

            mnuLoginInfo.Checked = True
            TPLoginInfo.LoginInfo.DisplayLoginInfo()
        Else
            mnuLoginInfo.Checked = False
            TPLoginInfo.LoginInfo.HideLoginInfo()
        End If

        TPAllSettings.TPAppSettings.ApplicationSettings.DisplayConnectInfo = MakeVisible
    End Sub


    Private Sub btnMenu_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenu.MouseEnter, lblPollingStatus.MouseEnter
        frmMain_MouseEnter(sender, e)
    End Sub

    Private Sub btnMenu_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMenu.MouseLeave, lblPollingStatus.MouseLeave
        frmMain_MouseLeave(sender, e)
    End Sub

    ''' <summary>
    ''' ChangeCountdownMenuCheck flips Checked, and this event then calls ToggleCountdown.
    ''' ToggleCountdown sets Checked to match whether the countdown form exists, which equals the
    ''' flipped value, so no second toggle follows.
    ''' </summary>
    Private Sub mnuCountdownTimer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCountdownTimer.CheckedChanged
        ToggleCountdown()
    End Sub

    Private Sub mnuCountdownTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCountdownTimer.Click
        ChangeCountdownMenuCheck()

    End Sub

    Public Sub ChangeCountdownMenuCheck()

        If mnuCountdownTimer.Checked = True Then
            mnuCountdownTimer.Checked = False
        Else
            mnuCountdownTimer.Checked = True
        End If
    End Sub

    Private Sub ToggleCountdown()
        If m_ofrmCountdown Is Nothing Then
            'Start countdown timer
            If Not m_oSession Is Nothing AndAlso Not m_oSession.CurrentQuestion Is Nothing AndAlso m_oSession.CurrentQuestion.CountdownTime > 0 AndAlso Not m_bCountdownPreviouslyViewed Then
                ' The question's CountdownTime is used only when there is a current question with
                ' a positive time whose countdown has not been viewed yet; in every other case the
                ' form opens with 0.
                m_ofrmCountdown = New frmCountdown(Me, m_oSession.CurrentQuestion.CountdownTime)
            Else
                m_ofrmCountdown = New frmCountdown(Me, 0)
            End If
            Try
                ' Errors from Show are swallowed. The form reference is still kept, so the menu
                ' item stays checked.
                m_ofrmCountdown.Show()
            Catch ex As Exception

            End Try

        Else
            m_ofrmCountdown.Close()
            ' Clearing the reference makes the next toggle create a fresh countdown form.
            m_ofrmCountdown = Nothing
        End If
        mnuCountdownTimer.Checked = Not m_ofrmCountdown Is Nothing
    End Sub

    Private Sub mnuExportWiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportWiz.Click

        Dim expWiz As New frmExportWiz
        expWiz.ShowDialog()
    End Sub


    Private Sub mnuResponseGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResponseGrid.Click
        ToggleResponseGrid()
    End Sub

    Private Sub mnuNonResponseGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNonResponseGrid.Click
        ToggleNonResponseGrid()
    End Sub
End Class
