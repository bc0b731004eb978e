' STAND-IN for the servers SyraTix talks to (the standards download service and the ResponseWare host now; the LMS
' services join later), which can't be had here. It serves on 127.0.0.1 only:
'
'     mono StandInServer.exe [port] [data folder]
'
' The port defaults to 8765 and the data folder to "data" beside the exe. Each service is one
' class inheriting Service in a file of its own; every such class in this program is found and
' started on its own, so adding a service is adding its file. A POST to a service's Path is a
' SOAP 1.1 request: its operation is the SOAPAction's last part (or, with an empty SOAPAction,
' the name of the Body's first element) and the service writes the Body of the answer. A GET is
' offered to each service's GetFile in turn.
Public Module Program

    ''' <summary>The folder the services keep their data in.</summary>
    Public DataFolder As String

    Public Const SoapNamespace As String = "http://schemas.xmlsoap.org/soap/envelope/"

    Public Sub Main(ByVal args() As String)
        Dim iPort As Integer = If(args.Length > 0, CInt(args(0)), 8765)
        DataFolder = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))

        Dim oServices As New List(Of Service)
        For Each t As Type In GetType(Service).Assembly.GetTypes()
            If t.IsSubclassOf(GetType(Service)) AndAlso Not t.IsAbstract Then oServices.Add(CType(Activator.CreateInstance(t), Service))
        Next

        Dim oListener As New HttpListener
        oListener.Prefixes.Add("http://127.0.0.1:" & iPort & "/")
        oListener.Start()
        Console.WriteLine("Listening on http://127.0.0.1:" & iPort & "/ with data in " & DataFolder)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Try
                Answer(oContext, oServices)
            Catch ex As Exception
                Console.WriteLine(oContext.Request.HttpMethod & " " & oContext.Request.Url.AbsolutePath & ": " & ex.Message)
                oContext.Response.Abort()
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal oContext As HttpListenerContext, ByVal oServices As List(Of Service))
        Dim oRequest As HttpListenerRequest = oContext.Request
        Dim oResponse As HttpListenerResponse = oContext.Response
        Dim sPath As String = oRequest.Url.AbsolutePath
        Dim sBaseUrl As String = oRequest.Url.GetLeftPart(UriPartial.Authority)

        If oRequest.HttpMethod = "GET" Then
            For Each oService As Service In oServices
                Dim sFile As String = oService.GetFile(sPath)
                If sFile IsNot Nothing AndAlso File.Exists(sFile) Then
                    Dim bytes() As Byte = File.ReadAllBytes(sFile)
                    oResponse.ContentType = "application/octet-stream"
                    oResponse.ContentLength64 = bytes.Length
                    oResponse.OutputStream.Write(bytes, 0, bytes.Length)
                    oResponse.Close()
                    Return
                End If
            Next
            oResponse.StatusCode = 404
            oResponse.Close()
            Return
        End If

        Dim oTarget As Service = oServices.FirstOrDefault(Function(s) String.Equals(s.Path, sPath, StringComparison.OrdinalIgnoreCase))
        If oTarget Is Nothing OrElse oRequest.HttpMethod <> "POST" Then
            oResponse.StatusCode = 404
            oResponse.Close()
            Return
        End If

        Dim oEnvelope As New XmlDocument
        oEnvelope.Load(oRequest.InputStream)
        Dim oNames As New XmlNamespaceManager(oEnvelope.NameTable)
        oNames.AddNamespace("soap", SoapNamespace)
        Dim oBody As XmlElement = CType(oEnvelope.SelectSingleNode("/soap:Envelope/soap:Body/*[1]", oNames), XmlElement)
        Dim sAction As String = If(oRequest.Headers("SOAPAction"), "").Trim(""""c)
        Dim sOperation As String = If(sAction = "", If(oBody Is Nothing, "", oBody.LocalName), sAction.Substring(sAction.LastIndexOfAny(New Char() {"/"c, "#"c}) + 1))

        Dim oOut As New MemoryStream
        Dim oWriter As XmlWriter = XmlWriter.Create(oOut, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
        oWriter.WriteStartElement("soap", "Envelope", SoapNamespace)
        oWriter.WriteStartElement("soap", "Body", SoapNamespace)
        Try
            Dim oBodyOut As New MemoryStream
            Dim oBodyWriter As XmlWriter = XmlWriter.Create(oBodyOut, New XmlWriterSettings With {.ConformanceLevel = ConformanceLevel.Fragment})
            oTarget.Answer(sOperation, oBody, sBaseUrl, oBodyWriter)
            oBodyWriter.Flush()
            oBodyOut.Position = 0
            oWriter.WriteNode(XmlReader.Create(oBodyOut, New XmlReaderSettings With {.ConformanceLevel = ConformanceLevel.Fragment}), False)
        Catch ex As Exception
            ' Anything the service can't answer goes back as a SOAP fault.
            oResponse.StatusCode = 500
            oWriter.WriteStartElement("soap", "Fault", SoapNamespace)
            oWriter.WriteElementString("faultcode", "soap:Server")
            oWriter.WriteElementString("faultstring", ex.Message)
            oWriter.WriteEndElement()
        End Try
        oWriter.WriteEndElement()
        oWriter.WriteEndElement()
        oWriter.Flush()

        Dim bAnswer() As Byte = oOut.ToArray()
        oResponse.ContentType = "text/xml; charset=utf-8"
        oResponse.ContentLength64 = bAnswer.Length
        oResponse.OutputStream.Write(bAnswer, 0, bAnswer.Length)
        oResponse.Close()
    End Sub

End Module

''' <summary>
''' One service of the stand-in server. Inherit it in a file of its own to add a service.
''' </summary>
Public MustInherit Class Service

    ''' <summary>The path SOAP requests for this service are posted to, e.g. "/standardsdownload.asmx".</summary>
    Public MustOverride ReadOnly Property Path() As String

    ''' <summary>
    ''' Writes the content of the answer's SOAP Body for one operation. oRequest is the first
    ''' element of the request's Body; sBaseUrl is this server's address, e.g. "http://127.0.0.1:8765".
    ''' An exception goes back as a SOAP fault.
    ''' </summary>
    Public MustOverride Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)

    ''' <summary>The local file a GET of sPath returns, or Nothing when this service serves no such path.</summary>
    Public Overridable Function GetFile(ByVal sPath As String) As String
        Return Nothing
    End Function

End Class

''' <summary>
''' RPC/encoded SOAP as the proxies send and read it: parameters are the request element's
''' children in order (an array or other reference is an href to a multiRef element of the
''' Body), and the answer is one &lt;operationResponse&gt; holding the typed result.
''' </summary>
Public Module Rpc

    Public Function RpcParameters(ByVal oRequest As XmlElement) As List(Of XmlElement)
        Dim oParams As New List(Of XmlElement)
        For Each oParam As XmlElement In oRequest.ChildNodes.OfType(Of XmlElement)()
            Dim sHref As String = oParam.GetAttribute("href")
            If sHref.StartsWith("#") Then
                oParam = oRequest.ParentNode.ChildNodes.OfType(Of XmlElement)().First(Function(e) e.GetAttribute("id") = sHref.Substring(1))
            End If
            oParams.Add(oParam)
        Next
        Return oParams
    End Function

    Public Sub WriteRpcResult(ByVal oWriter As XmlWriter, ByVal sOperation As String, ByVal sNamespace As String, ByVal sResult As String)
        oWriter.WriteStartElement("tns", sOperation & "Response", sNamespace)
        oWriter.WriteAttributeString("soap", "encodingStyle", SoapNamespace, "http://schemas.xmlsoap.org/soap/encoding/")
        oWriter.WriteStartElement(sOperation & "Return")
        oWriter.WriteAttributeString("xsi", "type", "http://www.w3.org/2001/XMLSchema-instance", "xsd:string")
        oWriter.WriteAttributeString("xmlns", "xsd", Nothing, "http://www.w3.org/2001/XMLSchema")
        oWriter.WriteString(sResult)
        oWriter.WriteEndElement()
        oWriter.WriteEndElement()
    End Sub

    ''' <summary>A text as an XPath string literal.</summary>
    Public Function Quote(ByVal s As String) As String
        If Not s.Contains("'") Then Return "'" & s & "'"
        Return "concat('" & s.Replace("'", "',""'"",'") & "')"
    End Function

End Module
