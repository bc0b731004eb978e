''' <summary>
''' Lets the user choose which regional standards sets are kept on this machine. Each set is
''' identified by a two-letter code that links a checkbox name, the start of a local file name and a
''' state code from the service. The constructor first ticks the boxes for codes already found under
''' STANDARDSPATH. It then asks the StandardsDownload web service which codes it offers and enables
''' those boxes. When Done is clicked, each ticked, enabled box with no local file is downloaded,
''' unzipped and its archive deleted, and every unticked box has its matching files deleted.
''' </summary>
Public Class StandardsSelection
    Inherits TPForm

    ''' <summary>
    ''' Service address used by both EnableStandards and AddRemoveStandards. The field initializer
    ''' runs before the constructor body, so EnableStandards already sees the settings value.
    ''' Changing the field after construction affects only later downloads.
    ''' </summary>
    Public m_sStandardsURL As String = My.Settings.SyraTix_WSStandards_StandardsDownload

    ''' <summary>
    ''' The order matters. LoadStandards ticks boxes from local files before EnableStandards enables
    ''' boxes from the service list. A box can therefore be ticked but still disabled when its code
    ''' is installed locally but not offered by the service.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetFormText()

        ' Load the current list of standards
        LoadStandards()

        ' Enable the standards that are available
        EnableStandards()

    End Sub

    ''' <summary>
    ''' Takes the button captions and the window title from the language table, so the visible text
    ''' depends on the current language rather than on the designer values.
    ''' </summary>
    Private Sub SetFormText()
        'Set button text
        btnDeselectAll.Text = Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Standards-DeselectAll")
        btnSelectAll.Text = Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("InfoDlg-SelectAll")
        btnDone.Text = Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Done")

        Text = Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Standards-StandardsSelection")
    End Sub

    ''' <summary>
    ''' Changes are applied before the form closes. If a download fails, AddRemoveStandards shows
    ''' its error message first, and the form then closes anyway.
    ''' </summary>
    Private Sub btnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDone.Click
        AddRemoveStandards()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Brings the local standards folder in line with the checkboxes. A ticked box downloads its
    ''' set only when the box is enabled and no file for its code exists. An unticked box deletes
    ''' the matching files whether or not the box is enabled.
    ''' </summary>
    Private Sub AddRemoveStandards()
        Dim oCheckBox As CheckBox
        Dim oControl As Control
        ' Reset for every ticked box. It ends up True when any file in the standards folder starts
        ' with the box's code.
        Dim bFound As Boolean = False
        ' Latches to False after the first failed download. From then on, later ticked boxes are
        ' skipped but unticked boxes are still removed, and a single error message is shown at the
        ' end.
        Dim bDownloadSuccess As Boolean = True
        Dim sAbbrev As String

        ' Set the max size of the progreass bar
        oProgressbar.Maximum = pnlStandards.Controls.Count + 15
        oProgressbar.Value = 5 ' Give the user an indication that we have started
        oProgressbar.Refresh()
        Me.Panel1.Refresh()
        ' The work runs on the UI thread, so Refresh forces the bar and the form to repaint
        ' immediately instead of waiting until the method returns.
        Me.Refresh()

        ' Get reference to the Standards Web Service
        Dim oWS As New WSStandards.StandardsDownload
        oWS.Url = m_sStandardsURL
        oProgressbar.Value = oProgressbar.Value + 5 ' Give the user an indication that we have another step completed
        oProgressbar.Refresh()
        Me.Panel1.Refresh()
        Me.Refresh()

        'Loop through the page of checkboxes
        For Each oControl In pnlStandards.Controls
            oProgressbar.Value = oProgressbar.Value + 1 'Increment the progress bar
            oProgressbar.Refresh()
            Me.Panel1.Refresh()
            Me.Refresh()
            ' This is an exact type test, so a control derived from CheckBox is ignored here. The
            ' Select All and Deselect All handlers use the same test.
            If oControl.GetType Is GetType(CheckBox) Then
                oCheckBox = oControl

                ' Get the Standards abbreviation
                sAbbrev = ""
                ' Maps the checkbox name to its two-letter code. The same codes appear in
                ' LoadStandards and EnableStandards, so a new region needs matching cases in all
                ' three methods. An unknown name leaves sAbbrev empty.
                Select Case oCheckBox.Name
                    Case "ckbAlabama"
                        sAbbrev = "AL"
                    Case "ckbAlaska"
                        sAbbrev = "AK"
                    Case "ckbArizona"
                        sAbbrev = "AZ"
                    Case "ckbArkansas"
                        sAbbrev = "AR"
                    Case "ckbAustralia"
                        sAbbrev = "AU"
                    Case "ckbCalifornia"
                        sAbbrev = "CA"
                    Case "ckbCanada"
                        sAbbrev = "CN"
                    Case "ckbColorado"
                        sAbbrev = "CO"
                    Case "ckbConnecticut"
                        sAbbrev = "CT"
                    Case "ckbDC"
                        sAbbrev = "DC"
                    Case "ckbDelaware"
                        sAbbrev = "DE"
                    Case "ckbFlorida"
                        sAbbrev = "FL"
                    Case "ckbGeorgia"
                        sAbbrev = "GA"
                    Case "ckbHawaii"
                        sAbbrev = "HI"
                    Case "ckbIdaho"
                        sAbbrev = "ID"
                    Case "ckbIllinois"
                        sAbbrev = "IL"
                    Case "ckbIndiana"
                        sAbbrev = "IN"
                    Case "ckbIreland"
                        sAbbrev = "IE"
                    Case "ckbKansas"
                        sAbbrev = "KS"
                    Case "ckbKentucky"
                        sAbbrev = "KY"
                    Case "ckbLouisiana"
                        sAbbrev = "LA"
                    Case "ckbMaine"
                        sAbbrev = "ME"
                    Case "ckbMaryland"
                        sAbbrev = "MD"
                    Case "ckbMassachusetts"
                        sAbbrev = "MA"
                    Case "ckbMichigan"
                        sAbbrev = "MI"
                    Case "ckbMinnesota"
                        sAbbrev = "MN"
                    Case "ckbMississippi"
                        sAbbrev = "MS"
                    Case "ckbMissouri"
                        sAbbrev = "MO"
                    Case "ckbMontana"
                        sAbbrev = "MT"
                    Case "ckbNebraska"
                        sAbbrev = "NE"
                    Case "ckbNevada"
                        sAbbrev = "NV"
                    Case "ckbNewHampshire"
                        sAbbrev = "NH"
                    Case "ckbNewJersey"
                        sAbbrev = "NJ"
                    Case "ckbNewMexico"
                        sAbbrev = "NM"
                    Case "ckbNewYork"
                        sAbbrev = "NY"
                    Case "ckbNorthCarolina"
                        sAbbrev = "NC"
                    Case "ckbNorthDakota"
                        sAbbrev = "ND"
                    Case "ckbOhio"
                        sAbbrev = "OH"
                    Case "ckbOklahoma"
                        sAbbrev = "OK"
                    Case "ckbOregon"
                        sAbbrev = "OR"
                    Case "ckbPennsylvania"
                        sAbbrev = "PA"
                    Case "ckbRhodeIsland"
                        sAbbrev = "RI"
                    Case "ckbSouthCarolina"
                        sAbbrev = "SC"
                    Case "ckbSouthDakota"
                        sAbbrev = "SD"
                    Case "ckbTennessee"
                        sAbbrev = "TN"
                    Case "ckbTexas"
                        sAbbrev = "TX"
                    Case "ckbUnitedKingdom"
                        sAbbrev = "UK"
                    Case "ckbUtah"
                        sAbbrev = "UT"
                    Case "ckbVermont"
                        sAbbrev = "VT"
                    Case "ckbVirginia"
                        sAbbrev = "VA"
                    Case "ckbWashington"
                        sAbbrev = "WA"
                    Case "ckbWestVirginia"
                        sAbbrev = "WV"
                    Case "ckbWisconsin"
                        sAbbrev = "WI"
                    Case "ckbWyoming"
                        sAbbrev = "WY"
                End Select

                If oCheckBox.Checked Then
                    'Check to see if we already have the file
                    bFound = False
                    If IO.Directory.Exists(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH) Then
                        Dim sFiles() As String
                        Dim i As Integer
                        sFiles = IO.Directory.GetFiles(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH)
                        i = 0
                        For i = 0 To sFiles.Length - 1
                            ' Takes the two characters that follow the last slash or backslash and
                            ' upper-cases them. For example, C:\Std\txMath.xml gives TX, which
                            ' matches the Texas box.
                            If sFiles(i).Substring(sFiles(i).LastIndexOfAny("\/".ToCharArray) + 1, 2).ToUpper = sAbbrev Then
                                bFound = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Downloads only when nothing for this code is found locally, so ticking an
                    ' already installed set never downloads it again.
                    If Not bFound Then
                        ' A ticked box that the service did not enable, because its code was not
                        ' offered or the service call failed, is left as it is with no download.
                        If oControl.Enabled Then
                            ' Go get the new standard
                            If bDownloadSuccess Then
                                ' Once a download fails, this guard stops any further downloads in
                                ' this pass.
                                bDownloadSuccess = DownloadStandards(oWS, sAbbrev)
                            End If
                        End If
                    End If
                Else
                    ' An empty sAbbrev from an unknown checkbox name never equals a two-character
                    ' prefix, so no file is removed for it.
                    RemoveStandards(sAbbrev)
                End If
            End If
        Next

        ' Set the progress bar to max and inform the user that we are done
        oProgressbar.Value = oProgressbar.Maximum
        ' The bar is jumped to Maximum before the message so that the user sees the work as
        ' finished even when a download failed.
        oProgressbar.Refresh()
        Me.Panel1.Refresh()
        Me.Refresh()

        If Not bDownloadSuccess Then
            MessageBox.Show(Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Standards-DownloadFail"), "DraleZa AnyWhere", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ' Clean up memory
        oControl = Nothing
        oCheckBox = Nothing
    End Sub

    ''' <summary>
    ''' Only enabled boxes are ticked, so codes the service did not offer are never queued for
    ''' download.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        Dim oControl As Control
        Dim oCheckBox As CheckBox
        For Each oControl In pnlStandards.Controls
            If oControl.GetType Is GetType(CheckBox) Then
                If oControl.Enabled Then
                    oCheckBox = oControl
                    oCheckBox.Checked = True
                End If
            End If
        Next

        ' Clean up memory
        oControl = Nothing
        oCheckBox = Nothing
    End Sub

    ''' <summary>
    ''' Skips disabled boxes, so an installed set that the service no longer offers stays ticked and
    ''' is not removed when Done is clicked.
    ''' </summary>
    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click
        Dim oControl As Control
        Dim oCheckBox As CheckBox
        For Each oControl In pnlStandards.Controls
            If oControl.GetType Is GetType(CheckBox) Then
                If oControl.Enabled Then
                    oCheckBox = oControl
                    oCheckBox.Checked = False
                End If
            End If
        Next

        ' Clean up memory
        oControl = Nothing
        oCheckBox = Nothing
    End Sub

    ''' <summary>
    ''' Ticks one box for each file in the standards folder whose first two name characters match a
    ''' known code. Several files with the same code tick the same box again, which has no further
    ''' effect. Files with other prefixes are ignored, and a missing folder leaves every box as
    ''' designed.
    ''' </summary>
    Private Sub LoadStandards()
        Dim i As Integer = 0

        If IO.Directory.Exists(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH) Then
            Dim sFiles() As String
            Dim sStandard As String
            sFiles = IO.Directory.GetFiles(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH)
            ' With an empty folder, GetFiles returns a zero-length array and the loop body never
            ' runs.
            For i = 0 To sFiles.Length - 1
                ' Get the standard code from the file name
                sStandard = sFiles(i).Substring(sFiles(i).LastIndexOfAny("\/".ToCharArray) + 1, 2).ToUpper
                ' Applies the same two-character, upper-cased rule that AddRemoveStandards and
                ' RemoveStandards use, so a ticked box here means Done will not download that code
                ' again.
                Select Case sStandard
                    Case "AL"
                        ckbAlabama.Checked = True
                    Case "AK"
                        ckbAlaska.Checked = True
                    Case "AZ"
                        ckbArizona.Checked = True
                    Case "AR"
                        ckbArkansas.Checked = True
                    Case "AU"
                        ckbAustralia.Checked = True
                    Case "CA"
                        ckbCalifornia.Checked = True
                    Case "CN"
                        ckbCanada.Checked = True
                    Case "CO"
                        ckbColorado.Checked = True
                    Case "CT"
                        ckbConnecticut.Checked = True
                    Case "DC"
                        ckbDC.Checked = True
                    Case "DE"
                        ckbDelaware.Checked = True
                    Case "FL"
                        ckbFlorida.Checked = True
                    Case "GA"
                        ckbGeorgia.Checked = True
                    Case "HI"
                        ckbHawaii.Checked = True
                    Case "ID"
                        ckbIdaho.Checked = True
                    Case "IL"
                        ckbIllinois.Checked = True
                    Case "IN"
                        ckbIndiana.Checked = True
                    Case "IE"
                        ckbIreland.Checked = True
                    Case "KS"
                        ckbKansas.Checked = True
                    Case "KY"
                        ckbKentucky.Checked = True
                    Case "LA"
                        ckbLouisiana.Checked = True
                    Case "ME"
                        ckbMaine.Checked = True
                    Case "MD"
                        ckbMaryland.Checked = True
                    Case "MA"
                        ckbMassachusetts.Checked = True
                    Case "MI"
                        ckbMichigan.Checked = True
                    Case "MN"
                        ckbMinnesota.Checked = True
                    Case "MS"
                        ckbMississippi.Checked = True
                    Case "MO"
                        ckbMissouri.Checked = True
                    Case "MT"
                        ckbMontana.Checked = True
                    Case "NE"
                        ckbNebraska.Checked = True
                    Case "NV"
                        ckbNevada.Checked = True
                    Case "NH"
                        ckbNewHampshire.Checked = True
                    Case "NJ"
                        ckbNewJersey.Checked = True
                    Case "NM"
                        ckbNewMexico.Checked = True
                    Case "NY"
                        ckbNewYork.Checked = True
                    Case "NC"
                        ckbNorthCarolina.Checked = True
                    Case "ND"
                        ckbNorthDakota.Checked = True
                    Case "OH"
                        ckbOhio.Checked = True
                    Case "OK"
                        ckbOklahoma.Checked = True
                    Case "OR"
                        ckbOregon.Checked = True
                    Case "PA"
                        ckbPennsylvania.Checked = True
                    Case "RI"
                        ckbRhodeIsland.Checked = True
                    Case "SC"
                        ckbSouthCarolina.Checked = True
                    Case "SD"
                        ckbSouthDakota.Checked = True
                    Case "TN"
                        ckbTennessee.Checked = True
                    Case "TX"
                        ckbTexas.Checked = True
                    Case "UK"
                        ckbUnitedKingdom.Checked = True
                    Case "UT"
                        ckbUtah.Checked = True
                    Case "VT"
                        ckbVermont.Checked = True
                    Case "VA"
                        ckbVirginia.Checked = True
                    Case "WA"
                        ckbWashington.Checked = True
                    Case "WV"
                        ckbWestVirginia.Checked = True
                    Case "WI"
                        ckbWisconsin.Checked = True
                    Case "WY"
                        ckbWyoming.Checked = True
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Enables the box for each state code the service reports and changes no other box. Any
    ''' exception, such as an unreachable service, shows the download failure message. Boxes enabled
    ''' before the error stay enabled.
    ''' </summary>
    Private Sub EnableStandards()
        Dim oWS As New WSStandards.StandardsDownload
        Dim i As Integer
        Dim sAbbrev As String
        Dim sStandardsList() As WSStandards.TTStandardInfo
        Try
            oWS.Url = m_sStandardsURL
            ' One round trip returns every offered standard. The state code is upper-cased next,
            ' so the service may send it in either case.
            sStandardsList = oWS.AvailableStandards()
            For i = 0 To sStandardsList.Length - 1
                ' Get the State code 
                sAbbrev = sStandardsList(i).StateCode.ToUpper
                ' Codes with no matching case, for example an unknown two-letter region, are
                ' silently ignored.
                Select Case sAbbrev
                    Case "AL"
                        ckbAlabama.Enabled = True
                    Case "AK"
                        ckbAlaska.Enabled = True
                    Case "AZ"
                        ckbArizona.Enabled = True
                    Case "AR"
                        ckbArkansas.Enabled = True
                    Case "AU"
                        ckbAustralia.Enabled = True
                    Case "CA"
                        ckbCalifornia.Enabled = True
                    Case "CN"
                        ckbCanada.Enabled = True
                    Case "CO"
                        ckbColorado.Enabled = True
                    Case "CT"
                        ckbConnecticut.Enabled = True
                    Case "DC"
                        ckbDC.Enabled = True
                    Case "DE"
                        ckbDelaware.Enabled = True
                    Case "FL"
                        ckbFlorida.Enabled = True
                    Case "GA"
                        ckbGeorgia.Enabled = True
                    Case "HI"
                        ckbHawaii.Enabled = True
                    Case "ID"
                        ckbIdaho.Enabled = True
                    Case "IL"
                        ckbIllinois.Enabled = True
                    Case "IN"
                        ckbIndiana.Enabled = True
                    Case "IE"
                        ckbIreland.Enabled = True
                    Case "KS"
                        ckbKansas.Enabled = True
                    Case "KY"
                        ckbKentucky.Enabled = True
                    Case "LA"
                        ckbLouisiana.Enabled = True
                    Case "ME"
                        ckbMaine.Enabled = True
                    Case "MD"
                        ckbMaryland.Enabled = True
                    Case "MA"
                        ckbMassachusetts.Enabled = True
                    Case "MI"
                        ckbMichigan.Enabled = True
                    Case "MN"
                        ckbMinnesota.Enabled = True
                    Case "MS"
                        ckbMississippi.Enabled = True
                    Case "MO"
                        ckbMissouri.Enabled = True
                    Case "MT"
                        ckbMontana.Enabled = True
                    Case "NE"
                        ckbNebraska.Enabled = True
                    Case "NV"
                        ckbNevada.Enabled = True
                    Case "NH"
                        ckbNewHampshire.Enabled = True
                    Case "NJ"
                        ckbNewJersey.Enabled = True
                    Case "NM"
                        ckbNewMexico.Enabled = True
                    Case "NY"
                        ckbNewYork.Enabled = True
                    Case "NC"
                        ckbNorthCarolina.Enabled = True
                    Case "ND"
                        ckbNorthDakota.Enabled = True
                    Case "OH"
                        ckbOhio.Enabled = True
                    Case "OK"
                        ckbOklahoma.Enabled = True
                    Case "OR"
                        ckbOregon.Enabled = True
                    Case "PA"
                        ckbPennsylvania.Enabled = True
                    Case "RI"
                        ckbRhodeIsland.Enabled = True
                    Case "SC"
                        ckbSouthCarolina.Enabled = True
                    Case "SD"
                        ckbSouthDakota.Enabled = True
                    Case "TN"
                        ckbTennessee.Enabled = True
                    Case "TX"
                        ckbTexas.Enabled = True
                    Case "UK"
                        ckbUnitedKingdom.Enabled = True
                    Case "UT"
                        ckbUtah.Enabled = True
                    Case "VT"
                        ckbVermont.Enabled = True
                    Case "VA"
                        ckbVirginia.Enabled = True
                    Case "WA"
                        ckbWashington.Enabled = True
                    Case "WV"
                        ckbWestVirginia.Enabled = True
                    Case "WI"
                        ckbWisconsin.Enabled = True
                    Case "WY"
                        ckbWyoming.Enabled = True
                End Select
            Next
        Catch ex As Exception
            ' Uses the same message text as a failed download, so the user cannot tell a listing
            ' failure from a download failure.
            MessageBox.Show(Global.SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Standards-DownloadFail"), "DraleZa AnyWhere", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        oWS = Nothing
        sStandardsList = Nothing
    End Sub

    ''' <summary>
    ''' Returns True only when the request, the file write and the archive deletion all complete.
    ''' Any exception returns False, which makes AddRemoveStandards stop downloading. Because
    ''' ExtractStandards reports nothing back, True is returned whether or not any entries were
    ''' unpacked.
    ''' </summary>
    Private Function DownloadStandards(ByRef oWS As WSStandards.StandardsDownload, ByVal sAbbrev As String) As Boolean
        ' Download the standards zip file
        Try
            ' The service supplies the file location for the code. The file itself is then fetched
            ' with a plain HTTP request rather than through the service proxy.
            Dim sURL As String = oWS.DownloadPath(sAbbrev)

            Dim readCount As Integer
            Dim bytesToRead As Integer

            'Read The bytes of the Web Response.
            Dim Request As System.Net.HttpWebRequest = CType(System.Net.WebRequest.Create(sURL), System.Net.HttpWebRequest)
            Dim Response As System.Net.HttpWebResponse = CType(Request.GetResponse(), System.Net.HttpWebResponse)

            Dim ReceiveStream As IO.Stream = Response.GetResponseStream()
            ' VB array bounds are inclusive, so this buffer holds 10,000,001 bytes. At most that
            ' many bytes are read.
            Dim bytes(10000000) As Byte
            bytesToRead = bytes.Length
            readCount = 0

            ' Stream.Read may return fewer bytes than requested, so reading repeats, advancing the
            ' offset and shrinking the remaining count, until the buffer is full or Read returns 0
            ' at the end of the stream.
            While bytesToRead > 0
                Dim n As Integer = ReceiveStream.Read(bytes, readCount, bytesToRead)
                If n = 0 Then
                    Exit While
                End If
                readCount += n
                bytesToRead -= n
            End While

            ' Creates the standards folder on first use. This has no effect when the folder
            ' already exists.
            IO.Directory.CreateDirectory(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH)
            ' The archive is saved under the bare two-letter code, for example STANDARDSPATH\TX.
            ' It is deleted after extraction, so it does not count as an installed file by the
            ' prefix rule.
            Dim fstr As New IO.FileStream(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH & "\" & sAbbrev, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
            ' Only the readCount bytes actually received are written, not the whole buffer.
            fstr.Write(bytes, 0, readCount)
            ReceiveStream.Close()
            fstr.Close()
            Request = Nothing
            ReceiveStream = Nothing
            fstr = Nothing
            ' Extract the file to the appropriate location
            ExtractStandards(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH & "\" & sAbbrev, SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH)
            ' Delete the zip file
            IO.File.Delete(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH & "\" & sAbbrev)

        Catch ex As Exception
            ' Any failure, including network errors, a full disk or a failed deletion, is reported
            ' only through this return value.
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Unzips into sDestination only after every entry has been confirmed to land inside that
    ''' folder. If any entry is missing or would resolve outside it, nothing is extracted. Errors
    ''' are swallowed, so the caller cannot tell whether files were written.
    ''' </summary>
    Private Sub ExtractStandards(ByVal sFileToUnzip As String, ByVal sDestination As String)
        Dim oZip As New Chilkat.Zip

        Try
            oZip.UnlockComponent("<CHILKAT_ZIP_UNLOCK_CODE>")
            oZip.OpenZip(sFileToUnzip)
            ' Starts as True, so an archive with no entries reaches Unzip and extracts nothing.
            Dim bInside As Boolean = True
            For i As Integer = 0 To oZip.NumEntries - 1
                Dim oEntry As Chilkat.ZipEntry = oZip.GetEntryByIndex(i)
                ' A single bad entry rejects the whole archive. Checking every entry first avoids
                ' leaving a partial extraction behind.
                If oEntry Is Nothing OrElse Not EntryStaysInside(sDestination, oEntry.FileName) Then
                    bInside = False
                    Exit For
                End If
            Next
            If bInside Then
                oZip.Unzip(sDestination)
            End If
        Catch ex As Exception

        End Try

        ' Runs after the Try block, so the archive is closed even when opening or unzipping threw.
        oZip.CloseZip()
        oZip = Nothing
    End Sub

    ''' <summary>
    ''' Resolves the entry name against the base folder and accepts it only when the full path stays
    ''' under that folder. With base C:\Std, the entry math\a.xml gives C:\Std\math\a.xml, which is
    ''' accepted, while ..\a.xml gives C:\a.xml, which is rejected.
    ''' </summary>
    Private Function EntryStaysInside(ByVal sBase As String, ByVal sEntryName As String) As Boolean
        ' An empty base is treated as the current directory.
        If String.IsNullOrEmpty(sBase) Then sBase = "."
        ' Forcing exactly one trailing separator stops a sibling such as C:\Std2\x from passing
        ' the prefix test against C:\Std.
        Dim sRoot As String = IO.Path.GetFullPath(sBase).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
        ' If the entry name is rooted, Path.Combine returns it unchanged, so an absolute entry is
        ' checked on its own and rejected unless it lies under the root. GetFullPath collapses ..
        ' segments before the comparison.
        Dim sTarget As String = IO.Path.GetFullPath(IO.Path.Combine(sRoot, sEntryName))
        ' The comparison ignores case, in line with how Windows file paths behave.
        Return sTarget.StartsWith(sRoot, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Deletes every file in the standards folder whose name starts with the code, so a set made of
    ''' several files is removed completely. A missing folder does nothing.
    ''' </summary>
    Private Sub RemoveStandards(ByVal sAbbrev As String)
        If IO.Directory.Exists(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH) Then
            Dim sFiles() As String
            Dim i As Integer
            sFiles = IO.Directory.GetFiles(SyraTix.TPSettings.TPApplicationSettings.STANDARDSPATH)
            i = 0
            For i = 0 To sFiles.Length - 1
                ' Uses the same two-character, upper-cased prefix rule as LoadStandards, so
                ' exactly the files that ticked this box are the ones deleted.
                If sFiles(i).Substring(sFiles(i).LastIndexOfAny("\/".ToCharArray) + 1, 2).ToUpper = sAbbrev Then
                    ' If we find the file the user is only getting rid of then remove it from their machine
                    Try
                        ' A file that cannot be deleted, for example because it is in use, is
                        ' skipped silently, and the loop goes on to the remaining files.
                        IO.File.Delete(sFiles(i))
                    Catch ex As Exception

                    End Try
                End If
            Next
        End If
    End Sub
End Class
