Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista
    
    ''' <summary>
    ''' Every operation in this class is RPC/SOAP-encoded. ColumnValue is registered here so the
    ''' encoded serializer knows its type when writing or reading xsi:type-tagged elements. Keep the
    ''' registration while any operation exchanges ColumnValue.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="GradeBookSoapBinding", Namespace:="http://www.webct.com/vista/sdk/gradebookv2m0p0"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(ColumnValue)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GradeBookWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Use this constructor to target a particular server. The URL is only stored; no request
        ''' is made until an operation is invoked.
        ''' </summary>
        Public Sub New(ByVal sURL As String)
            ' MyBase.New has to be the first statement of a Visual Basic constructor, so the base
            ' client protocol is fully built before Url is assigned on the next line.
            MyBase.New()
            ' This class makes no check on the string. Whatever is stored here is the address that
            ' every later call from this instance is sent to.
            Me.Url = sURL
        End Sub
        
        ''' <summary>
        ''' The parameterless form always points at the fixed endpoint below. Any other server needs
        ''' the URL overload or a later assignment to Url.
        ''' </summary>
        Public Sub New()
            ' The base construction is the same as in the URL overload. The two constructors
            ' differ only in where the Url value comes from.
            MyBase.New
            ' Url can be changed after construction, and every later Invoke or BeginInvoke uses
            ' whatever value it holds at that time.
            Me.Url = "http://gradebook-host.example:80/webct/axis/GradeBook"
        End Sub
        
        ''' <summary>
        ''' The SOAP session travels as the first argument of each call. The proxy itself keeps no
        ''' session, so every call needs a valid SessionVO.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function createColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnVO As SectionColumnVO) As <System.Xml.Serialization.SoapElementAttribute("createColumnReturn")> SectionColumnVO
            ' Invoke finds the operation by the name of the synchronous .NET method, so this
            ' string must match the method name exactly. Renaming the method without changing the
            ' string (or the reverse) breaks both the synchronous and the Begin/End forms. The
            ' array must list the arguments in the method's parameter order, because they are
            ' serialized by position.
            Dim results() As Object = Me.Invoke("createColumn", New Object() {session, sectionId, sectionColumnVO})
            ' results(0) holds the decoded return value. With Option Strict Off, CType quietly
            ' turns a nil reply into Nothing instead of raising an error.
            Return CType(results(0),SectionColumnVO)
        End Function
        
        ''' <summary>
        ''' This Begin method carries no SoapRpcMethod attribute of its own. The operation string
        ''' ties it to the attribute on createColumn, so the async call always uses the same action
        ''' and namespaces as the synchronous one. callback and asyncState are passed straight
        ''' through, and asyncState comes back on IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BegincreateColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnVO As SectionColumnVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form returns at once. The IAsyncResult it gives back must be passed to the
            ' matching End method, which waits for the reply. Any SOAP fault or transport error is
            ' raised from End, not from Begin.
            Return Me.BeginInvoke("createColumn", New Object() {session, sectionId, sectionColumnVO}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' EndInvoke needs an IAsyncResult from BegincreateColumn on this same instance. A result
        ''' from another operation does not give a SectionColumnVO.
        ''' </summary>
        Public Function EndcreateColumn(ByVal asyncResult As System.IAsyncResult) As SectionColumnVO
            ' If the call has not finished yet, EndInvoke blocks the calling thread until the
            ' reply arrives or the request fails.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' This is the same cast as in createColumn, so the synchronous and asynchronous forms
            ' give identical results for identical replies.
            Return CType(results(0),SectionColumnVO)
        End Function
        
        ''' <summary>
        ''' The empty first argument is the SOAPAction value, so requests from this class carry an
        ''' empty SOAPAction header. Only the body element's name and namespace name the operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub deleteColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long)
            ' Invoke's result array is thrown away because this operation returns nothing. A fault
            ' still raises an exception here.
            Me.Invoke("deleteColumn", New Object() {session, sectionId, sectionColumnId})
        End Sub
        
        ''' <summary>
        ''' Nothing links this array to the one in deleteColumn. A parameter added to one must be
        ''' added to the other in the same position, or the two forms send different messages.
        ''' </summary>
        Public Function BegindeleteColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("deleteColumn", New Object() {session, sectionId, sectionColumnId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' This End call has no return value, but it must still be called to see whether the delete
        ''' failed. Without it, a fault goes unnoticed.
        ''' </summary>
        Public Sub EnddeleteColumn(ByVal asyncResult As System.IAsyncResult)
            ' EndInvoke's return array is ignored, but the call still waits for completion and
            ' rethrows any failure.
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' setMemberValue, setMemberOverriddenValue and clearMemberValue have exactly the same
        ''' parameter list. Only the operation string passed to Invoke tells them apart, so a wrong
        ''' string still compiles and runs the other operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setMemberValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO)
            ' No separate member or column id is passed, so the target of this write is carried by
            ' the value object alone.
            Me.Invoke("setMemberValue", New Object() {session, sectionId, memberValueVO})
        End Sub
        
        ''' <summary>
        ''' When the reply arrives the callback runs, but EndsetMemberValue must still be called,
        ''' from the callback or later, to learn whether the write failed.
        ''' </summary>
        Public Function BeginsetMemberValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setMemberValue", New Object() {session, sectionId, memberValueVO}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Nothing is returned, but any failure of the write is rethrown here.
        ''' </summary>
        Public Sub EndsetMemberValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' This is the batch form: the whole array goes in one request. Updating ten cells is one
        ''' round trip here, against ten separate setMemberValue calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setMemberValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVOs() As MemberAttrValueVO)
            ' The array is sent as it is. This client rejects neither Nothing nor an empty array
            ' and checks no element.
            Me.Invoke("setMemberValues", New Object() {session, sectionId, memberValueVOs})
        End Sub
        
        Public Function BeginsetMemberValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVOs() As MemberAttrValueVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order must match setMemberValues exactly: session, sectionId, then the
            ' array.
            Return Me.BeginInvoke("setMemberValues", New Object() {session, sectionId, memberValueVOs}, callback, asyncState)
        End Function
        
        Public Sub EndsetMemberValues(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' The client side matches setMemberValue in every respect except the operation string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setMemberOverriddenValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO)
            ' The overridden-value write goes through its own operation name, so a server can
            ' treat it apart from a plain setMemberValue even though the payload type is the same.
            Me.Invoke("setMemberOverriddenValue", New Object() {session, sectionId, memberValueVO})
        End Sub
        
        ''' <summary>
        ''' The argument array must stay the same as in setMemberOverriddenValue, because the Begin
        ''' form has no typing link to it beyond its own parameters.
        ''' </summary>
        Public Function BeginsetMemberOverriddenValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setMemberOverriddenValue", New Object() {session, sectionId, memberValueVO}, callback, asyncState)
        End Function
        
        Public Sub EndsetMemberOverriddenValue(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' memberId comes before sectionColumnId here. getMemberAttrDisplayValue takes them in the
        ''' opposite order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberAttrValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberId As Long, ByVal sectionColumnId As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrValueReturn")> MemberAttrValueVO
            ' The array follows the parameter order. For memberId 12 and column 34, the values go
            ' out as the third and fourth positional parts: 12, then 34.
            Dim results() As Object = Me.Invoke("getMemberAttrValue", New Object() {session, sectionId, memberId, sectionColumnId})
            Return CType(results(0),MemberAttrValueVO)
        End Function
        
        ''' <summary>
        ''' This array must match getMemberAttrValue's exactly, including member before column.
        ''' Copying it from getMemberAttrDisplayValue's Begin form would swap the two ids.
        ''' </summary>
        Public Function BegingetMemberAttrValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberId As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberAttrValue", New Object() {session, sectionId, memberId, sectionColumnId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The End form returns the same type as getMemberAttrValue and is read from the same first
        ''' result slot.
        ''' </summary>
        Public Function EndgetMemberAttrValue(ByVal asyncResult As System.IAsyncResult) As MemberAttrValueVO
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValueVO)
        End Function
        
        ''' <summary>
        ''' The request names a single column and no member. Compare getMemberAttrValues, which adds
        ''' an explicit list of member ids for the same column.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getAllMemberAttrValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long) As <System.Xml.Serialization.SoapElementAttribute("getAllMemberAttrValuesReturn")> MemberAttrValueVO()
            ' One request covers whatever set the server returns for the column, so no member list
            ' has to be built beforehand.
            Dim results() As Object = Me.Invoke("getAllMemberAttrValues", New Object() {session, sectionId, sectionColumnId})
            ' Array replies are not checked. A nil reply comes back as Nothing rather than an
            ' empty array, so callers must test for Nothing before indexing.
            Return CType(results(0),MemberAttrValueVO())
        End Function
        
        ''' <summary>
        ''' The same three arguments as getAllMemberAttrValues, in the same order.
        ''' </summary>
        Public Function BegingetAllMemberAttrValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getAllMemberAttrValues", New Object() {session, sectionId, sectionColumnId}, callback, asyncState)
        End Function
        
        Public Function EndgetAllMemberAttrValues(ByVal asyncResult As System.IAsyncResult) As MemberAttrValueVO()
            ' EndInvoke returns the decoded reply parts, and slot 0 holds the operation's return
            ' value, as in the synchronous form.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValueVO())
        End Function
        
        ''' <summary>
        ''' The member ids travel as an array while the column is a single id. That is the reverse
        ''' of getMemberGradeValues, which sends one member and many columns.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberAttrValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberIds() As Long, ByVal sectionColumnId As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrValuesReturn")> MemberAttrValueVO()
            ' The memberIds array is sent as-is, and Nothing is serialized rather than rejected.
            ' Nothing here says how many values come back or in what order.
            Dim results() As Object = Me.Invoke("getMemberAttrValues", New Object() {session, sectionId, memberIds, sectionColumnId})
            ' The reply array is returned without being matched against memberIds. Callers pairing
            ' replies with ids must not rely on index position alone.
            Return CType(results(0),MemberAttrValueVO())
        End Function
        
        Public Function BegingetMemberAttrValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberIds() As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' memberIds goes in third place here, exactly as in the synchronous method.
            Return Me.BeginInvoke("getMemberAttrValues", New Object() {session, sectionId, memberIds, sectionColumnId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberAttrValues(ByVal asyncResult As System.IAsyncResult) As MemberAttrValueVO()
            ' The End form reads slot 0 in the same way as the synchronous form.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),MemberAttrValueVO())
        End Function
        
        ''' <summary>
        ''' setColumnReleased and setColumnInherited have identical parameter types. Mixing up the
        ''' two method names in a caller compiles without complaint.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setColumnReleased(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal released As Boolean)
            ' The flag goes as an encoded Boolean. Calling again with the same value sends the
            ' same request again; this client keeps no record of the current state.
            Me.Invoke("setColumnReleased", New Object() {session, sectionId, sectionColumnId, released})
        End Sub
        
        ''' <summary>
        ''' released is boxed into the argument array when this method is called, so the value sent
        ''' is the one at call time, not when the request actually goes out.
        ''' </summary>
        Public Function BeginsetColumnReleased(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal released As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnReleased", New Object() {session, sectionId, sectionColumnId, released}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The flag change reports failure only through this call. Skipping it leaves a failed
        ''' update unnoticed.
        ''' </summary>
        Public Sub EndsetColumnReleased(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' The client side matches setColumnReleased except for the operation string and the
        ''' meaning of the flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setColumnInherited(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal inherited As Boolean)
            ' inherited is boxed into the fourth position of the array, after the column id.
            Me.Invoke("setColumnInherited", New Object() {session, sectionId, sectionColumnId, inherited})
        End Sub
        
        Public Function BeginsetColumnInherited(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal inherited As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The flag is captured when BeginsetColumnInherited runs, as in the Begin form of
            ' setColumnReleased.
            Return Me.BeginInvoke("setColumnInherited", New Object() {session, sectionId, sectionColumnId, inherited}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnInherited(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Each column setter changes one property in a separate request: label here, and released,
        ''' inherited, max value and metadata in their own operations. A caller changing three
        ''' properties makes three round trips.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setColumnLabel(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal label As String)
            ' label is sent as given. Nothing and an empty string are not treated differently
            ' here.
            Me.Invoke("setColumnLabel", New Object() {session, sectionId, sectionColumnId, label})
        End Sub
        
        ''' <summary>
        ''' The label string is captured in the array when this method runs. Strings are immutable,
        ''' so later changes to the caller's variable do not affect the request.
        ''' </summary>
        Public Function BeginsetColumnLabel(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal label As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnLabel", New Object() {session, sectionId, sectionColumnId, label}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The only place the outcome of the async label change is seen.
        ''' </summary>
        Public Sub EndsetColumnLabel(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Like setMemberValue, this takes the whole value object rather than member and column
        ''' ids. Nothing else in the request identifies which value is cleared.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub clearMemberValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO)
            Me.Invoke("clearMemberValue", New Object() {session, sectionId, memberValueVO})
        End Sub
        
        ''' <summary>
        ''' The same argument shape as BeginsetMemberValue, so only the operation string decides
        ''' whether the async call sets or clears.
        ''' </summary>
        Public Function BeginclearMemberValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberValueVO As MemberAttrValueVO, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("clearMemberValue", New Object() {session, sectionId, memberValueVO}, callback, asyncState)
        End Function
        
        Public Sub EndclearMemberValue(ByVal asyncResult As System.IAsyncResult)
            ' Any failure of the clear is rethrown here.
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' sectionId and columnCategory together decide which columns come back. The category goes
        ''' out as an encoded int.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getSectionColumns(ByVal session As SessionVO, ByVal sectionId As Long, ByVal columnCategory As Integer) As <System.Xml.Serialization.SoapElementAttribute("getSectionColumnsReturn")> SectionColumnVO()
            ' columnCategory is passed through as an Integer with no range check. The server
            ' decides which values are accepted.
            Dim results() As Object = Me.Invoke("getSectionColumns", New Object() {session, sectionId, columnCategory})
            ' The reply is cast straight to a SectionColumnVO array, the same type that
            ' createColumn and getSectionColumn return singly.
            Return CType(results(0),SectionColumnVO())
        End Function
        
        Public Function BegingetSectionColumns(ByVal session As SessionVO, ByVal sectionId As Long, ByVal columnCategory As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Three arguments in the same order as getSectionColumns, with the category last.
            Return Me.BeginInvoke("getSectionColumns", New Object() {session, sectionId, columnCategory}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionColumns(ByVal asyncResult As System.IAsyncResult) As SectionColumnVO()
            ' Slot 0 of the decoded reply holds the column array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SectionColumnVO())
        End Function
        
        ''' <summary>
        ''' A single column looked up by id. getSectionColumns fetches many columns by category
        ''' instead.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getSectionColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long) As <System.Xml.Serialization.SoapElementAttribute("getSectionColumnReturn")> SectionColumnVO
            ' The section id is sent along with the column id, so both must refer to the same
            ' section for the lookup to name one column.
            Dim results() As Object = Me.Invoke("getSectionColumn", New Object() {session, sectionId, sectionColumnId})
            Return CType(results(0),SectionColumnVO)
        End Function
        
        Public Function BegingetSectionColumn(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order matches getSectionColumn: session, section, column.
            Return Me.BeginInvoke("getSectionColumn", New Object() {session, sectionId, sectionColumnId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionColumn(ByVal asyncResult As System.IAsyncResult) As SectionColumnVO
            ' The reply is decoded into slot 0, as in the synchronous method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SectionColumnVO)
        End Function
        
        ''' <summary>
        ''' The parameter order here is sectionColumnId then memberId, the opposite of
        ''' getMemberAttrValue. Both are Long, so swapping them still compiles and sends a request
        ''' for the wrong cell.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberAttrDisplayValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal memberId As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberAttrDisplayValueReturn")> String
            ' The array follows this method's own order, sectionColumnId before memberId, which is
            ' not getMemberAttrValue's order.
            Dim results() As Object = Me.Invoke("getMemberAttrDisplayValue", New Object() {session, sectionId, sectionColumnId, memberId})
            ' The reply is text, so no MemberAttrValueVO is built for this call. Callers that need
            ' the structured value use getMemberAttrValue.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin form keeps the column-then-member order of getMemberAttrDisplayValue.
        ''' </summary>
        Public Function BegingetMemberAttrDisplayValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal memberId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberAttrDisplayValue", New Object() {session, sectionId, sectionColumnId, memberId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberAttrDisplayValue(ByVal asyncResult As System.IAsyncResult) As String
            ' The End form yields a String from slot 0, like the synchronous form.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Unlike deleteColumn, which returns nothing, this operation reports an outcome that the
        ''' caller can act on.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function deleteColumnIfNoMemberValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long) As <System.Xml.Serialization.SoapElementAttribute("deleteColumnIfNoMemberValuesReturn")> Boolean
            ' The returned Boolean is the only sign of whether the column was removed. Callers
            ' that need the column gone must check it, because a False result leaves the column in
            ' place.
            Dim results() As Object = Me.Invoke("deleteColumnIfNoMemberValues", New Object() {session, sectionId, sectionColumnId})
            ' CType(Nothing, Boolean) gives False, so a nil reply is treated the same as "column
            ' not deleted".
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The three arguments match deleteColumnIfNoMemberValues in the same order.
        ''' </summary>
        Public Function BegindeleteColumnIfNoMemberValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("deleteColumnIfNoMemberValues", New Object() {session, sectionId, sectionColumnId}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The outcome of the conditional delete is known only after this call. Reading it anywhere
        ''' else gives nothing.
        ''' </summary>
        Public Function EnddeleteColumnIfNoMemberValues(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The same Boolean conversion as the synchronous form, so a nil reply also reads as
            ' False here.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' One member, many columns: the column ids go as an array and the member as a single id.
        ''' This is the only operation in the class that exchanges ColumnValue.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberGradeValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberId As Long, ByVal sectionColumnIds() As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberGradeValuesReturn")> ColumnValue()
            ' The order is session, sectionId, memberId, then the column id array. It differs from
            ' getMemberAttrValues, where the array comes before the single id.
            Dim results() As Object = Me.Invoke("getMemberGradeValues", New Object() {session, sectionId, memberId, sectionColumnIds})
            ' The reply is cast to a ColumnValue array. Whether it lines up with sectionColumnIds
            ' is not checked here.
            Return CType(results(0),ColumnValue())
        End Function
        
        Public Function BegingetMemberGradeValues(ByVal session As SessionVO, ByVal sectionId As Long, ByVal memberId As Long, ByVal sectionColumnIds() As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form sends the same four arguments as getMemberGradeValues.
            Return Me.BeginInvoke("getMemberGradeValues", New Object() {session, sectionId, memberId, sectionColumnIds}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberGradeValues(ByVal asyncResult As System.IAsyncResult) As ColumnValue()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The End form returns the ColumnValue array from slot 0.
            Return CType(results(0),ColumnValue())
        End Function
        
        ''' <summary>
        ''' maxValue goes out as an encoded Double. This client makes no range check, so zero or
        ''' negative values reach the server unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setColumnMaxValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal maxValue As Double)
            Me.Invoke("setColumnMaxValue", New Object() {session, sectionId, sectionColumnId, maxValue})
        End Sub
        
        ''' <summary>
        ''' The value is captured in the array when this method runs.
        ''' </summary>
        Public Function BeginsetColumnMaxValue(ByVal session As SessionVO, ByVal sectionId As Long, ByVal sectionColumnId As Long, ByVal maxValue As Double, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("setColumnMaxValue", New Object() {session, sectionId, sectionColumnId, maxValue}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnMaxValue(ByVal asyncResult As System.IAsyncResult)
            ' Any failure of the max value change is rethrown here.
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' Unlike the other column setters, this passes a whole SectionColumnVO plus an integer
        ''' property id instead of a column id and one value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Sub setColumnMetaData(ByVal session As SessionVO, ByVal sectionId As Long, ByVal columnVO As SectionColumnVO, ByVal propertyId As Integer)
            ' columnVO and propertyId follow sectionId in that order. Neither is checked by this
            ' client.
            Me.Invoke("setColumnMetaData", New Object() {session, sectionId, columnVO, propertyId})
        End Sub
        
        Public Function BeginsetColumnMetaData(ByVal session As SessionVO, ByVal sectionId As Long, ByVal columnVO As SectionColumnVO, ByVal propertyId As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The argument order must stay the same as in setColumnMetaData.
            Return Me.BeginInvoke("setColumnMetaData", New Object() {session, sectionId, columnVO, propertyId}, callback, asyncState)
        End Function
        
        Public Sub EndsetColumnMetaData(ByVal asyncResult As System.IAsyncResult)
            Me.EndInvoke(asyncResult)
        End Sub
        
        ''' <summary>
        ''' This narrows by userId as well as by section. getSectionStudentIDs takes only the
        ''' section.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getSectionMemberIDs(ByVal session As SessionVO, ByVal sectionId As Long, ByVal userId As Long) As <System.Xml.Serialization.SoapElementAttribute("getSectionMemberIDsReturn")> Long()
            Dim results() As Object = Me.Invoke("getSectionMemberIDs", New Object() {session, sectionId, userId})
            ' The reply is an array of Long ids, cast directly with no check on length or content.
            Return CType(results(0),Long())
        End Function
        
        Public Function BegingetSectionMemberIDs(ByVal session As SessionVO, ByVal sectionId As Long, ByVal userId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form passes userId third, as the synchronous form does.
            Return Me.BeginInvoke("getSectionMemberIDs", New Object() {session, sectionId, userId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionMemberIDs(ByVal asyncResult As System.IAsyncResult) As Long()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long())
        End Function
        
        ''' <summary>
        ''' Only the session and section are sent. No user id narrows this query.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getSectionStudentIDs(ByVal session As SessionVO, ByVal sectionId As Long) As <System.Xml.Serialization.SoapElementAttribute("getSectionStudentIDsReturn")> Long()
            Dim results() As Object = Me.Invoke("getSectionStudentIDs", New Object() {session, sectionId})
            ' The ids come back as a Long array, in the same shape as getSectionMemberIDs.
            Return CType(results(0),Long())
        End Function
        
        Public Function BegingetSectionStudentIDs(ByVal session As SessionVO, ByVal sectionId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' A two-element argument array, matching the two parameters of getSectionStudentIDs.
            Return Me.BeginInvoke("getSectionStudentIDs", New Object() {session, sectionId}, callback, asyncState)
        End Function
        
        Public Function EndgetSectionStudentIDs(ByVal asyncResult As System.IAsyncResult) As Long()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),Long())
        End Function
        
        ''' <summary>
        ''' No sectionId is sent. The description lookup needs only the session and the member id.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberDescription(ByVal session As SessionVO, ByVal memberId As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberDescriptionReturn")> SubjectVO
            Dim results() As Object = Me.Invoke("getMemberDescription", New Object() {session, memberId})
            ' The reply is a single SubjectVO built from the encoded response.
            Return CType(results(0),SubjectVO)
        End Function
        
        Public Function BegingetMemberDescription(ByVal session As SessionVO, ByVal memberId As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form sends the same two arguments as getMemberDescription.
            Return Me.BeginInvoke("getMemberDescription", New Object() {session, memberId}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberDescription(ByVal asyncResult As System.IAsyncResult) As SubjectVO
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SubjectVO)
        End Function
        
        ''' <summary>
        ''' The batch form of getMemberDescription. One request carries all the ids instead of one
        ''' call per member.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv1p0")>  _
        Public Function getMemberDescriptions(ByVal session As SessionVO, ByVal memberIds() As Long) As <System.Xml.Serialization.SoapElementAttribute("getMemberDescriptionsReturn")> SubjectVO()
            ' memberIds goes out as one encoded array. Nothing here ties the reply's order or
            ' length to the input.
            Dim results() As Object = Me.Invoke("getMemberDescriptions", New Object() {session, memberIds})
            Return CType(results(0),SubjectVO())
        End Function
        
        ''' <summary>
        ''' The Begin form sends the whole array in one request, as the synchronous form does.
        ''' </summary>
        Public Function BegingetMemberDescriptions(ByVal session As SessionVO, ByVal memberIds() As Long, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getMemberDescriptions", New Object() {session, memberIds}, callback, asyncState)
        End Function
        
        Public Function EndgetMemberDescriptions(ByVal asyncResult As System.IAsyncResult) As SubjectVO()
            ' EndInvoke waits for the batch reply, and slot 0 holds the SubjectVO array.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),SubjectVO())
        End Function
        
        ''' <summary>
        ''' This operation and isCompatibleWith use the binding's namespace. All the other
        ''' operations use the older request/response namespace. The server matches on these
        ''' namespaces, so moving an operation to the other one breaks it even if its name stays the
        ''' same.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv2m0p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv2m0p0")>  _
        Public Function getReleaseVersion() As <System.Xml.Serialization.SoapElementAttribute("getReleaseVersionReturn")> String
            ' New Object(-1) {} is an empty argument array. The operation takes no parameters, but
            ' Invoke still requires an array.
            Dim results() As Object = Me.Invoke("getReleaseVersion", New Object(-1) {})
            ' The version string is passed back untouched. Comparing it is left to the caller or
            ' to isCompatibleWith.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' An empty array again, because BeginInvoke also needs one for a parameterless operation.
        ''' </summary>
        Public Function BegingetReleaseVersion(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getReleaseVersion", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndgetReleaseVersion(ByVal asyncResult As System.IAsyncResult) As String
            ' The End form reads the version string from slot 0, like the synchronous form.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' version is the only argument, and the reply is a Boolean. This client does no version
        ''' comparison of its own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/gradebookv2m0p0", ResponseNamespace:="http://www.webct.com/vista/sdk/gradebookv2m0p0")>  _
        Public Function isCompatibleWith(ByVal version As String) As <System.Xml.Serialization.SoapElementAttribute("isCompatibleWithReturn")> Boolean
            ' A single-element argument array. version is not checked here before it is sent.
            Dim results() As Object = Me.Invoke("isCompatibleWith", New Object() {version})
            ' As in deleteColumnIfNoMemberValues, a nil reply converts to False, which a caller
            ' will read as not compatible.
            Return CType(results(0),Boolean)
        End Function
        
        Public Function BeginisCompatibleWith(ByVal version As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The Begin form wraps version in the same single-element array.
            Return Me.BeginInvoke("isCompatibleWith", New Object() {version}, callback, asyncState)
        End Function
        
        Public Function EndisCompatibleWith(ByVal asyncResult As System.IAsyncResult) As Boolean
            Dim results() As Object = Me.EndInvoke(asyncResult)
            ' The End form uses the same Boolean conversion as isCompatibleWith.
            Return CType(results(0),Boolean)
        End Function
    End Class
    
End Namespace
