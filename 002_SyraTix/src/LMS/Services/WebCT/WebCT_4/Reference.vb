' Provides a SOAP client for a remote gradebook service together with the plain data classes that
' travel in its requests and replies. GradebookService inherits SoapHttpClientProtocol. Each
' remote operation has a blocking method that passes the operation name and an argument array to
' Invoke, plus a Begin/End pair that wraps BeginInvoke and EndInvoke for asynchronous use. Replies
' come back as an Object array whose first element is cast to the declared return type. Every
' operation takes a Session as its first argument, and most take a course id as the second.
' ColumnValue, Subject, MemberAttrValue and Column carry SoapType attributes so the encoded-SOAP
' serializer can map their public fields to the server's types.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_4
    
    ''' <summary>
    ''' WebServiceBinding names the SOAP binding and its namespace, and every operation below is
    ''' tied to it. SoapInclude registers ColumnValue with the serializer so that ColumnValue arrays
    ''' in getMemberGradeValues replies can be deserialized. DebuggerStepThrough makes the debugger
    ''' step over these members. DesignerCategory "code" makes the designer open the class as code
    ''' instead of as a component.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradebookSoapBinding", [Namespace]:="http://gen.gradebook.pdk.cms.webct.com"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(ColumnValue))>  _
    Public Class GradebookService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Points the client at a fixed local default endpoint. Callers that talk to any other host
        ''' must use the overload that takes a URL, or set Url after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = "http://localhost:8900/webct/axis/services/Gradebook"
        End Sub
        
        ''' <summary>
        ''' Stores the given endpoint as is, with no check. A malformed or unreachable URL only
        ''' shows up as an exception on the first Invoke or BeginInvoke.
        ''' </summary>
        Public Sub New(ByVal nURL As String)
            MyBase.New
            Me.Url = nURL
        End Sub
        
        ''' <summary>
        ''' The RPC-style attribute sends arguments as SOAP-encoded parameters with an empty
        ''' SOAPAction under the given request and response namespaces. The SoapElement name on the
        ''' return value must match the server's reply element. Invoke finds this method's metadata
        ''' by the string name passed to it, so renaming the method without changing that string
        ''' breaks the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getDefaultColumn(ByVal session As Session, ByVal courseId As String, ByVal label As String, ByVal type As String) As <System.Xml.Serialization.SoapElementAttribute("getDefaultColumnReturn")> Column
            ' The arguments are serialized by position, so the array order must match the
            ' parameter order in the signature. Passing label before courseId, for example, would
            ' send each value under the wrong parameter.
            Dim results() As Object = Me.Invoke("getDefaultColumn", New Object() {session, courseId, label, type})
            ' Element 0 holds the return value. A nil reply element comes back as Nothing, and
            ' CType then yields Nothing instead of throwing.
            Return CType(results(0),Column)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking. The callback runs when the reply arrives, and
        ''' asyncState comes back through IAsyncResult.AsyncState. Each Begin call must be finished
        ''' by passing its IAsyncResult to EndgetDefaultColumn.
        ''' </summary>
        Public Function BegingetDefaultColumn(ByVal session As Session, ByVal courseId As String, ByVal label As String, ByVal type As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getDefaultColumn", New Object() {session, courseId, label, type}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke blocks until the request completes and rethrows any server fault or transport
        ''' error, so error handling belongs around this call and not around the Begin call.
        ''' </summary>
        Public Function EndgetDefaultColumn(ByVal asyncResult As System.IAsyncResult) As Column
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Column)
        End Function
        
        ''' <summary>
        ''' The column argument is serialized into the request and is not updated in place. Anything
        ''' the server sets on the created column, such as its id, is only in the Column this method
        ''' returns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function createColumn(ByVal session As Session, ByVal courseId As String, ByVal column As Column) As <System.Xml.Serialization.SoapElementAttribute("createColumnReturn")> Column
            ' A three-element array here, in the order session, courseId, column.
            Dim results() As Object = Me.Invoke("createColumn", New Object() {session, courseId, column})
            Return CType(results(0),Column)
        End Function
        
        Public Function BegincreateColumn(ByVal session As Session, ByVal courseId As String, ByVal column As Column, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("createColumn", New Object() {session, courseId, column}, callback, asyncState)
        End Function
        
        Public Function EndcreateColumn(ByVal asyncResult As System.IAsyncResult) As Column
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Column)
        End Function
        
        ''' <summary>
        ''' Has no return value, so the reply carries nothing useful. A server fault still reaches
        ''' the caller as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub clearMemberValue(ByVal session As Session, ByVal courseId As String, ByVal memberValue As MemberAttrValue)
            ' The result of Invoke is discarded on purpose, because the operation declares no
            ' return value.
            Me.Invoke("clearMemberValue", New Object() {session, courseId, memberValue})
        End Sub
        
        Public Function BeginclearMemberValue(ByVal session As Session, ByVal courseId As String, ByVal memberValue As MemberAttrValue, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("clearMemberValue", New Object() {session, courseId, memberValue}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Still needed even with no result: it completes the request and surfaces any fault raised
        ''' by the server.
        ''' </summary>
        Public Sub EndclearMemberValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Identifies the column only by its string id within the course. The code here does
        ''' nothing else to confirm that the column exists before sending.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub deleteColumn(ByVal session As Session, ByVal courseId As String, ByVal columnId As String)
            Me.Invoke("deleteColumn", New Object() {session, courseId, columnId})
        End Sub
        
        Public Function BegindeleteColumn(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("deleteColumn", New Object() {session, courseId, columnId}, callback, asyncState)
        End Function
        
        Public Sub EnddeleteColumn(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Looks up one value by the pair of member id and column id. Compare getMemberAttrValues,
        ''' which takes several member ids for one column in a single round trip.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberAttrValue(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnId As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrValueReturn")> MemberAttrValue
            Dim results() As Object = Me.Invoke("getMemberAttrValue", New Object() {session, courseId, webctId, columnId})
            Return CType(results(0),MemberAttrValue)
        End Function
        
        Public Function BegingetMemberAttrValue(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberAttrValue", New Object() {session, courseId, webctId, columnId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberAttrValue(ByVal asyncResult As System.IAsyncResult) As MemberAttrValue
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValue)
        End Function
        
        ''' <summary>
        ''' The reply is a MemberAttrValue array for one column. If the server returns nil, the cast
        ''' gives Nothing and not an empty array, so callers should check for Nothing before
        ''' looping.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getAllMemberAttrValues(ByVal session As Session, ByVal courseId As String, ByVal columnId As String) As <System.Xml.Serialization.SoapElementAttribute("getAllMemberAttrValuesReturn")> MemberAttrValue()
            Dim results() As Object = Me.Invoke("getAllMemberAttrValues", New Object() {session, courseId, columnId})
            Return CType(results(0),MemberAttrValue())
        End Function
        
        Public Function BegingetAllMemberAttrValues(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getAllMemberAttrValues", New Object() {session, courseId, columnId}, callback, asyncState)
        End Function
        
        Public Function EndgetAllMemberAttrValues(ByVal asyncResult As System.IAsyncResult) As MemberAttrValue()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValue())
        End Function
        
        ''' <summary>
        ''' Returns a String instead of a MemberAttrValue, with the same member and column keys as
        ''' getMemberAttrValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberAttrDisplayValue(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnId As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrDisplayValueReturn")> String
            Dim results() As Object = Me.Invoke("getMemberAttrDisplayValue", New Object() {session, courseId, webctId, columnId})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetMemberAttrDisplayValue(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberAttrDisplayValue", New Object() {session, courseId, webctId, columnId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberAttrDisplayValue(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The webctIds array is sent as a single encoded array argument. For example, {"a","b"}
        ''' with column "c" builds the four-element array session, courseId, the two-id array, "c".
        ''' Nothing here pairs reply items with input ids by position, so match them through each
        ''' item's webctId field.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberAttrValues(ByVal session As Session, ByVal courseId As String, ByVal webctIds() As String, ByVal columnId As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrValuesReturn")> MemberAttrValue()
            Dim results() As Object = Me.Invoke("getMemberAttrValues", New Object() {session, courseId, webctIds, columnId})
            Return CType(results(0),MemberAttrValue())
        End Function
        
        Public Function BegingetMemberAttrValues(ByVal session As Session, ByVal courseId As String, ByVal webctIds() As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberAttrValues", New Object() {session, courseId, webctIds, columnId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberAttrValues(ByVal asyncResult As System.IAsyncResult) As MemberAttrValue()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValue())
        End Function
        
        ''' <summary>
        ''' Returns a Subject. Its type is qualified by a different namespace than the gradebook
        ''' types, as its SoapType attribute shows.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberDescription(ByVal session As Session, ByVal courseId As String, ByVal webctId As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberDescriptionReturn")> Subject
            Dim results() As Object = Me.Invoke("getMemberDescription", New Object() {session, courseId, webctId})
            Return CType(results(0),Subject)
        End Function
        
        Public Function BegingetMemberDescription(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberDescription", New Object() {session, courseId, webctId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberDescription(ByVal asyncResult As System.IAsyncResult) As Subject
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Subject)
        End Function
        
        ''' <summary>
        ''' Batch form of getMemberDescription. As with the other array replies, a nil reply becomes
        ''' Nothing after the cast.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberDescriptions(ByVal session As Session, ByVal courseId As String, ByVal webctIds() As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberDescriptionsReturn")> Subject()
            Dim results() As Object = Me.Invoke("getMemberDescriptions", New Object() {session, courseId, webctIds})
            Return CType(results(0),Subject())
        End Function
        
        Public Function BegingetMemberDescriptions(ByVal session As Session, ByVal courseId As String, ByVal webctIds() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberDescriptions", New Object() {session, courseId, webctIds}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberDescriptions(ByVal asyncResult As System.IAsyncResult) As Subject()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Subject())
        End Function
        
        ''' <summary>
        ''' The only operation whose reply is ColumnValue elements. This is why the class-level
        ''' SoapInclude registers that type. The columnIds array travels as the fourth argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getMemberGradeValues(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnIds() As String) As <System.Xml.Serialization.SoapElementAttribute("getMemberGradeValuesReturn")> ColumnValue()
            Dim results() As Object = Me.Invoke("getMemberGradeValues", New Object() {session, courseId, webctId, columnIds})
            Return CType(results(0),ColumnValue())
        End Function
        
        Public Function BegingetMemberGradeValues(ByVal session As Session, ByVal courseId As String, ByVal webctId As String, ByVal columnIds() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberGradeValues", New Object() {session, courseId, webctId, columnIds}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberGradeValues(ByVal asyncResult As System.IAsyncResult) As ColumnValue()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ColumnValue())
        End Function
        
        ''' <summary>
        ''' Fetches one Column by its id. getSectionColumns returns all of them for the course in
        ''' one call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getSectionColumn(ByVal session As Session, ByVal courseId As String, ByVal columnId As String) As <System.Xml.Serialization.SoapElementAttribute("getSectionColumnReturn")> Column
            Dim results() As Object = Me.Invoke("getSectionColumn", New Object() {session, courseId, columnId})
            Return CType(results(0),Column)
        End Function
        
        Public Function BegingetSectionColumn(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSectionColumn", New Object() {session, courseId, columnId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionColumn(ByVal asyncResult As System.IAsyncResult) As Column
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Column)
        End Function
        
        ''' <summary>
        ''' Takes only session and course id, so the argument array has two elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getSectionColumns(ByVal session As Session, ByVal courseId As String) As <System.Xml.Serialization.SoapElementAttribute("getSectionColumnsReturn")> Column()
            Dim results() As Object = Me.Invoke("getSectionColumns", New Object() {session, courseId})
            Return CType(results(0),Column())
        End Function
        
        Public Function BegingetSectionColumns(ByVal session As Session, ByVal courseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSectionColumns", New Object() {session, courseId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionColumns(ByVal asyncResult As System.IAsyncResult) As Column()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Column())
        End Function
        
        ''' <summary>
        ''' Sends the new label straight to the server. Changing the label field on a local Column
        ''' object does not reach the server unless that object is sent again.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setColumnLabel(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal label As String)
            Me.Invoke("setColumnLabel", New Object() {session, courseId, columnId, label})
        End Sub
        
        Public Function BeginsetColumnLabel(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal label As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnLabel", New Object() {session, courseId, columnId, label}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnLabel(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' The maximum is an Integer on the wire, so a fractional maximum cannot be sent through
        ''' this call. Unlike Column.setMaxValue, which only changes a local field, this call
        ''' updates the server immediately.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setColumnMaxValue(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal maxValue As Integer)
            Me.Invoke("setColumnMaxValue", New Object() {session, courseId, columnId, maxValue})
        End Sub
        
        Public Function BeginsetColumnMaxValue(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal maxValue As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnMaxValue", New Object() {session, courseId, columnId, maxValue}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnMaxValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Sends a whole Column together with an Integer propertyId. Which column property the
        ''' server updates depends on that id, and that choice is not defined in this client.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setColumnMetaData(ByVal session As Session, ByVal courseId As String, ByVal column As Column, ByVal propertyId As Integer)
            Me.Invoke("setColumnMetaData", New Object() {session, courseId, column, propertyId})
        End Sub
        
        Public Function BeginsetColumnMetaData(ByVal session As Session, ByVal courseId As String, ByVal column As Column, ByVal propertyId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnMetaData", New Object() {session, courseId, column, propertyId}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnMetaData(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Sends the released flag as a SOAP boolean for the identified column.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setColumnReleased(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal released As Boolean)
            Me.Invoke("setColumnReleased", New Object() {session, courseId, columnId, released})
        End Sub
        
        Public Function BeginsetColumnReleased(ByVal session As Session, ByVal courseId As String, ByVal columnId As String, ByVal released As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnReleased", New Object() {session, courseId, columnId, released}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnReleased(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Takes a whole MemberAttrValue. The member and column it applies to are carried inside
        ''' the object and not passed as separate arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setMemberOverriddenValue(ByVal session As Session, ByVal courseId As String, ByVal memVal As MemberAttrValue)
            Me.Invoke("setMemberOverriddenValue", New Object() {session, courseId, memVal})
        End Sub
        
        Public Function BeginsetMemberOverriddenValue(ByVal session As Session, ByVal courseId As String, ByVal memVal As MemberAttrValue, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setMemberOverriddenValue", New Object() {session, courseId, memVal}, callback, asyncState)
        End Function
        
        Public Sub EndsetMemberOverriddenValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Same argument shape as setMemberOverriddenValue but a different operation name, so the
        ''' server decides which field of memVal it applies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Sub setMemberValue(ByVal session As Session, ByVal courseId As String, ByVal memVal As MemberAttrValue)
            Me.Invoke("setMemberValue", New Object() {session, courseId, memVal})
        End Sub
        
        Public Function BeginsetMemberValue(ByVal session As Session, ByVal courseId As String, ByVal memVal As MemberAttrValue, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setMemberValue", New Object() {session, courseId, memVal}, callback, asyncState)
        End Function
        
        Public Sub EndsetMemberValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' The only setter that returns data: the server's MemberAttrValue array comes back as
        ''' element 0. The memVals argument is serialized and not modified locally, so read any
        ''' server-side changes from the returned array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function setMemberValues(ByVal session As Session, ByVal courseId As String, ByVal memVals() As MemberAttrValue) As <System.Xml.Serialization.SoapElementAttribute("setMemberValuesReturn")> MemberAttrValue()
            Dim results() As Object = Me.Invoke("setMemberValues", New Object() {session, courseId, memVals})
            Return CType(results(0),MemberAttrValue())
        End Function
        
        Public Function BeginsetMemberValues(ByVal session As Session, ByVal courseId As String, ByVal memVals() As MemberAttrValue, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setMemberValues", New Object() {session, courseId, memVals}, callback, asyncState)
        End Function
        
        Public Function EndsetMemberValues(ByVal asyncResult As System.IAsyncResult) As MemberAttrValue()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValue())
        End Function
        
        ''' <summary>
        ''' Returns bare string ids for the course. A nil reply becomes Nothing after the cast, the
        ''' same as the other array results.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://gen.gradebook.pdk.cms.webct.com", ResponseNamespace:="http://gen.gradebook.pdk.cms.webct.com")>  _
        Public Function getSectionWebctIds(ByVal session As Session, ByVal courseId As String) As <System.Xml.Serialization.SoapElementAttribute("getSectionWebctIdsReturn")> String()
            Dim results() As Object = Me.Invoke("getSectionWebctIds", New Object() {session, courseId})
            Return CType(results(0),String())
        End Function
        
        Public Function BegingetSectionWebctIds(ByVal session As Session, ByVal courseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getSectionWebctIds", New Object() {session, courseId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionWebctIds(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
    End Class
    
    ''' <summary>
    ''' The SoapType name and namespace must match the server's encoded type. Otherwise
    ''' deserializing getMemberGradeValues replies fails. The public fields are serialized as child
    ''' elements under their own names.
    ''' </summary>
    <System.Xml.Serialization.SoapTypeAttribute("ColumnValue", "http://gen.gradebook.pdk.cms.webct.com")>  _
    Public Class ColumnValue
        
        Public columnId As String
        
        Public value As String
        
        ''' <summary>
        ''' Plain accessor. It returns Nothing when the reply had no value element.
        ''' </summary>
        Public Function getValue() As String
            Return Me.value
        End Function
    End Class
    
    ''' <summary>
    ''' Uses a different namespace from the gradebook types. The serializer qualifies this type with
    ''' it, so the namespace must stay as the server declares it.
    ''' </summary>
    <System.Xml.Serialization.SoapTypeAttribute("Subject", "http://gen.context.pdk.cms.webct.com")>  _
    Public Class Subject
        
        Public webctId As String
        
        Public lastName As String
        
        Public firstName As String
        
        Public remoteUserId As String
        
        ''' <summary>
        ''' Boolean fields fall back to False when the reply omits them, so an absent flag cannot be
        ''' told apart from an explicit False.
        ''' </summary>
        Public active As Boolean
        
        Public deniedAccess As Boolean
        
        Public Function getFirstName() As String
            Return Me.firstName
        End Function
        
        Public Function getLastName() As String
            Return Me.lastName
        End Function
    End Class
    
    ''' <summary>
    ''' Carries both value and overrideValue, along with overrideSource, for one member in one
    ''' column. The member and column keys travel inside the object, which is why the set and clear
    ''' operations take only this object besides session and course.
    ''' </summary>
    <System.Xml.Serialization.SoapTypeAttribute("MemberAttrValue", "http://gen.gradebook.pdk.cms.webct.com")>  _
    Public Class MemberAttrValue
        
        Public columnId As String
        
        Public value As String
        
        ''' <summary>
        ''' Kept apart from value. setMemberOverriddenValue and setMemberValue both send the whole
        ''' object, and the server picks the field that applies.
        ''' </summary>
        Public overrideValue As String
        
        Public overrideSource As String
        
        Public webctId As String
        
        Public label As String
        
        Public exportStatus As String
        
        Public Function getColumnId() As String
            Return Me.columnId
        End Function
        
        Public Function getValue() As String
            Return Me.value
        End Function
        
        ''' <summary>
        ''' Returns the webctId field. Use it to match batch replies back to the requested member
        ''' ids.
        ''' </summary>
        Public Function getWebCTID() As String
            Return Me.webctId
        End Function
    End Class
    
    ''' <summary>
    ''' Column definition exchanged with createColumn, getDefaultColumn, getSectionColumn(s) and
    ''' setColumnMetaData. String fields left as Nothing are sent as nil, and numeric and Boolean
    ''' fields default to zero and False.
    ''' </summary>
    <System.Xml.Serialization.SoapTypeAttribute("Column", "http://gen.gradebook.pdk.cms.webct.com")>  _
    Public Class Column
        
        Public columnId As String
        
        Public label As String
        
        Public type As String
        
        Public alignment As String
        
        Public hidden As Boolean
        
        Public released As Boolean
        
        ''' <summary>
        ''' An Integer code, not a Boolean. Its values are interpreted by the server.
        ''' </summary>
        Public showStatistics As Integer
        
        Public decimalScale As Integer
        
        Public selectionList As String
        
        Public letterGradeScheme As String
        
        Public gradeFormula As String
        
        Public sourceColumnIdForLetterGrade As String
        
        ''' <summary>
        ''' An Integer, matching the argument type of setColumnMaxValue.
        ''' </summary>
        Public maxValue As Integer
        
        ''' <summary>
        ''' The brackets escape a Visual Basic keyword so it can be used as a field name. The
        ''' serialized element is still named overridable.
        ''' </summary>
        Public [overridable] As Boolean
        
        ''' <summary>
        ''' Changes only this local object. The server sees the new alignment only when the Column
        ''' is sent again, for example through createColumn or setColumnMetaData.
        ''' </summary>
        Public Sub setAlignment(ByVal n As String)
            Me.alignment = n
        End Sub
        
        ''' <summary>
        ''' Local only, unlike GradebookService.setColumnMaxValue, which updates the server directly
        ''' by column id.
        ''' </summary>
        Public Sub setMaxValue(ByVal i As Integer)
            Me.maxValue = i
        End Sub
        
        Public Function getLabel() As String
            Return Me.label
        End Function
        
        ''' <summary>
        ''' Returns the columnId field. On a Column from createColumn this is the id to pass to
        ''' deleteColumn or the set operations.
        ''' </summary>
        Public Function getColumnId() As String
            Return Me.columnId
        End Function
    End Class
    
    Public Class WebCT_4_ServiceAdapter
    End Class
End Namespace
