' A SOAP client proxy for a remote calendar service, built on SoapHttpClientProtocol. Each remote
' operation has a blocking method that passes the operation name and an argument array to Invoke.
' It also has a Begin/End pair that does the same through BeginInvoke and EndInvoke, and the
' IAsyncResult from a Begin call must be handed to the matching End call. Each reply arrives as an
' object array whose first element is cast to the declared return type. CalendarEntryVO is the
' record exchanged by the entry operations, and every call except the two version operations
' carries a SessionVO.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista

    ''' <summary>
    ''' The binding is named CalendarSoapBinding in the calendarv2m0p0 namespace, but each entry
    ''' operation below overrides its request and response namespace with calendarv1p0.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CalendarSoapBinding", [Namespace]:="http://www.webct.com/vista/sdk/calendarv2m0p0")>  _
    Public Class CalendarWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The base constructor runs first, and then Url points every later call at sURL.
        ''' </summary>
        Public Sub New(ByVal sURL As String)
            MyBase.New()
            Me.Url = sURL
        End Sub

        ''' <summary>
        ''' Uses a fixed built-in endpoint, so any other host needs the other overload or an
        ''' assignment to Url afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Url = "http://webct.example:80/webct/axis/Calendar"
        End Sub

        ''' <summary>
        ''' RPC-style SOAP with an empty action string, so the request element is named after the
        ''' operation in the calendarv1p0 namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Function getEntry(ByVal session As SessionVO, ByVal entryDetailID As Long) As <System.Xml.Serialization.SoapElementAttribute("getEntryReturn")> CalendarEntryVO
            ' The array order must match the remote operation's parameter order, and results(0)
            ' holds the single return value.
            Dim results() As Object = Me.Invoke("getEntry", New Object() {session, entryDetailID})
            Return CType(results(0), CalendarEntryVO)
        End Function

        ''' <summary>
        ''' Returns at once, and the callback fires when the reply arrives; asyncState comes back as
        ''' IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BegingetEntry(ByVal session As SessionVO, ByVal entryDetailID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getEntry", New Object() {session, entryDetailID}, callback, asyncState)
        End Function

        ''' <summary>
        ''' EndInvoke waits for completion if needed and raises any fault the call produced, so it
        ''' must be called even when the result is not wanted.
        ''' </summary>
        Public Function EndgetEntry(ByVal asyncResult As System.IAsyncResult) As CalendarEntryVO
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), CalendarEntryVO)
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Sub deleteEntry(ByVal session As SessionVO, ByVal entryDetailID As Long)
            ' The operation returns nothing, so the result array is ignored, and a failure
            ' surfaces only as an exception from Invoke.
            Me.Invoke("deleteEntry", New Object() {session, entryDetailID})
        End Sub

        Public Function BegindeleteEntry(ByVal session As SessionVO, ByVal entryDetailID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("deleteEntry", New Object() {session, entryDetailID}, callback, asyncState)
        End Function

        Public Sub EnddeleteEntry(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Sub updateEntry(ByVal session As SessionVO, ByVal entryVO As CalendarEntryVO)
            ' The whole CalendarEntryVO is serialized, so every public field goes to the server,
            ' including any left at default values.
            Me.Invoke("updateEntry", New Object() {session, entryVO})
        End Sub

        Public Function BeginupdateEntry(ByVal session As SessionVO, ByVal entryVO As CalendarEntryVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("updateEntry", New Object() {session, entryVO}, callback, asyncState)
        End Function

        Public Sub EndupdateEntry(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Function addEntry(ByVal session As SessionVO, ByVal entryVO As CalendarEntryVO) As <System.Xml.Serialization.SoapElementAttribute("addEntryReturn")> Long
            ' results(0) is the Long carried in addEntryReturn.
            Dim results() As Object = Me.Invoke("addEntry", New Object() {session, entryVO})
            ' CType unboxes the reply, and a Nothing reply becomes 0 rather than an error.
            Return CType(results(0), Long)
        End Function

        Public Function BeginaddEntry(ByVal session As SessionVO, ByVal entryVO As CalendarEntryVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("addEntry", New Object() {session, entryVO}, callback, asyncState)
        End Function

        Public Function EndaddEntry(ByVal asyncResult As System.IAsyncResult) As Long
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Long)
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Function getEntriesForUser(ByVal session As SessionVO, ByVal personID As Long) As <System.Xml.Serialization.SoapElementAttribute("getEntriesForUserReturn")> CalendarEntryVO()
            ' The cast keeps the server's array as returned, so callers should be ready for an
            ' empty array or Nothing.
            Dim results() As Object = Me.Invoke("getEntriesForUser", New Object() {session, personID})
            Return CType(results(0), CalendarEntryVO())
        End Function

        Public Function BegingetEntriesForUser(ByVal session As SessionVO, ByVal personID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getEntriesForUser", New Object() {session, personID}, callback, asyncState)
        End Function

        Public Function EndgetEntriesForUser(ByVal asyncResult As System.IAsyncResult) As CalendarEntryVO()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), CalendarEntryVO())
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv1p0")>  _
        Public Function canModify(ByVal session As SessionVO, ByVal entryDetailID As Long) As <System.Xml.Serialization.SoapElementAttribute("canModifyReturn")> Boolean
            ' The same session and entryDetailID pair as getEntry and deleteEntry, returning only
            ' a Boolean.
            Dim results() As Object = Me.Invoke("canModify", New Object() {session, entryDetailID})
            Return CType(results(0), Boolean)
        End Function

        Public Function BegincanModify(ByVal session As SessionVO, ByVal entryDetailID As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("canModify", New Object() {session, entryDetailID}, callback, asyncState)
        End Function

        Public Function EndcanModify(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function

        ''' <summary>
        ''' The version operations use the calendarv2m0p0 namespace, matching the binding, and they
        ''' take no session.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv2m0p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv2m0p0")>  _
        Public Function getReleaseVersion() As <System.Xml.Serialization.SoapElementAttribute("getReleaseVersionReturn")> String
            ' New Object(-1) {} is a zero-length array because its upper bound is -1, so the
            ' request carries no parameters.
            Dim results() As Object = Me.Invoke("getReleaseVersion", New Object(-1) {})
            Return CType(results(0), String)
        End Function

        Public Function BegingetReleaseVersion(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getReleaseVersion", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndgetReleaseVersion(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/calendarv2m0p0", ResponseNamespace:="http://www.webct.com/vista/sdk/calendarv2m0p0")>  _
        Public Function isCompatibleWith(ByVal version As String) As <System.Xml.Serialization.SoapElementAttribute("isCompatibleWithReturn")> Boolean
            ' The version string is the operation's only argument.
            Dim results() As Object = Me.Invoke("isCompatibleWith", New Object() {version})
            Return CType(results(0), Boolean)
        End Function

        Public Function BeginisCompatibleWith(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("isCompatibleWith", New Object() {version}, callback, asyncState)
        End Function

        Public Function EndisCompatibleWith(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), Boolean)
        End Function
    End Class

    ''' <summary>
    ''' Maps the class to the SOAP-encoded CalendarEntryVO type in the calendarv1p0 namespace, and
    ''' each public field is serialized under its own name.
    ''' </summary>
    <System.Xml.Serialization.SoapTypeAttribute("CalendarEntryVO", "http://www.webct.com/vista/sdk/calendarv1p0")>  _
    Public Class CalendarEntryVO

        ''' <summary>
        ''' Date fields are value types and cannot be Nothing. An unset one holds the default Date
        ''' value and is sent like any other.
        ''' </summary>
        Public createdDateTime As Date

        Public internalLink As String

        ''' <summary>
        ''' entryId is a separate field from entryDetailId, and the get, delete and canModify calls
        ''' on the service take an entryDetailID.
        ''' </summary>
        Public entryId As Long

        ''' <summary>
        ''' Boolean flags are always serialized, so false and unset cannot be told apart on the
        ''' wire.
        ''' </summary>
        Public recurrenceEnable As Boolean

        Public toolName As String

        Public detailHtmlEnable As Boolean

        Public allDayEventFlag As Boolean

        Public summary As String

        Public endDateTime As Date

        ''' <summary>
        ''' This is the value the service's getEntry, deleteEntry and canModify calls take as
        ''' entryDetailID.
        ''' </summary>
        Public entryDetailId As Long

        Public learningContextId As Long

        Public recurrenceLevel As String

        Public startDateTime As Date

        ''' <summary>
        ''' Like the other Date fields, this one is always sent, whether or not recurrenceEnable is
        ''' true.
        ''' </summary>
        Public recurrenceEndDateTime As Date

        Public accessLevel As String

        Public recurrenceDays As String

        Public detail As String

        ''' <summary>
        ''' A Long defaults to 0, so an entry built without setting personId sends 0.
        ''' </summary>
        Public personId As Long

        ''' <summary>
        ''' String fields left as Nothing stay Nothing in this object until they are serialized.
        ''' </summary>
        Public internalUrl As String
    End Class
End Namespace
