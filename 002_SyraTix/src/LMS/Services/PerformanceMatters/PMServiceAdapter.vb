' Connects the LMS service interface to a remote gradebook server through three web-service
' clients: login, course menu selections, and tests. connect logs in and stores the session code,
' user id, district id and a server-supplied base URL in fields. Every later call reads those
' fields, so connect must run before the course, student, test and grade methods; getInstitutions
' calls it itself. Each reply is a key/value map: getValue reads entries from it, a zero or
' missing returnValue becomes an LMSException, and getPMDoc parses the embedded XML into
' institution, course, test and student objects. addGrades goes the other way, building a results
' document with addValue and uploading it.
Imports System.Xml
Imports SyraTix.PMLoginWS
Imports SyraTix.PMCourseWS
Imports SyraTix.PMGradeWS
Imports SyraTix.LMS.Common
Imports SyraTix.LMS.API
Imports SyraTix.TPSessionLibrary

Namespace LMS.Services.PerformanceMatters

    ''' <summary>
    ''' Holds one server session at a time. A second connect overwrites the session code, user id,
    ''' district id and host, so every later call uses the most recent login.
    ''' </summary>
    Public Class PMServiceAdapter
        Implements SyraTix.LMS.API.ILMSServiceAdapter

        'MAY NEED TO SAVE THIS IN THE TPAccount SETTINGS
        Private helper As PMHelper = New PMHelper()
        ''' <summary>
        ''' The get...Service functions create these clients on first use and then reuse them; only
        ''' their Url changes between calls.
        ''' </summary>
        Private loginService As SyraTix.PMLoginWS.loginService
        Private gradeService As SyraTix.PMGradeWS.testsService
        Private courseService As SyraTix.PMCourseWS.menuSelectionsService
        ''' <summary>
        ''' connect first sets this from the descriptor so the login service can be reached, then
        ''' replaces it with the serviceURL from the login reply, so later clients point at that
        ''' address.
        ''' </summary>
        Private host As String

        'settings for the return values
        Const PM_MESSAGE As String = "message"
        ''' <summary>
        ''' Reply key whose value must be present and nonzero for a call to count as successful;
        ''' otherwise each caller throws an LMSException carrying the PM_MESSAGE text.
        ''' </summary>
        Const PM_RETURN_VALUE As String = "returnValue"
        ''' <summary>
        ''' Read only by the test-existence check in addGrades, where a value of 0 is taken to mean
        ''' the named test exists.
        ''' </summary>
        Const PM_ERROR As String = "errorCode"

        ''' <summary>
        ''' Reply key holding the XML payload that getPMDoc parses; callers then query paths under
        ''' /pmDoc.
        ''' </summary>
        Const PM_DOC As String = "pmdoc"
        ''' <summary>
        ''' Sent as the source argument at login and written to /pmDoc/user/sourceCode in uploaded
        ''' results.
        ''' </summary>
        Const PM_SOURCE As String = "Turning"


        ''' <summary>
        ''' Session code, user id and district id come from the login reply in connect and are
        ''' passed with every later request; they stay Nothing until connect has run.
        ''' </summary>
        Private session As String
        Private userid As String
        'private districtId int to string of district
        Private districtId As String

        ''' <summary>
        ''' Throws LMSGeneral if the descriptor's URL does not answer; otherwise the result is
        ''' Nothing.
        ''' </summary>
        Public Function getLoginURL(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As String Implements SyraTix.LMS.API.ILMSServiceAdapter.getLoginURL
            If Not LMSUtil.IsAlive(lmsType.URL) Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If

            Dim theURL As String = Nothing
            Return theURL
        End Function

        ''' <summary>
        ''' Runs the same reachability check as getLoginURL and returns Nothing when the server
        ''' answers.
        ''' </summary>
        Public Function getLogoutURL(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As String Implements SyraTix.LMS.API.ILMSServiceAdapter.getLogoutURL
            If Not LMSUtil.IsAlive(lmsType.URL) Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If
            Dim theURL As String = Nothing
            Return theURL
        End Function

        ''' <summary>
        ''' Logs in with the descriptor's credentials, asks for the buildings visible to that user,
        ''' and returns one PMLMSInstitution per building node.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As List(Of SyraTix.LMS.API.ILMSInstitution) Implements SyraTix.LMS.API.ILMSServiceAdapter.getInstitutions
            Dim institutions As New List(Of ILMSInstitution)

            ' Only Nothing is rejected here; an empty-string credential passes this check and is
            ' left to the login call.
            If lmsType.UserName Is Nothing Or lmsType.Password Is Nothing Then Throw New LMSException("Please enter your username and password before selecting a building.", LMSException.Type.LMSGeneral)
            ' The Boolean from connect is not checked, so a reply with validLogin 'false' still
            ' goes on to the building request with the fields connect stored.
            connect(lmsType, Nothing)

            Dim theId As String
            Dim theName As String
            Dim theType As String

            Dim pmBuildingsMsg As SyraTix.PMCourseWS.StructMap = getCourseService().GetBuildings(session, userid, False)
            ' The string is compared with 0 numerically: '0' or a missing key throws with the
            ' server message, and '1' continues. A non-numeric value raises a cast error instead.
            Dim pmBuildingsErrorCode = getValue(pmBuildingsMsg, PM_RETURN_VALUE)
            Dim pmBuildingsMessage = getValue(pmBuildingsMsg, PM_MESSAGE)
            If (pmBuildingsErrorCode Is Nothing OrElse pmBuildingsErrorCode = 0) Then
                Throw New LMSException(pmBuildingsMessage, LMSException.Type.LMSInstitutionNotFound)
            End If
            Dim pmBuildingsDoc As XmlDocument = getPMDoc(pmBuildingsMsg)
            ' Each building needs buildingId, buildingName and buildingType children; if one is
            ' missing, SelectSingleNode returns Nothing and InnerText throws
            ' NullReferenceException. A reply with no building nodes gives an empty list.
            Dim buildingNodes As XmlNodeList = pmBuildingsDoc.SelectNodes("/pmDoc/buildings/building")
            For Each buildingNode As XmlNode In buildingNodes
                theId = buildingNode.SelectSingleNode("buildingId").InnerText
                theName = buildingNode.SelectSingleNode("buildingName").InnerText
                theType = buildingNode.SelectSingleNode("buildingType").InnerText
                institutions.Add(New PMLMSInstitution(theId, theName, theType))
            Next
            Return institutions
        End Function

        ''' <summary>
        ''' Authenticates at the descriptor URL and stores the session code, user id, district id
        ''' and server URL that later requests depend on. Returns False when validLogin reads
        ''' 'false'. Every failure inside the Try is rewrapped as a single LMSLoginError, including
        ''' the LMSException for a zero returnValue and the NullReferenceException for a missing
        ''' node.
        ''' </summary>
        Public Function connect(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As Boolean Implements SyraTix.LMS.API.ILMSServiceAdapter.connect
            ' Set before the client is fetched because getLoginService builds its Url from host.
            host = lmsType.URL
            Dim username = lmsType.UserName
            Dim password = lmsType.Password
            Try
                Dim logonMsg = getLoginService().GetAuthentication(username, password, PM_SOURCE, False)
                Dim logonErrorCode = getValue(logonMsg, PM_RETURN_VALUE)
                Dim logonMessage = getValue(logonMsg, PM_MESSAGE)
                If (logonErrorCode Is Nothing OrElse logonErrorCode = 0) Then
                    Throw New LMSException(logonMessage, LMSException.Type.LMSLoginError)
                End If
                Dim logonDoc As XmlDocument = getPMDoc(logonMsg)
                ' Fields are assigned as they are read. If a later node is missing, they keep a
                ' mix of new and old values when the error is rewrapped, and a 'false' validLogin
                ' returns only after all of them are overwritten.
                session = logonDoc.SelectSingleNode("/pmDoc/sessionCode").InnerText
                userid = logonDoc.SelectSingleNode("/pmDoc/PMUserId").InnerText
                districtId = logonDoc.SelectSingleNode("/pmDoc/PMDistrictId").InnerText
                ' From here on, every client Url is built from this returned address rather than
                ' the descriptor URL. The relative path pmDoc/serviceURL resolves from the
                ' document node the same way as /pmDoc/serviceURL.
                host = logonDoc.SelectSingleNode("pmDoc/serviceURL").InnerText
                If host IsNot Nothing Then
                    host = host.Trim()
                End If
                Dim validLogin = logonDoc.SelectSingleNode("pmDoc/validLogin").InnerText
                ' The comparison is case-sensitive, so only the exact text 'false' yields False;
                ' 'False' or any other text counts as a valid login.
                If validLogin Is Nothing OrElse validLogin = "false" Then
                    Return False
                End If
            Catch ex As Exception
                ' An inner message 'Invalid password' becomes the localized
                ' LMSServices-UnableLogin text, a line break, then '(Invalid password)'.
                Dim msg As String = Messages.getMessage("LMSServices-UnableLogin") + vbCrLf + "(" + ex.Message + ")"
                Throw New LMSException(msg, LMSException.Type.LMSLoginError)
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Lists the classes in the given building for the logged-in user. The stored user id is
        ''' sent both as requester and as teacher, and institution.Id supplies the building id.
        ''' </summary>
        Public Function getCourses(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution) As List(Of SyraTix.LMS.API.ILMSCourse) Implements SyraTix.LMS.API.ILMSServiceAdapter.getCourses
            Dim theID As String
            Dim buildingID As String
            Dim theName As String
            Dim username = helper.encrypt(lmsType.UserName)
            Dim password = helper.encrypt(lmsType.Password)


            Dim allCourses As New List(Of ILMSCourse)

            Dim pmGetClassListMsg = getCourseService().GetBuildingTeacherClasses(session, userid, institution.Id, userid, False)
            Dim pmGetClassListErrorCode = getValue(pmGetClassListMsg, PM_RETURN_VALUE)
            Dim pmGetClassListMessage = getValue(pmGetClassListMsg, PM_MESSAGE)
            If (pmGetClassListErrorCode Is Nothing OrElse pmGetClassListErrorCode = 0) Then
                Throw New LMSException(pmGetClassListMessage, LMSException.Type.LMSGeneral)
            End If
            Dim pmClassDoc As XmlDocument = getPMDoc(pmGetClassListMsg)
            Dim coursenodes As XmlNodeList = pmClassDoc.SelectNodes("/pmDoc/classes/class")
            For Each course As XmlNode In coursenodes
                theID = course.SelectSingleNode("classId").InnerText
                buildingID = course.SelectSingleNode("buildingId").InnerText
                theName = course.SelectSingleNode("className").InnerText
                Dim students As String = course.SelectSingleNode("studentCount").InnerText
                allCourses.Add(New PMLMSCourse(theID, theName, buildingID, students))
            Next
            Return allCourses
        End Function

        ''' <summary>
        ''' Calls the filtered version with no grade or subject filter, so the tests always come
        ''' from the course's class.
        ''' </summary>
        Public Function getGradebookDescriptors(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution, ByVal course As SyraTix.LMS.API.ILMSCourse) As List(Of SyraTix.LMS.API.ILMSGradebookDescriptor) Implements SyraTix.LMS.API.ILMSServiceAdapter.getGradebookDescriptors
            Return getFilteredGradebookDescriptors(lmsType, institution, course)
        End Function

        ''' <summary>
        ''' Chooses between two queries. With at least one grade id and a subject id it asks for
        ''' tests by subject and grades; otherwise it asks for the course's class tests. Each test
        ''' node becomes a PMLMSGradebookDescriptor.
        ''' </summary>
        Public Function getFilteredGradebookDescriptors(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution, ByVal course As SyraTix.LMS.API.ILMSCourse, Optional ByVal gradeIds As List(Of String) = Nothing, Optional ByVal subjectId As String = Nothing) As List(Of SyraTix.LMS.API.ILMSGradebookDescriptor)

            Dim useGradeSubject As Boolean = True
            ' The fallback needs a course; with no filter and no course, an empty list comes back
            ' without contacting the server.
            If ((gradeIds Is Nothing) OrElse (gradeIds.Count < 1) OrElse (subjectId Is Nothing)) Then
                useGradeSubject = False
                If course Is Nothing Then Return New List(Of ILMSGradebookDescriptor)
            End If

            Dim username = helper.encrypt(lmsType.UserName)
            Dim password = helper.encrypt(lmsType.Password)


            Dim allGradeBooks As New List(Of ILMSGradebookDescriptor)

            ' Declared Object so it can hold either query's reply; getValue and getPMDoc read it
            ' through late binding.
            Dim pmTestMsg As Object = Nothing
            If Not useGradeSubject Then
                pmTestMsg = getCourseService().GetClassTests(session, userid, course.Id, False)
            Else
                ' Joins the ids with a trailing comma after each and then cuts the last one:
                ' ['3','4'] gives '3,' then '3,4,' and finally '3,4'. Concatenating onto Nothing
                ' treats it as an empty string.
                Dim gradeIdString As String = Nothing
                For Each gradeId As String In gradeIds
                    gradeIdString = gradeIdString + gradeId + ","
                Next
                If gradeIdString IsNot Nothing Then gradeIdString = gradeIdString.Substring(0, gradeIdString.Length - 1)
                pmTestMsg = getCourseService().GetSubjectGradeTests(session, userid, subjectId, gradeIdString, False)
            End If
            Dim pmTestID = getValue(pmTestMsg, PM_RETURN_VALUE)
            Dim pmTestErrorMessage = getValue(pmTestMsg, PM_MESSAGE)
            ' Despite its name, pmTestID holds the returnValue status: a missing or zero value
            ' throws with the server message.
            If (pmTestID Is Nothing OrElse pmTestID = 0) Then
                Throw New LMSException(pmTestErrorMessage, LMSException.Type.LMSGeneral)
            End If
            Dim pmTestsDoc As XmlDocument = getPMDoc(pmTestMsg)
            Dim testNodes As XmlNodeList = pmTestsDoc.SelectNodes("/pmDoc/tests/test")
            For Each testNode As XmlNode In testNodes
                Dim testID As String = testNode.SelectSingleNode("testId").InnerText
                Dim testEventId As String = testNode.SelectSingleNode("testEventId").InnerText
                Dim testName As String = testNode.SelectSingleNode("testName").InnerText
                Dim testSubject As String = testNode.SelectSingleNode("testSubject").InnerText
                allGradeBooks.Add(New PMLMSGradebookDescriptor(testID, testEventId, testName, testSubject, Nothing))
            Next
            Return allGradeBooks
        End Function


        ''' <summary>
        ''' Reads the class roster and passes the resulting PMLMSStudent objects to
        ''' helper.createParticipantList, which builds the participant list.
        ''' </summary>
        Public Function getParticipantList(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse) As SyraTix.TPSessionLibrary.TPParticipantList Implements SyraTix.LMS.API.ILMSServiceAdapter.getParticipantList
            Dim username = helper.encrypt(lmsType.UserName)
            Dim password = helper.encrypt(lmsType.Password)


            Dim theFirst As String
            Dim theLast As String
            Dim studentCounter As Integer = 1

            Dim students As New List(Of ILMSStudent)
            Dim pmStudentMsg = getCourseService().GetClassStudents(session, userid, lmsCourse.Id, False)
            Dim pmStudentErrorCode = getValue(pmStudentMsg, PM_RETURN_VALUE)
            Dim pmStudentMessage = getValue(pmStudentMsg, PM_MESSAGE)
            If (pmStudentErrorCode Is Nothing OrElse pmStudentErrorCode = 0) Then
                Throw New LMSException(pmStudentMessage, LMSException.Type.LMSGeneral)
            End If
            Dim pmStudentDoc As XmlDocument = getPMDoc(pmStudentMsg)
            Dim studentNodes As XmlNodeList = pmStudentDoc.SelectNodes("/pmDoc/students/student")
            Dim theCourse As String = ""
            For Each studentNode As XmlNode In studentNodes
                ' Every student node needs PMStudentId, SISStudentId, lastName and firstName; a
                ' missing element raises NullReferenceException.
                Dim pmStudentID As String = studentNode.SelectSingleNode("PMStudentId").InnerText
                Dim sisStudentID As String = studentNode.SelectSingleNode("SISStudentId").InnerText
                theLast = studentNode.SelectSingleNode("lastName").InnerText
                theFirst = studentNode.SelectSingleNode("firstName").InnerText
                'sections not enabled by Performance Matters
                theCourse = studentCounter
                ' The third argument is the student's 1-based position in the roster, converted to
                ' text: the first student gets '1', the second '2', and so on.
                students.Add(New PMLMSStudent(pmStudentID, sisStudentID, theCourse, theFirst, theLast))
                studentCounter = studentCounter + 1
            Next
            Return helper.createParticipantList(students)
        End Function

        ''' <summary>
        ''' Uploads a session's results as one XML document: a user block, then a test block with
        ''' questions, standards and answer key, then a student list and a flat response list joined
        ''' by student code. The TPSession parameter shadows the session-code field, so Me.session
        ''' is written wherever the server session code is meant. Returns Nothing when the server
        ''' accepts the upload.
        ''' </summary>
        Public Function addGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, ByVal gradebookInfo As SyraTix.LMS.API.LMSGradebookDescriptor, ByVal overrideExisting As Boolean, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.addGrades
            Dim username = helper.encrypt(lmsType.UserName)
            Dim password = helper.encrypt(lmsType.Password)

            ' A Nothing EntryID marks a new test, so the name is first checked against existing
            ' tests; a descriptor with an id skips this check.
            If (gradebookInfo.EntryID Is Nothing) Then
                ' Make sure a test with new test information does not exist
                '  Check for existance of test
                Dim pmTestExistMsg = getGradeService().GetTestExistance(Me.session, userid, gradebookInfo.EntryName, False)
                ' This check reads errorCode rather than returnValue, and a 0 there is taken to
                ' mean the name already exists.
                Dim pmTestExistErrorCode = getValue(pmTestExistMsg, PM_ERROR)
                Dim pmTestExistMessage = getValue(pmTestExistMsg, PM_MESSAGE)
                If (pmTestExistErrorCode IsNot Nothing AndAlso pmTestExistErrorCode = 0) Then
                    Throw New LMSException("A test with that name already exists.", LMSException.Type.LMSGradebookError)
                End If
                Dim pmTestExistDoc As XmlDocument = getPMDoc(pmTestExistMsg)
                ' Second guard: a testCount node whose trimmed text is anything other than '0'
                ' also means the name is taken. A missing node passes.
                Dim pmTestCount = pmTestExistDoc.SelectSingleNode("/pmDoc/testCount")
                If (Not pmTestCount Is Nothing AndAlso pmTestCount.InnerText.trim <> "0") Then
                    Throw New LMSException("A test with that name already exists.", LMSException.Type.LMSGradebookError)
                End If

            End If

            ' Both checks run before any XML is built, so a session with no questions or no
            ' participants never reaches the server.
            If (session.QuestionCount < 1) Then Throw New LMSException("Session does not contain any questions.", LMSException.Type.LMSGradebookError)
            If (session.ParticipantList.Count < 1) Then Throw New LMSException("Session does not contain any participants.", LMSException.Type.LMSGradebookError)
            Dim testResultsDoc As New XmlDocument
            ' The document type must be appended before the first addValue call creates the pmDoc
            ' root, because XmlDocument only accepts a DocumentType ahead of the root element. Its
            ' DTD path is built from the host returned at login.
            Dim docType As XmlNode = testResultsDoc.CreateDocumentType("pmDoc", "SYSTEM", (host) + "/ws/turning/studentTestResults.dtd", Nothing)
            testResultsDoc.AppendChild(docType)
            ' addValue creates the missing path elements, so this first call creates pmDoc and
            ' user; later calls under /pmDoc/user reuse them.
            addValue(testResultsDoc, "/pmDoc/user/sourceCode", PM_SOURCE)
            addValue(testResultsDoc, "/pmDoc/user/PMDistrictId", Me.districtId)
            addValue(testResultsDoc, "/pmDoc/user/userId", Me.userid)
            ' Only a PMLMSGradebookDescriptor sends its EntryID as PMTestId; any other descriptor
            ' sends an empty PMTestId.
            If (TypeOf (gradebookInfo) Is PMLMSGradebookDescriptor) Then
                Dim pmTestdesc As PMLMSGradebookDescriptor = gradebookInfo
                addValue(testResultsDoc, "/pmDoc/test/testName", pmTestdesc.EntryName)
                addValue(testResultsDoc, "/pmDoc/test/PMTestId", pmTestdesc.EntryID)
            Else
                addValue(testResultsDoc, "/pmDoc/test/testName", gradebookInfo.EntryName)
                addValue(testResultsDoc, "/pmDoc/test/PMTestId", "")
            End If
            ' Creates an empty questions element; each question is then appended to it directly.
            addValue(testResultsDoc, "/pmDoc/test/questions", "")
            Dim tpquestion As TPQuestion
            Dim theQuestionsNode As XmlElement = testResultsDoc.SelectSingleNode("/pmDoc/test/questions")
            Dim questionCount = session.QuestionCount
            Dim answerCount As Integer
            Dim i As Integer = 0
            ' Iterates indices 0 through QuestionCount-1: with 3 questions, i runs 0, 1, 2 and
            ' questionNumber is written as 1, 2, 3.
            Do While (i <= (questionCount - 1))
                tpquestion = session.Item(i)
                ' The response loop later writes this 1-based Order as responseQuestionNumber, so
                ' this loop must run before the students are processed.
                tpquestion.Order = (i + 1)
                ' Repeated elements such as question are created and appended directly. addValue
                ' finds an existing child by name, so using it here would overwrite the first
                ' question instead of adding a second.
                Dim questionNode As XmlElement = testResultsDoc.CreateElement("question")
                theQuestionsNode.AppendChild(questionNode)
                Dim standards = tpquestion.Standards
                ' Numbers passed to addValue's String parameter are converted implicitly, so i = 0
                ' writes '1'.
                addValue(questionNode, "questionNumber", (i + 1))
                addValue(questionNode, "sectionNumber", "1")
                addValue(questionNode, "pointsPossible", tpquestion.MaxPoints)

                'standards start
                Dim standardsNode As XmlElement = testResultsDoc.CreateElement("standards")
                ' An empty standards element is still appended when the question has no standards.
                If Not standards Is Nothing AndAlso standards.Count > 0 Then
                    Dim standardNode As XmlElement
                    For Each standard As TPStandard In standards
                        ' A standard's text is split on every hyphen and must yield exactly three
                        ' parts: 'MA1-1.1-Identify lines' gives code 'MA1-1.1' and description
                        ' 'Identify lines'. A hyphen inside the description, as in
                        ' 'MA1-1.1-Two-step problems', gives four parts, and both fields fall back
                        ' to 'N/A'.
                        Dim standardName() As String = standard.Text.Split("-")
                        Dim theCategory As String
                        Dim theName As String
                        If standardName.Length = 3 Then
                            theCategory = standardName(0) + "-" + standardName(1) ' MA1-1.1
                            theName = standardName(2) ' Identify basic geometric figures types of lines and
                        Else
                            theCategory = "N/A"
                            theName = "N/A"
                        End If
                        standardNode = testResultsDoc.CreateElement("standard")
                        addValue(standardNode, "standardType", "ACADBM")
                        addValue(standardNode, "standardCode", theCategory)
                        addValue(standardNode, "standardGUID", standard.GUID.ToString)
                        ' Only the description is trimmed: 'MA1-1.1 - Identify' gives description
                        ' 'Identify' but code 'MA1-1.1 ', keeping its trailing space.
                        addValue(standardNode, "standardDescription", theName.Trim)
                        standardsNode.AppendChild(standardNode)
                    Next
                End If
                questionNode.AppendChild(standardsNode)
                'standards end

                'answers
                Dim answersNode As XmlElement = testResultsDoc.CreateElement("answers")
                questionNode.AppendChild(answersNode)
                ' Answers are read by index through late binding; answer j is written as
                ' answerNumber j+1, with its Points as correctValue.
                Dim tpanswers As Object = tpquestion.Answers()
                answerCount = tpquestion.AnswerCount
                Dim j As Integer = 0
                Do While (j <= (answerCount - 1))
                    Dim tpanswer As TPAnswer = tpanswers(j)
                    Dim answerNode As XmlElement = testResultsDoc.CreateElement("answer")
                    answersNode.AppendChild(answerNode)
                    addValue(answerNode, "answerNumber", (j + 1))
                    addValue(answerNode, "correctValue", tpanswer.Points)
                    j = (j + 1)
                Loop
                i = (i + 1)
            Loop

            ' Creates the empty students and responses containers after the test block, so they
            ' follow it in document order.
            addValue(testResultsDoc, "/pmDoc/students", "")
            Dim theStudentsNode As XmlElement = testResultsDoc.SelectSingleNode("/pmDoc/students")
            addValue(testResultsDoc, "/pmDoc/responses", "")
            Dim theResponsesNode As XmlElement = testResultsDoc.SelectSingleNode("/pmDoc/responses")
            Dim participants As Object = session.ParticipantList.Participants
            Dim participant As TPParticipant
            For Each participant In participants
                ' A participant is left out, along with all of its responses, when non-responders
                ' are ignored and it has no answers, when its SIS ID header is missing, or when
                ' that header is empty.
                If ignoreNonResponders AndAlso participant.AnswerCount = 0 Then Continue For
                Dim studentCode As String = participant.Header("Performance Matters SIS ID")
                If (Not studentCode Is Nothing) Then
                    If studentCode = "" Then Continue For
                    Dim studentNode As XmlElement = testResultsDoc.CreateElement("student")
                    theStudentsNode.AppendChild(studentNode)
                    addValue(studentNode, "PMStudentId", participant.Header("Performance Matters ID"))
                    addValue(studentNode, "studentCode", studentCode)
                    addValue(studentNode, "firstName", participant.FirstName)
                    addValue(studentNode, "lastName", participant.LastName)
                    Dim responses As Object = participant.Responses()
                    Dim tpresponse As TPResponse
                    ' Each response goes into the shared responses list. It is tied to its student
                    ' only by responseStudentCode, and to its question by the Order set in the
                    ' question loop.
                    For Each tpresponse In responses
                        Dim responseNode As XmlElement = testResultsDoc.CreateElement("response")
                        theResponsesNode.AppendChild(responseNode)
                        addValue(responseNode, "responseStudentCode", studentCode)
                        addValue(responseNode, "responseQuestionNumber", tpresponse.Question.Order)
                        addValue(responseNode, "pointsEarned", tpresponse.Points)
                        addValue(responseNode, "responseValue", tpresponse.Response)
                    Next
                End If
            Next

            ' InnerXml serializes the whole document, including the DOCTYPE line. A missing or
            ' zero returnValue in the reply raises LMSGeneral with the server message.
            Dim pmGradebookMsg = getGradeService().AddStudentTestResults(Me.session, userid, testResultsDoc.InnerXml, False)
            Dim pmGradeBookErrorCode = getValue(pmGradebookMsg, PM_RETURN_VALUE)
            Dim pmGradeBookMessage = getValue(pmGradebookMsg, PM_MESSAGE)
            If (pmGradeBookErrorCode Is Nothing OrElse pmGradeBookErrorCode = 0) Then
                Throw New LMSException(pmGradeBookMessage, LMSException.Type.LMSGeneral)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Always throws, naming the LMS from the descriptor.
        ''' </summary>
        Public Function emailGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, ByVal reportInfo As SyraTix.LMS.API.ILMSReportDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.emailGrades
            Throw New LMSException("Emailing of grades is not supported in " + lmsType.Name, LMSException.Type.LMSGeneral)
        End Function

        ''' <summary>
        ''' Re-sends through addGrades with overrideExisting True. When the descriptor carries an
        ''' EntryID, the name-existence check is skipped and the results go straight to upload.
        ''' </summary>
        Public Function updateGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, ByVal gradebookInfo As SyraTix.LMS.API.ILMSGradebookDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.updateGrades
            Return addGrades(lmsType, lmsInstitution, lmsCourse, session, gradebookInfo, True, ignoreNonResponders)
        End Function

        'OLD VERSION OF SEND GRADES
        Function convertToStudentList(ByVal participantList As TPParticipantList, ByVal ignoreNonResponders As Boolean) As List(Of ILMSStudent)
            ' Each kept participant becomes a PMLMSStudent built from the two Performance Matters
            ' headers and the formatted device id, with Score set from CalculatePoints.
            ' Non-responders are dropped when ignoreNonResponders is set.
            Dim sis_sourcedid As String
            Dim FirstName As String
            Dim LastName As String
            Dim pmStudentID As String
            Dim sis_ID As String
            Dim students As New List(Of ILMSStudent)
            For Each participant As TPParticipant In participantList.Participants
                If ignoreNonResponders AndAlso participant.AnswerCount = 0 Then Continue For
                FirstName = participant.FirstName
                LastName = participant.LastName
                sis_sourcedid = participant.FormatedDeviceID
                pmStudentID = participant.Header("Performance Matters ID") 'PM Student ID
                sis_ID = participant.Header("Performance Matters SIS ID") 'SIS Student ID
                Dim aStudent As New PMLMSStudent(pmStudentID, sis_ID, sis_sourcedid, FirstName, LastName)
                aStudent.Score = participant.CalculatePoints
                students.Add(aStudent)
            Next
            Return students
        End Function

        ''' <summary>
        ''' Fetches the grade levels and returns them ordered by gradeSequence through
        ''' Grade.CompareTo.
        ''' </summary>
        Public Function getGradeLevels() As List(Of Grade)
            Dim grades As New List(Of Grade)
            Dim gradeID As String
            Dim gradeMoniker As String
            Dim gradeOrder As String
            Dim ordinal As Integer
            Dim pmGradeLevelsMsg = getCourseService().GetGradeLevels(Me.session, userid, False)
            Dim pmGradeLevelsErrorCode = getValue(pmGradeLevelsMsg, PM_RETURN_VALUE)
            Dim pmGradeLevelsMessage = getValue(pmGradeLevelsMsg, PM_MESSAGE)
            If (pmGradeLevelsErrorCode Is Nothing OrElse pmGradeLevelsErrorCode = 0) Then
                Throw New LMSException(pmGradeLevelsMessage, LMSException.Type.LMSGeneral)
            End If
            Dim pmGradeLevelsDoc As XmlDocument = getPMDoc(pmGradeLevelsMsg)
            Dim subjectNodes As XmlNodeList = pmGradeLevelsDoc.SelectNodes("/pmDoc/grades/grade")
            For Each subjectNode As XmlNode In subjectNodes
                gradeID = subjectNode.SelectSingleNode("gradeLevelId").InnerText
                gradeMoniker = subjectNode.SelectSingleNode("gradeMoniker").InnerText
                gradeOrder = subjectNode.SelectSingleNode("gradeSequence").InnerText
                ' CInt throws on a non-numeric sequence and rounds a fractional one to the nearest
                ' even integer, so '2.5' becomes 2.
                ordinal = CInt(gradeOrder)
                Dim aGrade As New Grade(gradeID, gradeMoniker)
                aGrade.OrdinalPosition = ordinal
                grades.Add(aGrade)
            Next
            ' List.Sort is not stable, so grades with the same sequence may come back in any order
            ' relative to each other.
            grades.Sort()
            Return grades
        End Function

        ''' <summary>
        ''' Returns a Hashtable mapping each subject id to its subject name.
        ''' </summary>
        Public Function getSubjects() As Hashtable
            Dim subjects As New Hashtable
            Dim subjectID As String
            Dim subjectName As String
            Dim pmSubjectsMsg = getCourseService().GetCourseSubjects(Me.session, userid, False)
            Dim pmSubjectsErrorCode = getValue(pmSubjectsMsg, PM_RETURN_VALUE)
            Dim pmSubjectsMessage = getValue(pmSubjectsMsg, PM_MESSAGE)
            If (pmSubjectsErrorCode Is Nothing OrElse pmSubjectsErrorCode = 0) Then
                Throw New LMSException(pmSubjectsMessage, LMSException.Type.LMSGeneral)
            End If
            Dim pmSubjectsDoc As XmlDocument = getPMDoc(pmSubjectsMsg)
            Dim subjectNodes As XmlNodeList = pmSubjectsDoc.SelectNodes("/pmDoc/subjects/subject")
            For Each subjectNode As XmlNode In subjectNodes
                subjectID = subjectNode.SelectSingleNode("subjectId").InnerText
                subjectName = subjectNode.SelectSingleNode("subjectName").InnerText
                ' Hashtable.Add throws ArgumentException on a duplicate subject id, so a repeated
                ' id in the reply aborts the whole call.
                subjects.Add(subjectID, subjectName)
            Next
            Return subjects
        End Function

        ''' <summary>
        ''' A grade level ordered by OrdinalPosition; ToString returns the name for display.
        ''' </summary>
        Public Class Grade
            Implements IComparable
            Public ReadOnly id, name As String
            ''' <summary>
            ''' Stored as String although the property is Integer, so each get and set converts: 7
            ''' is held as '7'. A grade whose position was never set reads as 0.
            ''' </summary>
            Private index As String
            Public Sub New(ByVal id As String, ByVal name As String)
                Me.id = id
                Me.name = name
            End Sub

            Public Property OrdinalPosition As Integer
                Get
                    Return index
                End Get
                Set(ByVal value As Integer)
                    index = value
                End Set
            End Property

            ''' <summary>
            ''' The String index is compared against an Integer, so the comparison is numeric:
            ''' ordinals 10 and 2 give 1, not the -1 a text comparison would give. A Nothing
            ''' argument sorts before this grade, and a non-Grade argument throws on the cast.
            ''' </summary>
            Public Function CompareTo(ByVal x As Object) As Integer Implements System.IComparable.CompareTo
                If Not x Is Nothing Then
                    Dim theComparison As Grade = x
                    If Me.index > theComparison.OrdinalPosition Then Return 1
                    If Me.index < theComparison.OrdinalPosition Then Return -1
                    Return 0
                Else
                    Return 1
                End If
            End Function

            Public Overrides Function ToString() As String
                Return name
            End Function
        End Class

        ''' <summary>
        ''' Has the same id, name and string-backed ordinal as Grade but no comparison, so List.Sort
        ''' with the default comparer throws InvalidOperationException on a list of these.
        ''' </summary>
        Public Class Subject


            Public Sub New(ByVal id As String, ByVal name As String)
                Me.id = id
                Me.name = name
            End Sub
            Public ReadOnly id, name As String
            Private index As String

            Public Property OrdinalPosition As Integer
                Get
                    Return index
                End Get
                Set(ByVal value As Integer)
                    index = value
                End Set
            End Property


            Public Overrides Function ToString() As String
                Return name
            End Function
        End Class
        ''' <summary>
        ''' Orders Nothing before any value and otherwise defers to x.CompareTo(y) through late
        ''' binding, so x must expose CompareTo at run time.
        ''' </summary>
        Private Class NumericComparer : Implements IComparer
            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
                If Not x Is Nothing Then
                    If Not y Is Nothing Then
                        Return x.CompareTo(y)
                    Else
                        Return 1
                    End If
                ElseIf Not y Is Nothing Then
                    Return -1
                Else
                    Return 0
                End If
            End Function
        End Class

        ''' <summary>
        ''' The three client getters share one pattern: create the client on first use, then reset
        ''' its Url from host on every call, so a host changed by connect takes effect. Before
        ''' connect sets host, Nothing concatenates as empty and the Url is only the relative path.
        ''' </summary>
        Private Function getGradeService() As SyraTix.PMGradeWS.testsService
            If (gradeService Is Nothing) Then
                gradeService = New SyraTix.PMGradeWS.testsService
            End If
            gradeService.Url = host + "/ws/turning/tests.cfc"
            Return gradeService
        End Function


        Private Function getCourseService() As SyraTix.PMCourseWS.menuSelectionsService
            If (courseService Is Nothing) Then
                courseService = New SyraTix.PMCourseWS.menuSelectionsService
            End If
            courseService.Url = host + "/ws/turning/menuSelections.cfc"
            Return courseService
        End Function

        Private Function getLoginService() As SyraTix.PMLoginWS.loginService
            If (loginService Is Nothing) Then
                loginService = New SyraTix.PMLoginWS.loginService
            End If
            loginService.Url = host + "/ws/turning/login.cfc"
            Return loginService
        End Function

        ''' <summary>
        ''' Scans the reply's item array for the first element whose key equals dataType and returns
        ''' its val, or Nothing if none match. It reads item, key and val through late binding.
        ''' </summary>
        Private Function getValue(ByVal stuctMap As Object, ByVal dataType As Object) As String
            Dim element As Object
            ' iterate through map and find value for errorcode
            For Each element In CType(stuctMap.item, Object())
                If (element.key = dataType) Then Return element.val
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Parses the pmdoc entry into a new document. With no such entry the document stays empty,
        ''' so callers' SelectNodes return no nodes and SelectSingleNode returns Nothing.
        ''' </summary>
        Private Function getPMDoc(ByVal stuctMap As Object) As XmlDocument
            Dim pmDoc As New XmlDocument
            ' With no resolver, a DOCTYPE or external reference in the reply is not fetched while
            ' loading.
            pmDoc.XmlResolver = Nothing
            Dim val As String = getValue(stuctMap, PM_DOC)
            If val IsNot Nothing Then pmDoc.LoadXml(val)
            Return pmDoc
        End Function

        ''' <summary>
        ''' Sets the text of an existing node found by XPath. Unlike addValue it creates nothing, so
        ''' a missing node raises NullReferenceException.
        ''' </summary>
        Private Sub setValue(ByRef parent As XmlNode, ByVal key As String, ByVal value As String)
            Dim theNode As XmlNode = parent.SelectSingleNode(key)
            theNode.InnerText = value
        End Sub

        ''' <summary>
        ''' Walks the slash-separated path from parent, creating each missing element, then sets the
        ''' text of the node the full path selects. '/pmDoc/test/testName' on the document splits
        ''' into '', 'pmDoc', 'test' and 'testName'; the empty first part is skipped and the rest
        ''' are found or created in turn. A relative key such as 'answerNumber' on an element adds
        ''' one child. A second call with the same key overwrites rather than duplicates.
        ''' </summary>
        Private Sub addValue(ByRef parent As XmlNode, ByVal key As String, ByVal value As String)
            Dim path As Object = key.Split("/")
            Dim node As XmlNode = parent
            For Each item As Object In path
                If item = "" Then
                    ' The 1st item on the key list will be blank. Don't attempt to add it to document.
                Else
                    Dim child As XmlNode = node.SelectSingleNode(item)
                    If child Is Nothing Then
                        'create and add it
                        If TypeOf parent Is XmlDocument Then
                            ' New elements must come from the owning document: an XmlDocument is
                            ' its own owner, while any other node supplies OwnerDocument.
                            child = CType(parent, XmlDocument).CreateElement(item)
                        Else
                            child = parent.OwnerDocument.CreateElement(item)
                        End If
                        node.AppendChild(child)
                    End If
                    node = child
                End If
            Next
            ' The last item should be the item we wish to update. 
            Dim theNode As XmlNode = parent.SelectSingleNode(key)
            theNode.InnerText = value
        End Sub

    End Class

End Namespace
