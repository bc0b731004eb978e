Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace TTRosterWS

    '''<remarks>
    ''' The roster download service (RPC/encoded). Each answer is a text whose first line is
    ''' SUCCESS or FAILURE and whose further lines are "|"-separated rows.
    '''</remarks>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DownloadSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Download
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        '''<remarks/>
        Public Sub New()
            ' The base constructor prepares the SOAP client before the service address is read.
            MyBase.New
            ' The endpoint comes from the application settings, so pointing the client at another
            ' server means changing that setting, not this code.
            Me.Url = My.MySettings.Default.SyraTix_TTRosterWS_Download
        End Sub

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://tempuri.org/Login", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>  _
        Public Function Login(ByVal authentication As String) As <System.Xml.Serialization.SoapElementAttribute("LoginResult")> String
            ' Invoke sends an RPC-encoded Login call with the one argument. The reply's parts come
            ' back as an object array whose first element is the LoginResult text.
            Dim results() As Object = Me.Invoke("Login", New Object() {authentication})
            ' CType turns the returned object into the String result.
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://tempuri.org/RosterList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>  _
        Public Function RosterList(ByVal authentication As String) As <System.Xml.Serialization.SoapElementAttribute("RosterListResult")> String
            ' This follows the same pattern as Login: the authentication text is the only
            ' argument, and element 0 of the reply is the list text.
            Dim results() As Object = Me.Invoke("RosterList", New Object() {authentication})
            Return CType(results(0),String)
        End Function

        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://tempuri.org/Roster", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/")>  _
        Public Function Roster(ByVal authentication As String, ByVal rosterId As String) As <System.Xml.Serialization.SoapElementAttribute("RosterResult")> String
            ' Arguments go by position, so authentication must stay first and rosterId second to
            ' match the service's parameters.
            Dim results() As Object = Me.Invoke("Roster", New Object() {authentication, rosterId})
            Return CType(results(0),String)
        End Function
    End Class
End Namespace
