''' <summary>
''' The assessment platform services (RPC/encoded) at /ws/turning/login.cfc, menuSelections.cfc
''' and tests.cfc. They answer from pm/pm.xml in the data folder:
'''   &lt;pm&gt;&lt;user id=".." name=".." password=".." district=".."/&gt;
'''     &lt;building id=".." name=".." type=".."&gt;&lt;class id=".." name=".." teacher="user id"&gt;
'''       &lt;student id=".." sis=".." first=".." last=".."/&gt;&lt;/class&gt;&lt;/building&gt;
'''     &lt;grade id=".." moniker=".." sequence=".."/&gt;&lt;subject id=".." name=".."/&gt;
'''     &lt;test id=".." event=".." name=".." subject="subject id" grades="id,id" class="class id"/&gt;
'''   &lt;/pm&gt;
''' Every answer is a StructMap of returnValue (1, or 0 with the reason in message) and a pmdoc.
''' The sign-in hands out a session code (kept while the server runs) and this server's address
''' as serviceURL; uploaded test results are recorded as &lt;result&gt; elements of their test.
''' </summary>
Public MustInherit Class PerformanceMattersService
    Inherits Service

    ''' <summary>Session code to user id, for the sessions handed out by the sign-in.</summary>
    Protected Shared Sessions As New Dictionary(Of String, String)

    ''' <summary>
    ''' Each service writes its response element in its own namespace.
    ''' </summary>
    Protected MustOverride ReadOnly Property Ns() As String

    Protected ReadOnly Property DataFile() As String
        Get
            ' All three services read and write the same pm.xml.
            Return IO.Path.Combine(DataFolder, "pm", "pm.xml")
        End Get
    End Property

    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Dim oData As New XmlDocument
        Dim p As List(Of XmlElement) = RpcParameters(oRequest)
        Dim sValue As String = "1", sMessage As String = "", sDoc As String
        ' The lock is on the type, not the instance: the login, menu and tests services share the
        ' data file and the Sessions dictionary, and loading inside the lock means each request
        ' sees any results saved by an earlier one.
        SyncLock GetType(PerformanceMattersService)
            oData.Load(DataFile)
            Try
                ' Reply returns only the inner content; it is wrapped here in a pmDoc element.
                sDoc = "<pmDoc>" & Reply(sOperation, p, oData, sBaseUrl) & "</pmDoc>"
            Catch ex As InvalidOperationException
                ' Only an InvalidOperationException becomes a reply with returnValue 0, its
                ' message, and an empty pmDoc; any other exception, such as NotSupportedException
                ' for an unknown operation, leaves Answer unhandled.
                sValue = "0" : sMessage = ex.Message : sDoc = "<pmDoc/>"
            End Try
        End SyncLock
        Const Xsi As String = "http://www.w3.org/2001/XMLSchema-instance", Enc As String = "http://schemas.xmlsoap.org/soap/encoding/"
        ' The response element is named after the operation, e.g. GetBuildingsResponse, in the
        ' subclass's namespace.
        oWriter.WriteStartElement("tns", sOperation & "Response", Ns)
        oWriter.WriteAttributeString("soap", "encodingStyle", SoapNamespace, Enc)
        oWriter.WriteAttributeString("xmlns", "xsd", Nothing, "http://www.w3.org/2001/XMLSchema")
        oWriter.WriteAttributeString("xmlns", "wst", Nothing, "http://wstypes.newatlanta.com")
        oWriter.WriteStartElement(sOperation & "Return")
        oWriter.WriteAttributeString("xsi", "type", Xsi, "wst:StructMap")
        oWriter.WriteStartElement("item")
        oWriter.WriteAttributeString("xsi", "type", Xsi, "soapenc:Array")
        ' The declared array size of 3 matches the three key/value pairs written below.
        oWriter.WriteAttributeString("soapenc", "arrayType", Enc, "wst:StructMapItem[3]")
        ' The three pairs go out in a fixed order: returnValue, message, pmdoc.
        For Each kv As String() In {New String() {"returnValue", sValue}, New String() {"message", sMessage}, New String() {"pmdoc", sDoc}}
            oWriter.WriteStartElement("item")
            oWriter.WriteAttributeString("xsi", "type", Xsi, "wst:StructMapItem")
            ' Pass 0 writes the key element and pass 1 the val element of the same pair.
            For i As Integer = 0 To 1
                oWriter.WriteStartElement(If(i = 0, "key", "val"))
                oWriter.WriteAttributeString("xsi", "type", Xsi, "xsd:string")
                ' WriteString escapes its text, so the pmDoc XML travels as escaped string content
                ' of its val element, and the client must parse it again.
                oWriter.WriteString(kv(i))
                oWriter.WriteEndElement()
            Next
            oWriter.WriteEndElement()
        Next
        ' These three closings end the item array, the Return element and the Response element, in
        ' that order.
        oWriter.WriteEndElement()
        oWriter.WriteEndElement()
        oWriter.WriteEndElement()
    End Sub

    ''' <summary>The content of the pmdoc; an InvalidOperationException is a returnValue of 0.</summary>
    Protected MustOverride Function Reply(ByVal sOperation As String, ByVal p As List(Of XmlElement), ByVal oData As XmlDocument, ByVal sBaseUrl As String) As String

    ''' <summary>The user of a session code handed out by the sign-in, which must be the user id sent.</summary>
    Protected Shared Function SessionUser(ByVal p As List(Of XmlElement), ByVal oData As XmlDocument) As XmlElement
        Dim sUser As String = Nothing
        ' p(0) is the session code and p(1) the user id; comparing them as doubles lets "101"
        ' match "101.0". An unknown code, or a code issued to another user, gives returnValue 0
        ' with "Invalid session".
        If Not Sessions.TryGetValue(p(0).InnerText, sUser) OrElse CDbl(sUser) <> CDbl(p(1).InnerText) Then Throw New InvalidOperationException("Invalid session")
        Return oData.SelectSingleNode("/pm/user[@id=" & Quote(sUser) & "]")
    End Function

    Protected Shared Function Node(ByVal sName As String, ByVal ParamArray fields() As String) As String
        Dim sb As New Text.StringBuilder(If(sName Is Nothing, "", "<" & sName & ">"))
        ' fields alternate element name and value, e.g. Node("grade", "gradeLevelId", "3") gives
        ' "<grade><gradeLevelId>3</gradeLevelId></grade>"; only values are escaped, and a Nothing
        ' name returns the bare children.
        For i As Integer = 0 To fields.Length - 1 Step 2
            sb.Append("<" & fields(i) & ">" & Security.SecurityElement.Escape(fields(i + 1)) & "</" & fields(i) & ">")
        Next
        Return sb.Append(If(sName Is Nothing, "", "</" & sName & ">")).ToString
    End Function

    ''' <summary>A numeric id as sent (a double such as "101") in the form the data keeps it.</summary>
    Protected Shared Function Id(ByVal oParam As XmlElement) As String
        ' The text is read as a double and converted to a whole number, e.g. "101.0" becomes
        ' "101", so it can match the id attributes stored in the data.
        Return CStr(CLng(CDbl(oParam.InnerText)))
    End Function

