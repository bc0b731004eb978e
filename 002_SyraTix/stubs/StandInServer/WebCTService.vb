''' <summary>
''' The WebCT 6 (Vista) services (RPC/encoded) at /webct/axis/Context, Calendar, GradeBook and
''' Mail. They answer from webct/webct.xml in the data folder:
'''   &lt;webct&gt;&lt;institution id=".." name=".."&gt;
'''     &lt;person id=".." webct=".." password=".." first=".." last=".."/&gt;
'''     &lt;serviceaccount name=".." store="device store URL"/&gt;
'''     &lt;section id=".." name=".."&gt;&lt;member person=".." role="SINS|SSTU"/&gt;&lt;/section&gt;
'''     &lt;entry person=".." summary=".." detail=".." start=".." end=".."/&gt;
'''   &lt;/institution&gt;&lt;/webct&gt;
''' Created gradebook columns and their member values, and mail created and delivered, are
''' written into the section as &lt;column&gt;&lt;value/&gt;&lt;/column&gt; and &lt;mail&gt; elements.
''' A session names its institution and person; the calls of a person outside it are faults.
''' </summary>
Public Class WebCTService
    Inherits Service

    ''' <summary>
    ''' Namespace of the xsi:type attribute that Write puts on every element of a reply.
    ''' </summary>
    Private Const Xsi As String = "http://www.w3.org/2001/XMLSchema-instance"
    ''' <summary>
    ''' SOAP encoding namespace: sent as the reply's encodingStyle and bound to the soapenc prefix
    ''' used in array types.
    ''' </summary>
    Private Const Enc As String = "http://schemas.xmlsoap.org/soap/encoding/"
    ''' <summary>
    ''' Set once by the constructor, so each subclass answers at its own /webct/axis path while
    ''' sharing Reply and the data file.
    ''' </summary>
    Private ReadOnly sPath As String

    Public Sub New()
        ' With no argument the service is the Context one.
        Me.New("Context")
    End Sub

    Protected Sub New(ByVal sService As String)
        sPath = "/webct/axis/" & sService
    End Sub

    Public Overrides ReadOnly Property Path() As String
        Get
            Return sPath
        End Get
    End Property

    Private ReadOnly Property DataFile() As String
        Get
            ' Read again on every call, so edits to webct.xml between calls are seen; all four
            ' services share this one file.
            Return IO.Path.Combine(DataFolder, "webct", "webct.xml")
        End Get
    End Property

    ''' <summary>A value type of the services: its type name (prefix:name) and its fields in order.</summary>
    Private Class Struct
        Public TypeName As String
        ''' <summary>
        ''' Kept in the order given, which is the order Write emits the child elements.
        ''' </summary>
        Public Fields As New List(Of KeyValuePair(Of String, Object))
        Public Sub New(ByVal sType As String, ByVal ParamArray fields() As Object)
            TypeName = sType
            ' The ParamArray holds name, value pairs, so it needs an even count: New
            ' Struct("ctx:X", "a", 1L, "b", "s") gives fields a = 1 and b = "s".
            For i As Integer = 0 To fields.Length - 1 Step 2
                Me.Fields.Add(New KeyValuePair(Of String, Object)(CStr(fields(i)), fields(i + 1)))
            Next
        End Sub
    End Class

    Private Class ArrayOf
        Public ItemType As String
        Public Items As List(Of Object)
        Public Sub New(ByVal sType As String, ByVal oItems As IEnumerable(Of Object))
            ItemType = sType
            ' ToList runs the query at once, while Reply still holds the lock, and gives Write a
            ' fixed Count for the arrayType.
            Items = oItems.ToList()
        End Sub
    End Class

    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Dim oData As New XmlDocument
        Dim oResult As Object
        ' These two operations have no return value, so their response element is left empty.
        Dim bVoid As Boolean = sOperation = "setMemberValues" OrElse sOperation = "deliverMail"
        ' Locking on the type object serializes load, change and save across every instance of
        ' this class and its subclasses, which all use one file; two overlapping writers would
        ' otherwise lose one's changes.
        SyncLock GetType(WebCTService)
            oData.Load(DataFile)
            ' Each parameter is resolved through its href first, so Reply sees the value element
            ' whether the caller sent it inline or as a multiRef.
            oResult = Reply(sOperation, RpcParameters(oRequest).Select(Function(e) Deref(e)).ToList(), oData)
            ' Only the four writing operations save; if Reply throws, this line is never reached
            ' and the file keeps its earlier content, even when setMemberValues had already
            ' appended some values to oData.
            If sOperation = "createColumn" OrElse sOperation = "setMemberValues" OrElse sOperation = "create" OrElse sOperation = "deliverMail" Then oData.Save(DataFile)
        End SyncLock
        ' The reply element takes the request's namespace under the tns prefix and is named after
        ' the operation: login gives tns:loginResponse.
        oWriter.WriteStartElement("tns", sOperation & "Response", oRequest.NamespaceURI)
        oWriter.WriteAttributeString("soap", "encodingStyle", SoapNamespace, Enc)
        ' The prefixes used in xsi:type values (xsd, soapenc, ctx, gb, cal, mail) are declared
        ' here on the response element, so every nested value can use them.
        For Each ns As String() In {New String() {"xsd", "http://www.w3.org/2001/XMLSchema"}, New String() {"soapenc", Enc}, New String() {"ctx", "http://www.webct.com/vista/sdk/contextv1p0"},
                                    New String() {"gb", "http://www.webct.com/vista/sdk/gradebookv1p0"}, New String() {"cal", "http://www.webct.com/vista/sdk/calendarv1p0"}, New String() {"mail", "http://www.webct.com/vista/sdk/mailv1p0"}}
            oWriter.WriteAttributeString("xmlns", ns(0), Nothing, ns(1))
        Next
        ' The return value goes into an element named after the operation plus Return, such as
        ' createColumnReturn.
        If Not bVoid Then Write(oWriter, sOperation & "Return", oResult)
        oWriter.WriteEndElement()
    End Sub

    Private Function Reply(ByVal sOperation As String, ByVal p As List(Of XmlElement), ByVal oData As XmlDocument) As Object
        If sOperation = "getLearningContextList" Then
            ' Lists every institution, with no session needed.
            Return New ArrayOf("ctx:LearningCtxtVO", oData.SelectNodes("/webct/institution").Cast(Of XmlElement).Select(Function(i) CObj(New Struct("ctx:LearningCtxtVO", "glcID", CLng(i.GetAttribute("id")), "name", i.GetAttribute("name"), "label", "Institution"))))
        ElseIf sOperation = "login" OrElse sOperation = "loginWithModule" Then
            ' login sends user, password and institution ID, so the ID is p(2); loginWithModule
            ' sends the ID as p(1) and its settings as p(2).
            Dim oInst As XmlElement = oData.SelectSingleNode("/webct/institution[@id=" & Quote(p(2 - If(sOperation = "login", 0, 1)).InnerText) & "]")
            If oInst Is Nothing Then Throw New ArgumentException("No institution " & p(2).InnerText)
            If sOperation = "loginWithModule" Then Return ModuleLogin(oInst, p(2))
            ' The user name is matched against the webct attribute, not the person's id.
            Dim oPerson As XmlElement = oInst.SelectSingleNode("person[@webct=" & Quote(p(0).InnerText) & "]")
            If oPerson Is Nothing OrElse oPerson.GetAttribute("password") <> p(1).InnerText Then Throw New UnauthorizedAccessException("Invalid user name or password")
            ' loginInsID is the attribute text, so Write sends it as xsd:string, while personID
            ' inside the subject goes as xsd:long.
            Return New Struct("ctx:SessionVO", "loginInsID", oInst.GetAttribute("id"), "subject", Subject(oPerson))
        End If

        ' Every other call carries the session first.
        Dim oSession As XmlElement = p(0)
        ' The session struct comes back from the caller: its loginInsID and the personID inside
        ' its subject must still name a person of that institution.
        Dim oInstitution As XmlElement = oData.SelectSingleNode("/webct/institution[@id=" & Quote(Field(oSession, "loginInsID")) & "]")
        Dim sPerson As String = Field(Deref(oSession.SelectSingleNode("*[local-name()='subject']")), "personID")
        If oInstitution Is Nothing OrElse oInstitution.SelectSingleNode("person[@id=" & Quote(sPerson) & "]") Is Nothing Then Throw New UnauthorizedAccessException("Invalid session")
        ' p(1) is taken as a section ID, and the section only counts if the caller is a member of
        ' it, in any role.
        Dim oSection As XmlElement = If(p.Count > 1, oInstitution.SelectSingleNode("section[@id=" & Quote(p(1).InnerText) & " and member/@person=" & Quote(sPerson) & "]"), Nothing)
        ' These four do without that section: getLearningContextIDs and getMemberDescriptions need
        ' none, getEntriesForUser takes a person ID as p(1), and create finds its section from the
        ' message struct.
        If oSection Is Nothing AndAlso sOperation <> "getLearningContextIDs" AndAlso sOperation <> "getEntriesForUser" AndAlso sOperation <> "getMemberDescriptions" AndAlso sOperation <> "create" Then
            Throw New UnauthorizedAccessException("Not a member of learning context " & p(1).InnerText)
        End If
        Select Case sOperation
            Case "getLearningContextIDs"
                ' Every section of the institution that has the caller among its members.
                Return New ArrayOf("xsd:long", oInstitution.SelectNodes("section[member/@person=" & Quote(sPerson) & "]").Cast(Of XmlElement).Select(Function(s) CObj(CLng(s.GetAttribute("id")))))
            Case "getLearningContext"
                Return New Struct("ctx:LearningCtxtVO", "glcID", CLng(oSection.GetAttribute("id")), "name", oSection.GetAttribute("name"), "label", "Section")
            Case "getRoleIDs"
                ' One role per member element of the caller in this section, so two member lines
                ' for one person give two roles.
                Return New ArrayOf("xsd:string", oSection.SelectNodes("member[@person=" & Quote(sPerson) & "]/@role").Cast(Of XmlNode).Select(Function(r) CObj(r.Value)))
            Case "getSectionStudentIDs"
                ' Only students (SSTU) are listed, as numbers; instructors are left out.
                Return New ArrayOf("xsd:long", oSection.SelectNodes("member[@role='SSTU']/@person").Cast(Of XmlNode).Select(Function(r) CObj(CLng(r.Value))))
            Case "getMemberDescriptions"
                ' p(1) is an array of person IDs; each becomes a SubjectVO, in the order sent.
                Return New ArrayOf("ctx:SubjectVO", p(1).ChildNodes.OfType(Of XmlElement).Select(Function(e) CObj(Subject(oInstitution.SelectSingleNode("person[@id=" & Quote(e.InnerText) & "]")))))
            Case "getEntriesForUser"
                ' Looks up the entries of the person given in p(1), who need not be the caller.
                Return New ArrayOf("cal:CalendarEntryVO", oInstitution.SelectNodes("entry[@person=" & Quote(p(1).InnerText) & "]").Cast(Of XmlElement).Select(Function(e) CObj(New Struct("cal:CalendarEntryVO",
                    "summary", e.GetAttribute("summary"), "detail", e.GetAttribute("detail"), "startDateTime", CDate(e.GetAttribute("start")), "endDateTime", CDate(e.GetAttribute("end")), "personId", CLng(e.GetAttribute("person"))))))
            Case "createColumn"
                RequireRole(oSection, sPerson, "SINS")
                Dim oColumn As XmlElement = oSection.AppendChild(oData.CreateElement("column"))
                ' The ID counts every column in the whole file, the new one included, plus 1000:
                ' with two columns already saved anywhere, this one gets 1003.
                oColumn.SetAttribute("id", CStr(oData.SelectNodes("//column").Count + 1000))
                oColumn.SetAttribute("label", Field(p(2), "label"))
                oColumn.SetAttribute("max", Field(p(2), "maxValue"))
                ' The reply is read back from the attributes just set, so label and max come out
                ' as stored.
                Return New Struct("gb:SectionColumnVO", "label", oColumn.GetAttribute("label"), "id", CLng(oColumn.GetAttribute("id")), "maxValue", CDbl(oColumn.GetAttribute("max")))
            Case "setMemberValues"
                RequireRole(oSection, sPerson, "SINS")
                ' Each item is a struct naming sectionColumnId, memberId and value, resolved
                ' through its href.
                For Each oItem As XmlElement In p(2).ChildNodes.OfType(Of XmlElement).Select(Function(e) Deref(e))
                    Dim oColumn As XmlElement = oSection.SelectSingleNode("column[@id=" & Quote(Field(oItem, "sectionColumnId")) & "]")
                    ' The column must belong to this section and the member must be one of its
                    ' students; one bad item stops the whole call and, as the save is then
                    ' skipped, none of the items are kept.
                    If oColumn Is Nothing OrElse oSection.SelectSingleNode("member[@role='SSTU' and @person=" & Quote(Field(oItem, "memberId")) & "]") Is Nothing Then Throw New ArgumentException("No column " & Field(oItem, "sectionColumnId") & " or student " & Field(oItem, "memberId"))
                    ' A value is added, never replaced: setting the same member twice leaves two
                    ' value elements in the column.
                    Dim oValue As XmlElement = oColumn.AppendChild(oData.CreateElement("value"))
                    oValue.SetAttribute("member", Field(oItem, "memberId"))
                    oValue.SetAttribute("value", Field(oItem, "value"))
                Next
                Return Nothing
            Case "getMembers"
                ' Every member of the section in any role, with the person's webct name as
                ' userName.
                Return New ArrayOf("mail:PersonData", oSection.SelectNodes("member/@person").Cast(Of XmlNode).Select(Function(m) CObj(New Struct("mail:PersonData",
                    "personId", CLng(m.Value), "userName", CType(oInstitution.SelectSingleNode("person[@id=" & Quote(m.Value) & "]"), XmlElement).GetAttribute("webct")))))
            Case "create"
                ' For create, p(1) is the message struct, so the section comes from its
                ' learningContextId field, again requiring the caller's membership.
                oSection = oInstitution.SelectSingleNode("section[@id=" & Quote(Field(p(1), "learningContextId")) & " and member/@person=" & Quote(sPerson) & "]")
                If oSection Is Nothing Then Throw New UnauthorizedAccessException("Not a member of learning context " & Field(p(1), "learningContextId"))
                Dim oMail As XmlElement = oSection.AppendChild(oData.CreateElement("mail"))
                ' The receipt counts every mail in the file, the new one included: the first mail
                ' anywhere gets receipt 1, the next 2.
                oMail.SetAttribute("receipt", CStr(oData.SelectNodes("//mail").Count))
                oMail.SetAttribute("subject", Field(p(1), "subject"))
                ' The recipients in p(2) are stored as their name fields joined by commas.
                oMail.SetAttribute("to", String.Join(",", p(2).ChildNodes.OfType(Of XmlElement).Select(Function(t) Field(Deref(t), "name"))))
                oMail.SetAttribute("delivered", "false")
                oMail.InnerText = Field(p(1), "content")
                ' The receipt is nested as a MessageReceipt inside MessageData; deliverMail is
                ' later called with its receiptId.
                Return New Struct("mail:MessageData", "receipt", New Struct("mail:MessageReceipt", "receiptId", CLng(oMail.GetAttribute("receipt"))))
            Case "deliverMail"
                ' p(2) is the receipt ID, looked up only among the mail of the section given in
                ' p(1).
                Dim oMail As XmlElement = oSection.SelectSingleNode("mail[@receipt=" & Quote(p(2).InnerText) & "]")
                If oMail Is Nothing Then Throw New ArgumentException("No mail " & p(2).InnerText)
                oMail.SetAttribute("delivered", "true")
                Return Nothing
        End Select
        ' Reached by any operation not handled above, after the session has been checked.
        Throw New NotSupportedException("Unknown operation " & sOperation)
    End Function

    ''' <summary>
    ''' The service account's login: its pword setting must be the clear setting encrypted with the
    ''' key the program's adapter uses. The session's name is the address of the device store.
    ''' </summary>
    Private Function ModuleLogin(ByVal oInst As XmlElement, ByVal oSettings As XmlElement) As Object
        Dim oValues As New Dictionary(Of String, String)
        For Each oSetting As XmlElement In oSettings.ChildNodes.OfType(Of XmlElement).Select(Function(e) Deref(e))
            ' Each setting is a name, value struct; a later setting with the same name overwrites
            ' an earlier one.
            oValues(Field(oSetting, "name")) = Field(oSetting, "value")
        Next
        Dim oAccount As XmlElement = oInst.SelectSingleNode("serviceaccount[@name=" & Quote(If(oValues.ContainsKey("user"), oValues("user"), "")) & "]")
        If oAccount Is Nothing Then Throw New UnauthorizedAccessException("No service account")
        Using oDES As New Security.Cryptography.DESCryptoServiceProvider
            ' A missing pword or clear setting raises KeyNotFoundException and a malformed Base64
            ' one a FormatException, both before any session is made.
            Dim bIn() As Byte = Convert.FromBase64String(oValues("pword"))
            Dim bKey() As Byte = New Byte(7) {}
            ' The pword setting is Base64 of DES cipher text; decrypted with the eight-byte array
            ' as both key and IV, its UTF-8 text must equal the clear setting.
            If Text.Encoding.UTF8.GetString(oDES.CreateDecryptor(bKey, bKey).TransformFinalBlock(bIn, 0, bIn.Length)) <> oValues("clear") Then Throw New UnauthorizedAccessException("Invalid service account password")
        End Using
        Dim sStore As String = oAccount.GetAttribute("store")
        ' The store address is split at half its length with integer division into firstName and
        ' lastName, so joining the two gives it back: a 21-character address gives 10 characters
        ' then 11.
        Return New Struct("ctx:SessionVO", "loginInsID", oInst.GetAttribute("id"), "subject", New Struct("ctx:SubjectVO", "firstName", sStore.Substring(0, sStore.Length \ 2), "lastName", sStore.Substring(sStore.Length \ 2)))
    End Function

    Private Shared Sub RequireRole(ByVal oSection As XmlElement, ByVal sPerson As String, ByVal sRole As String)
        ' The caller must hold the given role in this section; createColumn and setMemberValues
        ' both ask for SINS.
        If oSection.SelectSingleNode("member[@person=" & Quote(sPerson) & " and @role=" & Quote(sRole) & "]") Is Nothing Then Throw New UnauthorizedAccessException("Not an instructor of " & oSection.GetAttribute("id"))
    End Sub

    Private Shared Function Subject(ByVal oPerson As XmlElement) As Struct
        ' Used for the session's subject and for member descriptions; personID is sent as a long,
        ' so the id attribute must be numeric.
        Return New Struct("ctx:SubjectVO", "personID", CLng(oPerson.GetAttribute("id")), "webctID", oPerson.GetAttribute("webct"), "firstName", oPerson.GetAttribute("first"), "lastName", oPerson.GetAttribute("last"))
    End Function

    ''' <summary>An encoded element, or the multiRef element its href points at.</summary>
    Private Shared Function Deref(ByVal oElement As XmlNode) As XmlElement
        Dim sHref As String = CType(oElement, XmlElement).GetAttribute("href")
        ' An element without an href attribute gives an empty string here, so it is returned as it
        ' is.
        If Not sHref.StartsWith("#") Then Return oElement
        ' The target is searched for in the whole request document by its id attribute, matching
        ' SOAP encoding's multiRef form href="#id".
        Return oElement.OwnerDocument.SelectSingleNode("//*[@id=" & Quote(sHref.Substring(1)) & "]")
    End Function

    Private Shared Function Field(ByVal oStruct As XmlElement, ByVal sName As String) As String
        ' Fields are matched by local name only, so any namespace prefix the caller used is
        ' ignored.
        Dim oField As XmlNode = oStruct.SelectSingleNode("*[local-name()=" & Quote(sName) & "]")
        ' An absent field gives Nothing; a present one is resolved through its href before its
        ' text is taken.
        Return If(oField Is Nothing, Nothing, Deref(oField).InnerText)
    End Function

    ''' <summary>
    ''' Recurses: a Struct writes one child per field and an ArrayOf one item child per element,
    ''' each with its own xsi:type.
    ''' </summary>
    Private Shared Sub Write(ByVal oWriter As XmlWriter, ByVal sName As String, ByVal oValue As Object)
        oWriter.WriteStartElement(sName)
        If TypeOf oValue Is Struct Then
            oWriter.WriteAttributeString("xsi", "type", Xsi, CType(oValue, Struct).TypeName)
            For Each f As KeyValuePair(Of String, Object) In CType(oValue, Struct).Fields
                Write(oWriter, f.Key, f.Value)
            Next
        ElseIf TypeOf oValue Is ArrayOf Then
            Dim oArray As ArrayOf = oValue
            oWriter.WriteAttributeString("xsi", "type", Xsi, "soapenc:Array")
            ' The arrayType names the item type and count, such as xsd:long[3] for three section
            ' IDs.
            oWriter.WriteAttributeString("soapenc", "arrayType", Enc, oArray.ItemType & "[" & oArray.Items.Count & "]")
            For Each oItem As Object In oArray.Items
                Write(oWriter, "item", oItem)
            Next
        Else
            ' Only Long, Double and Date get their own xsd types; every other value, Integer
            ' included, is sent as xsd:string.
            Dim sType As String = If(TypeOf oValue Is Long, "long", If(TypeOf oValue Is Double, "double", If(TypeOf oValue Is Date, "dateTime", "string")))
            oWriter.WriteAttributeString("xsi", "type", Xsi, "xsd:" & sType)
            ' Dates are written without a time zone, and other values with the invariant culture
            ' so a double keeps a point as its decimal separator.
            oWriter.WriteString(If(TypeOf oValue Is Date, CDate(oValue).ToString("yyyy-MM-ddTHH:mm:ss"), Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture)))
        End If
        oWriter.WriteEndElement()
    End Sub

End Class

''' <summary>
''' The same operations as the base, answered at /webct/axis/Calendar.
''' </summary>
Public Class WebCTCalendarService
    Inherits WebCTService
    Public Sub New()
        MyBase.New("Calendar")
    End Sub
End Class

''' <summary>
''' The same operations, answered at /webct/axis/GradeBook.
''' </summary>
Public Class WebCTGradeBookService
    Inherits WebCTService
    Public Sub New()
        MyBase.New("GradeBook")
    End Sub
End Class

''' <summary>
''' The same operations, answered at /webct/axis/Mail.
''' </summary>
Public Class WebCTMailService
    Inherits WebCTService
    Public Sub New()
        MyBase.New("Mail")
    End Sub
End Class
