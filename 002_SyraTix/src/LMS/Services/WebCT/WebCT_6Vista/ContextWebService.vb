Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista

    ''' <summary>
    ''' The context service (RPC/encoded): institutions and sections, the login that opens a
    ''' session, and the user's roles in a section. Like the other services it takes its endpoint
    ''' in the constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ContextSoapBinding", [Namespace]:="http://www.webct.com/vista/sdk/contextv2m0p0")>  _
    Public Class ContextWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        Public Sub New(ByVal sURL As String)
            MyBase.New()
            Me.Url = sURL
        End Sub

        ''' <summary>Opens a session for a user of the institution with the given learning context id.</summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function login(ByVal webctID As String, ByVal password As String, ByVal glcID As String) As <System.Xml.Serialization.SoapElementAttribute("loginReturn")> SessionVO
            Dim results() As Object = Me.Invoke("login", New Object() {webctID, password, glcID})
            Return CType(results(0), SessionVO)
        End Function

        ''' <summary>Opens a session through an authentication module, which reads the settings.</summary>
        Public Function login(ByVal authModule As String, ByVal glcID As Long, ByVal settings() As SettingVO) As SessionVO
            Return loginWithModule(authModule, glcID, settings)
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestElementName:="loginWithModule", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function loginWithModule(ByVal authModule As String, ByVal glcID As Long, ByVal settings() As SettingVO) As <System.Xml.Serialization.SoapElementAttribute("loginWithModuleReturn")> SessionVO
            Dim results() As Object = Me.Invoke("loginWithModule", New Object() {authModule, glcID, settings})
            Return CType(results(0), SessionVO)
        End Function

        ''' <summary>The institutions of the server; needs no session.</summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function getLearningContextList() As <System.Xml.Serialization.SoapElementAttribute("getLearningContextListReturn")> LearningCtxtVO()
            Dim results() As Object = Me.Invoke("getLearningContextList", New Object(-1) {})
            Return CType(results(0), LearningCtxtVO())
        End Function

        ''' <summary>The learning contexts the session's user belongs to in its institution.</summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function getLearningContextIDs(ByVal session As SessionVO) As <System.Xml.Serialization.SoapElementAttribute("getLearningContextIDsReturn")> Long()
            Dim results() As Object = Me.Invoke("getLearningContextIDs", New Object() {session})
            Return CType(results(0), Long())
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function getLearningContext(ByVal session As SessionVO, ByVal glcID As Long) As <System.Xml.Serialization.SoapElementAttribute("getLearningContextReturn")> LearningCtxtVO
            Dim results() As Object = Me.Invoke("getLearningContext", New Object() {session, glcID})
            Return CType(results(0), LearningCtxtVO)
        End Function

        ''' <summary>The session user's role ids in a learning context, e.g. SINS for an instructor.</summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/contextv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/contextv1p0")>  _
        Public Function getRoleIDs(ByVal session As SessionVO, ByVal glcID As Long) As <System.Xml.Serialization.SoapElementAttribute("getRoleIDsReturn")> String()
            Dim results() As Object = Me.Invoke("getRoleIDs", New Object() {session, glcID})
            Return CType(results(0), String())
        End Function
    End Class

    ''' <summary>A signed-in session: the institution logged in to and the user as a subject.</summary>
    <SoapType("SessionVO", "http://www.webct.com/vista/sdk/contextv1p0")> _
    Public Class SessionVO
        Public loginInsID As String
        Public subject As SubjectVO
    End Class

    <SoapType("SubjectVO", "http://www.webct.com/vista/sdk/contextv1p0")> _
    Public Class SubjectVO
        Public personID As Long
        Public webctID As String
        Public firstName As String
        Public lastName As String
    End Class

    ''' <summary>An institution or section; label names its kind, e.g. "Section".</summary>
    <SoapType("LearningCtxtVO", "http://www.webct.com/vista/sdk/contextv1p0")> _
    Public Class LearningCtxtVO
        Public glcID As Long
        Public name As String
        Public label As String
    End Class

    <SoapType("SettingVO", "http://www.webct.com/vista/sdk/contextv1p0")> _
    Public Class SettingVO
        Public name As String
        Public value As String
    End Class
End Namespace
