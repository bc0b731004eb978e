Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista

    ''' <summary>
    ''' The section mail service (RPC/encoded): the section's members, and a message that is
    ''' created first and delivered by its receipt id.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="MailSoapBinding", [Namespace]:="http://www.webct.com/vista/sdk/mailv2m0p0")>  _
    Public Class MailWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' sURL becomes the address that every Invoke below posts to, so one instance talks to one
        ''' mail server; callers choose that server rather than a setting.
        ''' </summary>
        Public Sub New(ByVal sURL As String)
            MyBase.New()
            Me.Url = sURL
        End Sub

        ''' <summary>
        ''' Request and response elements are qualified with the mailv1p0 namespace, not the
        ''' binding's mailv2m0p0 one, and the SOAPAction is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/mailv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/mailv1p0")>  _
        Public Function getMembers(ByVal session As SessionVO, ByVal learningContextId As Long) As <System.Xml.Serialization.SoapElementAttribute("getMembersReturn")> PersonData()
            ' Invoke sends the arguments in this order as RPC/encoded parts and returns the
            ' response parts. Its single part, getMembersReturn, is cast back to the PersonData
            ' array.
            Dim results() As Object = Me.Invoke("getMembers", New Object() {session, learningContextId})
            Return CType(results(0), PersonData())
        End Function

        ''' <summary>
        ''' Creating a message does not deliver it: the MessageData answered here carries the
        ''' receipt whose receiptId deliverMail needs afterwards.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/mailv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/mailv1p0")>  _
        Public Function create(ByVal session As SessionVO, ByVal message As MailMessage, ByVal targets() As MessageTarget, ByVal attachments() As String) As <System.Xml.Serialization.SoapElementAttribute("createReturn")> MessageData
            ' The targets and attachments arrays travel as encoded arrays beside the message. The
            ' message's own learningContextId travels inside the MailMessage.
            Dim results() As Object = Me.Invoke("create", New Object() {session, message, targets, attachments})
            Return CType(results(0), MessageData)
        End Function

        ''' <summary>
        ''' This is the second step after create: receiptId is taken from create's
        ''' MessageData.receipt, and learningContextId is sent again alongside it.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://www.webct.com/vista/sdk/mailv1p0", ResponseNamespace:="http://www.webct.com/vista/sdk/mailv1p0")>  _
        Public Sub deliverMail(ByVal session As SessionVO, ByVal learningContextId As Long, ByVal receiptId As Long)
            ' The response parts are discarded; a SOAP fault from the server still surfaces as an
            ' exception from Invoke.
            Me.Invoke("deliverMail", New Object() {session, learningContextId, receiptId})
        End Sub
    End Class

    ''' <summary>
    ''' SoapType gives the encoded type name and namespace. The public field names become the
    ''' element names, so renaming a field changes what is sent.
    ''' </summary>
    <SoapType("MailMessage", "http://www.webct.com/vista/sdk/mailv1p0")> _
    Public Class MailMessage
        Public format As String
        Public learningContextId As Long
        Public subject As String
        Public content As String
    End Class

    ''' <summary>
    ''' The element type of the array that getMembers answers.
    ''' </summary>
    <SoapType("PersonData", "http://www.webct.com/vista/sdk/mailv1p0")> _
    Public Class PersonData
        Public personId As Long
        Public userName As String
    End Class

    ''' <summary>A recipient: visibility is TO, CC or BCC.</summary>
    <SoapType("MessageTarget", "http://www.webct.com/vista/sdk/mailv1p0")> _
    Public Class MessageTarget
        Public visibility As String
        Public name As String
    End Class

    <SoapType("MessageData", "http://www.webct.com/vista/sdk/mailv1p0")> _
    Public Class MessageData
        ''' <summary>
        ''' create's answer only wraps the receipt; the id deliverMail needs is receipt.receiptId.
        ''' </summary>
        Public receipt As MessageReceipt
    End Class

    <SoapType("MessageReceipt", "http://www.webct.com/vista/sdk/mailv1p0")> _
    Public Class MessageReceipt
        Public receiptId As Long
    End Class
End Namespace