End Class

Public Class PerformanceMattersLoginService
    Inherits PerformanceMattersService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/ws/turning/login.cfc"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws/login.cfc"
        End Get
    End Property

    Protected Overrides Function Reply(ByVal sOperation As String, ByVal p As List(Of XmlElement), ByVal oData As XmlDocument, ByVal sBaseUrl As String) As String
        ' Any operation other than GetAuthentication throws NotSupportedException, which Answer
        ' does not turn into a returnValue 0 reply.
        If sOperation <> "GetAuthentication" Then Throw New NotSupportedException("Unknown operation " & sOperation)
        Dim oUser As XmlElement = oData.SelectSingleNode("/pm/user[@name=" & Quote(p(0).InnerText) & "]")
        ' An unknown name and a wrong password give the same message.
        If oUser Is Nothing OrElse oUser.GetAttribute("password") <> p(1).InnerText Then Throw New InvalidOperationException("Invalid username or password")
        ' Each sign-in adds a new 32-hex-digit code; earlier codes stay valid, because entries are
        ' never removed while the server runs.
        Dim sSession As String = Guid.NewGuid().ToString("N")
        Sessions(sSession) = oUser.GetAttribute("id")
        ' The fields sit directly in pmDoc; serviceURL is this server's own base URL.
        Return Node(Nothing, "sessionCode", sSession, "PMUserId", oUser.GetAttribute("id"), "PMDistrictId", oUser.GetAttribute("district"), "serviceURL", sBaseUrl, "validLogin", "true")
    End Function

