Imports System.IO
Imports System.Xml
Imports SyraTix.Globalization
Imports SyraTix.TPSessionLibrary

Partial Friend Class frmExportWiz
    Inherits TPForm

#Region "Form Setup"

    ''' <summary>
    ''' The step panels sit outside the form in the designer. They are laid over pnlChoose, so the
    ''' Back, Next and Cancel buttons below it stay visible on every step.
    ''' </summary>
    Private Sub MovePanels()
        For Each oPanel As Panel In New Panel() {pnlTabs, pnlFormat, pnlExport}
            ' Each step panel takes pnlMain's position and pnlChoose's size, so all the step
            ' panels share one rectangle. ChangeStep then only has to toggle Visible to switch
            ' steps.
            oPanel.Location = pnlMain.Location
            oPanel.Size = pnlChoose.Size
            ' The moved panels are brought forward so they are drawn above the controls already
            ' there; Visible in ChangeStep decides which one shows.
            oPanel.BringToFront()
        Next
    End Sub

    Private Sub CreateExportDirectory()
        ' Directory.CreateDirectory also creates any missing parent folders, so SCHEMESPATH is
        ' ready for SaveScheme's dialog and for FillcboSchemes to list.
        If Not Directory.Exists(SCHEMESPATH) Then Directory.CreateDirectory(SCHEMESPATH)
    End Sub

    Private Sub SetFormText()
        ' The title is a fixed application name followed by the localized wizard name.
        Me.Text = "DraleZa AnyWhere" & " - " & TPLanguage.DISPLAYTEXT("ExportWizName")
        lblStep1.Text = TPLanguage.DISPLAYTEXT("ExportWizName")
        optWiz.Text = TPLanguage.DISPLAYTEXT("optWiz")
        optQuick.Text = TPLanguage.DISPLAYTEXT("optQuick")
        lblScheme.Text = TPLanguage.DISPLAYTEXT("lblScheme")
        lblAsterisk.Text = TPLanguage.DISPLAYTEXT("lblAsterisk")
        btnBrowse.Text = TPLanguage.DISPLAYTEXT("Browse")
        TpSepSessions.Text = TPLanguage.DISPLAYTEXT("Sessions")
        mnuSessSort.Text = TPLanguage.DISPLAYTEXT("mnuSessSort")
        mnuDateSort.Text = TPLanguage.DISPLAYTEXT("mnuDateSort")
        mnuImport.Text = TPLanguage.DISPLAYTEXT("mnuImport")
        mnuDelSess.Text = TPLanguage.DISPLAYTEXT("mnuDelSess")
        ' The F5 suffix is added outside the translation, so every language shows the same refresh
        ' key.
        mnuRefresh.Text = TPLanguage.DISPLAYTEXT("mnuRefresh") & " (F5)"
        btnBack.Text = TPLanguage.DISPLAYTEXT("Back")
        btnNext.Text = TPLanguage.DISPLAYTEXT("Next")
        btnCancel.Text = TPLanguage.DISPLAYTEXT("Cancel")
        ' The ExportStep text is a format string with one placeholder for the step number.
        ' ChangeStep refills it on every move.
        lblStep.Text = String.Format(TPLanguage.DISPLAYTEXT("ExportStep"), "1")

        lblTabs.Text = TPLanguage.DISPLAYTEXT("lblTabs")
        tabQues.Text = TPLanguage.DISPLAYTEXT("tabQues")
        tabResps.Text = TPLanguage.DISPLAYTEXT("Responses")
        tabScoring.Text = TPLanguage.DISPLAYTEXT("tabScoring")
        chkQnA.Text = TPLanguage.DISPLAYTEXT("chkQnA")
        chkPart.Text = TPLanguage.DISPLAYTEXT("chkPart")
        chkResp.Text = TPLanguage.DISPLAYTEXT("chkResp")
        chkScoring.Text = TPLanguage.DISPLAYTEXT("chkScoring")
        chkTotPts.Text = TPLanguage.DISPLAYTEXT("chkTotPts")
        ' Each list's first group gets its localized header. The fill routines put their items
        ' into Groups(0), so these groups must already exist on the form.
        lvQues.Groups(0).Header = TPLanguage.DISPLAYTEXT("QuesGroup")
        lvAnswers.Groups(0).Header = TPLanguage.DISPLAYTEXT("Answers")
        lvFields.Groups(0).Header = TPLanguage.DISPLAYTEXT("PartGroup")
        lvScoring.Groups(0).Header = TPLanguage.DISPLAYTEXT("ShowMethods")
        lvBonus.Groups(0).Header = TPLanguage.DISPLAYTEXT("BonusGroup")
        lblBonus.Text = TPLanguage.DISPLAYTEXT("lblBonus")
        lblScale.Text = TPLanguage.DISPLAYTEXT("lblScale")
        lblA.Text = TPLanguage.DISPLAYTEXT("lblA")
        lblB.Text = TPLanguage.DISPLAYTEXT("lblB")
        lblC.Text = TPLanguage.DISPLAYTEXT("lblC")
        lblD.Text = TPLanguage.DISPLAYTEXT("lblD")
        ' The response sample's hint is attached through the form's ToolTip component.
        ToolTip1.SetToolTip(lvResps, TPLanguage.DISPLAYTEXT("lvRespsTip"))

        lblFormat.Text = TPLanguage.DISPLAYTEXT("lblFormat")
        lblExample.Text = TPLanguage.DISPLAYTEXT("lblExample")
        TpSepTitle.Text = TPLanguage.DISPLAYTEXT("DataGroup")
        grpDel.Text = TPLanguage.DISPLAYTEXT("grpDel")
        grpTextQual.Text = TPLanguage.DISPLAYTEXT("grpTextQual")
        grpJoin.Text = TPLanguage.DISPLAYTEXT("grpJoin")
        optDComma.Text = TPLanguage.DISPLAYTEXT("Comma")
        optDSemi.Text = TPLanguage.DISPLAYTEXT("Semicolon")
        optDTab.Text = TPLanguage.DISPLAYTEXT("Tab")
        optDSpace.Text = TPLanguage.DISPLAYTEXT("Spaces")
        optDUserDef.Text = TPLanguage.DISPLAYTEXT("UserDef")
        optJComma.Text = TPLanguage.DISPLAYTEXT("Comma")
        optJSemi.Text = TPLanguage.DISPLAYTEXT("Semicolon")
        optJTab.Text = TPLanguage.DISPLAYTEXT("Tab")
        optJSpace.Text = TPLanguage.DISPLAYTEXT("Space")
        optJUserDef.Text = TPLanguage.DISPLAYTEXT("UserDef")
        mnuJoin.Text = TPLanguage.DISPLAYTEXT("mnuJoin")
        mnuBlank.Text = TPLanguage.DISPLAYTEXT("mnuBlank")
        mnuDelete.Text = TPLanguage.DISPLAYTEXT("mnuDelete")

        lblExport.Text = TPLanguage.DISPLAYTEXT("lblExport")
        mnuExport.Text = TPLanguage.DISPLAYTEXT("mnuExport")
        mnuScheme.Text = TPLanguage.DISPLAYTEXT("mnuScheme")
    End Sub

    ''' <summary>
    ''' The export starts from the default options. lvScoring keeps the order percent, letter,
    ''' points that lvScoring_ItemChecked reads by index.
    ''' </summary>
    Private Sub FillNonDynamicControls()
        ' A fresh DataExport holds the default options until LoadExport replaces it for the chosen
        ' session.
        m_oExport = New DataExport(19)
        lvScoring.Items.Clear()
        For Each sKey As String In New String() {"chkPerc", "chkLetter", "chkPVal"}
            ' Add returns the new item, so its Group is set in the same statement. All three items
            ' go into the single scoring group.
            lvScoring.Items.Add(TPLanguage.DISPLAYTEXT(sKey)).Group = lvScoring.Groups(0)
        Next
    End Sub

    ''' <summary>
    ''' Index 0 of each combo is the default: quote qualifier, all answers, horizontal results and
    ''' correct/incorrect calculation (cboCalc is sorted, which keeps UseCI first).
    ''' </summary>
    Private Sub InitComboBoxes()
        cboTextQual.Items.Add(TPLanguage.DISPLAYTEXT("NoneParen"))
        ' The none entry is appended after the combo's existing items. The quote qualifier becomes
        ' the initial choice, with its QualifierType value used as the index.
        cboTextQual.SelectedIndex = QualifierType.Quote
        cboAnswers.Items.AddRange(New Object() {TPLanguage.DISPLAYTEXT("ShowAllAns"), TPLanguage.DISPLAYTEXT("ShowCAns"), TPLanguage.DISPLAYTEXT("ShowNoAns")})
        cboAnswers.SelectedIndex = AnswerDisplayType.ShowAll
        cboShowRes.Items.AddRange(New Object() {TPLanguage.DISPLAYTEXT("ShowHorizResults"), TPLanguage.DISPLAYTEXT("ShowVertResults")})
        cboShowRes.SelectedIndex = ResponsesDisplayType.Horizontal
        cboCalc.Items.AddRange(New Object() {TPLanguage.DISPLAYTEXT("UseCI"), TPLanguage.DISPLAYTEXT("UsePoints")})
        ' Index 0 is the correct/incorrect method. FillCustomization maps CalcType onto this index
        ' by subtracting one.
        cboCalc.SelectedIndex = 0
    End Sub

    Private Sub InitializeGradingScaleCombos()
        ' All five texts are set before ChangeScoreValues runs, because it reads each neighbour's
        ' text to bound the lists.
        cboMax.Text = CStr(m_oExport.Scale.Max)
        cboALow.Text = CStr(m_oExport.Scale.ALow)
        cboBLow.Text = CStr(m_oExport.Scale.BLow)
        cboCLow.Text = CStr(m_oExport.Scale.CLow)
        cboDLow.Text = CStr(m_oExport.Scale.DLow)
        ' A NumericUpDown Value is a Decimal and must lie between the control's Minimum and
        ' Maximum, or the assignment throws.
        numTotPoints.Value = CDec(m_oExport.Scale.TotalPoints)
        ' Rebuilds every drop-down now that all five bounds are in place.
        ChangeScoreValues()
    End Sub

    ''' <summary>
    ''' Each grade's drop-down offers only the values between its neighbours, so with Max 100 and
    ''' BLow 80 the A list runs from 99 down to 81.
    ''' </summary>
    Private Sub ChangeScoreValues()
        ' Max may range from just above the A bound up to 100, or higher when the current Max
        ' already exceeds 100, so a larger loaded maximum is still offered.
        FillScaleItems(cboMax, Val(cboALow.Text) + 1, Math.Max(100, Val(cboMax.Text)))
        FillScaleItems(cboALow, Val(cboBLow.Text) + 1, Val(cboMax.Text) - 1)
        FillScaleItems(cboBLow, Val(cboCLow.Text) + 1, Val(cboALow.Text) - 1)
        FillScaleItems(cboCLow, Val(cboDLow.Text) + 1, Val(cboBLow.Text) - 1)
        ' D's floor is 1, so no bound can reach 0. With CLow 70, the D list runs from 69 down to
        ' 1.
        FillScaleItems(cboDLow, 1, Val(cboCLow.Text) - 1)
    End Sub

    Private Sub FillScaleItems(ByVal oCombo As ComboBox, ByVal iLow As Integer, ByVal iHigh As Integer)
        ' The text is kept and put back because clearing the items can reset what the combo shows,
        ' which would lose the chosen bound.
        Dim sText As String = oCombo.Text
        oCombo.Items.Clear()
        ' The loop counts down so the highest value is listed first. When iLow exceeds iHigh, as
        ' with two bounds only one apart, the list stays empty but the text remains.
        For i As Integer = iHigh To iLow Step -1
            oCombo.Items.Add(CStr(i))
        Next
        oCombo.Text = sText
    End Sub

    ''' <summary>
    ''' The built-in LMS schemes are starred and always listed; saved schemes are the .tpx files in
    ''' SCHEMESPATH, listed by name without the extension.
    ''' </summary>
    Private Sub FillcboSchemes()
        cboSchemes.Items.Clear()
        ' Entry 0 is the new-scheme choice, followed by the starred names. LoadExport relies on
        ' both: index 0 means no scheme, and a leading star means a built-in layout.
        cboSchemes.Items.Add(TPLanguage.DISPLAYTEXT("NewScheme"))
        cboSchemes.Items.AddRange(New Object() {"*Blackboard", "*Desire2Learn", "*Sakai", "*WebCT"})
        If Directory.Exists(SCHEMESPATH) Then
            For Each sFile As String In Directory.GetFiles(SCHEMESPATH, "*.tpx")
                cboSchemes.Items.Add(Path.GetFileNameWithoutExtension(sFile))
            Next
        End If
        ' Selecting index 0 leaves no scheme chosen until the user picks one.
        cboSchemes.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' The current session (when it has questions) goes first, then the .tpz files of the sessions
    ''' directory. The key and the text are IndentSpaces and the name, and the Tag is the path.
    ''' </summary>
    Private Sub FillSessions()
        Dim oItem As ListViewItem
        lvSessions.Items.Clear()
        ' Removing any sorter keeps items in the order they are added, so the current session
        ' stays at the top.
        lvSessions.ListViewItemSorter = Nothing

        If ControlModule.m_oSession IsNot Nothing AndAlso ControlModule.m_oSession.QuestionCount > 0 Then
            oItem = lvSessions.Items.Add(IndentSpaces & TPLanguage.DISPLAYTEXT("CurrentSession"))
            ' LoadExport compares against this literal Tag to use the open session instead of
            ' loading a file.
            oItem.Tag = "Current Session"
            ' The current session shows today's date, while files show their last write time.
            oItem.SubItems.Add(Now.ToShortDateString)
            oItem.ForeColor = Color.Red
        End If

        If Directory.Exists(m_sSessionsDirectory) Then
            For Each sFile As String In Directory.GetFiles(m_sSessionsDirectory, "*.tpz")
                Dim sName As String = IndentSpaces & Path.GetFileNameWithoutExtension(sFile)
                ' The key and the text are both the indented name; the empty image key means no
                ' icon.
                oItem = lvSessions.Items.Add(sName, sName, "")
                oItem.Tag = sFile
                oItem.SubItems.Add(File.GetLastWriteTime(sFile).ToShortDateString)
            Next
        Else
            ' The warning appears only when the folder is missing. The current session, if there
            ' is one, is still listed.
            MsgBox(TPLanguage.DISPLAYTEXT("NoSessDir"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
        End If

        ' Preselects the first item so Next has a session to load without a click.
        If lvSessions.Items.Count > 0 Then lvSessions.Items(0).Selected = True
    End Sub

#End Region

#Region "Steps"

    ''' <summary>
    ''' Next leaves the session step by loading the session and scheme; a quick export saves at
    ''' once. Each later step builds what the next one shows.
    ''' </summary>
    Private Sub ChangeStep(ByVal bBack As Boolean)
        If bBack Then
            ' Back only steps the counter down and undoes nothing already built, so a step shows
            ' its last state when revisited.
            If m_iStep > ExportStep.SelSession Then m_iStep -= 1
        Else
            Select Case m_iStep
                Case ExportStep.SelSession
                    ' A failed load keeps the wizard on the first step, because Exit Sub skips
                    ' both the increment and the panel update.
                    If Not LoadExport() Then Exit Sub
                    If optQuick.Checked Then
                        FillExportFields()
                        ' A quick export saves straight from the scheme's options, and the wizard
                        ' stays on step one.
                        SaveExport()
                        Exit Sub
                    End If
                Case ExportStep.Customization
                    ' The four Format flags are the data groups. With all of them off there is
                    ' nothing to export, so the step does not advance.
                    If Not (m_oExport.Format.Questions Or m_oExport.Format.Participants Or m_oExport.Format.Responses Or m_oExport.Format.Scores) Then
                        MsgBox(TPLanguage.DISPLAYTEXT("SelectDataGrp"), MsgBoxStyle.Information, "DraleZa AnyWhere")
                        Exit Sub
                    End If
                    FillExportFields()
                    ' The example build shows the title row and first data row on the format step.
                    BuildExport(True)
                Case ExportStep.Format
                    ' Leaving the format step builds the full export into txtExport for the last
                    ' step.
                    BuildExport(False)
                Case Else
                    ' Next does nothing on the last step, where btnNext is also disabled.
                    Exit Sub
            End Select
            m_iStep += 1
        End If

        ' Exactly one panel is visible: the one matching the step reached.
        pnlChoose.Visible = (m_iStep = ExportStep.SelSession)
        pnlTabs.Visible = (m_iStep = ExportStep.Customization)
        pnlFormat.Visible = (m_iStep = ExportStep.Format)
        pnlExport.Visible = (m_iStep = ExportStep.Export)
        btnBack.Visible = (m_iStep > ExportStep.SelSession)
        btnNext.Enabled = (m_iStep < ExportStep.Export)
        ' The displayed step number is one higher than m_iStep.
        lblStep.Text = String.Format(TPLanguage.DISPLAYTEXT("ExportStep"), (m_iStep + 1).ToString)
    End Sub

    ''' <summary>
    ''' Starts a new export from the selected session and scheme. A saved scheme decides the score
    ''' columns, so the default percent column is cleared before it loads.
    ''' </summary>
    Private Function LoadExport() As Boolean
        If lvSessions.SelectedItems.Count = 0 Then Return False
        ' A new DataExport for each load means options from a previously loaded session or scheme
        ' do not carry over.
        m_oExport = New DataExport(19)
        ' The Tag is compared with the literal FillSessions gives the current session. Any other
        ' Tag is a .tpz path.
        If lvSessions.SelectedItems(0).Tag = "Current Session" Then
            m_oExport.SessionData = ControlModule.m_oSession
        Else
            m_oExport.LoadSessionData(lvSessions.SelectedItems(0).Tag)
        End If
        ' A failed load, which leaves SessionData as Nothing, and a session with no questions both
        ' stop the wizard here.
        If m_oExport.SessionData Is Nothing OrElse m_oExport.SessionData.QuestionCount = 0 Then
            m_oExport.SessionData = Nothing
            MsgBox(TPLanguage.DISPLAYTEXT("EmptySession"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
            Return False
        End If

        m_oExport.SchemeName = cboSchemes.SelectedItem.ToString
        ' Only a saved scheme is read from disk. Starred names are built-in layouts, and index 0
        ' keeps the defaults.
        If cboSchemes.SelectedIndex > 0 AndAlso Not m_oExport.SchemeName.StartsWith("*") Then
            m_oExport.Format.IncludePercent = False
            m_oExport.LoadScheme(SCHEMESPATH & "\" & m_oExport.SchemeName & ".tpx")
        ElseIf optQuick.Checked AndAlso cboSchemes.SelectedIndex = 0 Then
            MsgBox(TPLanguage.DISPLAYTEXT("SelectSchemeB4Export"), MsgBoxStyle.Information, "DraleZa AnyWhere")
            Return False
        End If

        ' The tabs are filled even for a quick export, because FillExportFields reads the checked
        ' participant fields from lvFields.
        FillCustomization()
        Return True
    End Function

    ''' <summary>
    ''' Fills the four tabs from the session and sets every option control from m_oExport.
    ''' </summary>
    Private Sub FillCustomization()
        Dim oSession As TPSession = m_oExport.SessionData
        Dim oItem As ListViewItem

        lvQues.Items.Clear()
        lvBonus.Items.Clear()
        lvAnswers.Items.Clear()
        lvExportFields.Items.Clear()
        ' Questions are listed in session order, so a list index equals the session index that
        ' BuildExport and ScorePercent use. lvBonus mirrors lvQues item for item.
        For i As Integer = 0 To oSession.QuestionCount - 1
            oItem = lvQues.Items.Add((i + 1) & ". " & oSession(i).Text)
            oItem.ToolTipText = oSession(i).Text
            oItem.Group = lvQues.Groups(0)
            ' Every question starts checked; unchecking one leaves it out of the rows and the
            ' score.
            oItem.Checked = True
            lvBonus.Items.Add((i + 1) & ". " & oSession(i).Text).Group = lvBonus.Groups(0)
        Next

        ' Columns go in before items, because lvFields_ItemChecked shows a column by item index.
        lvFields.Items.Clear()
        dgvInfo.Columns.Clear()
        For Each oHeader As TPParticipantHeader In oSession.ParticipantList.oHeaders
            ' Each column's name is the header key, and its caption is the localized text for that
            ' key.
            dgvInfo.Columns.Add(oHeader.Name, ParticipantMethods.GetValueFromKey(oHeader.Name))
        Next
        ' Each row holds the participant's values in header order, matching the columns just
        ' added.
        For Each oPart As TPParticipant In oSession.ParticipantList.Participants
            ' A session polled with no participant list has no headers, so no columns to fill.
            If dgvInfo.ColumnCount > 0 Then dgvInfo.Rows.Add(oSession.ParticipantList.oHeaders.Select(Function(oHeader) oPart.Header(oHeader.Name)).ToArray)
        Next
        For Each oHeader As TPParticipantHeader In oSession.ParticipantList.oHeaders
            oItem = lvFields.Items.Add(ParticipantMethods.GetValueFromKey(oHeader.Name))
            oItem.Tag = oHeader.Name
            oItem.Group = lvFields.Groups(0)
            ' Without a scheme every field is checked. A 2003 scheme marks fields by number in
            ' PartChecked; a newer scheme lists the checked field texts.
            If Not m_oExport.SchemeLoaded Then
                oItem.Checked = True
            ElseIf m_oExport.Is2003Scheme Then
                Dim iField As Integer = LookupFieldText(oHeader.Name)
                ' An index of 0, or one past the end of PartChecked, leaves the field unchecked
                ' instead of reading outside the array.
                oItem.Checked = iField > 0 AndAlso iField <= UBound(m_oExport.PartChecked) AndAlso m_oExport.PartChecked(iField)
            Else
                oItem.Checked = Array.IndexOf(m_oExport.PartCheckedFields, oItem.Text) >= 0
            End If
        Next

        With m_oExport.Format
            ' These check boxes mean exclude, so each one is the inverse of its Format flag.
            chkQnA.Checked = Not .Questions
            chkPart.Checked = Not .Participants
            chkResp.Checked = Not .Responses
            chkScoring.Checked = Not .Scores
            ' Two flags give three choices: no answers, correct answers only, or all answers.
            cboAnswers.SelectedIndex = If(Not .ShowAnswers, AnswerDisplayType.ShowNone, If(.JustCorrect, AnswerDisplayType.ShowCorrectOnly, AnswerDisplayType.ShowAll))
            cboShowRes.SelectedIndex = If(.HorizontalResults, ResponsesDisplayType.Horizontal, ResponsesDisplayType.Vertical)
            FillResponses(.HorizontalResults)
            lvScoring.Items(0).Checked = .IncludePercent
            lvScoring.Items(1).Checked = .IncludeLetter
            lvScoring.Items(2).Checked = .IncludePoints
            ' CalcType counts from 1 and the combo from 0, so CalcType 1 selects the first entry.
            cboCalc.SelectedIndex = .CalcType - 1
            chkTotPts.Checked = .IncludeTotPoints
            InitializeGradingScaleCombos()

            ' The delimiter is kept aside and written back after the option buttons are set, so
            ' the loaded value stands whatever checking them changed.
            Dim sDelimiter As String = .Delimiter
            Select Case .DelimType
                Case DelimType.Comma : optDComma.Checked = True
                Case DelimType.Semicolon : optDSemi.Checked = True
                Case DelimType.Tab : optDTab.Checked = True
                Case DelimType.Space, DelimType.Fixed
                    ' The space count is the delimiter's length, with a minimum of 1. Three spaces
                    ' give 3, and an empty delimiter still gives 1.
                    numDel.Value = Math.Max(1, Len(sDelimiter))
                    optDSpace.Checked = True
                Case DelimType.UserDefined
                    txtDel.Text = sDelimiter
                    optDUserDef.Checked = True
            End Select
            .Delimiter = sDelimiter
            ' The join delimiter is kept aside and restored in the same way.
            Dim sJoin As String = .JoinDelimiter
            Select Case .JoinType
                Case JoinType.Comma : optJComma.Checked = True
                Case JoinType.Semicolon : optJSemi.Checked = True
                Case JoinType.Tab : optJTab.Checked = True
                Case JoinType.Space : optJSpace.Checked = True
                Case JoinType.UserDefined
                    txtJoin.Text = sJoin
                    optJUserDef.Checked = True
            End Select
            .JoinDelimiter = sJoin
            Dim sQualifier As String = .Qualifier
            ' Only a double quote or an apostrophe selects a qualifier; any other value, including
            ' an empty one, selects none.
            cboTextQual.SelectedIndex = If(sQualifier = """", QualifierType.Quote, If(sQualifier = "'", QualifierType.Apostrophe, QualifierType.None))
        End With
        ' Selects the first question so that one question is current when the tab opens.
        If lvQues.Items.Count > 0 Then lvQues.Items(0).Selected = True
    End Sub

    ''' <summary>
    ''' A tab's exclude check box leaves the rest of the tab disabled.
    ''' </summary>
    Private Sub EnableTabControls(ByVal oTab As TabPage, ByVal bExclude As Boolean)
        For Each oControl As Control In oTab.Controls
            ' Check boxes stay enabled so that the exclude box itself can be cleared again.
            If Not TypeOf oControl Is CheckBox Then oControl.Enabled = Not bExclude
        Next
    End Sub

    Private Sub FillAnswers(ByVal oQuestion As TPQuestion)
        lvAnswers.Items.Clear()
        For Each oAnswer As TPAnswer In oQuestion.Answers
            Dim oItem As ListViewItem = lvAnswers.Items.Add(oAnswer.Text)
            ' The answer's value goes in the second column. The Tag keeps its value type for
            ' StrikeOutAnswerItems.
            oItem.SubItems.Add(oAnswer.Value)
            oItem.Tag = oAnswer.ValueType
            oItem.Group = lvAnswers.Groups(0)
        Next
        StrikeOutAnswerItems()
    End Sub

    ''' <summary>
    ''' Answers the export leaves out are struck out: all of them with no answers shown, the ones
    ''' that are not correct when only correct answers are shown.
    ''' </summary>
    Private Sub StrikeOutAnswerItems()
        For Each oItem As ListViewItem In lvAnswers.Items
            ' An answer is out when no answers are shown, or when only correct answers are shown
            ' and this one is not correct.
            Dim bOut As Boolean = Not m_oExport.Format.ShowAnswers OrElse (m_oExport.Format.JustCorrect AndAlso oItem.Tag <> eValueType.Correct)
            ' A new Font is built from the list's font with only the style changed.
            oItem.Font = New Font(lvAnswers.Font, If(bOut, FontStyle.Strikeout, FontStyle.Regular))
            oItem.ForeColor = If(bOut, Color.Gray, lvAnswers.ForeColor)
        Next
    End Sub

    ''' <summary>
    ''' A sample of the responses: horizontally one row per participant and a column per question,
    ''' vertically one row per participant and question.
    ''' </summary>
    Private Sub FillResponses(ByVal bHorizontal As Boolean)
        Dim oSession As TPSession = m_oExport.SessionData
        ' ListView.Clear removes columns as well as items, so switching layout starts from
        ' nothing.
        lvResps.Clear()
        If oSession Is Nothing Then Exit Sub
        ' The device ID is always the first column.
        lvResps.Columns.Add(TPLanguage.DISPLAYTEXT("FieldDevID"), 100)
        If bHorizontal Then
            For i As Integer = 0 To oSession.QuestionCount - 1
                lvResps.Columns.Add(TPLanguage.DISPLAYTEXT("Question") & " " & (i + 1), 80)
            Next
        Else
            lvResps.Columns.Add(TPLanguage.DISPLAYTEXT("Question"), 80)
            lvResps.Columns.Add(TPLanguage.DISPLAYTEXT("Response"), 80)
        End If
        For Each oPart As TPParticipant In oSession.ParticipantList.Participants
            If bHorizontal Then
                Dim oItem As ListViewItem = lvResps.Items.Add(oPart.DeviceID)
                For i As Integer = 0 To oSession.QuestionCount - 1
                    oItem.SubItems.Add(ResponseText(oPart, oSession(i)))
                Next
            Else
                For i As Integer = 0 To oSession.QuestionCount - 1
                    ' Vertical rows hold the 1-based question number and the response, so 3
                    ' questions give 3 rows for each participant.
                    lvResps.Items.Add(oPart.DeviceID).SubItems.AddRange(New String() {CStr(i + 1), ResponseText(oPart, oSession(i))})
                Next
            End If
        Next
    End Sub

#End Region

#Region "Building the Export"

    ''' <summary>
    ''' Lists the export columns for the options chosen, in the scheme's or the user's last order.
    ''' Participant fields carry their header name as Tag; Q, A, R, Sp, Sl, Sv and Tp stand for
    ''' questions, answers, responses, percent, letter, points and total points.
    ''' </summary>
    Private Sub FillExportFields()
        ' A scheme's order lists all it exports; otherwise fields not yet placed go last.
        Dim bKeepNew As Boolean = Not (m_oExport.SchemeLoaded AndAlso m_oExport.UseItemOrder)
        If lvExportFields.Items.Count > 0 Then
            ' The current order is saved first, so a reordering made on the format step survives
            ' going back and forward. bKeepNew was read before UseItemOrder is set here.
            ReDim m_oExport.ItemOrder(lvExportFields.Items.Count - 1)
            For i As Integer = 0 To lvExportFields.Items.Count - 1
                m_oExport.ItemOrder(i).Name = lvExportFields.Items(i).Tag
                m_oExport.ItemOrder(i).Index = i
            Next
            m_oExport.UseItemOrder = True
        End If

        Dim oFields As New List(Of ListViewItem)
        With m_oExport.Format
            If .Participants Then
                For Each oField As ListViewItem In lvFields.CheckedItems
                    ' A participant field's Tag is its header name, which FieldValues later uses
                    ' to read the value.
                    oFields.Add(NewExportField(oField.Text, oField.Tag))
                Next
            End If
            If .Questions Then
                oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("Questions"), "Q"))
                If .ShowAnswers Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("Answers"), "A"))
            End If
            If .Responses Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("Responses"), "R"))
            If .Scores Then
                If .IncludePercent Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("ScorePerc"), "Sp"))
                If .IncludeLetter Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("ScoreLtr"), "Sl"))
                If .IncludePoints Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("ScorePts"), "Sv"))
                ' Total points is offered only with the point-value method.
                If .IncludeTotPoints And .CalcType = CalculationType.UsePoints Then oFields.Add(NewExportField(TPLanguage.DISPLAYTEXT("TotPoints"), "Tp"))
            End If
        End With

        lvExportFields.Items.Clear()
        If m_oExport.UseItemOrder Then
            ' Saved entries are replayed in index order. Each field found is taken out of oFields,
            ' so what remains are fields the order does not mention.
            For Each oOrder As ExportOrderInfo In m_oExport.ItemOrder.OrderBy(Function(o) o.Index)
                Dim sTag As String = oOrder.Name
                ' Schemes name standard fields by number (2003) or by field name.
                If IsNumeric(sTag) AndAlso Val(sTag) > 0 AndAlso Val(sTag) <= UBound(FieldText) Then
                    sTag = FieldText(Val(sTag))
                ElseIf Array.IndexOf(FieldName, sTag) > 0 Then
                    sTag = FieldText(Array.IndexOf(FieldName, sTag))
                End If
                Select Case sTag
                    Case "J"
                        ' Joins and blanks are not in oFields, so they are recreated from the
                        ' order each time: a join shows the join text in gray, a blank shows in
                        ' red.
                        lvExportFields.Items.Add(NewExportField(JoinStr, "J")).ForeColor = Color.Gray
                    Case "B"
                        lvExportFields.Items.Add(NewExportField(TPLanguage.DISPLAYTEXT("Blank"), "B")).ForeColor = Color.Red
                    Case Else
                        Dim oField As ListViewItem = oFields.Find(Function(o) o.Tag = sTag)
                        ' An ordered item whose field is no longer selected is dropped.
                        If oField IsNot Nothing Then
                            oFields.Remove(oField)
                            lvExportFields.Items.Add(oField)
                        End If
                End Select
            Next
        End If
        ' With a scheme's own order, fields it does not list are left out; otherwise they follow
        ' the ordered ones.
        If bKeepNew Then lvExportFields.Items.AddRange(oFields.ToArray)
        CleanUpExportFields()
    End Sub

    Private Function NewExportField(ByVal sText As String, ByVal sTag As String) As ListViewItem
        Dim oItem As New ListViewItem(sText)
        ' The upper-cased text becomes the item's Name, which is the key the ListView item
        ' collection uses for lookups by key.
        oItem.Name = sText.ToUpper
        oItem.Tag = sTag
        Return oItem
    End Function

    ''' <summary>
    ''' Builds the export from lvExportFields: a title row, then one row per participant
    ''' (horizontal) or per participant and question (vertical). The example shows the first two
    ''' rows; the full export goes to txtExport.
    ''' </summary>
    Private Sub BuildExport(ByVal bExample As Boolean)
        If m_oExport.SessionData Is Nothing Then Exit Sub
        ' The scale is read from the combos first, so scores and letters use what is shown.
        ReadGradingScale()

        Dim oQuestions As New List(Of Integer)
        For Each oItem As ListViewItem In lvQues.CheckedItems
            ' These are the indexes of the checked questions in list order, which equal session
            ' indexes.
            oQuestions.Add(oItem.Index)
        Next
        ' Vertical layout splits rows per question only when a question, answer or response column
        ' is exported. With only participant or score columns, one row per participant is enough.
        Dim bPerQuestion As Boolean = Not m_oExport.Format.HorizontalResults AndAlso lvExportFields.Items.Cast(Of ListViewItem).Any(Function(o) o.Tag = "Q" OrElse o.Tag = "A" OrElse o.Tag = "R")

        Dim oRows As New List(Of String)
        ' The title row is built by passing Nothing and -1.
        oRows.Add(BuildRow(Nothing, -1, oQuestions))
        For Each oPart As TPParticipant In m_oExport.SessionData.ParticipantList.Participants
            If bPerQuestion Then
                For Each i As Integer In oQuestions
                    ' For example, 3 participants and 2 checked questions in vertical layout give
                    ' 1 title row and 6 data rows.
                    oRows.Add(BuildRow(oPart, i, oQuestions))
                Next
            Else
                oRows.Add(BuildRow(oPart, -1, oQuestions))
            End If
        Next

        ' The full export is always built; only what is displayed differs.
        m_oExport.FullExportString = String.Join(vbCrLf, oRows.ToArray)
        If bExample Then
            ' Take(2) gives the title row and the first data row, or just the title when there are
            ' no participants.
            txtExample.Text = String.Join(vbCrLf, oRows.Take(2).ToArray)
        Else
            txtExport.Text = m_oExport.FullExportString
        End If
        ' Marks the build as current; SaveExport rebuilds only when DataChanged is set.
        m_oExport.MakeClean()
    End Sub

    ''' <summary>
    ''' The grading scale and total points are stored from their controls.
    ''' </summary>
    Private Sub ReadGradingScale()
        ' Val reads the leading number of each combo's text, giving 0 when there is none.
        m_oExport.Scale.Max = Val(cboMax.Text)
        m_oExport.Scale.ALow = Val(cboALow.Text)
        m_oExport.Scale.BLow = Val(cboBLow.Text)
        m_oExport.Scale.CLow = Val(cboCLow.Text)
        m_oExport.Scale.DLow = Val(cboDLow.Text)
        m_oExport.Scale.TotalPoints = numTotPoints.Value
    End Sub

    ''' <summary>
    ''' One row: the title row when oPart is Nothing. A field after a join is added to the field
    ''' before it with the join delimiter, and each field is then qualified.
    ''' </summary>
    Private Function BuildRow(ByVal oPart As TPParticipant, ByVal iQuestion As Integer, ByVal oQuestions As List(Of Integer)) As String
        Dim oFields As New List(Of String)
        Dim bJoin As Boolean = False
        For Each oItem As ListViewItem In lvExportFields.Items
            Dim sTag As String = oItem.Tag
            If sTag = "J" Then
                ' A join marker adds no value of its own; it only flags the next field.
                bJoin = True
                Continue For
            End If
            Dim oValues As List(Of String) = FieldValues(sTag, oItem.Text, oPart, iQuestion, oQuestions)
            ' The join happens only when a field came before and the next field gives a single
            ' value. Otherwise the values are added separately and the join has no effect. For
            ' example, values a and b with a space join become the single field "a b".
            If bJoin AndAlso oFields.Count > 0 AndAlso oValues.Count = 1 Then
                oFields(oFields.Count - 1) &= m_oExport.Format.JoinDelimiter & oValues(0)
            Else
                oFields.AddRange(oValues)
            End If
            ' A join applies to one following field only.
            bJoin = False
        Next
        ' Fields are qualified after joining, so a joined pair gets one pair of qualifiers.
        Return String.Join(m_oExport.Format.Delimiter, oFields.Select(Function(s) Qualify(s)).ToArray)
    End Function

    Private Function Qualify(ByVal sValue As String) As String
        ' OrElse binds more loosely than AndAlso. A value stays bare when there is no qualifier,
        ' or when it is numeric and does not contain the delimiter. With a double-quote qualifier,
        ' 12 stays 12 while a text value is wrapped in quotes.
        If m_oExport.Format.Qualifier = "" OrElse IsNumeric(sValue) AndAlso Not sValue.Contains(m_oExport.Format.Delimiter) Then Return sValue
        Return m_oExport.Format.Qualifier & sValue & m_oExport.Format.Qualifier
    End Function

    ''' <summary>
    ''' The values one export field gives a row. Q, A and R give one value per question when the
    ''' row is not for a single question (iQuestion -1), titled "Responses 1", "Responses 2"...
    ''' </summary>
    Private Function FieldValues(ByVal sTag As String, ByVal sTitle As String, ByVal oPart As TPParticipant, ByVal iQuestion As Integer, ByVal oQuestions As List(Of Integer)) As List(Of String)
        Dim oValues As New List(Of String)
        Dim oSession As TPSession = m_oExport.SessionData
        Select Case sTag
            Case "Q", "A", "R"
                ' A per-question row uses only that question; otherwise all checked questions are
                ' used.
                Dim oList As List(Of Integer) = If(iQuestion >= 0, New List(Of Integer)(New Integer() {iQuestion}), oQuestions)
                ' In the vertical title row, one plain title stands for the whole column.
                If oPart Is Nothing AndAlso Not m_oExport.Format.HorizontalResults Then
                    oValues.Add(sTitle)
                    Return oValues
                End If
                For Each i As Integer In oList
                    If oPart Is Nothing Then
                        ' Horizontal titles number each question from 1, for example "Questions 1"
                        ' and "Questions 2".
                        oValues.Add(sTitle & " " & (i + 1))
                    ElseIf sTag = "Q" Then
                        oValues.Add(oSession(i).Text)
                    ElseIf sTag = "A" Then
                        ' Answer texts are joined with the join delimiter, keeping only correct
                        ' ones when JustCorrect is set.
                        oValues.Add(String.Join(m_oExport.Format.JoinDelimiter, oSession(i).Answers.Where(Function(a) Not m_oExport.Format.JustCorrect OrElse a.ValueType = eValueType.Correct).Select(Function(a) a.Text).ToArray))
                    Else
                        oValues.Add(ResponseText(oPart, oSession(i)))
                    End If
                Next
            Case "B"
                ' A blank gives one empty value, so it becomes an empty column.
                oValues.Add("")
            Case Else
                If oPart Is Nothing Then
                    oValues.Add(sTitle)
                ElseIf sTag = "Sp" OrElse sTag = "Sl" OrElse sTag = "Sv" Then
                    Dim dPoints As Double
                    ' ScorePercent returns the percent and fills dPoints, so every score field
                    ' reads the same figures.
                    Dim dPercent As Double = ScorePercent(oPart, oQuestions, dPoints)
                    ' The percent is rounded to two places, so 66.666… becomes 66.67.
                    If sTag = "Sp" Then oValues.Add(CStr(Math.Round(dPercent, 2)))
                    If sTag = "Sl" Then oValues.Add(ScoreLetter(dPercent))
                    If sTag = "Sv" Then oValues.Add(CStr(dPoints))
                ElseIf sTag = "Tp" Then
                    oValues.Add(CStr(m_oExport.Scale.TotalPoints))
                Else
                    ' Any other tag is a participant header name, read from the participant.
                    oValues.Add(oPart.Header(sTag))
                End If
        End Select
        Return oValues
    End Function

    Private Function ResponseText(ByVal oPart As TPParticipant, ByVal oQuestion As TPQuestion) As String
        ' Responses are looked up by the question's key, and a missing response gives empty text.
        Dim oResponse As TPResponse = oPart(oQuestion.Key)
        If oResponse Is Nothing Then Return ""
        Return oResponse.Response
    End Function

    ''' <summary>
    ''' Over the graded questions exported. Correct/incorrect: percent of correct answers, points are
    ''' the correct count. Point values: percent of the total points, points are the points earned.
    ''' A bonus question adds what was earned but does not count towards the total.
    ''' </summary>
    Private Function ScorePercent(ByVal oPart As TPParticipant, ByVal oQuestions As List(Of Integer), ByRef dPoints As Double) As Double
        Dim iGraded, iCorrect As Integer
        Dim dEarned As Double
        For Each i As Integer In oQuestions
            Dim oQuestion As TPQuestion = m_oExport.SessionData(i)
            ' Ungraded questions add nothing.
            If Not oQuestion.IsGraded Then Continue For
            ' A question checked on lvBonus still adds its correct answer and points but is not
            ' counted in iGraded. So 8 counted questions plus 1 bonus, all correct, give 9 of 8,
            ' which is 112.5.
            If Not lvBonus.Items(i).Checked Then iGraded += 1
            Dim oResponse As TPResponse = oPart(oQuestion.Key)
            If oResponse IsNot Nothing Then
                If oResponse.State = eValueType.Correct Then iCorrect += 1
                dEarned += oResponse.Points
            End If
        Next
        If m_oExport.Format.CalcType = CalculationType.UsePoints Then
            dPoints = dEarned
            ' For example, 45 points earned of a total of 60 gives 75. A total of 0 falls through
            ' and returns 0.
            If m_oExport.Scale.TotalPoints > 0 Then Return dEarned / m_oExport.Scale.TotalPoints * 100
        Else
            dPoints = iCorrect
            ' For example, 6 correct of 8 counted questions gives 75. With no counted questions
            ' the result is 0.
            If iGraded > 0 Then Return iCorrect / iGraded * 100
        End If
        Return 0
    End Function

    ''' <summary>
    ''' The percent is put on the 0 to Max scale and graded by the lower bounds, e.g. 85 on the
    ''' default scale is a B.
    ''' </summary>
    Private Function ScoreLetter(ByVal dPercent As Double) As String
        ' For example, with Max 50, 85 percent becomes 42.5, which is then compared with the lower
        ' bounds from A downward. A score below DLow gives F.
        Dim dScore As Double = dPercent * m_oExport.Scale.Max / 100
        If dScore >= m_oExport.Scale.ALow Then Return "A"
        If dScore >= m_oExport.Scale.BLow Then Return "B"
        If dScore >= m_oExport.Scale.CLow Then Return "C"
        If dScore >= m_oExport.Scale.DLow Then Return "D"
        Return "F"
    End Function

#End Region

#Region "Saving"

    Private Sub SaveScheme()
        Dim oDialog As New SaveFileDialog
        oDialog.Title = TPLanguage.DISPLAYTEXT("TurningScheme")
        ' The filter is display text and a pattern, separated by a bar.
        oDialog.Filter = TPLanguage.DISPLAYTEXT("ExportSchemes") & " (*.tpx)|*.tpx"
        oDialog.DefaultExt = ".tpx"
        oDialog.InitialDirectory = SCHEMESPATH
        If oDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            SaveScheme(oDialog.FileName)
            MsgBox(String.Format(TPLanguage.DISPLAYTEXT("ExportSaved"), oDialog.FileName), MsgBoxStyle.Information, "DraleZa AnyWhere")
            ' The list is refilled so the new scheme appears, which resets the selection to index
            ' 0.
            FillcboSchemes()
        End If
    End Sub

    ''' <summary>
    ''' Writes the options in the XML form DataExport.LoadScheme reads. Standard participant fields
    ''' are written by field name; other export items by their tag.
    ''' </summary>
    Private Sub SaveScheme(ByVal sPath As String)
        Dim doc As New XmlDocument
        Dim x, y As XmlElement
        ' The scale is read from the combos so the scheme stores what is shown.
        ReadGradingScale()

        y = doc.CreateElement("exportscheme")
        doc.AppendChild(y)
        With m_oExport.Format
            ' CStr of a Boolean writes True or False.
            y.SetAttribute("questions", CStr(.Questions))
            y.SetAttribute("participants", CStr(.Participants))
            y.SetAttribute("responses", CStr(.Responses))
            y.SetAttribute("scores", CStr(.Scores))
            ' The answer choice is stored as its AnswerDisplayType number.
            y.SetAttribute("showanswers", CStr(CInt(If(Not .ShowAnswers, AnswerDisplayType.ShowNone, If(.JustCorrect, AnswerDisplayType.ShowCorrectOnly, AnswerDisplayType.ShowAll)))))
            y.SetAttribute("horizontal", CStr(.HorizontalResults))
            y.SetAttribute("calctype", CStr(CInt(.CalcType)))
            y.SetAttribute("totpoints", CStr(m_oExport.Scale.TotalPoints))
            y.SetAttribute("usetotpoints", CStr(.IncludeTotPoints))

            x = doc.CreateElement("participantinfo")
            y.AppendChild(x)
            For Each oField As ListViewItem In lvFields.CheckedItems
                ' Standard fields are stored by their FieldName, and custom fields by their header
                ' name.
                x.AppendChild(doc.CreateElement("field")).InnerText = If(LookupFieldText(oField.Tag) <> TPStandardHeaders.Custom, FieldName(LookupFieldText(oField.Tag)), oField.Tag)
            Next

            x = doc.CreateElement("exportorder")
            y.AppendChild(x)
            For Each oItem As ListViewItem In lvExportFields.Items
                Dim oOrder As XmlElement = doc.CreateElement("item")
                ' The index is the item's position in the list, which FillExportFields replays in
                ' order.
                oOrder.SetAttribute("index", CStr(oItem.Index))
                oOrder.InnerText = If(LookupFieldText(oItem.Tag) <> TPStandardHeaders.Custom, FieldName(LookupFieldText(oItem.Tag)), oItem.Tag)
                x.AppendChild(oOrder)
            Next

            y.AppendChild(doc.CreateElement("qualifier")).InnerText = .Qualifier
            x = doc.CreateElement("delimiter-fixed")
            x.SetAttribute("delimiterformat", CStr(.DelimiterFormat))
            x.SetAttribute("delimiter", .Delimiter)
            ' The element text is the DelimType number, and the delimiter text itself goes in the
            ' attribute.
            x.InnerText = CStr(CInt(.DelimType))
            y.AppendChild(x)
            x = doc.CreateElement("join")
            x.SetAttribute("joindelimiter", .JoinDelimiter)
            x.InnerText = CStr(CInt(.JoinType))
            y.AppendChild(x)

            ' The score format code LoadScheme reads: 1 percent, 2 letter, 3 points, 4 all three,
            ' 5 percent and letter, 6 letter and points, 7 percent and points.
            Dim iCode As Integer = Array.IndexOf(New String() {"100", "010", "001", "111", "110", "011", "101"}, IIf(.IncludePercent, "1", "0") & IIf(.IncludeLetter, "1", "0") & IIf(.IncludePoints, "1", "0")) + 1
            x = doc.CreateElement("scoreformat")
            x.SetAttribute("alow", CStr(m_oExport.Scale.ALow))
            x.SetAttribute("blow", CStr(m_oExport.Scale.BLow))
            x.SetAttribute("clow", CStr(m_oExport.Scale.CLow))
            x.SetAttribute("dlow", CStr(m_oExport.Scale.DLow))
            x.SetAttribute("max", CStr(m_oExport.Scale.Max))
            ' With none of the three chosen, the pattern 000 is not in the table, so IndexOf gives
            ' -1 and the code written is 0. Percent with points, 101, gives 7.
            x.InnerText = CStr(iCode)
            y.AppendChild(x)
        End With

        ' Entitized so a tab delimiter survives in its attribute.
        Dim oSettings As New XmlWriterSettings
        oSettings.Indent = True
        oSettings.NewLineHandling = NewLineHandling.Entitize
        ' Using closes the writer, so the file is flushed and released even if saving throws.
        Using oWriter As XmlWriter = XmlWriter.Create(sPath, oSettings)
            doc.Save(oWriter)
        End Using
    End Sub

    Private Sub SaveExport()
        Dim oDialog As New SaveFileDialog
        oDialog.Title = TPLanguage.DISPLAYTEXT("TurningExport")
        oDialog.Filter = TPLanguage.DISPLAYTEXT("TextFile") & " (*.txt)|*.txt"
        oDialog.DefaultExt = ".txt"
        oDialog.InitialDirectory = m_sSessionsDirectory
        If oDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The saved message shows only when something was written.
            If SaveExport(oDialog.FileName) Then
                MsgBox(String.Format(TPLanguage.DISPLAYTEXT("ExportSaved"), oDialog.FileName), MsgBoxStyle.Information, "DraleZa AnyWhere")
            End If
        End If
    End Sub

    ''' <summary>
    ''' A starred scheme writes its LMS layout; any other writes the built export, rebuilt first
    ''' when an option changed since. Nothing is written when there is nothing to save.
    ''' </summary>
    Private Function SaveExport(ByVal sPath As String) As Boolean
        Dim sExport As String
        ' Trim drops surrounding spaces from the listed name, which FillSessions prefixed with
        ' IndentSpaces.
        Dim sSessionName As String = Trim(lvSessions.SelectedItems(0).Text)
        Select Case m_oExport.SchemeName
            Case "*Blackboard"
                ' The built-in layouts are made from the session data alone, so the wizard's field
                ' and format options do not apply to them.
                sExport = GetCSVFormat(sSessionName, m_oExport.SessionData, TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard)
            Case "*Desire2Learn"
                sExport = GetCSVFormat(sSessionName, m_oExport.SessionData, TPSettings.TPApplicationSettings.CSVSaveFormat.D2L)
            Case "*Sakai"
                sExport = GetCSVFormat(sSessionName, m_oExport.SessionData, TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai)
            Case "*WebCT"
                sExport = GetCSVFormat(sSessionName, m_oExport.SessionData, TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT)
            Case Else
                ' If anything changed since the last build, the full export is rebuilt first so
                ' the saved text matches the options.
                If m_oExport.DataChanged Then BuildExport(False)
                sExport = m_oExport.FullExportString
        End Select
        ' An empty result writes no file and returns False, so no saved message follows.
        If sExport = "" Then Return False
        ' WriteAllText replaces any file already at the path.
        File.WriteAllText(sPath, sExport)
        Return True
    End Function

#End Region

End Class
