''' <summary>
''' Shared state and helpers for a participant grid. CheckDupIDs normalizes each Device ID cell,
''' colors repeated IDs and can warn the user, using LTrimZeros so that IDs differing only by
''' leading zeros match. GetValueFromKey and getKeyFromValue translate in opposite directions
''' between twenty fixed English field names and their localized text from
''' Globalization.TPLanguage.DISPLAYTEXT. FillStandardFieldsList fills the shared StandardFieldsList
''' from the same text keys minus Device ID, so its contents follow whatever language DISPLAYTEXT
''' serves when it runs. FormatFormButtons reads the shared m_iLangSelection to decide whether to
''' shrink button fonts.
''' </summary>
Module ParticipantMethods
    Public m_sProductName As String
    Public m_oTPListFileControl As TPFileHandler.TPPListFile
    ''' <summary>
    ''' Keyed by upper-cased display text with the original casing as value, so a name can be looked
    ''' up without regard to case by upper-casing it first; entries come only from
    ''' FillStandardFieldsList.
    ''' </summary>
    Public StandardFieldsList As New SortedList
    Public m_sPListSavePath As String
    Public m_bOnHold As Boolean
    Public DEL1 As String = "|smicln|"
    Public m_oLanguage As New Globalization.TPLanguage
    Public m_sText As String
    ''' <summary>
    ''' Resolved once, when the module is first initialized, from the current user's Personal (My
    ''' Documents) folder.
    ''' </summary>
    Public MYDOCSPATH As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    Public m_aCheckedGroups As New ArrayList
    Public m_oGroupNames As New ArrayList
    ''' <summary>
    ''' The values 2, 3 and 6 make FormatFormButtons switch buttons to a smaller font.
    ''' </summary>
    Public m_iLangSelection As Integer = 0

    ''' <summary>
    ''' Returns True when two or more non-blank Device IDs are equal after normalization, and False
    ''' when the column is absent. Save only decides whether the warning box appears, and
    ''' bColorCells only decides whether duplicates turn yellow.
    ''' </summary>
    Public Function CheckDupIDs(ByRef Save As Boolean, ByRef GridView As DataGridView, Optional ByVal DeviceIDColumnName As String = "fld-Device ID", Optional ByVal bColorCells As Boolean = True) As Boolean
        If Not GridView.Columns.Contains(DeviceIDColumnName) Then
            Return False
        End If
        Dim thereAreDups As Boolean
        Dim iDeviceCount As Integer
        Dim sDeviceIDs() As String
        Dim sCurrentDeviceID As String

        Try
            ' Slot i records what row i contributed, so Array.IndexOf on a normalized ID yields
            ' the row of its first occurrence; slots for DBNull cells stay Nothing.
            ReDim sDeviceIDs(GridView.Rows.Count - 1) 'Resize the array for the number of keypads

            For iDeviceCount = 0 To GridView.Rows.Count - 1 'Rows - 1
                ' A DBNull cell counts as having no ID and is only reset to white further down.
                If IsDBNull(GridView.Item(DeviceIDColumnName, iDeviceCount).Value) Then
                    sCurrentDeviceID = Nothing
                Else
                    ' The trimmed value is written back into the grid, so this check also edits
                    ' the user's data.
                    GridView.Item(DeviceIDColumnName, iDeviceCount).Value = Trim(GridView.Item(DeviceIDColumnName, iDeviceCount).Value)
                    sCurrentDeviceID = GridView.Item(DeviceIDColumnName, iDeviceCount).Value
                End If
                ' Inner spaces are removed only for the comparison and are not written back.
                If (sCurrentDeviceID IsNot Nothing) Then sCurrentDeviceID = sCurrentDeviceID.Replace(" ", "")
                If Not sCurrentDeviceID Is Nothing Then
                    ' Example: " 00 12a " is stored in the cell as "00 12a" and compared as "12A",
                    ' so it matches a row holding "12A" or "012a".
                    sCurrentDeviceID = LTrimZeros(sCurrentDeviceID.ToUpper) 'Get rid of leading 0's for comparison purpopses
                    If Array.IndexOf(sDeviceIDs, sCurrentDeviceID.ToUpper) = -1 Then   ' If this device is not yet in the list
                        ' Non-duplicates are reset to white even when bColorCells is False, which
                        ' clears yellow left by an earlier run.
                        GridView.Rows.Item(iDeviceCount).Cells(DeviceIDColumnName).Style.BackColor = Color.White
                        If sCurrentDeviceID Is Nothing Or sCurrentDeviceID = "" Then
                            ' Blanks get a per-row placeholder such as "3Blank" so blanks never
                            ' match each other; its lowercase letters cannot equal any upper-cased
                            ' real ID.
                            sDeviceIDs(iDeviceCount) = iDeviceCount & "Blank"
                        Else
                            sDeviceIDs(iDeviceCount) = sCurrentDeviceID.ToUpper
                        End If
                    Else
                        If sCurrentDeviceID = "" Or sCurrentDeviceID Is Nothing Then
                            GridView.Rows.Item(iDeviceCount).Cells(DeviceIDColumnName).Style.BackColor = Color.White
                            sDeviceIDs(iDeviceCount) = iDeviceCount & "Blank"
                        Else
                            If bColorCells Then
                                GridView.Rows.Item(iDeviceCount).Cells(DeviceIDColumnName).Style.BackColor = Color.Yellow 'Or if it is found in the loaded col we turn it yellow
                                ' Also marks the first occurrence; IndexOf still finds that row
                                ' for a third copy because later copies are stored as markers, not
                                ' as the ID.
                                GridView.Rows.Item(Array.IndexOf(sDeviceIDs, sCurrentDeviceID.ToUpper())).Cells(DeviceIDColumnName).Style.BackColor = Color.Yellow
                            End If
                            ' Example: rows 1 and 4 both normalize to "12A", so slot 4 becomes
                            ' "Dup-1-4"; the lowercase in "Dup" keeps markers from matching real
                            ' IDs.
                            sDeviceIDs(iDeviceCount) = "Dup-" & Array.IndexOf(sDeviceIDs, sCurrentDeviceID.ToUpper()) & "-" & iDeviceCount ' Then add it to our loaded list
                            thereAreDups = True
                        End If
                    End If
                Else
                    GridView.Rows.Item(iDeviceCount).Cells(DeviceIDColumnName).Style.BackColor = Color.White
                End If
            Next
            ' Forces the grid to repaint the recolored cells at once.
            GridView.Update()

            If Save Then
                If thereAreDups = True Then
                    ' Shown only when Save is True and a duplicate was found; all text comes from
                    ' DISPLAYTEXT.
                    MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-DupsFound1") & vbCrLf & vbCrLf & Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-DupsFound2"), Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-PartInfo"), MessageBoxButtons.OK)
                End If
            End If
        Catch ex As Exception

        End Try


        ' An exception anywhere above ends the scan early, and the result found up to that row is
        ' returned.
        Return thereAreDups
    End Function

    ''' <summary>
    ''' Returns the text from the first character that is not "0". An all-zero string such as "000"
    ''' is returned unchanged, so "000" and "00" stay distinct IDs, and "" returns "".
    ''' </summary>
    Public Function LTrimZeros(ByVal CurString As String) As String
        Dim i As Integer
        For i = 0 To CurString.Length - 1
            If (CurString.Substring(i, 1) <> "0") Then
                Return CurString.Substring(i)
            End If
        Next

        Return CurString
    End Function

    ''' <summary>
    ''' Maps a fixed English field name to its localized display text; any other name passes through
    ''' with control characters stripped.
    ''' </summary>
    Public Function GetValueFromKey(ByVal value As String) As String
        Select Case value
            Case "Last Name"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldLName")
            Case "First Name"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldFName")
            Case "Device ID"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldDevID")
            Case "Voting Weight"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldVote")
            Case "Address 1"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldAdd1")
            Case "Address 2"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldAdd2")
            Case "City"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldCity")
            Case "State/Province"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldState")
            Case "Zip/Postal Code"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldPostal")
            Case "Country"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldCountry")
            Case "Phone"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldPhone")
            Case "Mobile"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldMobile")
            Case "Fax"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldFax")
            Case "Company"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldCompany")
            Case "Title"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldTitle")
            Case "Email"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldEmail")
            Case "Department"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldDept")
            Case "Student ID"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldStudID")
            Case "Initial Points"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldInitPts")
            Case "User ID"
                Return Globalization.TPLanguage.DISPLAYTEXT("FieldUserData")
            Case Else
                ' vbCr is removed before vbCrLf, so a CRLF loses only its CR and a line feed
                ' remains; for example, "Notes" & vbCrLf becomes "Notes" & vbLf.
                Return value.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbVerticalTab, "")
        End Select
    End Function

    ''' <summary>
    ''' Reverse of GetValueFromKey: each case calls DISPLAYTEXT in order and the first match wins,
    ''' so if two fields had the same localized text the earlier case would be returned.
    ''' </summary>
    Public Function getKeyFromValue(Value As String) As String
        Select Case Value
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldLName")
                Return "Last Name"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldFName")
                Return "First Name"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldDevID")
                Return "Device ID"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldVote")
                Return "Voting Weight"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldAdd1")
                Return "Address 1"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldAdd2")
                Return "Address 2"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldCity")
                Return "City"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldState")
                Return "State/Province"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldPostal")
                Return "Zip/Postal Code"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldCountry")
                Return "Country"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldPhone")
                Return "Phone"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldMobile")
                Return "Mobile"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldFax")
                Return "Fax"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldCompany")
                Return "Company"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldTitle")
                Return "Title"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldEmail")
                Return "Email"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldDept")
                Return "Department"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldStudID")
                Return "Student ID"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldInitPts")
                Return "Initial Points"
            Case Globalization.TPLanguage.DISPLAYTEXT("FieldUserData")
                Return "User ID"
            Case Else
                ' Unmatched text is cleaned the same way as in GetValueFromKey, so a custom field
                ' name round-trips through both functions unchanged apart from control characters.
                Return Value.Replace(vbCr, "").Replace(vbCrLf, "").Replace(vbVerticalTab, "")
        End Select
    End Function

    ''' <summary>
    ''' For language selections 2, 3 and 6, sets Tahoma 7 on buttons placed directly on the form or
    ''' directly inside a Panel on the form. Buttons in other containers or nested deeper keep their
    ''' font. Other selections change nothing and do not restore a previous font.
    ''' </summary>
    Public Sub FormatFormButtons(ByRef tempForm As Form)
        If m_iLangSelection = 2 Or m_iLangSelection = 3 Or m_iLangSelection = 6 Then
            For Each myControl As Control In tempForm.Controls
                ' GetType Is compares exact types, so controls of classes derived from Panel or
                ' Button are skipped.
                If myControl.GetType Is GetType(Panel) Then
                    For Each innerControl As Control In myControl.Controls
                        If innerControl.GetType Is GetType(Button) Then
                            DirectCast(innerControl, Button).Font = New Font("Tahoma", 7)
                        End If
                    Next
                Else
                    If myControl.GetType Is GetType(Button) Then
                        DirectCast(myControl, Button).Font = New Font("Tahoma", 7)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the list in the current language with nineteen fields, all those known
    ''' to GetValueFromKey except Device ID. SortedList.Add throws if two display texts upper-case
    ''' to the same key, and nothing here catches that.
    ''' </summary>
    Public Sub FillStandardFieldsList()
        StandardFieldsList.Clear()
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldFName").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldFName"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldLName").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldLName"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldVote").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldVote"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldAdd1").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldAdd1"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldAdd2").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldAdd2"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldCity").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldCity"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldState").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldState"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldPostal").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldPostal"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldCountry").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldCountry"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldPhone").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldPhone"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldMobile").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldMobile"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldFax").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldFax"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldCompany").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldCompany"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldTitle").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldTitle"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldEmail").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldEmail"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldDept").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldDept"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldStudID").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldStudID"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldInitPts").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldInitPts"))
        StandardFieldsList.Add(Globalization.TPLanguage.DISPLAYTEXT("FieldUserData").ToUpper(), Globalization.TPLanguage.DISPLAYTEXT("FieldUserData"))
    End Sub
End Module
