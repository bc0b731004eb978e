' Provides a SOAP RPC client proxy with two remote operations: login, which returns a Session, and
' getRoles, which returns the Role entries for a user id. Each operation has a synchronous form
' and a Begin/End pair; both the synchronous call and the End call take element 0 of the invoked
' result array and cast it to the declared return type. getRoles takes a Session, such as the one
' login returns, and the Session and Role classes below define how those values are serialized in
' the service namespace.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_4


    ''' <summary>
    ''' SoapInclude registers Role with the serializer so that the Role arrays returned by getRoles
    ''' can be deserialized.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.SoapInclude(GetType(Role)), _
     System.Web.Services.WebServiceBindingAttribute(Name:="ContextSoapBinding", [Namespace]:="http://gen.context.pdk.cms.webct.com")> _
    Public Class ContextService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            MyBase.New()
            ' This is a fixed default endpoint; use the constructor that takes a URL to target
            ' another server.
            Me.Url = "http://localhost:8900/webct/axis/services/Context" 'set by user
        End Sub


        Public Sub New(ByVal nURL As String)
            MyBase.New()
            Me.Url = nURL
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.context.pdk.cms.webct.com", ResponseNamespace:="http://gen.context.pdk.cms.webct.com")> _
        Public Function login(ByVal user As String, ByVal password As String, ByVal trustedMode As Integer) As <System.Xml.Serialization.SoapElementAttribute("loginReturn")> Session
            ' The operation name and argument order must match the service's declared parameters;
            ' results(0) holds the loginReturn element.
            Dim results() As Object = Me.Invoke("login", New Object() {user, password, trustedMode})
            Return CType(results(0), Session)
        End Function

        '''<remarks/>
        Public Function Beginlogin(ByVal user As String, ByVal password As String, ByVal trustedMode As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns immediately; pass the IAsyncResult to Endlogin to get the Session, and any
            ' SOAP fault surfaces at that point.
            Return Me.BeginInvoke("login", New Object() {user, password, trustedMode}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function Endlogin(ByVal asyncResult As System.IAsyncResult) As Session
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Session)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.context.pdk.cms.webct.com", ResponseNamespace:="http://gen.context.pdk.cms.webct.com")> _
        Public Function getRoles(ByVal session As Session, ByVal webctId As String) As <System.Xml.Serialization.SoapElementAttribute("getRolesReturn")> Role()
            ' results(0) holds the getRolesReturn array, which is cast directly to Role().
            Dim results() As Object = Me.Invoke("getRoles", New Object() {session, webctId})
            Return CType(results(0), Role())
        End Function

        '''<remarks/>
        Public Function BegingetRoles(ByVal session As Session, ByVal webctId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getRoles", New Object() {session, webctId}, callback, asyncState)
        End Function

        '''<remarks/>
        Public Function EndgetRoles(ByVal asyncResult As System.IAsyncResult) As Role()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Role())
        End Function
    End Class

    ''' <remarks/>
    <System.Xml.Serialization.SoapTypeAttribute("Session", "http://gen.context.pdk.cms.webct.com")> _
    Public Class Session
        ''' <summary>
        ''' The serializer writes and reads these public fields by name, so renaming them changes
        ''' what is sent to the service.
        ''' </summary>
        Public user As String
        Public password As String
        Public trustedMode As Integer
    End Class

    ''' <remarks/>
    <System.Xml.Serialization.SoapTypeAttribute("Role", "http://gen.context.pdk.cms.webct.com")> _
    Public Class Role
        Public courseId As String
        Public roleLabel As String

        ''' <summary>
        ''' For example, courseId "C1" with roleLabel "Instructor" gives "C1 Instructor".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return courseId & " " & roleLabel
        End Function

        Public Function getRole() As String
            Return roleLabel
        End Function

        Public Function getID() As String
            Return courseId
        End Function

    End Class


End Namespace