End Class

Public Class PerformanceMattersMenuService
    Inherits PerformanceMattersService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/ws/turning/menuSelections.cfc"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws/menuSelections.cfc"
        End Get
    End Property

    Protected Overrides Function Reply(ByVal sOperation As String, ByVal p As List(Of XmlElement), ByVal oData As XmlDocument, ByVal sBaseUrl As String) As String
        ' Every menu operation validates the session first, even those, such as GetGradeLevels,
        ' that do not use the user.
        Dim sUser As String = SessionUser(p, oData).GetAttribute("id")
        Dim sb As New Text.StringBuilder
        Select Case sOperation
            Case "GetBuildings"
                ' A building is listed when at least one of its classes has this user as teacher.
                For Each b As XmlElement In oData.SelectNodes("/pm/building[class/@teacher=" & Quote(sUser) & "]")
                    sb.Append(Node("building", "buildingId", b.GetAttribute("id"), "buildingName", b.GetAttribute("name"), "buildingType", b.GetAttribute("type")))
                Next
                Return "<buildings>" & sb.ToString & "</buildings>"
            Case "GetBuildingTeacherClasses"
                ' p(2) is the building id and p(3) the teacher id, both taken from the request
                ' rather than from the session user.
                For Each c As XmlElement In oData.SelectNodes("/pm/building[@id=" & Quote(Id(p(2))) & "]/class[@teacher=" & Quote(Id(p(3))) & "]")
                    sb.Append(Node("class", "classId", c.GetAttribute("id"), "buildingId", CType(c.ParentNode, XmlElement).GetAttribute("id"), "className", c.GetAttribute("name"), "studentCount", CStr(c.SelectNodes("student").Count)))
                Next
                Return "<classes>" & sb.ToString & "</classes>"
            Case "GetClassStudents"
                ' The class is found by id in any building.
                For Each s As XmlElement In oData.SelectNodes("/pm/building/class[@id=" & Quote(Id(p(2))) & "]/student")
                    sb.Append(Node("student", "PMStudentId", s.GetAttribute("id"), "SISStudentId", s.GetAttribute("sis"), "lastName", s.GetAttribute("last"), "firstName", s.GetAttribute("first")))
                Next
                Return "<students>" & sb.ToString & "</students>"
            Case "GetClassTests", "GetSubjectGradeTests"
                ' GetClassTests filters by the class id in p(2); GetSubjectGradeTests filters by
                ' the subject id in p(2) and the comma list of grade ids in p(3), where a single
                ' shared grade is enough, e.g. "3,4" against a test's "4,5" matches on 4.
                Dim oGrades() As String = If(sOperation = "GetSubjectGradeTests", p(3).InnerText.Split(","c), Nothing)
                For Each t As XmlElement In oData.SelectNodes("/pm/test")
                    If If(oGrades Is Nothing, t.GetAttribute("class") = Id(p(2)), t.GetAttribute("subject") = Id(p(2)) AndAlso t.GetAttribute("grades").Split(","c).Intersect(oGrades).Any()) Then
                        Dim oSubject As XmlElement = oData.SelectSingleNode("/pm/subject[@id=" & Quote(t.GetAttribute("subject")) & "]")
                        ' A test whose subject id matches no subject element is listed with an
                        ' empty testSubject.
                        sb.Append(Node("test", "testId", t.GetAttribute("id"), "testEventId", t.GetAttribute("event"), "testName", t.GetAttribute("name"), "testSubject", If(oSubject Is Nothing, "", oSubject.GetAttribute("name"))))
                    End If
                Next
                Return "<tests>" & sb.ToString & "</tests>"
            Case "GetGradeLevels"
                For Each g As XmlElement In oData.SelectNodes("/pm/grade")
                    sb.Append(Node("grade", "gradeLevelId", g.GetAttribute("id"), "gradeMoniker", g.GetAttribute("moniker"), "gradeSequence", g.GetAttribute("sequence")))
                Next
                Return "<grades>" & sb.ToString & "</grades>"
            Case "GetCourseSubjects"
                For Each s As XmlElement In oData.SelectNodes("/pm/subject")
                    sb.Append(Node("subject", "subjectId", s.GetAttribute("id"), "subjectName", s.GetAttribute("name")))
                Next
                Return "<subjects>" & sb.ToString & "</subjects>"
        End Select
        Throw New NotSupportedException("Unknown operation " & sOperation)
    End Function

