' Wraps the standard open and save dialogs and XML file reading and writing for one document at a
' time, remembering the path of the last opened file in _FileSavePath. Open and SilentOpen load an
' XmlDocument with its XmlResolver cleared and record the path, and SilentSave later rewrites that
' same path without a dialog. Save asks for a path through a dialog and returns it only through
' its ByRef arguments, leaving _FileSavePath unchanged. Every write goes through WriteXML, which
' produces indented UTF-8 output. Failures come back as Nothing or False rather than as
' exceptions, and a cancelled Open also sets the inherited bUserCancelled flag.
Namespace TPFileHandler
''' <summary>
''' TPSingleFile is an inherited class from the TPFile class. It handles Open and Save 
''' handling of a single file (XML file in Anywhere's case, or possibly more than one;
''' depending on the application).
''' </summary>
''' <remarks></remarks>
Public Class TPSingleFile
    Inherits TPFile

    ''' <summary>
    ''' Empty until Open succeeds or SilentOpen runs; SilentOpen stores the path even when the file
    ''' is missing or does not parse, so a later SilentSave writes to that path.
    ''' </summary>
    Private _FileSavePath As String = ""

    Public ReadOnly Property GetFileSavePath() As String
        Get
            Return _FileSavePath
        End Get
    End Property

    Public ReadOnly Property ShortFileName() As String
        Get
            ' Keeps the text after the last backslash or slash and then drops everything from the
            ' last dot, so C:\data\list.tpl becomes list.tpl and then list.
            Dim sName As String = _FileSavePath.Substring(_FileSavePath.LastIndexOfAny("\/".ToCharArray) + 1)
            If sName <> "" Then
                Return sName.Remove(sName.LastIndexOf("."))
            End If
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' Shows an open dialog filtered by eType. The path is written to sSavePath and _FileSavePath
    ''' only after the load succeeds, so a parse failure leaves the previous path in place.
    ''' </summary>
    Public Function Open(ByVal eType As FileType, Optional ByVal sInitialDirectory As String = "", Optional ByRef sSavePath As String = "") As Xml.XmlDocument
        Dim _oDialog As New OpenFileDialog
        Dim oResult As DialogResult = Nothing
        Dim oDoc As New Xml.XmlDocument

        oDoc.XmlResolver = Nothing
        _oDialog.Filter = GetDialogFilter(eType)
        _oDialog.InitialDirectory = GetInitialDirectory(sInitialDirectory)
        oResult = _oDialog.ShowDialog()
        ' Any result other than Cancel goes on. Only Cancel sets bUserCancelled, which lets
        ' callers tell a cancel from a load failure, since both return Nothing.
        If oResult <> DialogResult.Cancel Then
            If Not _oDialog.FileName Is Nothing AndAlso _oDialog.FileName <> "" Then
                Try
                    oDoc.Load(_oDialog.FileName)
                    sSavePath = _oDialog.FileName
                    _FileSavePath = sSavePath
                    Return oDoc
                Catch e As Exception
                    Return Nothing
                End Try
            Else
                Return Nothing
            End If
        Else
            bUserCancelled = True
            Return Nothing
        End If
    End Function

    Public Function SilentOpen(ByVal sFilePath As String) As Xml.XmlDocument
        Dim oDoc As New Xml.XmlDocument

        oDoc.XmlResolver = Nothing
        _FileSavePath = sFilePath
        If System.IO.File.Exists(sFilePath) Then
            Try
                oDoc.Load(sFilePath)
                Return oDoc
            Catch e As Exception
                Return Nothing
            End Try
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The suggested sFileName is cleaned of invalid characters and handed back through ByRef
    ''' before the dialog opens. DefaultExt makes a name typed without an extension get .tpl, .tpq
    ''' or .tpc for the three listed file types.
    ''' </summary>
    Public Function Save(ByVal oDoc As Xml.XmlDocument, ByVal eType As FileType, Optional ByVal sInitialDirectory As String = "", Optional ByRef sFileName As String = "", Optional ByRef sSavePath As String = "") As Boolean
        Dim _oDialog As New SaveFileDialog
        Dim oResult As DialogResult = Nothing

        _oDialog.Filter = GetDialogFilter(eType)
        sFileName = ReplaceInvalidFileChars(sFileName, "_")
        _oDialog.FileName = sFileName
        If eType = FileType.ParticipantList Then
            _oDialog.DefaultExt = ".tpl"
        ElseIf eType = FileType.TPQuestions Then
            _oDialog.DefaultExt = ".tpq"
        ElseIf eType = FileType.PListTemplate Then
            _oDialog.DefaultExt = ".tpc"
        End If
        _oDialog.InitialDirectory = GetInitialDirectory(sInitialDirectory)
        oResult = _oDialog.ShowDialog()
        If oResult <> DialogResult.Cancel Then
            If Not _oDialog.FileName Is Nothing AndAlso _oDialog.FileName <> "" Then
                Try
                    ' A missing document or one with no child nodes is refused before anything is
                    ' written, so the chosen file is neither created nor overwritten.
                    If Not oDoc Is Nothing AndAlso oDoc.HasChildNodes Then
                        sSavePath = _oDialog.FileName
                        ' For participant lists the caller gets back the name actually chosen,
                        ' without its folder or extension, so D:\lists\Class A.tpl gives Class A.
                        ' This happens only when a suggested name was passed in.
                        If eType = FileType.ParticipantList AndAlso sSavePath <> "" AndAlso sFileName <> "" Then
                            sFileName = sSavePath.Substring(sSavePath.LastIndexOfAny("\/".ToCharArray) + 1)
                            sFileName = sFileName.Remove(sFileName.LastIndexOf("."))
                        End If
                        Return WriteXML(oDoc, _oDialog.FileName)
                    Else
                        Return False
                    End If
                Catch e As Exception
                    Return False
                End Try
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces invalid file path characters with the ReplacementChar
    ''' </summary>
    ''' <param name="StringToValidate">String to be checked</param>
    ''' <param name="ReplacementChar">Replacement character</param>
    ''' <returns>The potentially modified "StringToValidate"</returns>
    ''' <remarks></remarks>
    Public Function ReplaceInvalidFileChars(ByVal StringToValidate As String, ByVal ReplacementChar As String) As String

        Dim FileInvalidChars As Char() = System.IO.Path.GetInvalidFileNameChars()                                                         'Get the invalid chars array from the system
        Dim i As Integer                                                                                                                         'This will contain each array member to replace

        ' With "_" as the replacement, a:b?.tpl becomes a_b_.tpl.
        For i = 0 To FileInvalidChars.Length - 1                                                                                                 'Loop through the array
            StringToValidate = StringToValidate.Replace(FileInvalidChars(i).ToString(), ReplacementChar)                                         'Replace all invalid chars in the string
        Next                                                                                                                                     'Increment and keep looping

        Return StringToValidate                                                                                                                  'The cleaned up string

    End Function

    ''' <summary>
    ''' Writes back to the path recorded by Open or SilentOpen and returns False when there is no
    ''' path or no document. Any existing file is deleted first, so the output is always a newly
    ''' created file.
    ''' </summary>
    Public Function SilentSave(ByVal oDoc As Xml.XmlDocument) As Boolean

        If Not oDoc Is Nothing AndAlso GetFileSavePath IsNot Nothing AndAlso GetFileSavePath <> "" Then
            Try
                If System.IO.File.Exists(GetFileSavePath) Then
                    System.IO.File.Delete(GetFileSavePath)
                End If
                Return WriteXML(oDoc, _FileSavePath)
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Private Function WriteXML(ByVal oDoc As Xml.XmlDocument, ByVal SavePath As String) As Boolean
        ' Creating the writer opens the file at SavePath. An exception here reaches the caller,
        ' and both Save and SilentSave catch it.
        Dim xtWriter As New Xml.XmlTextWriter(SavePath, System.Text.Encoding.UTF8)

        ' Child elements are indented with spaces, using the writer's default indentation count
        ' per level.
        xtWriter.Formatting = Xml.Formatting.Indented
        xtWriter.IndentChar = Chr(32)
        Try
            oDoc.Save(xtWriter)
            ' WriteEndDocument closes any elements still open, and then Flush and Close release
            ' the file.
            xtWriter.WriteEndDocument()
            xtWriter.Flush()
            xtWriter.Close()
            Return True
        Catch ex As Exception
            xtWriter.WriteEndDocument()
            xtWriter.Flush()
            xtWriter.Close()
            Return False
        End Try
    End Function

End Class
End Namespace
