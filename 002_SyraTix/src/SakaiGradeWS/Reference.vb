Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SakaiGradeWS

    ''' <summary>
    ''' The gradebook service (document/literal, like the courses and functions services): the
    ''' site's gradebook items, and scores posted by device id into an item named by its title.
    ''' Each call carries the AES-encrypted user id and password. Scores the server could not
    ''' record come back as grading errors; Nothing means all were recorded.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradesWSPortBinding", [Namespace]:="http://ws.turningtool.garbeno.com/grades")>  _
    Public Class GradesService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Unlike the functional capability client, nothing here checks for a local address or
        ''' touches UseDefaultCredentials, so credentials stay at the base class default unless a
        ''' caller sets them.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' This assigns the inherited Url directly, because no Url property is declared on this
            ' class; the default address comes from application settings.
            Me.Url = My.MySettings.Default.SyraTix_SakaiGradeWS_GradesService
        End Sub

        ''' <summary>
        ''' Wrapped literal style sends one request element named after the operation in the grades
        ''' namespace. The parameters become unqualified child elements in the order the method
        ''' declares them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/grades", ResponseNamespace:="http://ws.turningtool.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function listGradebookItems(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradebookItemView()
            ' Invoke blocks until the reply arrives and raises a SOAP fault as an exception. The
            ' serializer pairs each array entry with the parameter at the same position, so
            ' reordering either one sends values under the wrong element names.
            Dim results() As Object = Me.Invoke("listGradebookItems", New Object() {encryptedUserId, encryptedPassword, siteId})
            ' Index 0 holds the reply's "return" elements. An empty list or a missing element can
            ' come back as Nothing rather than an empty array, so callers should check before
            ' looping.
            Return CType(results(0),gradebookItemView())
        End Function

        ''' <summary>Creates the item; scores for an item whose title already exists are refused.</summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/grades", ResponseNamespace:="http://ws.turningtool.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postScores(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute("scores", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal scores() As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto()
            ' The scores array is written as repeated "scores" elements with no wrapper element.
            ' If scores is Nothing, the request carries no scores at all.
            Dim results() As Object = Me.Invoke("postScores", New Object() {encryptedUserId, encryptedPassword, siteId, scores})
            Return CType(results(0),gradingErrorDto())
        End Function

        ''' <summary>Writes the scores into the item, existing or not, replacing earlier ones.</summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/grades", ResponseNamespace:="http://ws.turningtool.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postScoresOverrideAll(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute("scores", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal scores() As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto()
            ' The payload is identical to postScores. Only the operation name differs, and that
            ' name alone selects which server behaviour runs.
            Dim results() As Object = Me.Invoke("postScoresOverrideAll", New Object() {encryptedUserId, encryptedPassword, siteId, scores})
            Return CType(results(0),gradingErrorDto())
        End Function
    End Class

    ''' <summary>
    ''' This class is only filled from replies. Because points is a non-nullable Double, an item
    ''' whose reply lacks a points element reads as 0.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/grades")>  _
    Public Class gradebookItemView
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property points As Double
    End Class

    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/grades")>  _
    Public Class sessionGradeDto
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property itemTitle As String
        ''' <summary>
        ''' The serializer writes this element only when pointsEarnedSpecified is True. For example,
        ''' setting pointsEarned to 8 and leaving the flag False sends no earned score at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsEarned As Double
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. When reading, the serializer sets it
        ''' True only if the element was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsEarnedSpecified As Boolean
        ''' <summary>
        ''' As with pointsEarned, this value is sent only when pointsPossibleSpecified is True. A
        ''' value set without the flag is silently dropped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property pointsPossible As Double
        ''' <summary>
        ''' The flag defaults to False, so every new sessionGradeDto sends neither point value until
        ''' both flags are set.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pointsPossibleSpecified As Boolean
    End Class

    ''' <summary>
    ''' One instance is built for each entry in the postScores or postScoresOverrideAll reply.
    ''' Either string property stays Nothing when its element is absent.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/grades")>  _
    Public Class gradingErrorDto
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId As String
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property errorMessage As String
    End Class

End Namespace
