' Lets the user attach curriculum standards to the questions of a session passed in by reference.
' ShowWizard lists the questions in cbxSldLst and shows the selected question's standards in
' StanView, where each item's Tag holds a GUID string or "NA". Standards are picked from tvwStans,
' which shows one of two sources. On the custom tab it shows an editable .tps list saved by
' WriteToXml/RecurseTree and read back by LoadTreeViewFromXmlFile/AddTreeViewChildNodes. On the
' built-in tab it shows XML files under STANDARDSPATH, reached through the chained state, topic,
' subject and grade combo handlers. Changing the selected question, Done and closing each copy
' StanView back into the session question's Standards collection.
#Region " Imports "
Imports System.ComponentModel
Imports System.Xml
Imports SyraTix.TPSessionLibrary
Imports SyraTix.Globalization
Imports SyraTix.TPSettings
#End Region

Public Class frmStandards

#Region " Fields "

    ''' <summary>
    ''' Starting folder of the import dialog in btnLoad_Click.
    ''' </summary>
    Private MYDOCS As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Private m_oSession As TPSessionLibrary.TPSession
    Private m_bIsSession As Boolean
    Private oApplicationSettings As SyraTix.TPSettings.TPApplicationSettings
    ''' <summary>
    ''' Folder holding the custom .tps lists. Entries in cbxFilLst are file names relative to this
    ''' folder, so every read, write, copy and delete joins them back onto it.
    ''' </summary>
    Private sFilePath As String = ControlModule.m_sStandardsDirectory
    ''' <summary>
    ''' Combo text of the question whose standards StanView is showing.
    ''' cbxSldLst_SelectedIndexChanged reads it to save StanView back to the previous question
    ''' before it is replaced. It stays empty until the first selection, so that first change saves
    ''' nothing.
    ''' </summary>
    Private curSlide As String = ""
    ''' <summary>
    ''' Custom list whose tree is loaded, or empty when "None" is chosen. The save prompts name this
    ''' list and write to it.
    ''' </summary>
    Private curFile As String = ""
    Private iSSlide As Integer
    ''' <summary>
    ''' Set by every edit to the custom tree. It makes switching lists, switching tabs, creating a
    ''' list or closing ask whether to save first.
    ''' </summary>
    Private bModified As Boolean = False
    ''' <summary>
    ''' The last hovered node. Nothing so the first hovered node always sets the tooltip.
    ''' </summary>
    Private oldNode As TreeNode = Nothing
    ''' <summary>
    ''' Set by Done so the Closing handler does not ask to save again and does not repeat the
    ''' write-back.
    ''' </summary>
    Private bClosing As Boolean = False
    ''' <summary>
    ''' Built-in file paths in the same order as the cboSubject items, so SelectedIndex picks the
    ''' file.
    ''' </summary>
    Private sStateFiles As ArrayList
    ''' <summary>
    ''' Folder of built-in XML files. The first two characters of each file name are taken as the
    ''' state code.
    ''' </summary>
    Private DefStands As String = SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH
    Private bStartSt As Boolean = False
    ''' <summary>
    ''' Raised while cboSubject items are rebuilt, so its SelectedIndexChanged handler does nothing
    ''' until the list is complete.
    ''' </summary>
    Private bStartSub As Boolean = False
    ''' <summary>
    ''' One GradeLevel per cboGrade item, in the same order.
    ''' </summary>
    Private oGrades As ArrayList

    ''' <summary>
    ''' While True, cboGrade changes do not redraw the tree.
    ''' </summary>
    Public m_bLoadingStandards As Boolean = False

    ''' <summary>
    ''' Limits the setup in the Activated handler to the form's first activation.
    ''' </summary>
    Public m_bFirstActivation As Boolean = True

    Private ReadOnly bKey As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}
    Private ReadOnly bIV As Byte() = New Byte() {0, 0, 0, 0, 0, 0, 0, 0}

    ''' <summary>
    ''' Decrypts the text and id of built-in topics marked linkable="Y". RecurseStandTree falls back
    ''' to the raw text when decryption throws.
    ''' </summary>
    Private DES As SyraTix.DESEncryption = New SyraTix.DESEncryption(bKey, bIV)
    ''' <summary>
    ''' Raised when a save fails or the file name had to be shortened. It stops
    ''' LoadTreeViewFromXmlFile from replacing the tree.
    ''' </summary>
    Private m_bBadStandardFilename As Boolean = False
#End Region

#Region "Types"

    ''' <summary>
    ''' Groups the built-in files of the chosen state that share one title: sName is the title and
    ''' oFiles holds their paths.
    ''' </summary>
    Public Class TypeLevel
        Public sName As String
        Public oFiles As ArrayList
    End Class

    ''' <summary>
    ''' One grade choice: sGL is the "code - text" shown in cboGrade, and oNode is the Standard
    ''' element whose Topic descendants form that grade's tree.
    ''' </summary>
    Public Class GradeLevel
        Public sGL As String
        Public oNode As XmlNode
    End Class

    ''' <summary>
    ''' TypeLevel entries in the same order as the cboTopic items.
    ''' </summary>
    Private oStateTypes As ArrayList
    ''' <summary>
    ''' Raised while cboState rebuilds cboTopic, so the topic handler waits until the list is
    ''' complete.
    ''' </summary>
    Private bStartTop As Boolean = False

#End Region

    ''' <summary>
    ''' The session is kept by reference, and its questions' Standards collections are edited in
    ''' place. Captions are localized before any data is shown.
    ''' </summary>
    Sub New(ByRef oSession As TPSessionLibrary.TPSession, ByVal bIsSession As Boolean)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetFormText()

        m_oSession = oSession
        m_bIsSession = bIsSession

    End Sub