End Class

Public Class PerformanceMattersTestsService
    Inherits PerformanceMattersService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/ws/turning/tests.cfc"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws/tests.cfc"
        End Get
    End Property

    Protected Overrides Function Reply(ByVal sOperation As String, ByVal p As List(Of XmlElement), ByVal oData As XmlDocument, ByVal sBaseUrl As String) As String
        Dim sUser As String = SessionUser(p, oData).GetAttribute("id")
        Select Case sOperation
            Case "GetTestExistance"
                ' p(2) is the test name, counted by exact match against every test in the data.
                Return "<testCount>" & oData.SelectNodes("/pm/test[@name=" & Quote(p(2).InnerText) & "]").Count & "</testCount>"
            Case "AddStudentTestResults"
                ' The results document names its DTD on the host; it is not fetched.
                Dim oIn As New XmlDocument With {.XmlResolver = Nothing}
                oIn.LoadXml(p(2).InnerText)
                ' An empty PMTestId asks for a new test to be created; otherwise the id must name
                ' an existing test.
                Dim sTestId As String = oIn.SelectSingleNode("/pmDoc/test/PMTestId").InnerText
                Dim oTest As XmlElement = oData.SelectSingleNode("/pm/test[@id=" & Quote(sTestId) & "]")
                If sTestId = "" Then
                    ' The new id is one more than the largest existing id, or 1 when there are
                    ' none, e.g. ids 3 and 7 give 8.
                    sTestId = CStr(oData.SelectNodes("/pm/test").Cast(Of XmlElement).Select(Function(t) CLng(t.GetAttribute("id"))).DefaultIfEmpty(0).Max() + 1)
                    oTest = oData.DocumentElement.AppendChild(oData.CreateElement("test"))
                    oTest.SetAttribute("id", sTestId)
                    oTest.SetAttribute("name", oIn.SelectSingleNode("/pmDoc/test/testName").InnerText)
                    ' The new test gets only id, name and teacher, with no class or subject, so
                    ' the class and subject test lists never include it.
                    oTest.SetAttribute("teacher", sUser)
                ElseIf oTest Is Nothing Then
                    ' A non-empty id that matches no test gives returnValue 0 instead of creating
                    ' one.
                    Throw New InvalidOperationException("No test " & sTestId)
                End If
                For Each s As XmlElement In oIn.SelectNodes("/pmDoc/students/student")
                    Dim sCode As String = s.SelectSingleNode("studentCode").InnerText
                    ' A result element is always appended for each student, with that student's
                    ' responses matched by responseStudentCode; uploading again adds another
                    ' result instead of replacing the first.
                    Dim oResult As XmlElement = oTest.AppendChild(oData.CreateElement("result"))
                    oResult.SetAttribute("student", sCode)
                    For Each r As XmlElement In oIn.SelectNodes("/pmDoc/responses/response[responseStudentCode=" & Quote(sCode) & "]")
                        Dim oResponse As XmlElement = oResult.AppendChild(oData.CreateElement("response"))
                        oResponse.SetAttribute("question", r.SelectSingleNode("responseQuestionNumber").InnerText)
                        oResponse.SetAttribute("value", r.SelectSingleNode("responseValue").InnerText)
                        oResponse.SetAttribute("points", r.SelectSingleNode("pointsEarned").InnerText)
                    Next
                Next
                ' The save happens while Answer still holds the lock, so no other request can load
                ' the file halfway through.
                oData.Save(DataFile)
                ' The id is returned so that the client learns the id of a newly created test.
                Return "<PMTestId>" & sTestId & "</PMTestId>"
        End Select
        Throw New NotSupportedException("Unknown operation " & sOperation)
    End Function

End Class
