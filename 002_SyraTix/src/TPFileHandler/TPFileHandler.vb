Imports System.IO
Imports System.Xml

Namespace TPFileHandler

    ''' <summary>
    ''' General class to handle the opening of folders.
    ''' </summary>
    Public Class TPFolder

        ''' <summary>
        ''' Opens a dialog allowing the selection of a folder
        ''' </summary>
        ''' <param name="sPromptMsg">string - the description displayed above the tree view control in the dialog</param>
        ''' <returns>the fully qualified path of the folder if a selection was succesfully made; empty string otherwise (read only, cancelled, etc.)</returns>
        Public Function SelectFolder(Optional ByVal sPromptMsg As String = "") As String

            Dim sFolderPath As String = ""

            Dim oFolderDialog As New FolderBrowserDialog
            Dim eResult As DialogResult

            ' The saved location is preselected only if it still exists; otherwise the dialog
            ' opens at its own default.
            If TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation <> "" Then
                If Directory.Exists(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation) Then
                    oFolderDialog.SelectedPath = TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation
                End If
            End If

            oFolderDialog.ShowNewFolderButton = True
            oFolderDialog.Description = sPromptMsg

            eResult = oFolderDialog.ShowDialog()

            ' Any result other than Cancel is treated as a selection.
            If eResult <> DialogResult.Cancel Then
                sFolderPath = oFolderDialog.SelectedPath
                ' A result of -1 is treated as read-only, and no path is returned in that case.
                If TPFileCheck.CheckFolderReadOnly(sFolderPath) = -1 Then
                    MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("PathReadOnly"), "DraleZa AnyWhere")
                    Return "" 'Does not allow user to select their read only folder
                Else
                    Return sFolderPath
                End If
            Else
                Return ""
            End If

        End Function

    End Class

    ''' <summary>
    ''' Class that handles opening and saving flat text files.
    ''' </summary>
    Public Class TPFlatFile
        Inherits TPSingleFile

        ''' <summary>
        ''' Stores the full path of the opened file.
        ''' </summary>
        Public sFilePath As String

        ''' <summary>
        ''' Opens a text file.
        ''' </summary>
        ''' <param name="eFileType">TPFile.FileType - can be FileType.DeviceSettings or FileType.Contexts, can also handle other flat text files</param>
        ''' <returns>string - the contents of the flat text file if it is read; nothing if reading fails, no file name is given or the user cancels the dialog box.</returns>
        Public Function Open(ByVal eFileType As TPFile.FileType) As String
            Dim sText As String
            ' Assigning the function name makes Nothing the result on every path that does not
            ' return explicitly.
            Open = Nothing

            Dim oDialog As New OpenFileDialog
            Dim eDialogResult As DialogResult

            oDialog.Filter = TPFile.GetDialogFilter(eFileType)
            oDialog.InitialDirectory = GetInitialDirectory(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation)

            eDialogResult = oDialog.ShowDialog()

            If eDialogResult <> DialogResult.Cancel Then ' If Cancel was not clicked
                If oDialog.FileName IsNot Nothing AndAlso oDialog.FileName <> "" Then 'And File Name was given
                    Try
                        ' Read the file
                        sFilePath = oDialog.FileName
                        sText = IO.File.ReadAllText(oDialog.FileName)
                    Catch ex As Exception
                        ' A failed read returns Nothing, but sFilePath still holds the chosen
                        ' file.
                        sText = Nothing
                    End Try
                Else ' No file name given
                    Return Nothing
                End If
            Else ' Cancel was clicked
                ' Cancel and failure both return Nothing; bUserCancelled lets callers tell them
                ' apart.
                bUserCancelled = True
                Return Nothing
            End If

            Return sText

        End Function

        ''' <summary>
        ''' Saves a flat text file.
        ''' </summary>
        ''' <param name="eFileType">TPFile.FileType - can be FileType.DeviceSettings or FileType.Contexts, can also handle other flat text files</param>
        ''' <param name="sText">String containing the contents to be saved</param>
        ''' <returns>Boolean - True if the file was successfully saved, false otherwise</returns>
        Public Function Save(ByVal eFileType As TPFile.FileType, ByVal sText As String) As Boolean

            Dim oDialog As New SaveFileDialog
            Dim eDialogResult As DialogResult

            oDialog.Filter = TPFile.GetDialogFilter(eFileType)
            oDialog.InitialDirectory = GetInitialDirectory(TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation)

            eDialogResult = oDialog.ShowDialog()

            If eDialogResult <> DialogResult.Cancel Then
                If oDialog.FileName IsNot Nothing AndAlso oDialog.FileName <> "" Then
                    Try
                        IO.File.WriteAllText(oDialog.FileName, sText)
                        ' A cancelled dialog, an empty name or a write error all leave the result
                        ' at False, the Boolean default.
                        Save = True
                    Catch ex As Exception
                        Save = False
                    End Try
                End If
            End If
        End Function

    End Class

    ''' <summary>
    ''' Class that handles opening and saving of participant lists.
    ''' </summary>
    Public Class TPPListFile
        Inherits TPSingleFile

        Private _ParticipantListSavePath As String

        ''' <summary>
        ''' Stores the full path of the opened or saved file.
        ''' </summary>
        Public Property ParticipantListSavePath As String
            Get
                Return _ParticipantListSavePath
            End Get
            Set(ByVal value As String)
                _ParticipantListSavePath = value
            End Set
        End Property

        ''' <summary>
        ''' Opens a participant list file.
        ''' </summary>
        ''' <returns>TPParticipantList - A participant list object if the file is read, null otherwise</returns>
        Public Function Open(Optional ByVal ExcludeBlankDeviceIDs As Boolean = True) As SyraTix.TPSessionLibrary.TPParticipantList
            Dim doc As New Xml.XmlDocument
            Dim lst As New SyraTix.TPSessionLibrary.TPParticipantList

            doc = MyBase.Open(TPFile.FileType.ParticipantList, ControlModule.m_sParticipantsDirectory, _ParticipantListSavePath)

            Try
                ' Any exception from Load, whatever its cause, yields Nothing.
                lst.Load(doc)
                lst.LongName = _ParticipantListSavePath
                Return lst
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Saves a participant list file.
        ''' </summary>
        ''' <param name="oPartList">TPParticipantList - The participant list object to save</param>
        ''' <param name="sFileName">string - the name of the file (minus the path) which is to be saved; a dated default name is used if it is empty</param>
        ''' <returns>boolean - true if the file is succesfully saved, false otherwise.</returns>
        Public Function Save(ByVal oPartList As SyraTix.TPSessionLibrary.TPParticipantList, Optional ByRef sFileName As String = "") As Boolean

            Dim doc As New Xml.XmlDocument
            doc = oPartList.Save 'Get xml file from the poll info

            If sFileName = "" Then
                ' Slashes and colons are replaced because they are not allowed in file names. The
                ' result depends on the current culture's short date and time formats. Because
                ' sFileName is ByRef, the caller receives the generated name.
                sFileName = "New List " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
            End If

            ' An empty document returns False without showing a dialog.
            If Not doc Is Nothing AndAlso doc.HasChildNodes Then 'If the document contains something
                Save = MyBase.Save(doc, TPFile.FileType.ParticipantList, ControlModule.m_sParticipantsDirectory, sFileName, _ParticipantListSavePath)
            Else
                Save = False
            End If

        End Function

        ''' <summary>
        ''' Saves a participant list file without displaying a save file dialog.
        ''' </summary>
        ''' <param name="oPartList">TPParticipantList - The participant list object to save</param>
        ''' <returns>Boolean - True if the save was successful, false otherwise</returns>
        Public Function SilentSave(ByVal oPartList As SyraTix.TPSessionLibrary.TPParticipantList) As Boolean

            Dim doc As New Xml.XmlDocument

            ' The path is set only by a previous Open or Save, or by the overload taking a path.
            ' Until then this returns False.
            If _ParticipantListSavePath Is Nothing OrElse _ParticipantListSavePath = "" Then Return False

            doc = oPartList.Save()

            If doc IsNot Nothing AndAlso doc.HasChildNodes Then
                Try
                    doc.Save(_ParticipantListSavePath)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Silently saves a participant list object to the filepath specified.
        ''' </summary>
        ''' <param name="oPartList">Participant list to be saved</param>
        ''' <param name="SavePath">Full save path for that file.</param>
        ''' <returns>Returns true if the save was succesful, false otherwise</returns>
        Public Function SilentSave(ByVal oPartList As SyraTix.TPSessionLibrary.TPParticipantList, ByVal SavePath As String) As Boolean
            Dim doc As New Xml.XmlDocument

            If File.Exists(SavePath) Then
                File.Delete(SavePath)
            End If

            doc = oPartList.Save

            If doc IsNot Nothing Then
                ' SavePath must contain a backslash, since the folder part is everything before
                ' the last one. The existing file has already been deleted when this check fails.
                If Directory.Exists(SavePath.Remove(SavePath.LastIndexOfAny("\/".ToCharArray))) Then
                    doc.Save(SavePath)
                    _ParticipantListSavePath = SavePath
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If

        End Function

    End Class

    ''' <summary>
    ''' Class that handles the opening and saving of a participant list template.
    ''' </summary>
    Public Class TPPListTemplateFile
        Inherits TPSingleFile

        Private _sTemplateSavePath As String

        ''' <summary>
        ''' Returns the path which the template was saved to.
        ''' </summary>
        ''' <value>string - Path of the template</value>
        ''' <returns>string - Path of the template file</returns>
        Public ReadOnly Property GetTemplateSavePath() As Object
            Get
                Return _sTemplateSavePath
            End Get
        End Property

        ''' <summary>
        ''' Opens a participant list template.
        ''' </summary>
        ''' <returns>The XML document for the template</returns>
        Public Function Open() As Xml.XmlDocument
            Dim Doc As New Xml.XmlDocument

            Doc = MyBase.Open(TPFile.FileType.PListTemplate, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation, _sTemplateSavePath)

            Return Doc

        End Function

        ''' <summary>
        ''' Opens a template file without showing the dialog if a path is specified
        ''' </summary>
        ''' <param name="sFilePath">Path of the file. If empty, will open the Dialog to let the user choose a path.</param>
        ''' <returns>XmlDocument - The Document containing the template</returns>
        Public Overloads Function SilentOpen(ByVal sFilePath As Object) As Xml.XmlDocument
            Return MyBase.SilentOpen(sFilePath)
        End Function

        ''' <summary>
        ''' Saves a participant list template.
        ''' </summary>
        ''' <param name="oDoc">XMLDocument containing the template</param>
        ''' <param name="sFileName">Default filename (without path)</param>
        ''' <returns>Boolean - True if the save was succesful, false otherwise</returns>
        Public Function Save(ByVal oDoc As XmlDocument, Optional ByVal sFileName As String = "") As Boolean

            Return MyBase.Save(oDoc, TPFile.FileType.PListTemplate, TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.FileLocation, sFileName, _sTemplateSavePath)

        End Function

        ''' <summary>
        ''' Saves a participant list template without opening a dialog, if a path is specified.
        ''' </summary>
        ''' <param name="oDoc">Xml Document containing the template</param>
        ''' <returns>Returns true if the save was succesful, false otherwise.</returns>
        Public Overloads Function SilentSave(ByVal oDoc As XmlDocument) As Boolean
            Return MyBase.SilentSave(oDoc)
        End Function

    End Class

    ''' <summary>
    ''' Class that handles the opening and saving of question list files.
    ''' </summary>
    Public Class TPQuestionFile
        Inherits TPFile

        Private _IsSessionFile As Boolean
        Private sWorkingDirectory As String

        ''' <summary>
        ''' Returns true if the file was marked as a session file.
        ''' </summary>
        ''' <value>Boolean</value>
        ''' <returns>Boolean</returns>
        Public ReadOnly Property IsSessionFile
            Get
                Return _IsSessionFile
            End Get
        End Property

        ''' <summary>
        ''' Constructor for the Question File class.
        ''' </summary>
        Public Sub New()

            sWorkingDirectory = ControlModule.m_sWorkingDirectory

        End Sub

        ''' <summary>
        ''' Opens a question list file.
        ''' </summary>
        ''' <param name="eFileType">TPFile.FileType - The file type used for the dialog filter</param>
        ''' <returns>TPSession - the loaded session (from a *.tpz session file or a question list file); null if the file fails to load or the dialog is cancelled.</returns>
        Public Overloads Function OpenFile(Optional ByVal eFileType As TPFile.FileType = TPFile.FileType.SessionAndQuestionList, Optional ByRef oCounts As SyraTix.TPSessionLibrary.QuestionTypeCounts = Nothing) As SyraTix.TPSessionLibrary.TPSession

            Dim oDialog As New OpenFileDialog
            Dim doc As New Xml.XmlDocument
            Dim eDialogResult As DialogResult

            oDialog.InitialDirectory = ControlModule.m_sSessionsDirectory
            oDialog.Filter = TPFile.GetDialogFilter(eFileType)

            eDialogResult = oDialog.ShowDialog()

            If eDialogResult <> DialogResult.Cancel Then ' If Cancel was not clicked

                ' This is an ordinal, case-sensitive suffix test. Any other name, including one
                ' ending in ".TPZ", is loaded as question list XML.
                If oDialog.FileName.EndsWith(".tpz") Then
                    Dim oSessFile As New TPSessionFile

                    If Not oSessFile Is Nothing Then
                        ' The archive is opened into TPTemp rather than Current Session, so the
                        ' running session is not disturbed.
                        Return oSessFile.SilentOpenSession(oDialog.FileName, False, oCounts)
                    Else
                        Return Nothing
                    End If

                Else

                    Try ' load the question list
                        doc.Load(oDialog.FileName)
                        ' The list keeps its file, so the editor saves back to it.
                        Dim oList As TPSessionLibrary.TPSession = TPSessionLibrary.TPSession.LoadQuestionList(doc, , oCounts)
                        If oList IsNot Nothing Then oList.FileName = oDialog.FileName
                        Return oList

                    Catch ex As Exception
                        Return Nothing
                    End Try
                End If

            Else ' Cancel was clicked
                bUserCancelled = True
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Saves a question list file.
        ''' </summary>
        ''' <param name="oDoc">XmlDocument - The document to save. It should be either of a two child structure (for saving a question and session list) or a one child structure (for saving a question list).</param>
        ''' <returns>Boolean - True if the save was succesful, false otherwise</returns>
        Public Function SaveFile(ByVal oDoc As Xml.XmlDocument) As Boolean

            Dim onefile As New TPSingleFile
            Dim Result As Boolean

            Try
                ' No default file name or previous path is supplied, so the dialog starts empty in
                ' the sessions folder.
                Result = onefile.Save(oDoc, TPFile.FileType.SessionAndQuestionList, ControlModule.m_sSessionsDirectory, "", "")
                Return Result
            Catch ex As Exception
                Return False
            End Try

        End Function

    End Class

    ''' <summary>
    ''' Class that handles the opening and saving of session files.
    ''' </summary>
    Public Class TPSessionFile
        Inherits TPFile

        Private sWorkingDir As String
        Public ErrorMessage As String = ""

        ''' <summary>
        ''' Constructor for the TPSession File class.
        ''' </summary>
        Public Sub New()
            sWorkingDir = ControlModule.m_sWorkingDirectory
        End Sub

        ''' <summary>
        ''' Opens a session file.
        ''' </summary>
        ''' <returns>TPSession - The newly loaded session object</returns>
        Public Function OpenSession(Optional ByVal IsCurrentSession As Boolean = True) As SyraTix.TPSessionLibrary.TPSession

            Dim OpenDialog As New OpenFileDialog
            Dim ResultBool As DialogResult

            OpenDialog.InitialDirectory = GetInitialDirectory(ControlModule.m_sSessionsDirectory)
            OpenDialog.Filter = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"

            ResultBool = OpenDialog.ShowDialog()

            If ResultBool <> DialogResult.Cancel Then
                Try
                    Return SilentOpenSession(OpenDialog.FileName, IsCurrentSession)
                Catch ex As Exception
                    Return Nothing
                End Try
            Else
                bUserCancelled = True
                Return Nothing
            End If

        End Function

        Public Function SilentOpenSession(ByVal FileName As String, Optional ByVal IsCurrentSession As Boolean = True, Optional ByVal oCounts As SyraTix.TPSessionLibrary.QuestionTypeCounts = Nothing) As TPSessionLibrary.TPSession
            Dim oSession As New SyraTix.TPSessionLibrary.TPSession
            Dim doc As XmlDocument
            Dim sPath As String

            If Not IO.File.Exists(FileName) Then
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("FileNotFound")
                Return Nothing
            End If

            sPath = SetFolderPath(IsCurrentSession)

            ' The target folder is emptied first so screenshots or XML left over from an earlier
            ' session cannot mix with the unzipped one. A plain file with the same name is removed
            ' too, so CreateDirectory below can succeed.
            If IO.Directory.Exists(sPath) Then
                IO.Directory.Delete(sPath, True)
            ElseIf IO.File.Exists(sPath) Then
                IO.File.Delete(sPath)
            End If

            IO.Directory.CreateDirectory(sPath)

            Try
                ' UnzipFile reports its own failures through ErrorMessage and returns Nothing;
                ' this catch only handles exceptions that escape it.
                doc = UnzipFile(FileName, sPath)
            Catch ex As Exception
                Console.WriteLine(ex)
                Return Nothing
            End Try

            Try
                oSession.Load(doc, oCounts)
            Catch ex As Exception
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("ReadSessionError")
                Return Nothing
            End Try

            ' Both names come from the archive path that was opened, not from the temporary
            ' folder.
            SetFileNames(oSession, FileName)

            Return oSession

        End Function

        ''' <summary>
        ''' Saves a session file.
        ''' </summary>
        ''' <returns>Boolean - True if the save was successful, false otherwise</returns>
        Public Function SaveSession(Optional ByVal IsCurrentSession As Boolean = True) As Boolean

            Dim oSaveDialog As New SaveFileDialog
            Dim bSaveSuccess As Boolean = False
            Dim eDialogResult As DialogResult

            oSaveDialog.InitialDirectory = GetInitialDirectory(ControlModule.m_sSessionsDirectory)
            ' The default name starts with the localized "New Session" text, followed by the date
            ' and time with separators made file-name-safe.
            oSaveDialog.FileName = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("NewSession") & " " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
            oSaveDialog.Filter = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"
            ' Ensures ".tpz" is appended when the user types a name without an extension.
            oSaveDialog.DefaultExt = ".tpz"

            eDialogResult = oSaveDialog.ShowDialog()

            If eDialogResult <> DialogResult.Cancel Then
                Try
                    bSaveSuccess = SilentSaveSession(oSaveDialog.FileName, IsCurrentSession, True)
                    Return bSaveSuccess
                Catch ex As Exception
                    Return False
                End Try
            Else ' Cancel was clicked
                Return False
            End If

        End Function

        Public Function SilentSaveSession(ByVal FileName As String, Optional ByVal IsCurrentSession As Boolean = True, Optional ByVal bOverwrite As Boolean = False) As Boolean
            Dim Dir As String

            Dir = SetFolderPath(IsCurrentSession)

            ' TPSession.xml is written by SaveBackupData. That call must come first with the same
            ' IsCurrentSession value, or there is nothing to zip.
            If Not IO.File.Exists(Dir & "\TPSession.xml") Then

                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("NoSessionData")
                Return False
            End If

            Try
                If Not ZipFile(Dir, FileName, bOverwrite) Then Return False
                ' With a CSV Format set, the results are saved beside the session in it too.
                If TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat <> TPSettings.TPApplicationSettings.CSVSaveFormat.None Then SaveCSVFile(FileName)
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Saves a backup copy of a session.
        ''' </summary>
        ''' <param name="oSession">TPSession - The session object to save</param>
        ''' <returns>Boolean - True if the save was successful, false otherwise</returns>
        Public Function SaveBackupData(ByVal oSession As TPSessionLibrary.TPSession, Optional ByVal IsCurrentSession As Boolean = True) As Boolean

            Dim doc As New Xml.XmlDocument
            Dim Dir As String

            Dir = SetFolderPath(IsCurrentSession)

            If Not IO.Directory.Exists(Dir) Then
                Try
                    IO.Directory.CreateDirectory(Dir) ' Create the temporary Directory
                Catch ex As Exception
                    Return False
                End Try
            End If

            ' The old XML is removed before writing, so if saving fails no stale session is left
            ' to be zipped. SilentSaveSession then reports NoSessionData instead.
            If IO.File.Exists(Dir & "\TPSession.xml") Then
                IO.File.Delete(Dir & "\TPSession.xml")
            End If

            Try
                doc = oSession.Save()
            Catch ex As Exception
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("WriteSessionError")
                Return False
            End Try

            Try
                doc.Save(Dir & "\TPSession.xml")
            Catch ex As Exception
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("XMLSaveError")
                Return False
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Saves a text file with result data. Defaults to the same name and folder as the session, unless a copy of the file already exists; in which case coincides with the default overwrite behavior.
        ''' </summary>
        ''' <param name="SessionFileName">string - full path for the session file from which this CSV file is to be derived.</param>
        Public Sub SaveCSVFile(ByVal SessionFileName As String)

            Dim sCSVFile As String = ""
            Dim sFilePath As String = ""
            Dim sFileName As String = ""

            ' Splits the full path into its folder and file name. For example, "C:\Data\Quiz.tpz"
            ' gives the folder "C:\Data\" and the name "Quiz.tpz", which becomes "Quiz.txt".
            sFilePath = SessionFileName.Remove(SessionFileName.LastIndexOfAny("\/".ToCharArray) + 1)
            sFileName = SessionFileName.Substring(SessionFileName.LastIndexOfAny("\/".ToCharArray) + 1)
            ' Removes four characters starting at the last dot, so this assumes a three-letter
            ' extension such as ".tpz". A name without a dot makes Remove throw.
            sFileName = sFileName.Remove(sFileName.LastIndexOf("."), 4)
            sFileName = sFileName & ".txt"

            ' The localized "Copy of" prefix is added again and again until the name is unused, so
            ' an existing export is never overwritten.
            While IO.File.Exists(sFilePath & sFileName) = True
                sFileName = Globalization.TPLanguage.DISPLAYTEXT("CopyOf") & " " & sFileName
            End While

            ' The session name written at the head of the export is the final file name without
            ' ".txt", so it includes any "Copy of" prefixes.
            sCSVFile = GetCSVFormat(sFileName.Remove(sFileName.LastIndexOf("."), 4))

            IO.File.WriteAllText(sFilePath & sFileName, sCSVFile)

        End Sub

        ''' <summary>
        ''' Returns the session data as a string, formatted according to the current user-specifed CSV export settings.
        ''' </summary>
        ''' <param name="SessionName">string - the name of the session, placed at the head of the generated string</param>
        ''' <returns>string - a string in comma-separated values format, based on the current user-specifed export settings, containing the results data from ControlModule.m_oSession.</returns>
        Private Function GetCSVFormat(ByVal SessionName As String) As String

            Dim oPartic As SyraTix.TPSessionLibrary.TPParticipant
            Dim sCSV As New Text.StringBuilder
            Dim oSession As New SyraTix.TPSessionLibrary.TPSession
            Dim bMissingMember As Boolean = False

            oSession = ControlModule.m_oSession

            ' With no current session, or with an undefined format, the result is an empty string,
            ' and SaveCSVFile still writes an empty file.
            If Not oSession Is Nothing Then
                Select Case SyraTix.TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.CSVFormat
                    Case SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.Blackboard
                        ' Only the Blackboard format quotes its values; the WebCT and Sakai rows
                        ' below are written unquoted.
                        sCSV.AppendLine("""Username"",""" & SessionName & """")
                        For Each oPartic In oSession.ParticipantList.Participants
                            If oPartic.Header("Blackboard User ID") <> "" Then
                                sCSV.AppendLine("""" & oPartic.Header("Blackboard User ID") & """,""" & oPartic.Score & """")
                            Else
                                ' Participants without the required ID are left out of the export.
                                ' A single warning is shown after the loop, however many are
                                ' missing.
                                bMissingMember = True
                            End If
                        Next oPartic
                    Case SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.WebCT
                        sCSV.AppendLine("User ID," & SessionName)
                        For Each oPartic In oSession.ParticipantList.Participants
                            If oPartic.Header("WebCT ID") <> "" Then
                                sCSV.AppendLine(oPartic.Header("WebCT ID") & "," & oPartic.Score)
                            Else
                                bMissingMember = True
                            End If
                        Next oPartic
                    Case SyraTix.TPSettings.TPApplicationSettings.CSVSaveFormat.Sakai
                        sCSV.AppendLine("Student ID," & SessionName)
                        For Each oPartic In oSession.ParticipantList.Participants
                            ' Sakai exports identify participants by device ID rather than by a
                            ' header field.
                            If oPartic.DeviceID <> "" Then
                                sCSV.AppendLine(oPartic.DeviceID & "," & oPartic.Score)
                            Else
                                bMissingMember = True
                            End If
                        Next oPartic
                    Case Else
                        Return "" 'Exit if format is not defined
                End Select

                If bMissingMember Then
                    MessageBox.Show(Globalization.TPLanguage.DISPLAYTEXT("MissingLMSID"), "DraleZa AnyWhere")
                End If
            End If

            Return sCSV.ToString

        End Function

        Private Function UnzipFile(ByVal FileToUnzip As String, ByVal Destination As String) As XmlDocument

            Dim zip As New Chilkat.[Zip]()
            Dim sessionDoc As New XmlDocument

            zip.UnlockComponent("CHILKAT_UNLOCK_CODE")

            Try
                zip.OpenZip(FileToUnzip)
                ' Every entry is checked before Extract runs, so nothing is written to Destination
                ' when any entry would land outside it.
                If Not EntriesStayInside(zip, Destination) Then
                    zip.CloseZip()
                    ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("ZipError")
                    Return Nothing
                End If
                zip.Extract(Destination)
            Catch ex As Exception
                zip.CloseZip()
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("ZipError")
                Return Nothing
            End Try

            Try
                ' The archive must hold TPSession.xml at its top level, since it is loaded
                ' straight from the extraction root.
                sessionDoc.Load(Destination & "\TPSession.xml")
            Catch ex As Exception
                zip.CloseZip()
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("XMLLoadError")
                Return Nothing
            End Try

            If sessionDoc Is Nothing Then
                zip.CloseZip()
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("NoSessionData")
                Return Nothing
            End If

            zip.CloseZip()
            Return sessionDoc

        End Function

        Private Function EntriesStayInside(ByVal zip As Chilkat.[Zip], ByVal Destination As String) As Boolean

            ' The base path is normalized and given exactly one trailing separator, so StartsWith
            ' cannot accept a sibling folder whose name merely begins the same. For example, with
            ' base "C:\Work\Current Session\", an entry "..\x.xml" resolves to "C:\Work\x.xml" and
            ' is rejected, and so would a path under "C:\Work\Current Session2\".
            Dim sBase As String = Path.GetFullPath(Destination).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) & Path.DirectorySeparatorChar

            For i As Integer = 0 To zip.NumEntries - 1
                Dim entry As Chilkat.ZipEntry = zip.GetEntryByIndex(i)
                ' Entries that come back as Nothing are skipped rather than treated as escaping.
                If entry Is Nothing Then Continue For
                Dim sTarget As String = Path.GetFullPath(Path.Combine(sBase, entry.FileName))
                ' The comparison ignores case because Windows paths are case-insensitive. Any
                ' single entry that resolves outside the base rejects the whole archive.
                If Not sTarget.StartsWith(sBase, StringComparison.OrdinalIgnoreCase) Then
                    Return False
                End If
            Next

            Return True

        End Function

        ''' <summary>
        ''' This function attempts to zip the data from the input directory into a *.tpz file and writes
        ''' it to the specified destination.
        ''' </summary>
        ''' <param name="FolderToZip">Folder containing the files to zip. Specify the file as 'folder\filename.ext', do not specify the path if the file is in the current directory.</param>
        ''' <param name="Destination">Destination file name and path. Specify the file as 'Folder\FileName.tpz'.</param>
        ''' <param name="bOverwrite">If the option is true, the file specified in the destination is replaced with the file being saved.</param>
        Private Function ZipFile(ByVal FolderToZip As String, ByVal Destination As String, Optional ByVal bOverwrite As Boolean = False) As Boolean

            Dim TempPath As String
            Dim zip As New Chilkat.[Zip]()

            ' The archive is built under a GUID name in the working directory and copied
            ' afterwards, so an existing destination is not touched until the new archive has been
            ' written completely.
            TempPath = sWorkingDir & "\" & Guid.NewGuid.ToString & ".zip"

            zip.UnlockComponent("CHILKAT_UNLOCK_CODE")

            Try
                zip.NewZip(TempPath)
                ' True includes subfolders, so the Screenshots folder is packed along with
                ' TPSession.xml.
                zip.AppendFiles(FolderToZip, True)
                zip.WriteZipAndClose()

            Catch ex As Exception
                zip.CloseZip()
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("ZipError")
                Return False
            End Try

            'Overwrite any existing file
            Try
                ' Without bOverwrite, File.Copy throws when Destination exists, and the method
                ' returns False. SaveSession always passes True because the save dialog has
                ' already confirmed the target.
                If bOverwrite AndAlso IO.File.Exists(Destination) Then
                    'Delete the file if it exists (prevents exception from being thrown when trying to copy)
                    File.Delete(Destination)
                End If
                IO.File.Copy(TempPath, Destination)
                IO.File.Delete(TempPath)
                zip.CloseZip()
            Catch ex As Exception
                zip.CloseZip()
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("WriteSessionError")
                Return False
            End Try

            Return True

        End Function

        Private Sub SetFileNames(ByRef oSession As SyraTix.TPSessionLibrary.TPSession, ByVal sFileName As String)
            oSession.LongFileName = sFileName
            ' The short name is everything after the last backslash. For example,
            ' "C:\Data\Quiz.tpz" gives "Quiz.tpz".
            oSession.ShortFileName = sFileName.Substring(sFileName.LastIndexOfAny("\/".ToCharArray) + 1)
        End Sub

        Private Function SetFolderPath(ByVal IsCurrentSession As Boolean) As String

            If IsCurrentSession Then
                ' The two folders let a second session be opened into TPTemp without disturbing
                ' the files of the current session.
                Return sWorkingDir & "\" & "Current Session"
            Else
                Return sWorkingDir & "\" & "TPTemp"
            End If

        End Function

        ''' <summary>
        ''' Writes a bitmap to the screenshots subfolder with the specified file name, as a jPeg (*.jpg) file.
        ''' </summary>
        ''' <param name="Bmp">Bitmap - the image to write to file.</param>
        ''' <param name="FileName">String - the name to use for the file: no extension required; the name is upper-cased, dashes are removed and the .jpg extension is appended.</param>
        ''' <returns>boolean - true if succesfully written to file; false if any failure occured.</returns>
        Public Function AddScreenshot(ByVal Bmp As Bitmap, ByVal FileName As String, Optional ByVal OverwriteFile As Boolean = True, Optional ByVal IsCurrentSession As Boolean = True) As Boolean

            Dim sessionPath As String
            sessionPath = SetFolderPath(IsCurrentSession)

            ' Dashes are removed and the name is upper-cased before the extension is added. For
            ' example, "ab-12" becomes "AB12.jpg".
            FileName = FileName.ToUpper.Replace("-", "") & ".jpg"

            If Not Directory.Exists(sessionPath & "\Screenshots") Then
                Directory.CreateDirectory(sessionPath & "\Screenshots")
            End If

            Try
                ' With the same name, an earlier screenshot is replaced.
                ' The image library doesn't map "\" as the file functions do, so the path takes this
                ' system's separator.
                Bmp.Save((sessionPath & "\Screenshots\" & FileName).Replace("\", Path.DirectorySeparatorChar), Imaging.ImageFormat.Jpeg)
            Catch ex As Exception
                Return False
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Returns a list of screenshots.
        ''' </summary>
        ''' <returns>List of Strings - The file path for each screenshot.</returns>
        Public Function GetScreenshots(Optional ByVal IsCurrentSession As Boolean = True) As List(Of String)

            Dim sessionPath As String
            Dim returnList As New List(Of String)
            Dim bmp As String
            sessionPath = SetFolderPath(IsCurrentSession)

            If Directory.Exists(sessionPath & "\Screenshots") Then
                ' Every file in the folder is returned, not only the .jpg files written by
                ' AddScreenshot.
                For Each bmp In Directory.GetFiles(sessionPath & "\Screenshots")
                    returnList.Add(bmp)
                Next
            Else
                ' A missing folder returns Nothing rather than an empty list, and sets
                ' ErrorMessage.
                ErrorMessage = SyraTix.Globalization.TPLanguage.DISPLAYTEXT("NoScreenshots")
                Return Nothing
            End If

            Return returnList

        End Function

    End Class

End Namespace
