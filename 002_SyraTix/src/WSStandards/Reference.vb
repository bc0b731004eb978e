Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSStandards
    
    ''' <summary>
    ''' Client for the standards download service (document/literal SOAP 1.1). It lists the states
    ''' whose built-in standards can be had and gives the address of each state's zip.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="StandardsDownloadSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class StandardsDownload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials is the caller's choice rather than one switched on
        ''' automatically for a local test server. The Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url property below, so its credential
            ' rule also runs for the settings value.
            Me.Url = My.MySettings.Default.SyraTix_WSStandards_StandardsDownload
            ' A localhost server on a high port gets the current Windows credentials
            ' automatically. The flag stays False so that a later move to a remote Url can undo
            ' this.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the credentials setting counts as the caller's, so
                ' changing Url never alters it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are switched off only when all three hold: the old address
                ' was local, they were turned on automatically, and the new address is not local.
                ' For example, moving from localhost on port 8080 to a remote host turns them off,
                ' unless the caller had set UseDefaultCredentials itself.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even of the current value, marks the setting as the caller's, so
                ' later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AvailableStandards", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AvailableStandards() As TTStandardInfo()
            ' The single AvailableStandardsResult element comes back as element 0.
            Dim results() As Object = Me.Invoke("AvailableStandards", New Object(-1) {})
            ' The wrapped result element is deserialized as a TTStandardInfo array and cast back
            ' to that type.
            Return CType(results(0),TTStandardInfo())
        End Function
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadPath", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadPath(ByVal code As String) As String
            ' The answer is the address of the state's zip, fetched with a plain HTTP GET.
            Dim results() As Object = Me.Invoke("DownloadPath", New Object() {code})
            ' The state code is the only argument, and element 0 of the reply is the returned
            ' address text.
            Return CType(results(0),String)
        End Function
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty string counts as not local, which also keeps New Uri below from
            ' being given an empty string.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI makes the Uri constructor throw. That
            ' exception reaches whoever set the address, the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass: a port of 1024 or more, and the host "localhost" in any letter
            ' case. So localhost on port 80, or another host on port 8080, counts as remote.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' One state from AvailableStandards. StateCode is its two-letter code, such as "AL".
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class TTStandardInfo
        
        Private stateCodeField As String
        
        '''<remarks/>
        Public Property StateCode() As String
            Get
                Return Me.stateCodeField
            End Get
            Set
                Me.stateCodeField = value
            End Set
        End Property
    End Class
End Namespace