#Region " Private Methods "
    ''' <summary>
    ''' Every caption comes from a TPLanguage.DISPLAYTEXT key, and the title puts a fixed product
    ''' prefix in front of the localized word.
    ''' </summary>
    Private Sub SetFormText()
        Me.btnRemove.Text = TPLanguage.DISPLAYTEXT("plwiz-Remove")
        Me.btnAddCategory.Text = TPLanguage.DISPLAYTEXT("Standards-AddCat")
        Me.MenuItem1.Text = TPLanguage.DISPLAYTEXT("Standards-mnuNew")
        Me.menuCate.Text = TPLanguage.DISPLAYTEXT("Standards-mnuCategory")
        Me.menuStan.Text = TPLanguage.DISPLAYTEXT("Standards-mnuStandard")
        Me.menuAdd.Text = TPLanguage.DISPLAYTEXT("Add")
        Me.menuRemove.Text = TPLanguage.DISPLAYTEXT("plwiz-Remove")
        Me.menuEdit.Text = TPLanguage.DISPLAYTEXT("Standards-mnuEditField")
        Me.btnDone.Text = TPLanguage.DISPLAYTEXT("Done")
        Me.lblSlides.Text = TPLanguage.DISPLAYTEXT("Standards-CurSel")
        Me.ColumnHeader1.Text = TPLanguage.DISPLAYTEXT("Standards-StandCurSel")
        Me.btnLoad.Text = TPLanguage.DISPLAYTEXT("Standards-Load")
        Me.btnDelete.Text = TPLanguage.DISPLAYTEXT("Delete")
        Me.btnClear.Text = TPLanguage.DISPLAYTEXT("Standards-ClearAll")
        Me.btnEdit.Text = TPLanguage.DISPLAYTEXT("Standards-mnuEditField")
        Me.btnAddStandard.Text = TPLanguage.DISPLAYTEXT("Standards-AddStand")
        Me.ToolBarButton5.ToolTipText = TPLanguage.DISPLAYTEXT("Standards-AddSelStand")
        Me.ToolBarButton6.ToolTipText = TPLanguage.DISPLAYTEXT("Standards-RemoveSelStand")

        Me.btnNew.Text = TPLanguage.DISPLAYTEXT("Standards-mnuNew")
        Me.Label1.Text = TPLanguage.DISPLAYTEXT("Standards-CurStandList")
        Me.Text = "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards")
        Me.tabBuiltIn.Text = TPLanguage.DISPLAYTEXT("Standards-BuiltIn")
        Me.tabCustom.Text = TPLanguage.DISPLAYTEXT("Standards-Custom")

        Me.Label2.Text = TPLanguage.DISPLAYTEXT("Standards-SelectState")
        Me.Label3.Text = TPLanguage.DISPLAYTEXT("Standards-SelectSubject")
        Me.Label4.Text = TPLanguage.DISPLAYTEXT("Standards-SelectGrade")
        Me.btnSetAsDefault.Text = TPLanguage.DISPLAYTEXT("Standards-SetDefault")
        Me.Label5.Text = TPLanguage.DISPLAYTEXT("Standards-SelectTopic")
    End Sub
    ''' <summary>
    ''' Entry point: fills the question combo, the selected question's standards and the custom list
    ''' combo, then shows the form modally. With no questions it shows a message and closes the form
    ''' instead.
    ''' </summary>
    Public Sub ShowWizard()
        Dim iSlide As Integer = 0
        Try
            cbxSldLst.BeginUpdate()
            If m_oSession.QuestionCount > 0 Then
                For iSlide = 0 To (m_oSession.QuestionCount - 1)
                    Try
                        ' Entries read " <Question> n : text". Chr(11) is replaced so multi-line
                        ' question text fits on one combo line. Later code parses n back out of
                        ' this text, so the format has to stay as it is.
                        cbxSldLst.Items.Add(" " & TPLanguage.DISPLAYTEXT("Question") & " " & (iSlide + 1) & " : " & m_oSession.Item(iSlide).Text.Replace(Chr(11), " "))
                    Catch ex As Exception
                    End Try
                Next
                ' This raises cbxSldLst_SelectedIndexChanged while curSlide is still empty, so
                ' that handler saves nothing back and only loads this question's standards.
                cbxSldLst.SelectedIndex = 0
                curSlide = cbxSldLst.SelectedItem
            Else
                If m_bIsSession Then
                    MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-msgOpenSess"), "DraleZa AnyWhere", MessageBoxButtons.OK)
                Else
                    MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-msgOpenQuesList"), "DraleZa AnyWhere", MessageBoxButtons.OK)
                End If
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            Exit Sub
        End Try


        cbxSldLst.EndUpdate()
        cbxSldLst.Refresh()

        Me.StanView.BeginUpdate()
        Me.StanView.Items.Clear()
        Me.StanView.EndUpdate()
        If Not cbxSldLst.SelectedItem.Equals("") Then
            ' Reads the question number from between the first space after index 0 and the colon.
            ' For " Question 3 : text" the space is at 9 and the colon at 12, so Substring(10, 2)
            ' gives "3 ", which converts to 3. This only works while the localized word contains
            ' no space.
            iSSlide = cbxSldLst.SelectedItem.Substring(cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1, (cbxSldLst.SelectedItem.IndexOf(":")) - (cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1))
            ' Turns the 1-based number into a session index, so "Question 1" becomes 0.
            If iSSlide > 0 Then iSSlide -= 1
            Try
                StanView.BeginUpdate()
                For iSlide = 0 To (m_oSession.Item(iSSlide).Standards.Count - 1)
                    ' The upper-case GUID text in the Tag is what the write-back turns into a
                    ' TPStandard again.
                    StanView.Items.Add(m_oSession.Item(iSSlide).Standards.Item(iSlide).Text).Tag = m_oSession.Item(iSSlide).Standards.Item(iSlide).GUID.ToString.ToUpper
                Next
                StanView.EndUpdate()
            Catch ex As Exception
            End Try

        End If

        ' Creating the folder first means GetFiles below always has a folder to list.
        If (Not System.IO.Directory.Exists(sFilePath)) Then
            System.IO.Directory.CreateDirectory(sFilePath)
        End If

        Dim sFiles As String() = System.IO.Directory.GetFiles(sFilePath)
        cbxFilLst.BeginUpdate()
        cbxFilLst.Items.Clear()
        ' "None" always comes first, so index 0 means no custom list is loaded, and the handlers
        ' test for this text.
        cbxFilLst.Items.Add(TPLanguage.DISPLAYTEXT("None"))

        For iSlide = 0 To (sFiles.Length - 1)
            If sFiles(iSlide).IndexOf(".tps") >= 0 Then
                ' Any path containing ".tps" is kept. Cutting off the folder length plus one
                ' separator leaves the bare name, for example "C:\S\Math.tps" becomes "Math.tps".
                cbxFilLst.Items.Add(sFiles(iSlide).Substring(sFilePath.Length + 1))
            End If
        Next
        If cbxFilLst.Items.Count > 0 Then
            cbxFilLst.SelectedIndex = 0
            curFile = cbxFilLst.SelectedItem
            btnAddCategory.Enabled = True
            btnAddStandard.Enabled = True
            btnRemove.Enabled = True
            btnEdit.Enabled = True
        Else
            btnAddCategory.Enabled = False
            btnAddStandard.Enabled = False
            btnRemove.Enabled = False
            btnEdit.Enabled = False
        End If


        cbxFilLst.EndUpdate()

        If Not cbxFilLst.SelectedItem Is Nothing Then
            tvwStans.BeginUpdate()
            LoadTreeViewFromXmlFile(sFilePath & "\\" & cbxFilLst.SelectedItem, tvwStans)
            tvwStans.EndUpdate()
        End If

        tvwStans.Refresh()
        ' Modal: returns only after the form closes, by which time Done or Closing has written
        ' StanView back to the session.
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Builds the state combo from the distinct two-character prefixes of the .xml files in
    ''' DefStands, sorted and shown as "code - state name". It creates the folder when it is missing
    ''' and then leaves the combo as it was.
    ''' </summary>
    Public Sub InitializeStands()
        If System.IO.Directory.Exists(DefStands) Then
            Dim sFiles As String() = System.IO.Directory.GetFiles(DefStands)
            Dim iSlide As Integer = 0
            Dim sStates As ArrayList = New ArrayList
            Dim sCurState As String
            For iSlide = 0 To (sFiles.Length - 1)
                ' The extension is compared in lower case, so ".XML" files count as well.
                If sFiles(iSlide).Substring(sFiles(iSlide).Length - 3).ToLower = "xml" Then
                    sCurState = sFiles(iSlide).Substring(sFiles(iSlide).LastIndexOfAny("\/".ToCharArray) + 1, 2)
                    If Not sStates.Contains(sCurState) Then
                        sStates.Add(sCurState)
                    End If
                End If
            Next
            sStates.Sort()
            cboState.BeginUpdate()
            cboState.Items.Clear()
            For iSlide = 0 To sStates.Count - 1
                ' The first two characters of this text are what cboState_SelectedIndexChanged
                ' matches against file names. The full text is what UpdateStandardsSettings saves
                ' as the default state.
                cboState.Items.Add(sStates.Item(iSlide) & " - " & StateNameFromAbbrev(sStates.Item(iSlide)))
            Next
            cboState.EndUpdate()
        Else
            System.IO.Directory.CreateDirectory(DefStands)
        End If
    End Sub
    ''' <summary>
    ''' Maps a two-letter code, in any case, to a state or country name, for example "TX" becomes
    ''' "tx" and then "Texas". Unknown codes return "", so the combo item reads "zz - ".
    ''' </summary>
    Public Function StateNameFromAbbrev(ByVal abbrev As String) As String
        Dim sTemp As String = abbrev.ToLower
        Select Case sTemp
            Case "al"
                Return "Alabama"
            Case "ak"
                Return "Alaska"
            Case "az"
                Return "Arizona"
            Case "ar"
                Return "Arkansas"
            Case "ca"
                Return "California"
            Case "co"
                Return "Colorado"
            Case "ct"
                Return "Connecticut"
            Case "de"
                Return "Delaware"
            Case "dc"
                Return "District of Columbia"
            Case "fl"
                Return "Florida"
            Case "ga"
                Return "Georgia"
            Case "hi"
                Return "Hawaii"
            Case "id"
                Return "Idaho"
            Case "il"
                Return "Illinois"
            Case "in"
                Return "Indiana"
            Case "ia"
                Return "Iowa"
            Case "ks"
                Return "Kansas"
            Case "ky"
                Return "Kentucky"
            Case "la"
                Return "Louisiana"
            Case "me"
                Return "Maine"
            Case "md"
                Return "Maryland"
            Case "ma"
                Return "Massachusetts"
            Case "mi"
                Return "Michigan"
            Case "mn"
                Return "Minnesota"
            Case "ms"
                Return "Mississippi"
            Case "mo"
                Return "Missouri"
            Case "mt"
                Return "Montana"
            Case "ne"
                Return "Nebraska"
            Case "nv"
                Return "Nevada"
            Case "nh"
                Return "New Hampshire"
            Case "nj"
                Return "New Jersey"
            Case "nm"
                Return "New Mexico"
            Case "ny"
                Return "New York"
            Case "nc"
                Return "North Carolina"
            Case "nd"
                Return "North Dakota"
            Case "oh"
                Return "Ohio"
            Case "ok"
                Return "Oklahoma"
            Case "or"
                Return "Oregon"
            Case "pa"
                Return "Pennsylvania"
            Case "pr"
                Return "Puerto Rico"
            Case "ri"
                Return "Rhode Island"
            Case "sc"
                Return "South Carolina"
            Case "sd"
                Return "South Dakota"
            Case "tn"
                Return "Tennessee"
            Case "tx"
                Return "Texas"
            Case "ut"
                Return "Utah"
            Case "vt"
                Return "Vermont"
            Case "va"
                Return "Virginia"
            Case "wa"
                Return "Washington"
            Case "wv"
                Return "West Virginia"
            Case "wi"
                Return "Wisconsin"
            Case "wy"
                Return "Wyoming"
            Case "au"
                Return "Australia"
            Case "cn"
                Return "Canada"
            Case "ie"
                Return "Ireland"
            Case "uk"
                Return "United Kingdom"
        End Select

        Return ""

    End Function

    ''' <summary>
    ''' Returns True, after showing the reason, when the name has a character that cannot go in a
    ''' file name or is blank. btnNew_Click keeps asking for a name until this returns False.
    ''' </summary>
    Private Function HasInvalidChars(ByVal CurString As String) As Boolean
        Dim iTemp As Short
        For iTemp = 1 To Len("/\:*?<>|" & Chr(34))
            ' The loop walks the nine characters / \ : * ? < > | and the double quote, one per
            ' pass. Any nonzero InStr position counts as found.
            If InStr(CurString, (Mid("/\:*?<>|" & Chr(34), iTemp, 1))) Then
                MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-MsgInvalidChars") & vbCrLf & vbTab & vbTab & "/\:*?<>|" & Chr(34), "DraleZa AnyWhere", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            ElseIf Trim(CurString) = "" Then
                MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-MsgFileBlank"), "DraleZa AnyWhere", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' If the last save failed (m_bBadStandardFilename), nothing is loaded and the tree keeps its
    ''' old content. The flag is reset by the next WriteToXml call and when a list is chosen in the
    ''' file combo.
    ''' </summary>
    Private Sub LoadTreeViewFromXmlFile(ByVal file_name As String, ByVal trv As TreeView)
        If Not m_bBadStandardFilename Then
            ' OpenOrCreate creates an empty file when the name does not exist. Load then fails in
            ' the Try, and a file that does not parse leaves the tree empty.
            Dim file_stream As New System.IO.FileStream(file_name, IO.FileMode.OpenOrCreate, IO.FileAccess.Read, IO.FileShare.Read)

            Dim xml_doc As New System.Xml.XmlDocument()
            ' With no resolver, no external DTD or entity is fetched while the list loads.
            xml_doc.XmlResolver = Nothing

            Try
                ' Load the XML document. 
                xml_doc.Load(file_stream)

                ' Convert into a TreeView. 
                trv.Nodes.Clear()
                ' The root is the StandardsList element written by WriteToXml, and its child is
                ' the list's top Category.
                AddTreeViewChildNodes(trv.Nodes, xml_doc.DocumentElement)

                ' Release the memory used by the XmlDocument's data. 
                xml_doc = Nothing

            Catch ex As System.Exception
                ' A file that does not parse leaves an empty tree rather than the previous list.
                trv.Nodes.Clear()
            Finally
                file_stream.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds tree nodes from a saved list. A Standard element becomes a leaf with Tag "Standard"
    ''' and image 1, and a Category element becomes a node named by its name attribute with Tag
    ''' "Category" and image 0. Other code tells categories from standards by these image indexes,
    ''' so they must match.
    ''' </summary>
    Private Sub AddTreeViewChildNodes(ByVal parent_nodes As TreeNodeCollection, ByVal xml_node As XmlNode)
        Dim selTN As TreeNode
        Dim xml_child_node As XmlNode
        For Each xml_child_node In xml_node.ChildNodes
            If xml_child_node.Name = "Standard" Then
                selTN = parent_nodes.Add(xml_child_node.InnerText)
                selTN.Tag = "Standard"
                selTN.ImageIndex = 1
                selTN.SelectedImageIndex = 1
            ElseIf xml_child_node.Name = "Category" Then
                Dim sAttr As XmlAttributeCollection = xml_child_node.Attributes
                If Not sAttr Is Nothing Then
                    Dim oNodeAt As XmlAttribute
                    For Each oNodeAt In sAttr
                        If oNodeAt.Name = "name" Then
                            selTN = parent_nodes.Add(oNodeAt.Value)
                            selTN.Tag = "Category"
                            selTN.ImageIndex = 0
                            selTN.SelectedImageIndex = 0
                        End If
                    Next
                End If
                ' Recursing puts a category's elements under the node that was just added, so
                ' nesting in the file becomes nesting in the tree.
                AddTreeViewChildNodes(selTN.Nodes, xml_child_node)
            End If
            ' Expands every parent so the whole loaded list is visible at once.
            selTN.EnsureVisible()
        Next xml_child_node
    End Sub

    ''' <summary>
    ''' Serves both add buttons and tells them apart by the sender's Name. It needs a list chosen
    ''' and a category node selected. A new name is refused when any node in the tree already has
    ''' it, ignoring case, or when it is "STANDARDS" in any case.
    ''' </summary>
    Private Sub btnAddCategory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddCategory.Click, btnAddStandard.Click
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If tvwStans.SelectedNode Is Nothing Then
            MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgSelCat"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
            Exit Sub
        End If
        If (Not (tvwStans.SelectedNode Is Nothing)) And tvwStans.SelectedNode.Tag.Equals("Standard") Then
            MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgCannotAddStand"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
            Exit Sub
        End If
        Try
            Dim sNode As String
            If sender.name = "btnAddCategory" Then
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewCat"), "DraleZa AnyWhere")
            Else
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewStand"), "DraleZa AnyWhere")
            End If
            ' InputBox returns "" on Cancel, so a cancelled prompt ends at the empty check below
            ' without adding anything.
            sNode = sNode.Trim

            If CheckContains(sNode) = True Then
                MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgStandNameExists"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                Exit Sub
            End If

            If Not sNode.Equals("") And (Not sNode.ToUpper = "STANDARDS") Then
                If tvwStans.SelectedNode Is Nothing Then
                    tvwStans.SelectedNode = tvwStans.Nodes(0)
                End If
                ' Image 0 marks a category, so nothing can be added under a standard.
                If (tvwStans.SelectedNode.ImageIndex = 0) Then
                    Dim newNode As TreeNode
                    tvwStans.BeginUpdate()
                    newNode = tvwStans.SelectedNode.Nodes.Add(sNode)
                    If sender.name = "btnAddCategory" Then
                        newNode.Tag = "Category"
                        newNode.ImageIndex = 0
                        newNode.SelectedImageIndex = 0
                    Else
                        newNode.Tag = "Standard"
                        newNode.ImageIndex = 1
                        newNode.SelectedImageIndex = 1
                    End If

                    newNode.EnsureVisible()
                    bModified = True
                    tvwStans.EndUpdate()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Before another list loads, asks about saving unsaved edits to the previous list (curFile).
    ''' btnLoad_Click and the tab switch also call it directly to reload the tree.
    ''' </summary>
    Private Sub cbxFilLst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxFilLst.SelectedIndexChanged

        If bModified And (Not curFile = "") Then
            If MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-mnuStandard") & " " & curFile & " " & TPLanguage.DISPLAYTEXT("Standards-MsgModified"), "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Me.WriteToXml(tvwStans, sFilePath & "\" & curFile)
            End If
            ' Cleared whatever the answer, so choosing No discards the edits.
            bModified = False
        End If
        If (Not cbxFilLst.SelectedItem Is Nothing) AndAlso (Not cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None"))) Then

            If Not cbxFilLst.SelectedItem Is Nothing Then
                tvwStans.BeginUpdate()
                ' Clearing the flag lets the newly chosen list load even after a failed save.
                m_bBadStandardFilename = False
                LoadTreeViewFromXmlFile(sFilePath & "\\" & cbxFilLst.SelectedItem, tvwStans)
                EnableFormButtonsAndMenuItems(True)
                tvwStans.EndUpdate()
                bModified = False
            End If
            curFile = cbxFilLst.SelectedItem
            Try
                ' Selecting the root gives the add commands a target. On an empty tree this
                ' throws, and the error is ignored.
                tvwStans.SelectedNode = tvwStans.Nodes(0)
            Catch ex As Exception
            End Try

        Else
            ' "None" or no selection: empty tree, editing off, no current list.
            tvwStans.Nodes.Clear()
            EnableFormButtonsAndMenuItems(False)
            lblDisplay.Text = ""
            curFile = ""

        End If
        tvwStans.Refresh()
    End Sub

    Private Sub EnableFormButtonsAndMenuItems(ByVal enable As Boolean)
        menuEdit.Enabled = enable
        MenuItem1.Enabled = enable
        menuCate.Enabled = enable
        menuRemove.Enabled = enable
        btnAddCategory.Enabled = enable
        btnEdit.Enabled = enable
        btnAddStandard.Enabled = enable
        btnRemove.Enabled = enable
    End Sub
    ''' <summary>
    ''' Saves StanView into the question named by curSlide, then shows the newly selected question's
    ''' standards. The save has to run before curSlide is overwritten, or the items would go to the
    ''' wrong question.
    ''' </summary>
    Private Sub cbxSldLst_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSldLst.SelectedIndexChanged
        Dim iSlide As Integer
        If Not curSlide.Equals("") Then
            iSSlide = curSlide.Substring(curSlide.IndexOf(" ", 1) + 1, (curSlide.IndexOf(":")) - (curSlide.IndexOf(" ", 1) + 1))
            If iSSlide > 0 Then iSSlide -= 1
            ' Clearing and then re-adding replaces the question's whole standards collection with
            ' what StanView holds.
            m_oSession(iSSlide).Standards.Clear()
            For iSlide = 0 To (StanView.Items.Count - 1)
                If Not StanView.Items.Item(iSlide).Tag Is Nothing Then
                    If Not StanView.Items.Item(iSlide).Tag.ToString = "" Then
                        Dim stanGUID As New System.Guid
                        ' "NA" marks a standard from a custom list, which has no id, so it is
                        ' stored with Guid.Empty. Any other non-empty Tag has to be GUID text.
                        If StanView.Items.Item(iSlide).Tag.ToString = "NA" Then
                            stanGUID = New System.Guid
                            stanGUID = System.Guid.Empty
                        Else
                            stanGUID = New System.Guid(StanView.Items.Item(iSlide).Tag.ToString)
                        End If
                        Dim S As New SyraTix.TPSessionLibrary.TPStandard(stanGUID, StanView.Items.Item(iSlide).Text)
                        m_oSession(iSSlide).Standards.Add(S)
                    End If
                End If
            Next
        End If
        curSlide = cbxSldLst.SelectedItem
        StanView.BeginUpdate()
        StanView.Items.Clear()
        StanView.EndUpdate()
        If Not cbxSldLst.SelectedItem.Equals("") Then
            iSSlide = cbxSldLst.SelectedItem.Substring(cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1, (cbxSldLst.SelectedItem.IndexOf(":")) - (cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1))
            If iSSlide > 0 Then iSSlide -= 1
            StanView.BeginUpdate()
            For iSlide = 0 To (m_oSession(iSSlide).Standards.Count - 1)
                StanView.Items.Add(m_oSession(iSSlide).Standards.Item(iSlide).Text).Tag = m_oSession(iSSlide).Standards.Item(iSlide).GUID.ToString.ToUpper
            Next
            StanView.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Removes the selected non-root node, asking first when it has descendants. When the root is
    ''' selected, it hands over to btnDelete_Click, which deletes the whole list file. With nothing
    ''' selected, the exception is caught and nothing happens.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click, menuRemove.Click
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        Try
            If (Not (tvwStans.SelectedNode.Parent Is Nothing)) Then
                ' GetNodeCount(True) counts all descendants, so only a childless node is removed
                ' without asking.
                If (tvwStans.SelectedNode.GetNodeCount(True) = 0) Then
                    tvwStans.BeginUpdate()
                    tvwStans.SelectedNode.Remove()
                    tvwStans.EndUpdate()
                    bModified = True
                Else
                    If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgDelCategory"), MsgBoxStyle.YesNoCancel, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                        tvwStans.BeginUpdate()
                        tvwStans.SelectedNode.Remove()
                        tvwStans.EndUpdate()
                        bModified = True
                    End If
                End If
            Else
                If Not (tvwStans.SelectedNode.Text = "") Then
                    btnDelete_Click(btnDelete, e)
                End If
            End If
        Catch ex As Exception
        End Try
        If (tvwStans.Nodes.Count = 0) Then
            lblDisplay.Text = ""
        End If
        StanView.Refresh()
    End Sub
    ''' <summary>
    ''' Saves only the first root node, through RecurseTree, under a StandardsList element. It
    ''' clears m_bBadStandardFilename at the start and raises it again when the name has to be
    ''' shortened or the save throws.
    ''' </summary>
    Private Sub WriteToXml(ByVal trv As TreeView, ByVal outfile As String)
        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlDF As Xml.XmlDocumentFragment = xmlDoc.CreateDocumentFragment
        Dim newElm As Xml.XmlElement = Nothing
        Try
            m_bBadStandardFilename = False
            newElm = xmlDoc.CreateElement("StandardsList")
            xmlDoc.AppendChild(newElm)
            xmlDoc.DocumentElement.AppendChild(Me.RecurseTree(trv.Nodes(0), xmlDoc))
            ' The writer replaces an existing file only once it has opened it, so a failure before
            ' that leaves the old file in place.
            ' 248 and 260 are the .NET limits for the directory part and the full path. When the
            ' directory part is 248 characters or longer, nothing is written and no message is
            ' shown.
            If outfile.LastIndexOfAny("\/".ToCharArray) < 248 Then
                If outfile.Length > 260 Then
                    MsgBox(TPLanguage.DISPLAYTEXT("Standards-FileTrunc"))
                    m_bBadStandardFilename = True
                    ' Example: a 300-character path is cut to its first 255 characters plus
                    ' ".tps", 259 in all, which is within the 260 limit.
                    outfile = outfile.Substring(0, 255) & ".tps"
                End If
                Dim xmlWrt As New Xml.XmlTextWriter(outfile, Nothing)
                ' No indentation, so the whole list is written as one line.
                xmlWrt.Formatting = Xml.Formatting.None
                xmlDoc.Save(xmlWrt)
                xmlWrt.WriteEndDocument()
                xmlWrt.Close()
                xmlWrt = Nothing
            End If
        Catch ex As System.IO.PathTooLongException
            MsgBox(TPLanguage.DISPLAYTEXT("Standards-FileTrunc"))
            m_bBadStandardFilename = True
        Catch ex As Exception
            MsgBox(ex.ToString)
            m_bBadStandardFilename = True
        End Try
        xmlDoc = Nothing
        xmlDF = Nothing
        newElm = Nothing
    End Sub
    ''' <summary>
    ''' The inverse of AddTreeViewChildNodes. A node whose Tag is "Standard" becomes a Standard
    ''' element holding its text, and any other node becomes a Category element with a name
    ''' attribute and its children in tree order. For example, root "Math" with standard "Add" gives
    ''' a Math Category containing one Standard "Add".
    ''' </summary>
    Private Function RecurseTree(ByVal parent_node As TreeNode, ByVal oDoc As Xml.XmlDocument) As Xml.XmlElement
        Dim li As Xml.XmlElement
        If parent_node.Tag = "Standard" Then
            li = oDoc.CreateElement("Standard")
            li.InnerText = parent_node.Text
            Return li
        Else
            li = oDoc.CreateElement("Category")
            li.SetAttribute("name", parent_node.Text)
            Console.WriteLine(parent_node.Text)
            Dim child_node As TreeNode
            For Each child_node In parent_node.Nodes
                li.AppendChild(RecurseTree(child_node, oDoc))
            Next child_node
            Return li
        End If
    End Function

    ''' <summary>
    ''' Builds the built-in tree from a grade's XML. Each Topic with children becomes a node under
    ''' oTreeNode, and elements that are not Topics pass their parent down unchanged, so nested
    ''' Topics nest in the tree. Linkable topics become standards, and all other topics become
    ''' categories.
    ''' </summary>
    Private Sub RecurseStandTree(ByRef oTreeNode As TreeNode, ByVal oNode As XmlNode)
        If oNode.Name.ToUpper = "TOPIC" Then
            Try
                If oNode.HasChildNodes = True Then
                    Dim iChild As Integer = 0
                    Dim oNewNode As New TreeNode
                    For iChild = 0 To oNode.ChildNodes.Count - 1
                        ' CDATA sections report their name as "#cdata-section", so the upper-cased
                        ' name contains "CDATA".
                        If oNode.ChildNodes.Item(iChild).Name.ToUpper.IndexOf("CDATA") >= 0 Then
                            Dim sGLevel As String = ""
                            If Not oNode.Attributes("state_num") Is Nothing Then
                                ' With state_num="1.2" and CDATA "Count to 10", the node text
                                ' becomes "1.2 - Count to 10".
                                sGLevel = oNode.Attributes("state_num").Value & " - "
                            Else
                                sGLevel = ""
                            End If
                            If (Not (oNode.Attributes("linkable") Is Nothing)) AndAlso (oNode.Attributes("linkable").Value.ToUpper = "Y") Then
                                Try
                                    oNewNode = oTreeNode.Nodes.Add(sGLevel & DES.Decrypt(oNode.ChildNodes.Item(iChild).InnerText))
                                    ' Only the first CDATA child names the node.
                                    Exit For
                                Catch BadDESException As Exception
                                    oNewNode = oTreeNode.Nodes.Add(sGLevel & oNode.ChildNodes.Item(iChild).InnerText)
                                    Exit For
                                End Try
                            Else
                                oNewNode = oTreeNode.Nodes.Add(sGLevel & oNode.ChildNodes.Item(iChild).InnerText)
                                Exit For
                            End If
                        End If
                    Next

                    Dim newNode As System.Xml.XmlNode = Nothing

                    For Each newNode In oNode.ChildNodes
                        ' All children are visited with the new node as parent, so deeper Topics
                        ' hang beneath it.
                        RecurseStandTree(oNewNode, newNode)
                    Next

                    If (Not (oNode.Attributes("linkable") Is Nothing)) AndAlso (oNode.Attributes("linkable").Value.ToUpper = "Y") Then
                        Try
                            ' Tag is "Standard" followed by the id. The add handlers drop the
                            ' first eight characters, the length of "Standard", to get the id back
                            ' for StanView's Tag.
                            oNewNode.Tag = "Standard" & DES.Decrypt(oNode.Attributes("id").Value).ToString
                        Catch ex As Exception
                            oNewNode.Tag = "Standard" & oNode.Attributes("id").Value.ToString
                        End Try
                        oNewNode.ImageIndex = 1
                        oNewNode.SelectedImageIndex = 1
                    Else
                        ' Topics that are not linkable can only group other topics. Image 0 stops
                        ' them from being added to StanView.
                        oNewNode.Tag = "Category"
                        oNewNode.ImageIndex = 0
                        oNewNode.SelectedImageIndex = 0
                    End If
                    oNewNode.EnsureVisible()
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        ElseIf oNode.HasChildNodes = True Then
            For Each newNode As XmlNode In oNode.ChildNodes
                RecurseStandTree(oTreeNode, newNode)
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Offers to save custom list edits, then writes StanView into the selected question, using the
    ''' same parse and Tag rules as cbxSldLst_SelectedIndexChanged. Setting bClosing last keeps the
    ''' Closing handler from doing all of this a second time.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        Dim iSlide As Integer
        If bModified Then
            If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) = False Then
                If MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-mnuStandard") & " " & cbxFilLst.SelectedItem & " " & TPLanguage.DISPLAYTEXT("Standards-MsgModified"), "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Me.WriteToXml(tvwStans, sFilePath & "\" & cbxFilLst.SelectedItem)
                End If
            End If
        End If


        If Not cbxSldLst.SelectedItem.Equals("") Then
            iSSlide = cbxSldLst.SelectedItem.Substring(cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1, (cbxSldLst.SelectedItem.IndexOf(":")) - (cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1))
            If iSSlide > 0 Then iSSlide -= 1
            m_oSession(iSSlide).Standards.Clear()
            For iSlide = 0 To (StanView.Items.Count - 1)
                If Not StanView.Items.Item(iSlide).Tag Is Nothing Then
                    If Not StanView.Items.Item(iSlide).Tag.ToString = "" Then
                        Dim stanGUID As New System.Guid
                        If StanView.Items.Item(iSlide).Tag.ToString = "NA" Then
                            stanGUID = New System.Guid
                            stanGUID = System.Guid.Empty
                        Else
                            stanGUID = New System.Guid(StanView.Items.Item(iSlide).Tag.ToString)
                        End If
                        Dim S As New SyraTix.TPSessionLibrary.TPStandard(stanGUID, StanView.Items.Item(iSlide).Text)
                        m_oSession(iSSlide).Standards.Add(S)
                    End If
                End If
            Next
        End If
        bClosing = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Button 0 adds the selected tree standard to StanView and button 1 removes StanView's
    ''' selected items.
    ''' </summary>
    Private Sub tbrAddRemove_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrAddRemove.ButtonClick
        Dim type As String = ""
        Select Case tbrAddRemove.Buttons.IndexOf(e.Button)
            Case 0
                If Not (tvwStans.SelectedNode Is Nothing) Then
                    ' Only image-1 nodes (standards) that are not the localized "Standards"
                    ' heading can be added.
                    If (tvwStans.SelectedNode.ImageIndex = 1) And (Not (tvwStans.SelectedNode.Text = TPLanguage.DISPLAYTEXT("Standards-Standards"))) Then
                        Dim addItem As Boolean = True
                        For Each currentItem As ListViewItem In StanView.Items
                            ' Duplicates are found by an exact, case-sensitive text match against
                            ' the existing items.
                            If tvwStans.SelectedNode.Text.Equals(currentItem.Text) Then
                                addItem = False
                            End If
                        Next
                        If addItem = True Then
                            Try
                                StanView.BeginUpdate()
                                If tvwStans.SelectedNode.Tag.ToString = "Standard" Then
                                    type = "NA"
                                Else
                                    ' A built-in Tag "Standard<id>" gives "<id>". A custom Tag of
                                    ' just "Standard" has no id and becomes "NA".
                                    type = tvwStans.SelectedNode.Tag.ToString.Substring(8)
                                End If
                                StanView.Items.Add(tvwStans.SelectedNode.Text, 1).Tag = type
                                StanView.EndUpdate()
                                Me.StanView.Refresh()
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Case 1
                Try
                    If StanView.SelectedItems.Count > 0 Then
                        StanView.BeginUpdate()
                        Dim iStart As Integer
                        ' Removal runs from the last selected item back to the first because
                        ' SelectedItems shrinks with each Remove. Going forward would shift the
                        ' later indexes.
                        For iStart = StanView.SelectedItems.Count To 1 Step -1
                            StanView.SelectedItems(iStart - 1).Remove()
                        Next
                        StanView.EndUpdate()
                        StanView.Refresh()
                    End If
                Catch ex As Exception
                End Try
                Me.StanView.Refresh()
        End Select
    End Sub

    ''' <summary>
    ''' Creates a new custom list named by the user, after offering to save the current one. Its
    ''' tree is a single root category carrying the list name, and it is written to disk at once.
    ''' The combo is then rebuilt with the new file first.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim sNode As String
        If cbxFilLst.Items.Count > 0 Then
            If bModified And (Not curFile = "") Then
                If MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-mnuStandard") & " " & curFile & " " & TPLanguage.DISPLAYTEXT("Standards-MsgModified"), "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Me.WriteToXml(tvwStans, sFilePath & "\" & curFile)
                End If
                bModified = False
            End If
        End If
        sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewStandList"), "DraleZa AnyWhere", TPLanguage.DISPLAYTEXT("Standards-NewList"))
        ' A blank answer or Cancel ends the command before any validation message appears.
        If Trim(sNode) = "" Then Exit Sub
        sNode = Trim(sNode)
        Dim bInvalidChars As Boolean = HasInvalidChars(sNode)
        While bInvalidChars = True
            ' Re-prompts with the rejected name until it has no invalid characters, or until the
            ' user blanks it to cancel.
            sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewStandList"), "DraleZa AnyWhere", sNode)
            If Trim(sNode) = "" Then Exit Sub
            bInvalidChars = HasInvalidChars(sNode)
        End While

        If Not sNode.Equals("") Then
            If System.IO.File.Exists(sFilePath & "\" & sNode & ".tps") Then
                ' Yes deletes the existing file and starts the list again empty. Any other answer
                ' leaves both the file and the form untouched.
                If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgFileExists"), MsgBoxStyle.YesNoCancel, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                    Dim iSlide As Integer
                    bModified = False
                    cbxFilLst.BeginUpdate()
                    cbxFilLst.Items.Clear()
                    If System.IO.File.Exists(sFilePath & "\" & sNode & ".tps") Then
                        System.IO.File.Delete(sFilePath & "\" & sNode & ".tps")
                    End If
                    ' The file listing is taken before the new file is written, so the new name
                    ' appears only once, as the first entry added below.
                    Dim sFiles As String() = System.IO.Directory.GetFiles(sFilePath)
                    tvwStans.BeginUpdate()
                    tvwStans.Nodes.Clear()
                    Dim newNode As TreeNode
                    newNode = tvwStans.Nodes.Add(sNode)
                    newNode.Tag = "Category"
                    newNode.ImageIndex = 0
                    newNode.SelectedImageIndex = 0
                    tvwStans.EndUpdate()
                    cbxFilLst.Items.Add(sNode & ".tps")
                    Me.WriteToXml(tvwStans, sFilePath & "\" & sNode & ".tps")

                    For iSlide = 0 To (sFiles.Length - 1)
                        If sFiles(iSlide).IndexOf(".tps") >= 0 Then
                            cbxFilLst.Items.Add(sFiles(iSlide).Substring(sFilePath.Length + 1))
                        End If
                    Next

                    If cbxFilLst.Items.Count > 0 Then
                        bModified = False
                        ' This raises cbxFilLst_SelectedIndexChanged, which loads the new file
                        ' from disk. bModified was just cleared, so no save prompt appears.
                        cbxFilLst.SelectedIndex = 0
                        btnAddCategory.Enabled = True
                        btnAddStandard.Enabled = True
                        btnRemove.Enabled = True
                        btnEdit.Enabled = True
                    Else
                        btnAddCategory.Enabled = False
                        btnAddStandard.Enabled = False
                        btnRemove.Enabled = False
                        btnEdit.Enabled = False
                    End If
                    cbxFilLst.EndUpdate()
                    cbxFilLst.Refresh()
                    ' Marked modified afterwards, so a later switch or close still asks to save.
                    bModified = True


                End If
            Else
                Dim iSlide As Integer
                cbxFilLst.BeginUpdate()
                cbxFilLst.Items.Clear()

                Dim sFiles As String() = System.IO.Directory.GetFiles(sFilePath)
                tvwStans.BeginUpdate()
                tvwStans.Nodes.Clear()
                Dim newNode As TreeNode
                newNode = tvwStans.Nodes.Add(sNode)
                newNode.Tag = "Category"
                newNode.ImageIndex = 0
                newNode.SelectedImageIndex = 0
                tvwStans.EndUpdate()
                cbxFilLst.Items.Add(sNode & ".tps")
                Me.WriteToXml(tvwStans, sFilePath & "\" & sNode & ".tps")
                For iSlide = 0 To (sFiles.Length - 1)
                    If sFiles(iSlide).IndexOf(".tps") >= 0 Then
                        cbxFilLst.Items.Add(sFiles(iSlide).Substring(sFilePath.Length + 1))
                    End If
                Next
                If cbxFilLst.Items.Count > 0 Then
                    bModified = False
                    cbxFilLst.SelectedIndex = 0
                    btnAddCategory.Enabled = True
                    btnAddStandard.Enabled = True
                    btnRemove.Enabled = True
                    btnEdit.Enabled = True
                Else
                    btnAddCategory.Enabled = False
                    btnAddStandard.Enabled = False
                    btnRemove.Enabled = False
                    btnEdit.Enabled = False
                End If

                cbxFilLst.EndUpdate()
                cbxFilLst.Refresh()
                bModified = True


            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs before every selection, including selections made in code. It labels the node
    ''' "Category" or "Standard" by its image index.
    ''' </summary>
    Private Sub tvwStans_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwStans.BeforeSelect
        lblDisplay.Text = IIf(e.Node.ImageIndex = 0, TPLanguage.DISPLAYTEXT("Standards-mnuCategory-Colon") & "  ", TPLanguage.DISPLAYTEXT("Standards-mnuStandard-Colon") & "  ") & e.Node.Text
    End Sub

    ''' <summary>
    ''' Renames the selected node in place. A blank or unchanged name is ignored, and a name already
    ''' used anywhere in the tree, ignoring case, is refused.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click, menuEdit.Click
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If Not tvwStans.SelectedNode Is Nothing Then
            Dim sNode As String
            If tvwStans.SelectedNode.Tag = "Category" Then
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputEntNewCat"), "DraleZa AnyWhere", tvwStans.SelectedNode.Text)
            Else
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputEntNewStand"), "DraleZa AnyWhere", tvwStans.SelectedNode.Text)
            End If
            sNode = sNode.Trim

            If Not sNode.Equals("") And Not sNode.Equals(tvwStans.SelectedNode.Text) Then
                If CheckContains(sNode) = True Then
                    MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgStandNameExists"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                    Exit Sub
                End If
                tvwStans.SelectedNode.Text = sNode
                bModified = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, clears StanView and the standards of every question in the session, not
    ''' only the selected one. A question that throws is skipped.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If StanView.Items.Count = 0 Then
            Exit Sub
        End If
        If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgClearStand"), MsgBoxStyle.YesNo, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
            StanView.Items.Clear()
            For i As Integer = 0 To m_oSession.QuestionCount - 1
                Try
                    m_oSession(i).Standards.Clear()
                Catch ex As Exception

                End Try
            Next
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a standard adds it to StanView, using the same rules as toolbar button 0.
    ''' </summary>
    Private Sub tvwStans_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwStans.DoubleClick
        Dim type As String = ""
        If Not tvwStans.SelectedNode Is Nothing Then
            If (tvwStans.SelectedNode.ImageIndex = 1) And (Not (tvwStans.SelectedNode.Text = TPLanguage.DISPLAYTEXT("Standards-Standards"))) Then
                Dim addItem As Boolean = True
                For Each currentItem As ListViewItem In StanView.Items
                    If tvwStans.SelectedNode.Text.Equals(currentItem.Text) Then
                        addItem = False
                    End If
                Next
                If addItem = True Then
                    Try
                        StanView.BeginUpdate()
                        If tvwStans.SelectedNode.Tag.ToString = "Standard" Then
                            type = "NA"
                        Else
                            type = tvwStans.SelectedNode.Tag.ToString.Substring(8)
                        End If
                        StanView.Items.Add(tvwStans.SelectedNode.Text, 1).Tag = type
                        StanView.EndUpdate()
                        Me.StanView.Refresh()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Context-menu version of toolbar button 0, which does nothing while "None" is chosen.
    ''' </summary>
    Private Sub menuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAdd.Click
        Dim type As String = ""
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If Not tvwStans.SelectedNode Is Nothing Then
            If (tvwStans.SelectedNode.ImageIndex = 1) And (Not (tvwStans.SelectedNode.Text = TPLanguage.DISPLAYTEXT("Standards-Standards"))) Then
                Dim addItem As Boolean = True
                For Each currentItem As ListViewItem In StanView.Items
                    If tvwStans.SelectedNode.Text.Equals(currentItem.Text) Then
                        addItem = False
                    End If
                Next
                If addItem = True Then
                    Try
                        StanView.BeginUpdate()
                        If tvwStans.SelectedNode.Tag.ToString = "Standard" Then
                            type = "NA"
                        Else
                            type = tvwStans.SelectedNode.Tag.ToString.Substring(8)
                        End If
                        StanView.Items.Add(tvwStans.SelectedNode.Text, 1).Tag = type
                        StanView.EndUpdate()
                        Me.StanView.Refresh()
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Context-menu version of adding a category. The typed name is used without trimming, and the
    ''' same reserved-name and duplicate checks apply.
    ''' </summary>
    Private Sub menuCate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCate.Click
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If (Not (cbxFilLst.SelectedItem Is Nothing)) Then
            If tvwStans.SelectedNode Is Nothing Then
                MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgSelCat"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                Exit Sub
            End If
            If (Not (tvwStans.SelectedNode Is Nothing)) And tvwStans.SelectedNode.Tag.Equals("Standard") Then
                MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgCannotAddStand"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
                Exit Sub
            End If
            Try
                Dim sNode As String
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewCat"), "DraleZa AnyWhere")
                If (Not sNode.Equals("")) And (Not sNode.ToUpper = "STANDARDS") Then
                    If tvwStans.SelectedNode Is Nothing Then
                        tvwStans.SelectedNode = tvwStans.Nodes(0)
                    End If

                    If CheckContains(sNode) = True Then
                        MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgCatNameExists"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                        Exit Sub
                    End If

                    If tvwStans.SelectedNode.ImageIndex = 0 Then
                        tvwStans.BeginUpdate()
                        Dim newNode As TreeNode = tvwStans.SelectedNode.Nodes.Add(sNode)
                        newNode.Tag = "Category"
                        newNode.ImageIndex = 0
                        newNode.SelectedImageIndex = 0
                        newNode.EnsureVisible()
                        bModified = True
                        tvwStans.EndUpdate()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Context-menu version of adding a standard under the selected category.
    ''' </summary>
    Private Sub menuStan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuStan.Click
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If (Not (cbxFilLst.SelectedItem Is Nothing)) Then
            If tvwStans.SelectedNode Is Nothing Then
                MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgSelCat"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                Exit Sub
            End If
            If (Not (tvwStans.SelectedNode Is Nothing)) And tvwStans.SelectedNode.Tag.Equals("Standard") Then
                MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgCannotAddStand"), MsgBoxStyle.OkOnly, "DraleZa AnyWhere")
                Exit Sub
            End If
            Try
                Dim sNode As String
                sNode = InputBox(TPLanguage.DISPLAYTEXT("Standards-InputNewStand"), "DraleZa AnyWhere")
                If (Not sNode.Equals("")) And (Not sNode.ToUpper = "STANDARDS") Then
                    If tvwStans.SelectedNode Is Nothing Then
                        tvwStans.SelectedNode = tvwStans.Nodes(0)
                    End If

                    If CheckContains(sNode) = True Then
                        MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgStandNameExists"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                        Exit Sub
                    End If

                    If tvwStans.SelectedNode.ImageIndex = 0 Then
                        tvwStans.BeginUpdate()
                        Dim newNode As TreeNode = tvwStans.SelectedNode.Nodes.Add(sNode)
                        newNode.Tag = "Standard"
                        newNode.ImageIndex = 1
                        newNode.SelectedImageIndex = 1
                        newNode.EnsureVisible()
                        bModified = True
                        tvwStans.EndUpdate()
                    End If
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End Try
        End If
    End Sub


    ''' <summary>
    ''' True when the name is already used by any node under the first root, including the root,
    ''' ignoring case. chkNode works the other way round, returning False on a match. For example,
    ''' with Math over [Add, Sub], "add" makes the Add branch False, so the And makes the root False
    ''' and this returns True.
    ''' </summary>
    Private Function CheckContains(ByVal sT As String) As Boolean
        Return Not (chkNode(tvwStans.Nodes(0), sT))
    End Function
    Private Function chkNode(ByVal node As TreeNode, ByVal st As String) As Boolean
        If st.ToUpper = node.Text.ToUpper Then Return False
        Dim bRetVal As Boolean = True
        Dim iKids As Integer = 0
        For iKids = 0 To (node.GetNodeCount(False) - 1)
            ' And, not AndAlso, so the walk goes on through every child even after a match, and
            ' the result is the same.
            bRetVal = bRetVal And chkNode(node.Nodes(iKids), st)
        Next
        Return bRetVal
    End Function

    ''' <summary>
    ''' A right click selects the node under the cursor, so the context menu acts on it. Categories
    ''' get the new-item entries, and standards get only Add.
    ''' </summary>
    Private Sub tvwStans_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwStans.MouseDown
        If (e.Button = MouseButtons.Right) Then
            tvwStans.SelectedNode = tvwStans.GetNodeAt(e.X, e.Y)

            If tvwStans.SelectedNode Is Nothing Then
                Exit Sub
            End If
            ' Only the custom tree has "Category" Tags. Built-in nodes, tagged "Standard<id>" or
            ' "Category", fall to the Add-only menu unless their Tag is exactly "Category".
            If tvwStans.SelectedNode.Tag = "Category" Then
                Me.menuAdd.Visible = False
                Me.MenuItem1.Visible = True
                Me.menuCate.Visible = True
                Me.menuStan.Visible = True
            Else
                Me.menuAdd.Visible = True
                Me.MenuItem1.Visible = False
                Me.menuCate.Visible = False
                Me.menuStan.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected list's file, removes it from the combo, clears the
    ''' tree and selects the first remaining entry. Unsaved edits are dropped rather than saved.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If cbxFilLst.Items.Count = 0 Then Exit Sub
        If cbxFilLst.SelectedItem.Equals(TPLanguage.DISPLAYTEXT("None")) Then
            Exit Sub
        End If
        If Not (cbxFilLst.SelectedItem Is Nothing) Then
            If Not cbxFilLst.SelectedItem.Equals("") Then
                If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgContinueDel"), MsgBoxStyle.YesNo, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                    bModified = False
                    If System.IO.File.Exists(sFilePath & "\" & cbxFilLst.SelectedItem) Then
                        Try
                            System.IO.File.Delete(sFilePath & "\" & cbxFilLst.SelectedItem)
                        Catch ex As Exception
                            ' When the delete fails, the message is shown and the combo and tree
                            ' stay as they were.
                            MsgBox(ex.Message)
                            Exit Sub
                        End Try
                        cbxFilLst.Items.Remove(cbxFilLst.SelectedItem)
                        tvwStans.Nodes.Clear()
                        If cbxFilLst.Items.Count > 0 Then
                            ' Setting the index raises cbxFilLst_SelectedIndexChanged, which loads
                            ' the entry now first in the list.
                            cbxFilLst.SelectedIndex = 0
                            curFile = cbxFilLst.SelectedItem
                            btnAddCategory.Enabled = True
                            btnAddStandard.Enabled = True
                            btnRemove.Enabled = True
                            btnEdit.Enabled = True
                        Else
                            btnAddCategory.Enabled = False
                            btnAddStandard.Enabled = False
                            btnRemove.Enabled = False
                            btnEdit.Enabled = False
                        End If
                    End If
                    bModified = False
                End If
            End If
        Else
            MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgNeedListToDel"), MsgBoxStyle.Information, "DraleZa AnyWhere")
        End If
        If (tvwStans.Nodes.Count = 0) Then
            lblDisplay.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Delete removes the selected StanView items, last first, because SelectedItems shrinks with
    ''' each removal.
    ''' </summary>
    Private Sub StanView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles StanView.KeyDown
        If e.KeyCode = Keys.Delete Then
            StanView.BeginUpdate()
            For iStart As Integer = Me.StanView.SelectedItems.Count To 1 Step -1
                Me.StanView.SelectedItems(iStart - 1).Remove()
            Next
            StanView.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Works only on the custom tab. Delete removes the selected node, asks first when it has
    ''' descendants, and never removes the root.
    ''' </summary>
    Private Sub tvwStans_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwStans.KeyDown
        If tabStandardType.SelectedIndex <> 1 Then
            Exit Sub
        End If
        If e.KeyCode = Keys.Delete Then
            Try
                If (Not (tvwStans.SelectedNode.Parent Is Nothing)) Then
                    If (tvwStans.SelectedNode.GetNodeCount(True) = 0) Then
                        tvwStans.BeginUpdate()
                        tvwStans.SelectedNode.Remove()
                        tvwStans.EndUpdate()
                        bModified = True
                    Else
                        If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgDelCategory"), MsgBoxStyle.YesNoCancel, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                            tvwStans.BeginUpdate()
                            tvwStans.SelectedNode.Remove()
                            tvwStans.EndUpdate()
                            bModified = True
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            StanView.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Imports a .tps list from any folder by copying it into sFilePath, then selects it and loads
    ''' it.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim ofDl As New OpenFileDialog
        Dim i As Integer
        ofDl.Title = TPLanguage.DISPLAYTEXT("Standards-OpenListTitle")
        ofDl.InitialDirectory = MYDOCS
        ofDl.Filter = "DraleZa AnyWhere" & " " & TPLanguage.DISPLAYTEXT("Standards-OpenListFilter") & " " & "(*.tps)|*.tps"
        ofDl.FilterIndex = 1
        ofDl.RestoreDirectory = True
        ofDl.CheckFileExists = True
        If ofDl.ShowDialog = DialogResult.OK Then
            Dim open_file_name As String = ofDl.FileName
            ' The path keeps its trailing separator, so it never equals sFilePath exactly. A file
            ' picked from sFilePath itself therefore still reaches the check below.
            Dim path As String = open_file_name.Substring(0, open_file_name.LastIndexOfAny("\/".ToCharArray) + 1)
            Dim file_name As String = open_file_name.Substring(open_file_name.LastIndexOfAny("\/".ToCharArray) + 1)
            If Not path.Equals(sFilePath) And file_name.IndexOf(".tps") >= 0 Then
                If System.IO.File.Exists(sFilePath & "\" & file_name) Then
                    If MsgBox(TPLanguage.DISPLAYTEXT("Standards-MsgFileExists"), MsgBoxStyle.YesNoCancel, "DraleZa AnyWhere") = MsgBoxResult.Yes Then
                        ' Example: picking "C:\S\a.tps" when sFilePath is "C:\S" builds the same
                        ' full path on both sides, so the file is not copied onto itself.
                        If Not path & file_name = sFilePath & "\" & file_name Then
                            System.IO.File.Copy(path & file_name, sFilePath & "\" & file_name, True)
                        End If
                    End If
                Else
                    ' With no name clash the file is copied straight away, with no question asked.
                    System.IO.File.Copy(path & file_name, sFilePath & "\" & file_name, True)
                End If
                cbxFilLst.BeginUpdate()
                cbxFilLst.Items.Clear()

                Dim sFiles As String() = System.IO.Directory.GetFiles(sFilePath)

                For i = 0 To (sFiles.Length - 1)
                    If sFiles(i).IndexOf(".tps") >= 0 Then
                        cbxFilLst.Items.Add(sFiles(i).Substring(sFilePath.Length + 1))
                    End If
                Next

                If cbxFilLst.Items.Count > 0 Then
                    ' FindStringExact returns -1 when the name is not listed, which leaves the
                    ' combo with no selection.
                    cbxFilLst.SelectedIndex = cbxFilLst.FindStringExact(file_name)
                    curFile = cbxFilLst.SelectedItem
                    btnAddCategory.Enabled = True
                    btnAddStandard.Enabled = True
                    btnRemove.Enabled = True
                    btnEdit.Enabled = True
                Else
                    btnAddCategory.Enabled = False
                    btnAddStandard.Enabled = False
                    btnRemove.Enabled = False
                    btnEdit.Enabled = False
                End If
                cbxFilLst.EndUpdate()
                cbxFilLst_SelectedIndexChanged(cbxFilLst, New EventArgs)
            End If

        End If

    End Sub

    ''' <summary>
    ''' First activation only: lists the states, sets up the buttons for the current tab and
    ''' preselects the saved default state. Selecting that state sets off the state, topic, subject
    ''' and grade handlers, which build the built-in tree.
    ''' </summary>
    Private Sub frmStandards_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_bFirstActivation = False Then Return

        InitializeStands()
        If tabStandardType.SelectedIndex = 0 Then
            btnAddCategory.Visible = False
            btnEdit.Visible = False
            btnAddStandard.Visible = False
            btnRemove.Visible = False
            tvwStans.ContextMenu = Nothing
            If (Not TPAllSettings.TPAppSettings.ApplicationSettings.DefaultState Is Nothing) AndAlso (Not TPAllSettings.TPAppSettings.ApplicationSettings.DefaultState = "") Then
                Dim iIndex As Integer
                Dim sTemp As String = TPAllSettings.TPAppSettings.ApplicationSettings.DefaultState
                If Not sTemp = "" Then
                    ' The saved value is the full combo text, such as "tx - Texas", so only an
                    ' exact match is selected.
                    iIndex = cboState.Items.IndexOf(sTemp)
                    If Not iIndex = -1 Then
                        cboState.SelectedIndex = iIndex
                        ' Lets the chained combo handlers finish their updates before activation
                        ' continues.
                        Application.DoEvents()
                    End If
                End If
            End If
        Else
            btnAddCategory.Visible = True
            btnEdit.Visible = True
            btnAddStandard.Visible = True
            btnRemove.Visible = True
            tvwStans.ContextMenu = Me.menuTree
        End If
        m_bFirstActivation = False
    End Sub

    ''' <summary>
    ''' Runs when the form is closed other than through Done. It offers to save custom edits and
    ''' writes StanView back to the selected question, just as Done does.
    ''' </summary>
    Private Sub frmStandards_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If bClosing Then
            Exit Sub
        End If
        Dim iSlide As Integer
        If bModified Then
            If MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-mnuStandard") & " " & curFile & " " & TPLanguage.DISPLAYTEXT("Standards-MsgModified"), "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Me.WriteToXml(tvwStans, sFilePath & "\" & cbxFilLst.SelectedItem)
            End If
        End If
        If Not cbxSldLst.SelectedItem.Equals("") Then
            iSSlide = cbxSldLst.SelectedItem.Substring(cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1, (cbxSldLst.SelectedItem.IndexOf(":")) - (cbxSldLst.SelectedItem.IndexOf(" ", 1) + 1))
            If iSSlide > 0 Then iSSlide -= 1
            m_oSession(iSSlide).Standards.Clear()
            For iSlide = 0 To (StanView.Items.Count - 1)
                If Not StanView.Items.Item(iSlide).Tag Is Nothing Then
                    If Not StanView.Items.Item(iSlide).Tag.ToString = "" Then
                        Dim stanGUID As New System.Guid
                        If StanView.Items.Item(iSlide).Tag.ToString = "NA" Then
                            stanGUID = New System.Guid
                            stanGUID = System.Guid.Empty
                        Else
                            stanGUID = New System.Guid(StanView.Items.Item(iSlide).Tag.ToString)
                        End If
                        Dim S As New SyraTix.TPSessionLibrary.TPStandard(stanGUID, StanView.Items.Item(iSlide).Text)
                        m_oSession(iSSlide).Standards.Add(S)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the tree and rebuilds it from the chosen grade. The root node carries the grade text,
    ''' and the grade's Standard element is passed to RecurseStandTree. Switching back to the
    ''' built-in tab also calls it, because both tabs share tvwStans.
    ''' </summary>
    Private Sub cboGrade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGrade.SelectedIndexChanged
        If m_bLoadingStandards Then Exit Sub
        If cboGrade.SelectedItem <> "" Then
            If oGrades.Count >= cboGrade.SelectedIndex AndAlso Not oGrades(cboGrade.SelectedIndex) Is Nothing Then
                Application.DoEvents()
                tvwStans.BeginUpdate()
                tvwStans.Nodes.Clear()
                Application.DoEvents()
                Dim oGL As GradeLevel = oGrades(cboGrade.SelectedIndex)
                RecurseStandTree(tvwStans.Nodes.Add(cboGrade.SelectedItem), oGL.oNode)
                tvwStans.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads every built-in file whose name starts with the chosen two-letter code and groups the
    ''' files by title. cboTopic lists each distinct title once, in the order first seen. Example:
    ''' TX_a and TX_b titled "Math" and TX_c titled "Science" give Math with two files and Science
    ''' with one.
    ''' </summary>
    Private Sub cboState_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboState.SelectedIndexChanged
        If bStartSt Or cboState.SelectedItem = "" Then Exit Sub
        ' Keeps cboTopic's handler quiet while its items are rebuilt. Selecting index 0 afterwards
        ' then runs it once.
        bStartTop = True

        Dim sFiles As String() = System.IO.Directory.GetFiles(DefStands)
        Dim oDoc As XmlDocument = New XmlDocument
        oDoc.XmlResolver = Nothing
        Dim iFile As Integer
        cboTopic.BeginUpdate()
        cboTopic.Items.Clear()
        oStateTypes = New ArrayList
        For iFile = 0 To (sFiles.Length - 1)
            If cboState.SelectedItem.ToString.Substring(0, 2) = sFiles(iFile).Substring(sFiles(iFile).LastIndexOfAny("\/".ToCharArray) + 1, 2) Then
                oDoc.Load(sFiles(iFile))
                Dim sSubject As String = ExtractType(oDoc.DocumentElement)
                Dim i As Integer = 0
                Dim bFound As Boolean = False
                If sSubject <> "" Then
                    For i = 0 To oStateTypes.Count - 1
                        Dim oTypeLevel As TypeLevel = oStateTypes.Item(i)
                        If sSubject = oTypeLevel.sName Then
                            oTypeLevel.oFiles.Add(sFiles(iFile))
                            oStateTypes.Item(i) = oTypeLevel
                            bFound = True
                            Exit For
                        End If
                    Next
                    If bFound = False Then
                        Dim oTypeLevel As New TypeLevel
                        oTypeLevel.oFiles = New ArrayList
                        oTypeLevel.oFiles.Add(sFiles(iFile))
                        oTypeLevel.sName = sSubject
                        oStateTypes.Add(oTypeLevel)
                        cboTopic.Items.Add(sSubject)
                    End If
                End If
            End If
        Next
        cboTopic.EndUpdate()
        bStartTop = False
        Try
            ' With no topics, setting index 0 throws, and the error is ignored.
            cboTopic.SelectedIndex = 0
        Catch ex As Exception
        End Try
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Saves the state combo's full text as the default state that the next first activation
    ''' preselects. It is called when the form closes.
    ''' </summary>
    Public Sub UpdateStandardsSettings()
        TPAllSettings.TPAppSettings.ApplicationSettings.DefaultState = cboState.Text
    End Sub
    ''' <summary>
    ''' Walks the tree depth first and joins "code - text" from every Subject element, with no
    ''' separator between them. It returns "" when there is none. Matching stops at a Subject, so
    ''' anything nested inside one is not visited.
    ''' </summary>
    Public Function ExtractSubject(ByVal oNode As XmlNode) As String
        If oNode.Name.ToUpper = "SUBJECT" Then
            Return oNode.Attributes("code").Value & " - " & oNode.InnerText
        ElseIf oNode.HasChildNodes Then
            Dim sRet As String
            Dim nodeTemp As XmlNode
            sRet = ""
            For Each nodeTemp In oNode.ChildNodes
                sRet &= ExtractSubject(nodeTemp)
            Next
            Return sRet
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same walk as ExtractSubject, but it joins the text of every Title element.
    ''' cboState_SelectedIndexChanged groups files by this value.
    ''' </summary>
    Public Function ExtractType(ByVal oNode As XmlNode) As String
        If oNode.Name.ToUpper = "TITLE" Then
            Return oNode.InnerText
        ElseIf oNode.HasChildNodes Then
            Dim sRet As String
            Dim nodeTemp As XmlNode
            sRet = ""
            For Each nodeTemp In oNode.ChildNodes
                sRet &= ExtractType(nodeTemp)
            Next
            Return sRet
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same walk, joining the text of Year elements, which is shown after the subject in
    ''' cboSubject.
    ''' </summary>
    Public Function ExtractYear(ByVal oNode As XmlNode) As String
        If oNode.Name.ToUpper = "YEAR" Then
            Return oNode.InnerText
        ElseIf oNode.HasChildNodes Then
            Dim sRet As String
            Dim nodeTemp As XmlNode
            sRet = ""
            For Each nodeTemp In oNode.ChildNodes
                sRet &= ExtractYear(nodeTemp)
            Next
            Return sRet
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Each Standard element adds one GradeLevel to oGrades, built from its first Grade child. The
    ''' entry points at the Standard element itself, so the grade tree is built from that element.
    ''' The walk does not go inside a Standard element, so nested Standard elements add nothing.
    ''' </summary>
    Private Sub ExtractGrades(ByVal oNode As XmlNode, ByRef oGLs As ArrayList)
        If oNode.Name.ToUpper = "STANDARD" Then
            If oNode.HasChildNodes Then
                For Each newNode As XmlNode In oNode.ChildNodes
                    If newNode.Name.ToUpper = "GRADE" Then
                        Dim oGL As New GradeLevel
                        oGL.sGL = newNode.Attributes("code").Value & " - " & newNode.InnerText
                        oGL.oNode = oNode
                        oGrades.Add(oGL)
                        Exit Sub
                    End If
                Next
            End If
        ElseIf oNode.HasChildNodes Then
            For Each newNode As XmlNode In oNode.ChildNodes
                ExtractGrades(newNode, oGLs)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads the file matching the chosen subject through sStateFiles and fills cboGrade from its
    ''' grades. Selecting grade 0 then makes cboGrade's handler draw the tree. The bStartSub guard
    ''' stops this from running again while it works.
    ''' </summary>
    Private Sub cboSubject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubject.SelectedIndexChanged
        If bStartSub = False And Not cboSubject.SelectedItem = "" Then
            bStartSub = True
            Dim oDoc As New XmlDocument
            oDoc.XmlResolver = Nothing
            If System.IO.File.Exists(sStateFiles.Item(cboSubject.SelectedIndex)) Then
                oDoc.Load(sStateFiles.Item(cboSubject.SelectedIndex))
                oGrades = New ArrayList
                ExtractGrades(oDoc.DocumentElement, oGrades)
                Dim iIndex As Integer
                cboGrade.BeginUpdate()
                cboGrade.Items.Clear()
                For iIndex = 0 To oGrades.Count - 1
                    Dim oGL As GradeLevel = oGrades.Item(iIndex)
                    cboGrade.Items.Add(oGL.sGL)
                Next
                cboGrade.EndUpdate()
                Try
                    cboGrade.SelectedIndex = 0
                Catch ex As Exception
                End Try
            End If
            bStartSub = False
        End If
    End Sub
    ''' <summary>
    ''' Lists every file of the chosen title in cboSubject as "subject year", keeping sStateFiles in
    ''' the same order. bStartSub stays raised while the list is rebuilt and is cleared before index
    ''' 0 is selected, so cboSubject's handler runs once.
    ''' </summary>
    Private Sub cboTopic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTopic.SelectedIndexChanged
        If bStartTop Or cboTopic.SelectedItem = "" Then Exit Sub
        bStartSub = True
        Dim iCount As Integer = 0
        Dim oDoc As New XmlDocument
        oDoc.XmlResolver = Nothing
        cboSubject.BeginUpdate()
        cboSubject.Items.Clear()
        sStateFiles = New ArrayList
        ' Handles a topic index beyond oStateTypes by leaving the subject list empty.
        If Not oStateTypes.Count <= cboTopic.SelectedIndex Then
            Dim oTypeLevel As TypeLevel = oStateTypes.Item(cboTopic.SelectedIndex)
            For iCount = 0 To oTypeLevel.oFiles.Count - 1
                If System.IO.File.Exists(oTypeLevel.oFiles.Item(iCount)) Then
                    oDoc.Load(oTypeLevel.oFiles.Item(iCount))
                    Dim sTmp As String = ExtractSubject(oDoc.DocumentElement) & " " & ExtractYear(oDoc.DocumentElement)
                    If sTmp <> "" Then
                        sStateFiles.Add(oTypeLevel.oFiles.Item(iCount))
                        cboSubject.Items.Add(sTmp)
                    End If
                End If
            Next
        End If
        cboSubject.EndUpdate()
        bStartSub = False
        Try
            cboSubject.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The Built-in tab's picture downloads states' standards; the states are then listed.
    ''' </summary>
    Private Sub PictureBox9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox9.Click
        Dim oSelection As New StandardsSelection
        oSelection.ShowDialog()
        ' Scans the states again so files added through the dialog show up in the state combo.
        InitializeStands()
    End Sub

    ''' <summary>
    ''' Both tabs share tvwStans, so each switch redraws it. Going to the built-in tab offers to
    ''' save custom edits, hides the editing controls and redraws the current grade. Going to the
    ''' custom tab shows the editing controls and reloads the selected list.
    ''' </summary>
    Private Sub TabControl1_TabStopChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabStandardType.SelectedIndexChanged
        If tabStandardType.SelectedIndex = 0 Then
            ' We've just changed from Custom Lists to Built-in Lists
            If bModified And (Not curFile = "") Then
                If MessageBox.Show(TPLanguage.DISPLAYTEXT("Standards-mnuStandard") & " " & curFile & " " & TPLanguage.DISPLAYTEXT("Standards-MsgModified"), "DraleZa AnyWhere - " & TPLanguage.DISPLAYTEXT("Standards-Standards"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Me.WriteToXml(tvwStans, sFilePath & "\" & curFile)
                End If
                ' Cleared whatever the answer, so choosing No drops the edits.
                bModified = False
            End If
            btnAddCategory.Visible = False
            btnEdit.Visible = False
            btnAddStandard.Visible = False
            btnRemove.Visible = False
            tvwStans.ContextMenu = Nothing
            cboGrade_SelectedIndexChanged(cboGrade, New EventArgs)
        Else
            btnAddCategory.Visible = True
            btnEdit.Visible = True
            btnAddStandard.Visible = True
            btnRemove.Visible = True
            tvwStans.ContextMenu = Me.menuTree
            cbxFilLst_SelectedIndexChanged(cbxFilLst, New EventArgs)
        End If
    End Sub

    Private Sub frmStandards_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        UpdateStandardsSettings()
    End Sub

    Private Sub tvwStans_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwStans.MouseMove

        ' The tooltip is only shown for built-in lists.
        If tabStandardType.SelectedIndex = 0 Then
            'If the first tab is active
            'Built - in standard lists
            ttStandard.Active = True


        Else
            ttStandard.Active = False
        End If

        Dim currentNode As TreeNode
        currentNode = tvwStans.GetNodeAt(e.X, e.Y)

        If currentNode Is Nothing Then Exit Sub

        ' The tooltip is reset only when the cursor moves onto a different node, not on every
        ' mouse move.
        If Not oldNode Is currentNode Then

            oldNode = currentNode

            If Not ttStandard Is Nothing And ttStandard.Active Then
                ttStandard.Active = False
            End If
            ttStandard.SetToolTip(tvwStans, currentNode.Text)
            ' In Visual Basic, comparing a string to Nothing is the same as comparing it to "", so
            ' nodes without text keep the plain tooltip.
            If Not currentNode.Text = Nothing Then
                ' Texts longer than 75 characters are passed through SplitToolTip before being
                ' shown.
                If currentNode.Text.Length > 75 Then

                    'Placed this method to split the text for tootip. Method exists in ControlModule.vb
                    ttStandard.SetToolTip(tvwStans, SplitToolTip(currentNode.Text))
                End If
            End If
            ttStandard.Active = True


        End If

    End Sub

End Class
