''' <summary>
''' The standards download service. It offers each state whose zip lies in the "standards"
''' folder of the data folder, named by its state code (AL.zip), and serves those zips at
''' /standards/&lt;code&gt;.zip. Document/literal, as an .asmx service answers.
''' </summary>
Public Class StandardsService
    Inherits Service

    ''' <summary>
    ''' The same namespace is used to find the request's code element and to qualify every answer
    ''' element.
    ''' </summary>
    Private Const Ns As String = "http://tempuri.org/"

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/standardsdownload.asmx"
        End Get
    End Property

    Private ReadOnly Property Folder() As String
        Get
            Return IO.Path.Combine(DataFolder, "standards")
        End Get
    End Property

    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Select Case sOperation
            Case "AvailableStandards"
                oWriter.WriteStartElement("AvailableStandardsResponse", Ns)
                oWriter.WriteStartElement("AvailableStandardsResult", Ns)
                ' A missing folder gives an empty result rather than a fault.
                If Directory.Exists(Folder) Then
                    ' The files are sorted by full path, so the codes come out alphabetically;
                    ' each name is uppercased, e.g. al.zip gives AL.
                    For Each sZip As String In Directory.GetFiles(Folder, "*.zip").OrderBy(Function(s) s)
                        oWriter.WriteStartElement("TTStandardInfo", Ns)
                        oWriter.WriteElementString("StateCode", Ns, IO.Path.GetFileNameWithoutExtension(sZip).ToUpper)
                        oWriter.WriteEndElement()
                    Next
                End If
                oWriter.WriteEndElement()
                oWriter.WriteEndElement()
            Case "DownloadPath"
                Dim oNames As New XmlNamespaceManager(oRequest.OwnerDocument.NameTable)
                oNames.AddNamespace("s", Ns)
                ' The code must be in the service namespace; an unqualified code is not found and
                ' the call faults.
                Dim oCode As XmlNode = oRequest.SelectSingleNode("s:code", oNames)
                If oCode Is Nothing Then Throw New ArgumentException("DownloadPath needs a code")
                Dim sCode As String = oCode.InnerText.Trim.ToUpper
                If Not File.Exists(IO.Path.Combine(Folder, sCode & ".zip")) Then Throw New ArgumentException("No standards for " & sCode)
                oWriter.WriteStartElement("DownloadPathResponse", Ns)
                oWriter.WriteElementString("DownloadPathResult", Ns, sBaseUrl & "/standards/" & Uri.EscapeDataString(sCode) & ".zip")
                oWriter.WriteEndElement()
            Case Else
                Throw New NotSupportedException("Unknown operation " & sOperation)
        End Select
    End Sub

    Public Overrides Function GetFile(ByVal sPath As String) As String
        If Not sPath.StartsWith("/standards/", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        ' The path is unescaped before the name is checked, so an encoded separator is also
        ' caught. For example, ../x.zip has the file name x.zip, which differs from the whole
        ' name, so Nothing is returned.
        Dim sName As String = Uri.UnescapeDataString(sPath.Substring("/standards/".Length))
        ' Only a plain file name of the folder: no way out of it.
        If sName <> IO.Path.GetFileName(sName) OrElse Not sName.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        ' The file may not exist; the server then tries the next service and otherwise answers
        ' 404.
        Return IO.Path.Combine(Folder, sName)
    End Function

End Class
