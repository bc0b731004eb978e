Imports System.Windows.Forms
Imports System.IO
Imports System.Xml
Imports Chilkat
Imports System.Drawing
Imports SyraTix.Globalization
Namespace TPFileHandler
Public Class TPBundledFile
    Inherits TPFile

    ''' <summary>
    ''' Root folder for every path this class builds. Sessions live in its "Current Session"
    ''' subfolder and opened bundles in "TPTempExtract". It stays "" when the constructor gets
    ''' Nothing or "".
    ''' </summary>
    Public WorkingDirectory As String = ""
    ''' <summary>
    ''' Full paths of the bundled files other than TPSession.xml. It is filled by PopulateFileList
    ''' and the AddFile overloads, and read by GetFilesByType and ClearWorkingDirectory.
    ''' PopulateFileList appends without clearing, so opening a second bundle adds to the first
    ''' bundle's entries.
    ''' </summary>
    Public oFiles As New List(Of String)
    ''' <summary>
    ''' File-name part of the last path passed to SetFileNames; LongFileName holds the full path.
    ''' </summary>
    Public ShortFileName As String
    Public LongFileName As String
    Public m_bUserCancel As Boolean = False

    ''' <summary>
    ''' Makes sure the working folder exists before anything uses it. A failure to create it is
    ''' shown in a message box, and WorkingDirectory is still set to the given path.
    ''' </summary>
    Public Sub New(ByVal sWorkingDirectory As String)
        If sWorkingDirectory IsNot Nothing AndAlso sWorkingDirectory <> "" Then
            If Not Directory.Exists(sWorkingDirectory) Then
                Try
                    Directory.CreateDirectory(sWorkingDirectory)
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
            WorkingDirectory = sWorkingDirectory
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a bundle, records its names and unpacks it through UnzipFile, returning
    ''' the parsed sXMLFileToReturn from the extracted contents. It returns Nothing on cancel, on an
    ''' empty choice or when UnzipFile fails; only a cancel sets the UserCancelled flag.
    ''' </summary>
    Public Function Open(ByVal eFileType As TPFile.FileType, Optional ByVal sInitialDirectory As String = "", Optional ByVal sFileName As String = "", Optional ByVal sXMLFileToReturn As String = "TPSession.xml", Optional ByVal bCurrentSession As Boolean = False) As XmlDocument
        Dim oXml As XmlDocument = New XmlDocument
        Dim oDialog As OpenFileDialog = New OpenFileDialog()
        Dim brs As DialogResult = New DialogResult
        oDialog.Filter = TPFile.GetDialogFilter(eFileType)
        ' An empty sInitialDirectory falls back to the application path through
        ' GetInitialDirectory.
        oDialog.InitialDirectory = GetInitialDirectory(sInitialDirectory)
        oDialog.FileName = sFileName
        brs = oDialog.ShowDialog

        If brs <> DialogResult.Cancel Then
            If oDialog.FileName IsNot Nothing AndAlso oDialog.FileName <> "" Then
                ' Names are recorded before unpacking, so ShortFileName and LongFileName point at
                ' the chosen file even when the unzip then fails.
                SetFileNames(oDialog.FileName)
                Return UnzipFile(oDialog.FileName, sXMLFileToReturn, bCurrentSession)
            Else
                Return Nothing
            End If
        Else
            bUserCancelled = True
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Unpacks a bundle into a freshly emptied folder and loads one XML file from it. An ordinary
    ''' open uses WorkingDirectory\TPTempExtract; with bIsCurrentSession it uses
    ''' WorkingDirectory\Current Session, replacing the session being edited. Any exception returns
    ''' Nothing. For an ordinary open the extract folder is then deleted, while the Current Session
    ''' folder is left as far as extraction got.
    ''' </summary>
    Public Function UnzipFile(ByVal sFileToUnzip As String, ByVal sXMLToReturn As String, Optional ByVal bIsCurrentSession As Boolean = False) As XmlDocument
        Dim oZip As New Zip()
        Dim oReturnXml As New XmlDocument

        Dim sTPSessionPath As String
        ' Deleting the target folder first keeps files from an earlier bundle from mixing with the
        ' new one.
        If Not bIsCurrentSession Then
            If Directory.Exists(WorkingDirectory & "\TPTempExtract") Then
                Directory.Delete(WorkingDirectory & "\TPTempExtract", True)
            End If
            Directory.CreateDirectory(WorkingDirectory & "\TPTempExtract")
            sTPSessionPath = WorkingDirectory & "\TPTempExtract"
        Else
            If Directory.Exists(WorkingDirectory & "\Current Session") Then
                Directory.Delete(WorkingDirectory & "\Current Session", True)
            End If
            Directory.CreateDirectory(WorkingDirectory & "\Current Session")
            sTPSessionPath = WorkingDirectory & "\Current Session"
        End If


        Try
            If sTPSessionPath IsNot Nothing AndAlso sTPSessionPath <> "" AndAlso Directory.Exists(sTPSessionPath) Then
                oZip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
                oZip.OpenZip(sFileToUnzip)
                oZip.Extract(sTPSessionPath)
                ' Runs after the main extraction, so oFiles receives the paths the files now have
                ' under sTPSessionPath.
                PopulateFileList(oZip, sTPSessionPath)
                ' With an empty name the returned XmlDocument is empty rather than Nothing. A
                ' missing named file raises in Load and ends in the Catch below.
                If sXMLToReturn <> "" Then
                    oReturnXml.Load(sTPSessionPath & "\" & sXMLToReturn)
                End If
                oZip.CloseZip()
                oZip = Nothing
                Return oReturnXml
            Else
                Return Nothing
            End If
        Catch ex As Exception
            oZip.CloseZip()
            oZip = Nothing
            If Not bIsCurrentSession Then
                Directory.Delete(sTPSessionPath, True)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Unpacks a QTI zip straight into WorkingDirectory, returning True on success and False on any
    ''' exception. The whole WorkingDirectory, including any Current Session folder beneath it, is
    ''' deleted first, and oFiles is not updated.
    ''' </summary>
    Public Function UnzipQTI(ByVal sFileToUnzip As String) As Boolean
        Dim oZip As New Zip()
        Dim oReturnXml As New XmlDocument
        If Directory.Exists(WorkingDirectory) Then
            Directory.Delete(WorkingDirectory, True)
        End If
        Directory.CreateDirectory(WorkingDirectory)
        Dim sTPSessionPath As String = WorkingDirectory
        Try
            If sTPSessionPath IsNot Nothing AndAlso sTPSessionPath <> "" AndAlso Directory.Exists(sTPSessionPath) Then
                oZip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
                oZip.OpenZip(sFileToUnzip)
                oZip.Extract(sTPSessionPath)
                oZip.CloseZip()
                oZip = Nothing
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            oZip.CloseZip()
            oZip = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Splits on the last backslash or slash. For example, "C:\Data\quiz.tpz" gives ShortFileName
    ''' "quiz.tpz". A path with no separator gives index -1, so the whole string is kept.
    ''' </summary>
    Public Sub SetFileNames(ByVal sFilePath As String)
        LongFileName = sFilePath
        ShortFileName = sFilePath.Substring(sFilePath.LastIndexOfAny("\/".ToCharArray) + 1)
    End Sub

    ''' <summary>
    ''' Asks for a target file and bundles the session into it through ZipFile. sFullPath receives
    ''' the chosen path only when the zip was written. A cancel, an empty name or a failed ZipFile
    ''' returns False and leaves sFullPath unchanged.
    ''' </summary>
    Public Function Save(ByVal eType As TPFile.FileType, ByRef sFullPath As String, Optional ByVal sFileName As String = "", Optional ByVal sInitialDirectory As String = "", Optional ByVal bIsCurrentSession As Boolean = False) As Boolean
        Dim oSave As New SaveFileDialog()
        Dim bDR As New DialogResult
        oSave.Filter = TPFile.GetDialogFilter(eType)
        oSave.InitialDirectory = GetInitialDirectory(sInitialDirectory)
        oSave.FileName = sFileName
        bDR = oSave.ShowDialog()

        ' AndAlso short-circuits, so ZipFile runs only after a non-cancel result and a non-empty
        ' name.
        Dim bSaved As Boolean = bDR <> Windows.Forms.DialogResult.Cancel AndAlso (oSave.FileName IsNot Nothing AndAlso oSave.FileName <> "" AndAlso ZipFile(oSave.FileName, bIsCurrentSession))
        If bSaved Then
            sFullPath = oSave.FileName
        End If
        Return bSaved
    End Function

    ''' <summary>
    ''' Bundles TPSession.xml with the other top-level files and the Screenshots and Images folders
    ''' of the session folder into sFileName. Everything is first copied into the session folder's
    ''' TPTempDir, which is zipped into TPTemp.zip, copied over sFileName and then deleted. The
    ''' function returns False when TPSession.xml is missing or any step throws. On the exception
    ''' path the temporary zip and folder are removed; on success TPTempDir stays until the next
    ''' call clears it.
    ''' </summary>
    Public Function ZipFile(ByVal sFileName As String, Optional ByVal bCurrentSession As Boolean = False) As Boolean
        Dim oZip As New Zip()
        Dim sTPSessionPath As String
        ' bCurrentSession picks WorkingDirectory\Current Session; otherwise files are taken from
        ' WorkingDirectory itself.
        If bCurrentSession Then
            sTPSessionPath = WorkingDirectory & "\Current Session"
        Else
            sTPSessionPath = WorkingDirectory
        End If
        Dim sFile, sDir As String
        Try
            oZip.UnlockComponent("YOUR_CHILKAT_UNLOCK_CODE")
            'Create "Temp" Folder and copy everything (including the XML config file) into it.  It will be zipped as a unit.
            If Directory.Exists(sTPSessionPath & "\TPTempDir") Then
                Directory.Delete(sTPSessionPath & "\TPTempDir", True)
            End If
            Directory.CreateDirectory(sTPSessionPath & "\TPTempDir")

            ' TPSession.xml is mandatory; without it nothing is zipped.
            If File.Exists(sTPSessionPath & "\TPSession.xml") Then
                File.Copy(sTPSessionPath & "\TPSession.xml", sTPSessionPath & "\TPTempDir\TPSession.xml")
            Else
                Return False
            End If

            'Copy the other files to be bundled to the temp directory
            For Each sFile In Directory.GetFiles(sTPSessionPath)
                ' TPSession.xml was already copied above, so it is skipped here; a second
                ' File.Copy to the same target would throw.
                If sFile <> sTPSessionPath & "\TPSession.xml" Then
                    If Not sFile.Contains("\Screenshots\") Then
                        If File.Exists(sFile) Then
                            ' Unlike SetFileNames, this keeps the leading separator. For example,
                            ' "C:\W\notes.doc" yields "\notes.doc", and the copy lands at
                            ' "C:\W\TPTempDir\notes.doc".
                            Dim sShortFileName As String = sFile.Substring(sFile.LastIndexOfAny("\/".ToCharArray))
                            File.Copy(sFile, sTPSessionPath & "\TPTempDir" & sShortFileName)
                        End If
                    Else
                        If Directory.Exists(sTPSessionPath & "\Screenshots") AndAlso Not Directory.Exists(sTPSessionPath & "\TPTempDir\Screenshots") Then
                            Directory.Move(sTPSessionPath & "\Screenshots", sTPSessionPath & "\TPTempDir")
                        End If
                    End If
                End If

            Next
            For Each sDir In Directory.GetDirectories(sTPSessionPath)
                ' Screenshots is copied only when neither a folder nor a file of that name is
                ' already in TPTempDir, so an earlier move is not repeated. Images is copied
                ' whenever it exists.
                If sDir = sTPSessionPath + "\Screenshots" AndAlso Not Directory.Exists(sTPSessionPath + "\TPTempDir\Screenshots") AndAlso Not File.Exists(sTPSessionPath + "\TPTempDir\Screenshots") Then
                    My.Computer.FileSystem.CopyDirectory(sTPSessionPath + "\Screenshots", sTPSessionPath + "\TPTempDir\Screenshots")
                ElseIf sDir = sTPSessionPath + "\Images" Then
                    My.Computer.FileSystem.CopyDirectory(sTPSessionPath + "\Images", sTPSessionPath + "\TPTempDir\Images")
                End If
            Next

            'Add files to Zipobject and write file
            If Directory.Exists(sTPSessionPath) Then
                oZip.NewZip(sTPSessionPath & "\TPTemp.zip")
                ' True makes AppendFiles recurse, so the Screenshots and Images subfolders go into
                ' the archive along with the files.
                oZip.AppendFiles(sTPSessionPath & "\TPTempDir", True)
                oZip.WriteZipAndClose()

                ' The archive is built inside the session folder and then copied with overwrite,
                ' so an existing target is replaced only once the zip is complete.
                File.Copy(sTPSessionPath & "\TPTemp.zip", sFileName, True)
                File.Delete(sTPSessionPath & "\TPTemp.zip")

                oZip.CloseZip()
                oZip = Nothing
                Return True
            End If
        Catch ex As Exception
            oZip.CloseZip()
            oZip = Nothing
            If File.Exists(sTPSessionPath & "\TPTemp.zip") Then
                File.Delete(sTPSessionPath & "\TPTemp.zip")
            End If
            If Directory.Exists(sTPSessionPath & "\TPTempDir") Then
                Directory.Delete(sTPSessionPath & "\TPTempDir", True)
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Lists the bundle's contents by extracting the zip a second time into sDirectory\TPTemp and
    ''' mapping each extracted name back to sDirectory, where the first extraction put it. For
    ''' example, sDirectory\TPTemp\Images\logo.png is added as sDirectory\Images\logo.png. Top-level
    ''' TPSession.xml is left out, and only the top level, Images and Screenshots are scanned.
    ''' TPTemp is deleted afterwards. False means an exception occurred, possibly after some entries
    ''' were added.
    ''' </summary>
    Private Function PopulateFileList(ByVal oZip As Zip, ByVal sDirectory As String) As Boolean
        Dim sFile As String
        ' An existing TPTemp is emptied so that stale files cannot be listed.
        If Directory.Exists(sDirectory + "\TPTemp") Then
            For Each sFile In Directory.GetFiles(sDirectory + "\TPTemp")
                File.Delete(sFile)
            Next
            For Each sFile In Directory.GetDirectories(sDirectory + "\TPTemp")
                Directory.Delete(sFile, True)
            Next
        Else
            Directory.CreateDirectory(sDirectory + "\TPTemp")
        End If
        Try
            oZip.Extract(sDirectory + "\TPTemp")
            For Each sFile In Directory.GetFiles(sDirectory + "\TPTemp")
                If sFile <> sDirectory + "\TPTemp\TPSession.xml" Then
                    oFiles.Add(sDirectory + "\" + sFile.Substring(sFile.LastIndexOfAny("\/".ToCharArray) + 1))
                End If
            Next
            If Directory.Exists(sDirectory + "\TPTemp\Images") Then
                For Each sFile In Directory.GetFiles(sDirectory + "\TPTemp\Images")
                    oFiles.Add(sDirectory + "\Images\" + sFile.Substring(sFile.LastIndexOfAny("\/".ToCharArray) + 1))
                Next
            End If
            If Directory.Exists(sDirectory + "\TPTemp\Screenshots") Then
                For Each sFile In Directory.GetFiles(sDirectory + "\TPTemp\Screenshots")
                    oFiles.Add(sDirectory + "\Screenshots\" + sFile.Substring(sFile.LastIndexOfAny("\/".ToCharArray) + 1))
                Next
            End If
            Directory.Delete(sDirectory + "\TPTemp", True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies a file into WorkingDirectory\Current Session under its own file name and registers it
    ''' in oFiles. An existing file of that name is deleted first when bReplaceExisting is set;
    ''' otherwise False is returned with nothing changed. A Nothing path also returns False.
    ''' </summary>
    Public Function AddFile(ByVal sFileToAdd As String, ByVal bReplaceExisting As Boolean) As Boolean
        If sFileToAdd IsNot Nothing Then
            Dim sFileName As String = sFileToAdd.Substring(sFileToAdd.LastIndexOfAny("\/".ToCharArray) + 1)
            If File.Exists(WorkingDirectory + "\Current Session\" + sFileName) Then
                If bReplaceExisting Then
                    File.Delete(WorkingDirectory + "\Current Session\" + sFileName)
                Else
                    Return False
                End If
            End If
            ' TPSession.xml is never listed, and a path already listed is not added twice.
            If sFileName <> "TPSession.xml" AndAlso Not oFiles.Contains(WorkingDirectory + "\Current Session\" + sFileName) Then
                oFiles.Add(WorkingDirectory & "\Current Session\" & sFileName)
            End If
            File.Copy(sFileToAdd, WorkingDirectory + "\Current Session\" + sFileName)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Saves a bitmap as a JPEG in Current Session\Screenshots, creating that folder when needed.
    ''' The name is normalised first: "shot-01.bmp" loses ".bmp", gains ".jpg", then loses its
    ''' hyphens and is upper-cased, giving "SHOT01.JPG". It returns False for a Nothing bitmap, for
    ''' an existing file when bReplaceExisting is False, or when saving throws.
    ''' </summary>
    Public Function AddFile(ByVal oBmp As Bitmap, ByVal sFileName As String, Optional ByVal bReplaceExisting As Boolean = True) As Boolean
        If oBmp Is Nothing Then
            Return False
        End If
        If sFileName.EndsWith(".bmp") Then
            sFileName = sFileName.Remove(sFileName.LastIndexOf("."))
        End If

        If Not sFileName.EndsWith(".jpg") Then
            sFileName += ".jpg"
        End If

        If sFileName IsNot Nothing AndAlso sFileName <> "" Then
            sFileName = sFileName.Replace("-", "").ToUpper
            If Not Directory.Exists(WorkingDirectory + "\Current Session\Screenshots") Then
                Directory.CreateDirectory(WorkingDirectory + "\Current Session\Screenshots")
            End If
            If File.Exists(WorkingDirectory + "\Current Session\Screenshots\" + sFileName) Then
                If bReplaceExisting Then
                    File.Delete(WorkingDirectory + "\Current Session\Screenshots\" + sFileName)
                Else
                    Return False
                End If
            End If
            If sFileName <> "TPSession.xml" AndAlso Not oFiles.Contains(WorkingDirectory + "\Current Session\Screenshots\" + sFileName) Then
                oFiles.Add(WorkingDirectory + "\Current Session\Screenshots\" + sFileName)
            End If
            Try
                oBmp.Save(WorkingDirectory + "\Current Session\Screenshots\" + sFileName, System.Drawing.Imaging.ImageFormat.Jpeg)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Saves an XML document into Current Session under sFileName and registers it in oFiles, with
    ''' the same replace rule as the other overloads. A Nothing document, or one without child
    ''' nodes, is not saved, and the function returns its default, False.
    ''' </summary>
    Public Function AddFile(ByVal oDoc As XmlDocument, ByVal sFileName As String, ByVal bReplaceExisting As Boolean) As Boolean
        Try
            If oDoc IsNot Nothing AndAlso oDoc.HasChildNodes Then
                If File.Exists(WorkingDirectory & "\Current Session\" & sFileName) Then
                    If bReplaceExisting Then
                        File.Delete(WorkingDirectory + "\Current Session\" + sFileName)
                    Else
                        Return False
                    End If
                End If
                If sFileName <> "TPSession.xml" AndAlso Not oFiles.Contains(WorkingDirectory + "\Current Session\" + sFileName) Then
                    oFiles.Add(WorkingDirectory + "\Current Session\" + sFileName)
                End If
                oDoc.Save(WorkingDirectory + "\Current Session\" + sFileName)
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes a listed file from disk and from oFiles, returning False when the computed path is
    ''' not in the list.
    ''' </summary>
    Private Function RemoveFile(ByVal sFileName As String) As Boolean
        If Not sFileName.EndsWith(".jpg") Then
            If oFiles.Contains(WorkingDirectory & "\Current Session\Screenshots\" & sFileName) Then
                File.Delete(WorkingDirectory & "\Current Session\Screenshots\" & sFileName)
                oFiles.Remove(WorkingDirectory & "\Current Session\Screenshots\" & sFileName)
                Return True
            Else
                Return False
            End If
        Else
            If oFiles.Contains(WorkingDirectory & "\" & sFileName) Then
                File.Delete(WorkingDirectory & "\" & sFileName)
                oFiles.Remove(WorkingDirectory & "\" & sFileName)
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Deletes each file listed in oFiles, then the Images and Screenshots folders and
    ''' TPSession.xml directly under WorkingDirectory. Each folder is removed only when some listed
    ''' path contained that segment. oFiles is set to Nothing afterwards, so a repeated call returns
    ''' False.
    ''' </summary>
    Public Function ClearWorkingDirectory() As Boolean
        Dim bImages As Boolean = False
        Dim bScreenshots As Boolean = False
        If oFiles IsNot Nothing Then
            Dim sFile As String
            For Each sFile In oFiles
                If sFile.Contains("\Images\") Then
                    bImages = True
                End If
                If sFile.Contains("\Screenshots\") Then
                    bScreenshots = True
                End If
                If File.Exists(sFile) Then
                    File.Delete(sFile)
                End If
            Next
            If bImages AndAlso Directory.Exists(WorkingDirectory & "\Images") Then
                Directory.Delete(WorkingDirectory & "\Images", True)
            End If
            If bScreenshots AndAlso Directory.Exists(WorkingDirectory & "\Screenshots") Then
                Directory.Delete(WorkingDirectory & "\Screenshots", True)
            End If
            If File.Exists(WorkingDirectory & "\TPSession.xml") Then
                File.Delete(WorkingDirectory & "\TPSession.xml")
            End If
            oFiles = Nothing
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetFilesByType(ByVal eFileType As AdditionalFileTypes) As List(Of String)
        Dim oList As New List(Of String)
        Select Case eFileType
            Case AdditionalFileTypes.Screenshot
                Dim sFile As String
                For Each sFile In oFiles
                    ' Extensions are compared after ToUpper, so ".jpg" and ".JPG" both match. An
                    ' eFileType with no case returns the empty list.
                    If sFile.ToUpper.EndsWith(".JPG") Then
                        oList.Add(sFile)
                    End If
                Next
            Case AdditionalFileTypes.PPT
                Dim sFile As String
                For Each sFile In oFiles
                    ' Or evaluates both tests, and a file matching either extension is added once.
                    If sFile.ToUpper.EndsWith(".PPT") Or sFile.ToUpper.EndsWith(".PPTX") Then
                        oList.Add(sFile)
                    End If
                Next
            Case AdditionalFileTypes.WordDoc
                Dim sFile As String
                For Each sFile In oFiles
                    If sFile.ToUpper.EndsWith(".DOC") Or sFile.ToUpper.EndsWith(".DOCX") Then
                        oList.Add(sFile)
                    End If
                Next
            Case AdditionalFileTypes.XMLFile
                Dim sFile As String
                For Each sFile In oFiles
                    If sFile.ToUpper.EndsWith(".XML") Then
                        oList.Add(sFile)
                    End If
                Next
            Case AdditionalFileTypes.TXLT
                Dim sFile As String
                For Each sFile In oFiles
                    If sFile.ToUpper.EndsWith(".TXLT") Then
                        oList.Add(sFile)
                    End If
                Next
        End Select
        Return oList
    End Function
    Public Enum AdditionalFileTypes
        Screenshot
        PPT
        WordDoc
        XMLFile
        TXLT
    End Enum
End Class
End Namespace
