''' <summary>
''' A three-step wizard that builds a new participant list and saves it. Step 1 picks a field
''' template: education, corporate, all fields, a custom .tpc file or blank. Step 2 edits the chosen
''' fields in lvFieldsAdded using the available list lvFields, typed custom names, drag and drop,
''' renaming and removal. Step 3 names the list and finishes. The panels in picStep are indexed by
''' m_iCurStep and swapped by ChangeStep, while m_bRefill and m_bModified track template changes and
''' later edits. On Finish, LoadIntoParticipantListInOjbect builds the list, TPPListFile saves it,
''' and callers read the result through ParticipantListPopulated and ReturnParticipantListObject.
''' </summary>
Friend Class frmParticipantListWizard

    ''' <summary>
    ''' Remains Nothing until Finish calls LoadIntoParticipantListInOjbect, so callers can tell a
    ''' completed wizard from a cancelled one.
    ''' </summary>
    Private m_oPartList As TPSessionLibrary.TPParticipantList
    ''' <summary>
    ''' Set whenever the template choice or custom file changes; ChangeStep consumes it on the step
    ''' 1 to step 2 move to rebuild both lists, then clears it.
    ''' </summary>
    Private m_bRefill As Boolean
    Private m_bAllowEdit As Boolean
    ''' <summary>
    ''' One-based index into picStep; ChangeStep keeps it between 1 and 3.
    ''' </summary>
    Private m_iCurStep As Integer = 1
    Private m_bSaved As Boolean = False
    ''' <summary>
    ''' Slot 0 is unused; the constructor fills slots 1 to 3 with the step panels.
    ''' </summary>
    Private picStep(5) As Panel
    ''' <summary>
    ''' True once the field list differs from what ChangeItems last loaded; Finish uses it to decide
    ''' whether to offer saving the template.
    ''' </summary>
    Private m_bModified As Boolean = False
    ''' <summary>
    ''' Template field lists are pipe-separated English field names; ChangeItems maps each one
    ''' through ReturnDISPLAYTEXTFieldKey to a localization key before display.
    ''' </summary>
    Private TEMPEDU As String = "Last Name|First Name|Student ID"
    Private TEMPCORP As String = "Last Name|First Name|Title|Company|Department|Address 1|Address 2|City|State/Province|Zip/Postal Code|Phone|Mobile|Fax|Email"
    Private TEMPALL As String = "Last Name|First Name|Voting Weight|Address 1|Address 2|City|State/Province|Zip/Postal Code|Country|Phone|Mobile|Fax|Company|Title|Email|Department|Student ID|Initial Points|User ID"

    ''' <summary>
    ''' Whether a new List was saved
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ParticipantListPopulated() As Boolean
        Get
            ' Holds the return value of the list file Save made on Finish; it stays False if the
            ' form closes any other way.
            Return m_bSaved
        End Get
    End Property

    Public Sub New(Optional ByVal ProductName As String = "")
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_sProductName = ProductName
        ' Runs after m_sProductName is assigned because the title bar text is built from it.
        SetFormText()
        'Fill the panel array
        picStep(1) = pnlStep1
        ' The panels exist only after InitializeComponent, so the array is filled here rather than
        ' in the field initializer.
        picStep(2) = pnlStep2
        picStep(3) = pnlStep3

        'Tool Tips
        Me.ToolTip1.SetToolTip(btnEdu, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipEdu"))
        Me.ToolTip1.SetToolTip(btnCorp, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipCorp"))
        Me.ToolTip1.SetToolTip(btnAllFields, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipAll"))
        Me.ToolTip1.SetToolTip(btnCustom, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipCustom"))
        Me.ToolTip1.SetToolTip(lblCFieldNum, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipChangeVal"))
        ' Both tooltip calls target the same label, so the second simply sets the same text again.
        Me.ToolTip1.SetToolTip(lblCFieldNum, Globalization.TPLanguage.DISPLAYTEXT("plwiz-TTipChangeVal"))
        Me.ToolTip1.SetToolTip(btnAdd, Globalization.TPLanguage.DISPLAYTEXT("plwiz-AddCustom"))
        Me.ToolTip1.SetToolTip(btnRemove, Globalization.TPLanguage.DISPLAYTEXT("plwiz-RemFields"))

    End Sub

    Public Sub SetFormText()
        'Label 1 and 2
        Label2.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-SelPartFields")
        colAvailable.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-AvailFields")
        colFieldsAdded.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-SelFields")
        mnuDel.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-Remove")
        mnuDelAll.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-RemoveAll")

        btnBrowse.Text = Globalization.TPLanguage.DISPLAYTEXT("Delete")
        btnCustom.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-CustomTemp")
        btnAllFields.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-AllTemp")
        btnCorp.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-CorpTemp")
        btnEdu.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-EduTemp")
        'Labels
        Label4.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-SelPartTemp")
        Label11.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-ClickFinish")
        lblSummary.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-Summary")
        Label18.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-NumFields")
        Label14.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-PLName")
        'Buttons
        btnNext.Text = Globalization.TPLanguage.DISPLAYTEXT("Next")
        btnBack.Text = Globalization.TPLanguage.DISPLAYTEXT("Back")
        btnCancel.Text = Globalization.TPLanguage.DISPLAYTEXT("Cancel")
        Label10.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-AddPartInfo")
        ' Replaces the text assigned to btnBrowse earlier in this method, using the control's own
        ' Name as the lookup key.
        btnBrowse.Text = Globalization.TPLanguage.DISPLAYTEXT(btnBrowse.Name)
        optBlank.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-Blank")

        'sets the title bar
        Me.Text = m_sProductName & " - " & Globalization.TPLanguage.DISPLAYTEXT("plwiz-PListWiz")
    End Sub

    'Checks for invalid characters and displays a message, returns true if invalid char is found
    Private Function HasInvalidChars(ByVal CurString As String) As Boolean
        ' Walks the nine forbidden characters one at a time; for example "Class A/B" matches "/"
        ' on the first pass, shows the message once and returns True. If nothing matches, the
        ' function falls through with its default False.
        For iReplace As Int16 = 1 To Len("/\:*?<>|""")
            If InStr(CurString, Mid("/\:*?<>|""", iReplace, 1)) Then
                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgInvalidChars") & vbNewLine & vbTab & vbTab & "/\:*?<>|""", m_sProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                HasInvalidChars = True
                Exit Function
            End If
        Next
    End Function

    Public Function ReturnParticipantListObject() As TPSessionLibrary.TPParticipantList
        'This returns the participant list object to whomever calls it
        'If it is Nothing, then we know something went wrong or the PList never got saved
        ReturnParticipantListObject = m_oPartList
    End Function

    ''' <summary>
    ''' Changes the current step in the wizard
    ''' </summary>
    ''' <param name="MoveNext">True to move next, False to move to previous step</param>
    ''' <remarks></remarks>
    Private Sub ChangeStep(ByVal MoveNext As Boolean)
        ' The empty-custom-file check comes first, so step 1 blocks movement in either direction
        ' until a file is chosen. Next on step 3 does nothing here because btnNext_Click handles
        ' Finish itself.
        If m_iCurStep = 1 AndAlso btnCustom.Checked AndAlso txtCustom.Text = "" Then
            MsgBox(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgCustomEmpty"), MsgBoxStyle.Information, m_sProductName)
            Exit Sub
        ElseIf m_iCurStep = 3 And MoveNext Then
            Exit Sub
        ElseIf m_iCurStep = 1 And Not MoveNext Then
            Exit Sub
        Else
            ' AndAlso binds tighter than OrElse, so Back stays enabled on any forward move or when
            ' going back while step 2 is hidden (from step 3). Going back while step 2 is showing
            ' returns to step 1, which disables it.
            If MoveNext OrElse pnlStep2.Visible = False AndAlso Not MoveNext Then
                btnBack.Enabled = True
            Else
                btnBack.Enabled = False
            End If
            ' The lists are rebuilt only when leaving step 1 with a changed template, so a Back
            ' then Next round trip keeps the edits made on step 2.
            If m_iCurStep = 1 And MoveNext Then
                If m_bRefill Then
                    'populate pnlStep2
                    ChangeItems()
                    FillFields()
                    m_bRefill = False
                End If
            End If

            ' Going back from step 3 restores the Next caption that step 3 replaced with Finish.
            If MoveNext = False Then
                btnNext.Text = Globalization.TPLanguage.DISPLAYTEXT("Next")
            End If

            ' While m_bOnHold is set, the DoEvents calls below can process clicks, but the Next,
            ' Back and Cancel handlers and form closing all ignore or cancel them.
            m_bOnHold = True
            btnNext.Cursor = Cursors.WaitCursor
            btnBack.Cursor = Cursors.WaitCursor
            Cursor.Current = Cursors.WaitCursor
            picStep(m_iCurStep).Visible = False
            ' Lets the hidden panel repaint before the next panel is shown.
            Application.DoEvents()
            If MoveNext Then
                m_iCurStep += 1
            Else
                m_iCurStep -= 1
            End If
            Select Case m_iCurStep
                Case 2
                Case 3
                    pnlStep3.Enabled = True

                    'summary page
                    lblCFieldNum.Text = lvFieldsAdded.Items.Count

                    ' btnNext_Click compares its caption with this localized Finish text to decide
                    ' between advancing and saving.
                    btnNext.Text = Globalization.TPLanguage.DISPLAYTEXT("Finish")
            End Select
            btnNext.Cursor = Cursors.Hand
            btnBack.Cursor = Cursors.Hand
            Cursor.Current = Cursors.Default
            picStep(m_iCurStep).BringToFront()
            picStep(m_iCurStep).Visible = True
            Application.DoEvents()
            'the textbox in the last step will be in edit mode and selected if moving forward
            If m_iCurStep = 3 And MoveNext Then
                txtNamePlist.Focus()
                txtNamePlist.SelectAll()
            End If
            m_bOnHold = False
        End If

    End Sub

    ''' <summary>
    ''' Clears the selected-fields list and reloads it from the chosen template. For the custom
    ''' option, LoadTemplate fills the list straight from the file, so sTemps stays Nothing and the
    ''' loop is skipped. With the blank option no branch runs and the list stays empty. Each item's
    ''' key is the uppercased localized text, for example the display text for FieldLName
    ''' uppercased, which the duplicate checks elsewhere rely on.
    ''' </summary>
    Private Sub ChangeItems()
        'load Fields into pnlSTep 2
        lvFieldsAdded.Items.Clear()
        Dim sTemps() As String
        If btnEdu.Checked Then
            sTemps = Split(TEMPEDU, "|")
        ElseIf btnCorp.Checked Then
            sTemps = Split(TEMPCORP, "|")
        ElseIf btnAllFields.Checked Then
            sTemps = Split(TEMPALL, "|")
        ElseIf btnCustom.Checked Then
            LoadTemplate(txtCustom.Text)
        End If
        If Not sTemps Is Nothing Then
            For iFill As Integer = 0 To sTemps.Length - 1
                If sTemps(iFill) <> "" Then
                    lvFieldsAdded.Items.Add(Globalization.TPLanguage.DISPLAYTEXT(ReturnDISPLAYTEXTFieldKey(sTemps(iFill))).ToUpper, Globalization.TPLanguage.DISPLAYTEXT(ReturnDISPLAYTEXTFieldKey(sTemps(iFill))), "")
                End If
            Next
        End If

        ' The list now matches the template exactly, so there is nothing yet to offer saving.
        m_bModified = False
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim FileControl As New TPFileHandler.TPPListTemplateFile
        ' Ignores clicks that arrive through DoEvents during a step transition.
        If m_bOnHold Then Return
        If btnNext.Text <> Globalization.TPLanguage.DISPLAYTEXT("Finish") Then
            ChangeStep(True)
        Else
            If txtNamePlist.Text = "" Then
                MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgEnterPLName"), m_sProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            ElseIf HasInvalidChars(txtNamePlist.Text) Then
                txtNamePlist.SelectAll()
                txtNamePlist.Focus()
                Exit Sub
            Else
                ' The name has already passed the empty and invalid-character checks, so it can
                ' serve as the list name on save.
                LoadIntoParticipantListInOjbect(txtNamePlist.Text)

                ' Replaces the shared list file controller held by ParticipantMethods before using
                ' it for this save.
                ParticipantMethods.m_oTPListFileControl = New TPFileHandler.TPPListFile
                m_bSaved = ParticipantMethods.m_oTPListFileControl.Save(m_oPartList, m_oPartList.Name)
                'ask to save the template
                If m_bModified Then
                    If MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgCurTempMod"), m_sProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                        ' Serializes the current field order as template XML through
                        ' LoadTemplateIntoXMLDoc.
                        FileControl.Save(LoadTemplateIntoXMLDoc, 5)
                    End If
                End If
                'close ourselves
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If m_bOnHold Then Exit Sub
        ChangeStep(False)
        btnBack.ForeColor = Color.White
    End Sub

    Private Sub frmPList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Any failure while formatting buttons is swallowed so the wizard still loads.
            FormatFormButtons(Me)
        Catch
        End Try

        ' When this changes the check state, Generic_CheckedChanged sets m_bRefill, so the first
        ' Next fills step 2 from the education template.
        btnEdu.Checked = True
        m_bAllowEdit = False
        FillStandardFieldsList()

        ' Replaces "/" and ":" in the date and time with dashes, removing two characters
        ' HasInvalidChars would reject from the default name.
        txtNamePlist.Text = Globalization.TPLanguage.DISPLAYTEXT("plwiz-NewList") & " " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToLongTimeString.Replace(":", "-")
        picStep(m_iCurStep).BringToFront()
        picStep(m_iCurStep).Visible = True
    End Sub

    Private Sub Generic_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdu.CheckedChanged, btnAllFields.CheckedChanged, btnCorp.CheckedChanged, optBlank.CheckedChanged
        ' Acts only for the button that became checked, ignoring the one being unchecked; it hides
        ' the custom-file controls, which only btnCustom shows.
        If sender.checked Then
            btnBrowse.Enabled = False

            m_bRefill = True

            txtCustom.Visible = False
            btnBrowse.Visible = False
        End If
    End Sub

    Private Sub btnCustom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustom.CheckedChanged
        If btnCustom.Checked Then
            btnBrowse.Enabled = True
            m_bRefill = True
            txtCustom.Visible = True
            btnBrowse.Visible = True
        End If
    End Sub

    Private Sub mnuDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDel.Click
        RemoveFields()
    End Sub

    Private Sub mnuDelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDelAll.Click
        lvFieldsAdded.Items.Clear()
        m_bModified = True
    End Sub

    Private Sub lvFieldsAdded_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lvFieldsAdded.AfterLabelEdit
        If Not e.Label Is Nothing Then
            ' Keys are uppercased, so duplicates are found regardless of case. Renaming an item to
            ' its own key, such as changing only its case, is allowed. For example, with PHONE at
            ' index 0, renaming item 1 to "phone" finds index 0, which differs from 1, so the edit
            ' is cancelled.
            If lvFieldsAdded.Items.ContainsKey(e.Label.ToUpper) AndAlso lvFieldsAdded.Items.IndexOfKey(e.Label.ToUpper) <> e.Item Then
                e.CancelEdit = True
                MessageBox.Show(String.Format(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgFieldUsed"), e.Label), m_sProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Keeps the key in step with the new label so later ContainsKey checks see the
                ' renamed field.
                lvFieldsAdded.Items(e.Item).Name = e.Label.ToUpper
                m_bModified = True
            End If
        End If
        lvFieldsAdded.Sorting = SortOrder.None
    End Sub

    Private Sub lvFieldsAdded_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFieldsAdded.DoubleClick
        lvFieldsAdded.Items.Remove(lvFieldsAdded.SelectedItems.Item(0))
        m_bModified = True
    End Sub

    Private Sub lvFields_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFields.DoubleClick
        If lvFields.SelectedItems.Count > 0 Then
            ' Fields already present under the same uppercase key are not added twice.
            If Not lvFieldsAdded.Items.ContainsKey(lvFields.SelectedItems.Item(0).Text.ToUpper) Then
                lvFieldsAdded.Items.Add(lvFields.SelectedItems.Item(0).Text.ToUpper, _
                    lvFields.SelectedItems.Item(0).Text, "")
                m_bModified = True
            End If
        End If
    End Sub


    Private Sub lblCFieldNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCFieldNum.Click
        ' Forcing step 3 before a backward ChangeStep always lands on step 2, the field editor.
        m_iCurStep = 3
        ChangeStep(False)
    End Sub

    ''' <summary>
    ''' Adds each "field" element's text to lvFieldsAdded, skipping "Device ID" because
    ''' LoadIntoParticipantListInOjbect always adds it. Known names are shown localized; unknown
    ''' ones keep the text from the file. A missing file adds nothing, and load or parse errors are
    ''' shown in a message box instead of being raised.
    ''' </summary>
    Private Sub LoadTemplate(ByVal CurTemplate As String)
        Dim oXMLdoc As New XML.XmlDocument
        Dim oFieldsNode As XML.XmlElement
        Dim oLstViewItem As ListViewItem
        Dim oChildNode As XML.XmlElement
        Dim oAttribute As XML.XmlAttribute
        If IO.File.Exists(CurTemplate) Then
            Try
                oXMLdoc.Load(CurTemplate)

                For Each oChildNode In oXMLdoc.DocumentElement.ChildNodes
                    'get the fields element
                    If oChildNode.Name = "field" AndAlso oChildNode.InnerText <> "Device ID" Then
                        ' Falls back to the raw field text when the localization lookup returns
                        ' Nothing.
                        If Globalization.TPLanguage.DISPLAYTEXT(ReturnDISPLAYTEXTFieldKey(oChildNode.InnerText)) IsNot Nothing Then
                            lvFieldsAdded.Items.Add(Globalization.TPLanguage.DISPLAYTEXT(ReturnDISPLAYTEXTFieldKey(oChildNode.InnerText)).ToUpper, Globalization.TPLanguage.DISPLAYTEXT(ReturnDISPLAYTEXTFieldKey(oChildNode.InnerText)), "")
                        Else
                            lvFieldsAdded.Items.Add(oChildNode.InnerText.ToUpper, oChildNode.InnerText, "")
                        End If
                    End If
                Next

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
        oLstViewItem = Nothing
        oXMLdoc = Nothing
        oFieldsNode = Nothing
        oChildNode = Nothing
        oAttribute = Nothing
    End Sub

    ''' <summary>
    ''' Maps English field names to localization keys by exact, case-sensitive match; for example
    ''' "Zip/Postal Code" gives "FieldPostal". "State" and "State/Province" share FieldState, and
    ''' any unlisted name returns an empty string.
    ''' </summary>
    Public Function ReturnDISPLAYTEXTFieldKey(ByVal Value As String) As String
        Select Case Value
            Case "Last Name"
                Return "FieldLName"
            Case "First Name"
                Return "FieldFName"
            Case "Address 1"
                Return "FieldAdd1"
            Case "Address 2"
                Return "FieldAdd2"
            Case "User Data"
                Return "Field ID"
            Case "City"
                Return "FieldCity"
            Case "State"
                Return "FieldState"
            Case "Country"
                Return "FieldCountry"
            Case "Zip/Postal Code"
                Return "FieldPostal"
            Case "State/Province"
                Return "FieldState"
            Case "Fax"
                Return "FieldFax"
            Case "Department"
                Return "FieldDept"
            Case "Email"
                Return "FieldEmail"
            Case "Initial Points"
                Return "FieldInitPts"
            Case "Student ID"
                Return "FieldStudID"
            Case "Phone"
                Return "FieldPhone"
            Case "Mobile"
                Return "FieldMobile"
            Case "Title"
                Return "FieldTitle"
            Case "Company"
                Return "FieldCompany"
            Case "Voting Weight"
                Return "FieldVote"
            Case "User ID"
                Return "FieldUserData"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Produces a single template root with one field element per list item in display order.
    ''' ParticipantMethods.getKeyFromValue turns each display text back into its stored key, so a
    ''' template saved in one language reloads through ReturnDISPLAYTEXTFieldKey in another.
    ''' </summary>
    Public Function LoadTemplateIntoXMLDoc() As XML.XmlDocument
        'Purpose: Writes the current template settings into an XML doc
        Dim iCounter As Integer
        Dim oXMLPartListTemplate As New XML.XmlDocument
        oXMLPartListTemplate.PreserveWhitespace = False
        Dim oFieldsNode As XML.XmlElement = oXMLPartListTemplate.CreateElement("template")
        oXMLPartListTemplate.AppendChild(oFieldsNode)

        Dim oNode As XML.XmlElement

        For iCounter = 0 To lvFieldsAdded.Items.Count - 1
            oNode = oXMLPartListTemplate.CreateElement("field")
            oNode.InnerText = ParticipantMethods.getKeyFromValue(lvFieldsAdded.Items(iCounter).Text)
            oFieldsNode.AppendChild(oNode)
        Next iCounter
        Return oXMLPartListTemplate
    End Function

    Private Sub frmPList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Blocks closing while a step transition is under way.
        If m_bOnHold Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates a fresh list object on each call, replacing any earlier one. Device ID is always the
    ''' first header, followed by one header per field in the order lvFieldsAdded shows them, each
    ''' converted back to its key by getKeyFromValue.
    ''' </summary>
    Public Sub LoadIntoParticipantListInOjbect(ByVal Name As String)
        m_oPartList = New TPSessionLibrary.TPParticipantList
        m_oPartList.Version = "2008"
        m_oPartList.Name = Name
        m_oPartList.AddHeader("Device ID") 'we need to always add device ID, it is part of the file spec
        For X As Integer = 0 To lvFieldsAdded.Items.Count - 1
            m_oPartList.AddHeader(ParticipantMethods.getKeyFromValue(lvFieldsAdded.Items(X).Text))
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If m_bOnHold Then
            Exit Sub
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the available-fields list from the values of StandardFieldsList, keying each item
    ''' by its uppercased text for the lookups done by double-click, drag and AddField.
    ''' </summary>
    Private Sub FillFields()
        Dim objFieldID As Object

        lvFields.Items.Clear()

        For Each objFieldID In StandardFieldsList.Keys
            lvFields.Items.Add(StandardFieldsList(objFieldID).ToString.ToUpper, _
                StandardFieldsList(objFieldID).ToString, "")
        Next

        lvFields.Columns(0).Width = 175
    End Sub

    Private Sub frmPList_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F5 on step 2 reloads both lists from the chosen template, discarding edits and resetting
        ' m_bModified through ChangeItems.
        If pnlStep2.Visible Then
            If e.KeyCode = Keys.F5 Then
                FillFields()
                ChangeItems()
            End If
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        Dim OpenFileDialog As New OpenFileDialog
        OpenFileDialog.InitialDirectory = MYDOCSPATH
        OpenFileDialog.Filter = Globalization.TPLanguage.DISPLAYTEXT("PartListTemplates") & " (*.tpc)|*.tpc"
        OpenFileDialog.ShowDialog()
        ' ChangeStep will not leave step 1 while this box is empty with the custom option
        ' selected.
        txtCustom.Text = OpenFileDialog.FileName
        m_bRefill = True
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RemoveFields()
    End Sub

    Private Sub RemoveFields()
        ' The count is read before the loop because each removal shrinks SelectedItems; every pass
        ' removes the last selected item, so three selected items take three passes.
        Dim iCount As Integer = lvFieldsAdded.SelectedItems.Count - 1
        lvFieldsAdded.BeginUpdate()
        For ii As Integer = 0 To iCount
            lvFieldsAdded.SelectedItems(lvFieldsAdded.SelectedItems.Count - 1).Remove()
            m_bModified = True
        Next
        lvFieldsAdded.EndUpdate()
    End Sub

    ''' <summary>
    ''' Ignores blank or whitespace-only names and refuses Device ID in either its localized or
    ''' English form, because the list always adds it. Accepted names are cut to 50 characters and
    ''' rejected if their uppercase key already exists. For example, a 60-character name is stored
    ''' as its first 50 characters.
    ''' </summary>
    Private Sub AddField(ByVal sField As String)

        'Minimum Requirements:
        'Device ID must be present (or SN as of 4.5+, but option is given in other dialog)
        'Student ID is not required, but reader must be identified.
        'All other fields are optional.

        If sField.Replace(" ", "") = "" Then sField = ""

        If sField <> "" AndAlso sField.Replace(" ", "") <> "" AndAlso sField.ToUpper <> Globalization.TPLanguage.DISPLAYTEXT("FieldDevID").ToUpper AndAlso sField.ToUpper <> "DEVICE ID" Then
            ' 2.6
            If sField.Length > 50 Then sField = sField.Substring(0, 50)

            If Not lvFieldsAdded.Items.ContainsKey(sField.ToUpper) And sField <> "" Then
                If lvFields.Items.ContainsKey(sField.ToUpper) Then
                    ' ListView key lookups ignore case, so typing "phone" adopts the standard
                    ' field's stored spelling.
                    sField = lvFields.Items.Item(sField).Text
                End If
                m_bModified = True
                lvFieldsAdded.Items.Add(sField.ToUpper, sField, "")
            Else
                MessageBox.Show(String.Format(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgFieldUsed"), sField), m_sProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            ' An empty name, which includes a cancelled InputBox, exits without a message.
            If sField = "" Then GoTo Getout

            If sField.ToUpper = Globalization.TPLanguage.DISPLAYTEXT("FieldDevID").ToUpper OrElse sField.ToUpper = "DEVICE ID" Then
                MsgBox(String.Format(Globalization.TPLanguage.DISPLAYTEXT("plwiz-MsgTurningFieldUsed"), sField, m_sProductName), MsgBoxStyle.Information, m_sProductName)
                Exit Sub
            End If
        End If
Getout:

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Turning sorting off first keeps the new field at the end, where it is added.
        lvFieldsAdded.Sorting = SortOrder.None
        AddField(InputBox(Globalization.TPLanguage.DISPLAYTEXT("plwiz-AddCustom"), m_sProductName, Globalization.TPLanguage.DISPLAYTEXT("Custom"), -1, -1))
        Me.Refresh()
    End Sub
    Private Sub lvFieldsAdded_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvFieldsAdded.ItemDrag
        ' Begin dragging an item.
        lvFieldsAdded.DoDragDrop(lvFieldsAdded.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub lvFieldsAdded_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFieldsAdded.DragEnter
        ' See if this drag involves a ListView.SelectedListViewItemCollection.
        Dim i As Integer
        ' Accepts only drags that carry a ListView selection, meaning drags from either list; any
        ' other data keeps the default no-drop effect.
        For i = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals( _
                "System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                ' A ListBox data object is being dragged.
                ' Allow the move.
                e.Effect = DragDropEffects.Move
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Dropping items from the selected-fields list onto the available list removes them; focus
    ''' shows which list the drag started from. Each pass removes the last selected item, as
    ''' RemoveFields does.
    ''' </summary>
    Private Sub lvFields_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFields.DragDrop
        Dim pt As Point = lvFieldsAdded.PointToClient(New Point(e.X, e.Y))
        If pt.IsEmpty Then Exit Sub
        If lvFieldsAdded.Focused Then
            For ii As Integer = 0 To lvFieldsAdded.SelectedItems.Count - 1
                lvFieldsAdded.Items.RemoveAt(lvFieldsAdded.SelectedItems.Item(lvFieldsAdded.SelectedItems.Count - 1).Index)
                m_bModified = True
            Next
        End If
    End Sub

    ' Begin dragging an item.
    Private Sub lvfields_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lvFields.ItemDrag
        lvFields.DoDragDrop(lvFields.SelectedItems, DragDropEffects.Move)
    End Sub
    Private Sub lvfields_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFields.DragEnter
        ' See if this drag involves a ListView.SelectedListViewItemCollection.
        Dim i As Integer
        For i = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals( _
                "System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                ' A ListBox data object is being dragged.
                ' Allow the move.
                e.Effect = DragDropEffects.Move
            End If
        Next i
    End Sub
    ''' <summary>
    ''' A drop onto empty space appends the dragged available fields that are not already present. A
    ''' drop onto an item inserts at that item's index: available fields go in one after another in
    ''' selection order, and items moved within the list are reinserted and their originals removed.
    ''' Duplicate available fields leave empty slots in ItemsCleaned, which the loop skips.
    ''' </summary>
    Private Sub lvFieldsAdded_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFieldsAdded.DragDrop
        Dim pt As Point = lvFieldsAdded.PointToClient(New Point(e.X, e.Y))
        Dim item As ListViewItem = lvFieldsAdded.GetItemAt(pt.X, pt.Y)
        Dim i As Integer

        lvFieldsAdded.Sorting = SortOrder.None

        If item Is Nothing Then
            If pt.IsEmpty Then Exit Sub

            If lvFields.Focused Then
                For i = 0 To lvFields.SelectedItems.Count - 1
                    If Not lvFieldsAdded.Items.ContainsKey(lvFields.SelectedItems(i).Text.ToUpper) Then
                        lvFieldsAdded.Items.Add(lvFields.SelectedItems(i).Text.ToUpper, lvFields.SelectedItems(i).Text, "")
                        m_bModified = True
                    End If
                Next
                ' Dragging inside lvFieldsAdded onto empty space changes nothing.
                Exit Sub
            End If
            Exit Sub
        End If

        Dim InsertionPoint As Integer = item.Index

        Dim ItemsCleaned() As ListViewItem
        If lvFields.Focused Then
            ReDim ItemsCleaned(lvFields.SelectedItems.Count - 1)
            For i = 0 To lvFields.SelectedItems.Count - 1
                If Not lvFieldsAdded.Items.ContainsKey(lvFields.SelectedItems(i).Text.ToUpper) Then
                    ItemsCleaned(i) = lvFields.SelectedItems(i)
                    ItemsCleaned(i).Name = lvFields.SelectedItems(i).Name.ToUpper
                End If
            Next
        ElseIf lvFieldsAdded.Focused Then
            ReDim ItemsCleaned(lvFieldsAdded.SelectedItems.Count - 1)
            For i = 0 To lvFieldsAdded.SelectedItems.Count - 1
                ItemsCleaned(i) = lvFieldsAdded.SelectedItems(i)
                ItemsCleaned(i).Name = lvFieldsAdded.SelectedItems(i).Name.ToUpper
            Next
        End If


        For i = 0 To ItemsCleaned.Length - 1
            If Not ItemsCleaned(i) Is Nothing Then
                Dim dragItem As ListViewItem = ItemsCleaned(i)
                Dim insertLocation As Integer = InsertionPoint

                ' If the item being dragged is from the drop list, then the 
                ' insertion location may need to be adjusted.
                If dragItem.ListView IsNot lvFieldsAdded Then
                    ' Fields from the available list go in at the target, in selection order.
                    InsertionPoint += 1
                ElseIf dragItem.Index = insertLocation Then
                    ' Dropping an item onto itself stops the whole move.
                    Exit Sub
                ElseIf dragItem.Index < insertLocation Then
                    ' Moving down: the copy goes in after the target before the original is
                    ' removed. For example, item 1 dropped on item 3 is inserted at 4, and
                    ' removing the original leaves it at index 3.
                    insertLocation += 1
                Else
                    ' Moving up: the i-th selected item lands i places after the target. For
                    ' example, item 4 dropped on item 1 is inserted at 1, and the original, now at
                    ' 5, is removed.
                    insertLocation = InsertionPoint + i
                End If

                ' Insert a copy of the dragged item.
                Dim dragCopy As ListViewItem = dragItem.Clone()
                ' The copy keeps the uppercase key so later duplicate checks still find it.
                dragCopy.Name = dragItem.Name
                lvFieldsAdded.Items.Insert(insertLocation, dragCopy)
                m_bModified = True

                ' Remove the item if it was moved within the ListView.
                lvFieldsAdded.Items.Remove(dragItem)
            End If
        Next

    End Sub
    Private Sub lvFieldsAdded_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvFieldsAdded.ColumnClick
        If e.Column = 0 Then
            ' Clicking the first column toggles between ascending and descending; the add, rename
            ' and drop handlers set Sorting back to None so later insertions keep their positions.
            If lvFieldsAdded.Sorting = SortOrder.Ascending Then
                lvFieldsAdded.Sorting = SortOrder.Descending
                lvFieldsAdded.Sort()
            Else
                lvFieldsAdded.Sorting = SortOrder.Ascending
                lvFieldsAdded.Sort()
            End If
        End If
    End Sub
    Private Sub lvFieldsAdded_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvFieldsAdded.MouseHover
        ' The context menu is attached only while the list has items to remove.
        If lvFieldsAdded.Items.Count > 0 Then
            lvFieldsAdded.ContextMenu = CmnuListBox
        Else
            lvFieldsAdded.ContextMenu = Nothing
        End If
    End Sub
End Class
