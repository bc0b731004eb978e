Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Blackboard

    '''<remarks>
    ''' The Blackboard building block's SOAP service (RPC/encoded). Every operation answers with
    ''' a DraleZa_BB XML document as a string.
    '''</remarks>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="bbtpSoapBinding", [Namespace]:="urn:bbtp")>  _
    Public Class BlackboardWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New(ByVal url As String)
            ' The endpoint comes only from the url argument, so every call on this instance goes
            ' to the address the caller passed in.
            MyBase.New
            Me.Url = url
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function validateUser(ByVal host As String, ByVal institution As String, ByVal userName As String, ByVal password As String) As <System.Xml.Serialization.SoapElementAttribute("validateUserReturn")> String
            ' Invoke matches the object array to this method's parameters by position. The array
            ' must therefore keep the signature's order: host, institution, userName, password.
            Dim results() As Object = Me.Invoke("validateUser", New Object() {host, institution, userName, password})
            ' The single return part is results(0). A SOAP fault is raised as an exception by
            ' Invoke before this line runs.
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getInstitutionsList(ByVal host As String) As <System.Xml.Serialization.SoapElementAttribute("getInstitutionsListReturn")> String
            ' Only the host is sent, with no institution or user.
            Dim results() As Object = Me.Invoke("getInstitutionsList", New Object() {host})
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getCourseList(ByVal host As String, ByVal institution As String, ByVal userName As String) As <System.Xml.Serialization.SoapElementAttribute("getCourseListReturn")> String
            ' Takes the same host, institution and user name as validateUser, but no password.
            Dim results() As Object = Me.Invoke("getCourseList", New Object() {host, institution, userName})
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function importParticipantList(ByVal host As String, ByVal institution As String, ByVal userName As String, ByVal courseNames() As String) As <System.Xml.Serialization.SoapElementAttribute("importParticipantListReturn")> String
            ' courseNames is passed as one array parameter, so several courses are requested in a
            ' single call.
            Dim results() As Object = Me.Invoke("importParticipantList", New Object() {host, institution, userName, courseNames})
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function exportGrades(ByVal gradesXML As String) As <System.Xml.Serialization.SoapElementAttribute("exportGradesReturn")> String
            ' The grades travel as one XML string built by the caller, and the reply comes back as
            ' text in results(0).
            Dim results() As Object = Me.Invoke("exportGrades", New Object() {gradesXML})
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
