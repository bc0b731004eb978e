' Adapts the LMS service interface to a remote web service that trades XML documents with the
' server. Each operation first stores the server URL in the shared host field, then gets the
' shared proxy from getBlackboardService, which points it at host plus the service path; so host
' must be set before that call. Participant, course and institution lists are parsed from XML
' replies with XPath. Grade export and grade emailing build one XML message with a user element
' per student, taken from a session's participant list by convertToStudentList, and send it
' through exportGrades. connect sets credentials on that same proxy, so they carry over to later
' calls on the instance.
Imports SyraTix.LMS.API
Imports SyraTix.LMS.Common
Imports System.Xml
Imports System.Net
Imports System.Net.Security
Imports System.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization
Imports System.Web.Services.Protocols

Namespace LMS.Services.Blackboard

    ''' <summary>
    ''' This class provides the functionality to intearct with the Blackboard server
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BlackboardServiceAdapter
        Implements ILMSServiceAdapter

        ''' <summary>
        ''' Created on the first getBlackboardService call and reused after that; only its Url is
        ''' rewritten on later calls, so credentials set in connect stay on it.
        ''' </summary>
        Private bbService As BlackboardWebService
        ''' <summary>
        ''' Builds the per-participant report text that emailGrades places in each email body.
        ''' </summary>
        Private reportHelper As ReportHelper = New ReportHelper()
        ''' <summary>
        ''' Turns the filtered student list from getParticipantList into the session library's
        ''' participant list.
        ''' </summary>
        Private bbHelper As BlackboardHelper = New BlackboardHelper()
        ''' <summary>
        ''' Overwritten from lmsType.URL at the start of most operations and read by
        ''' getBlackboardService, so the last operation called decides which server the proxy
        ''' targets.
        ''' </summary>
        Private host As String = ""
        ''' <summary>
        ''' Device id value in import replies that means no device; it is mapped to an empty string.
        ''' </summary>
        Private Const N_A As String = "N/A"
        Private Const EMPTY As String = ""

        ''' <summary>
        ''' Only checks that the server answers; throws an LMSException when it does not, and
        ''' otherwise returns Nothing.
        ''' </summary>
        Function getLoginURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLoginURL
            If Not LMSUtil.IsAlive(lmsType.URL) Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If
            ' No landing page is needed for BB
            Dim landingURL As String = Nothing
            Return landingURL
        End Function

        ''' <summary>
        ''' Same reachability check as getLoginURL; an unreachable server throws, and a reachable
        ''' one yields Nothing.
        ''' </summary>
        Function getLogoutURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLogoutURL
            If Not LMSUtil.IsAlive(lmsType.URL) Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If
            ' No landing page is needed for BB
            Dim landingURL As String = Nothing
            Return landingURL
        End Function

        ''' <summary>
        ''' Imports the roster of one course and converts each returned BB_User element into a
        ''' student, leaving out instructors and teaching assistants.
        ''' </summary>
        Function getParticipantList(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution, ByVal course As SyraTix.LMS.API.ILMSCourse) As SyraTix.TPSessionLibrary.TPParticipantList Implements SyraTix.LMS.API.ILMSServiceAdapter.getParticipantList

            host = lmsType.URL
            ' The service takes an array of course names; New String(0) has upper bound 0, so it
            ' holds exactly one slot for this course.
            Dim courseNames() As String = New String(0) {}
            courseNames(0) = course.Name
            Dim deviceId, firstName, lastName, bbUserId As String
            Dim result As String
            Dim dataList As List(Of ILMSStudent) = New List(Of ILMSStudent)

            Try
                ' Any failure of the remote call is rethrown as an LMSException with a localized
                ' message, keeping the cause as the inner exception.
                result = getBlackboardService().importParticipantList(host, institution.Id, lmsType.UserName, courseNames)
            Catch ex As Exception
                Throw New LMSException(Messages.getMessage("LMSServices-UnableToImport"), ex, LMSException.Type.LMSGeneral)
            End Try
            Dim xmlresult As New XmlDocument
            ' With no resolver, external references in the server reply are not fetched while the
            ' XML loads.
            xmlresult.XmlResolver = Nothing
            xmlresult.LoadXml(result)

            ' now, parse the xml doc and get first/ last/ deviceID/ bbuserid and create a BbLMSStudent object
            Dim bbNodes As XmlNodeList = xmlresult.SelectNodes("/DraleZa_BB/BB_Users/BB_User")
            ' Each BB_User is expected to hold all four child elements; a missing one gives
            ' Nothing from SelectSingleNode, and reading its InnerText then throws.
            For Each elm As XmlElement In bbNodes
                firstName = elm.SelectSingleNode("First_Name").InnerText
                lastName = elm.SelectSingleNode("Last_Name").InnerText
                deviceId = elm.SelectSingleNode("Device_Id").InnerText
                bbUserId = elm.SelectSingleNode("BB_User_Id").InnerText

                ' For example, a Device_Id of N/A becomes an empty device id, while a real id is
                ' kept unchanged.
                If (deviceId = N_A) Then
                    deviceId = ""
                End If
                Dim bbStudent As BbLMSStudent = New BbLMSStudent(bbUserId, deviceId, firstName, lastName)
                ' The role comes from the role attribute of the nested BB_Course element; if the
                ' element or attribute is absent, Role keeps the value the BbLMSStudent
                ' constructor gave it.
                Dim bbCourseElm As XmlNode = elm.SelectSingleNode("BB_Course")
                If (Not (bbCourseElm Is Nothing)) Then
                    If (Not (bbCourseElm.Attributes.GetNamedItem("role") Is Nothing)) Then
                        bbStudent.Role = bbCourseElm.Attributes.GetNamedItem("role").Value
                    End If
                End If

                ' The test is exact and case-sensitive: "INSTRUCTOR" is dropped, but "STUDENT",
                ' "instructor" or an unset role is kept.
                If (bbStudent.Role <> "INSTRUCTOR" AndAlso bbStudent.Role <> "TEACHING_ASSISTANT") Then
                    dataList.Add(bbStudent)
                End If
            Next

            Dim participants As TPSessionLibrary.TPParticipantList = bbHelper.createParticipantList(dataList)
            Return participants

        End Function

        ''' <summary>
        ''' Always throws; gradebook descriptors cannot be listed for this LMS.
        ''' </summary>
        Public Function getGradebookDescriptors(ByVal lmsType As ILMSDescriptor, _
               ByVal institution As ILMSInstitution, _
               ByVal course As ILMSCourse) As System.Collections.Generic.List(Of ILMSGradebookDescriptor) Implements ILMSServiceAdapter.getGradebookDescriptors

            ' not implementing this
            Throw New LMSException("getGradebookDescriptors is not supported in " + lmsType.Name, LMSException.Type.LMSGeneral)
        End Function

        ''' <summary>
        ''' Always throws; existing grades cannot be updated through this adapter, only added with
        ''' addGrades.
        ''' </summary>
        Public Function updateGrades(ByVal lmsType As ILMSDescriptor, _
                ByVal lmsInstitution As ILMSInstitution, _
                ByVal lmsCourse As ILMSCourse, _
                ByVal session As TPSessionLibrary.TPSession, _
                ByVal gradebookInfo As ILMSGradebookDescriptor, _
                ByVal ignoreNonResponders As Boolean) As Object Implements ILMSServiceAdapter.updateGrades
            ' not implementing this
            Throw New LMSException("updateGrades is not supported in " + lmsType.Name, LMSException.Type.LMSGeneral)
        End Function

        ''' <summary>
        ''' Adds a gradebook to the specified lms
        ''' </summary>
        ''' <param name="lmsType">The LMS to connect to</param>
        ''' <param name="lmsInstitution">The institution of the course</param>
        ''' <param name="lmsCourse">The course used to retrieve the fileName of participantList</param>
        ''' <param name="session">The session to export</param>
        ''' <param name="gradebookInfo">Contains information about the gradebook to be exported</param>
        ''' <param name="overrideExisting">If true, will overwrite a gradebook that already exists with the same name.
        '''                                Otherwise, an exception will be thrown if a gradebook column already exists</param>
        ''' <returns>Null</returns>
        ''' <remarks></remarks>
        Public Function addGrades(ByVal lmsType As ILMSDescriptor, _
                        ByVal lmsInstitution As ILMSInstitution, _
                        ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, _
                        ByVal session As SyraTix.TPSessionLibrary.TPSession, _
                        ByVal gradebookInfo As LMSGradebookDescriptor, _
                        ByVal overrideExisting As Boolean, _
                        ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.addGrades

            ' Must be set before getBlackboardService is called below, since the proxy URL is
            ' built from it.
            host = lmsType.URL
            Dim result As Object = ""

            Dim daOverride As Boolean = False
            Dim maxValue As String = gradebookInfo.MaximumValue
            Dim gradebook As String = gradebookInfo.EntryName

            'host, instit-name, course-name, course-id, maxvalue, gradebookName, SCORE of each student, BB_USER_ID 
            Dim soapMessage As String = "<DraleZa_BB>" & vbCrLf _
                    & "<BB_Server>" & SecurityElement.Escape(host) & "</BB_Server>" & vbCrLf _
                    & "<BB_Institution>" & SecurityElement.Escape(lmsInstitution.Name) & "</BB_Institution>" & vbCrLf _
                    & "<BB_Course batch_uid=""" & SecurityElement.Escape(lmsCourse.Id) & """>" & SecurityElement.Escape(lmsCourse.Name) & "</BB_Course>" & vbCrLf _
                    & "<BB_Users>" & vbCrLf

            ' Throws when the list lacks the Blackboard User ID header, so only a list imported
            ' from this LMS can be exported; non-responders may already be dropped here.
            Dim students As List(Of ILMSStudent) = convertToStudentList(session.ParticipantList, ignoreNonResponders)

            For Each student As BbLMSStudent In students

                ' A student with no device id gets a score of 0; the lookup below then runs with
                ' that same id.
                If (student.DeviceId Is Nothing) Then
                    student.Score = "0"
                End If

                ' Participants are looked up by device id; no match gives a score of 0, otherwise
                ' the points are turned into a Decimal and then a string, so 7.5 points becomes
                ' "7.5" under a culture that uses a dot.
                Dim participant As TPSessionLibrary.TPParticipant = session.ParticipantList.Participants(student.DeviceId)
                If (participant Is Nothing) Then
                    student.Score = "0"
                Else
                    Dim percent As Decimal = CDec(participant.CalculatePoints())
                    student.Score = CStr(percent)
                End If

                ' With ignoreNonResponders False every student is written; with True, students
                ' with no responses are left out.
                If Not ignoreNonResponders OrElse participant.ResponseCount <> 0 Then
                    soapMessage += "<BB_User>" & vbCrLf & "<BB_User_Id>" & student.Id & "</BB_User_Id>" + vbCrLf

                    If (student.Score = "-") Then
                        soapMessage += "<Score></Score>" & vbCrLf
                    Else
                        soapMessage += "<Score>" & student.Score & "</Score>" & vbCrLf
                    End If

                    ' The gradebook column name and maximum value are repeated inside every user
                    ' element; the column name is escaped, the maximum value is not.
                    soapMessage += "<Gradebook_Header>" & SecurityElement.Escape(gradebook) & "</Gradebook_Header>" & vbCrLf
                    soapMessage += "<Max_Value>" & maxValue & "</Max_Value>" & vbCrLf
                    ' The Email element is sent empty here; emailGrades fills the same element and
                    ' sends through the same exportGrades call.
                    soapMessage += "<Email>" + vbCrLf + "<Subject></Subject>" + vbCrLf + "<From></From>" + vbCrLf + "<Content></Content>" + vbCrLf + "</Email>" + vbCrLf
                    soapMessage += "</BB_User>" & vbCrLf
                End If
            Next
            ' Closes the users list and the root element opened in the message header.
            soapMessage += "</BB_Users>" & vbCrLf & "</DraleZa_BB>"

            Try
                ' A failed call is reported as a gradebook error, with the cause kept as the inner
                ' exception.
                result = getBlackboardService().exportGrades(soapMessage)
            Catch ex As Exception
                ' throw error
                Throw New LMSException(Messages.getMessage("LMSServices-UnableExportGrades"), ex, LMSException.Type.LMSGradebookError)
            End Try

            Dim xmlresult As New XmlDocument
            xmlresult.XmlResolver = Nothing
            xmlresult.LoadXml(result)
            ' The reply counts as a failure only when it holds exactly one BB_Error element; that
            ' element's text becomes the exception message.
            If (xmlresult.GetElementsByTagName("BB_Error").Count = 1) Then
                Dim errMsg As String = xmlresult.GetElementsByTagName("BB_Error").Item(0).InnerText
                Throw New LMSException(errMsg, LMSException.Type.LMSGradebookError)
            End If

            ' Success returns Nothing, as the documented return value says.
            Return Nothing
        End Function

        ''' <summary>
        ''' Emails the grades of the specified course to LMS users
        ''' </summary>
        ''' <param name="lmsType">The LMS to connect to</param>
        ''' <param name="lmsInstitution">The institution of the course</param>
        ''' <param name="lmsCourse">The course used to send the email</param>
        ''' <param name="session">The session to export</param>
        ''' <param name="reportInfo">Contains information abour the report to be sent</param>
        ''' <param name="ignoreNonResponders">Don't send reports to those who did not respond</param>
        ''' <returns>Null</returns>
        ''' <remarks></remarks>
        Public Function emailGrades(ByVal lmsType As ILMSDescriptor, _
                    ByVal lmsInstitution As ILMSInstitution, _
                    ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, _
                    ByVal session As SyraTix.TPSessionLibrary.TPSession, _
                    ByVal reportInfo As ILMSReportDescriptor, _
                    ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.emailGrades
            ' Set before getBlackboardService is called, as in addGrades.
            host = lmsType.URL
            Dim result As Object = Nothing

            Dim from As String = reportInfo.EmailFrom
            ' Placeholder only; it is replaced with each student's report before use.
            Dim content As String = "test"
            Dim currentDateTime As DateTime = Now()
            ' Starts each subject line, so a student named Ann Lee in course Math gets "1 Report
            ' for Ann Lee in Math for " plus today's short date in the current culture.
            Dim reportBody As String = "1"

            Dim header As String = reportInfo.EmailHeader
            Dim footer As String = reportInfo.EmailFooter

            'host, institution, course, course-id, studentId, email
            Dim soapMessage As String = "<DraleZa_BB>" & vbCrLf _
                    & "<BB_Server>" & SecurityElement.Escape(host) & "</BB_Server>" & vbCrLf _
                    & "<BB_Institution>" & SecurityElement.Escape(lmsInstitution.Name) & "</BB_Institution>" & vbCrLf _
                    & "<BB_Course batch_uid=""" & SecurityElement.Escape(lmsCourse.Id) & """>" & SecurityElement.Escape(lmsCourse.Name) & "</BB_Course>" & vbCrLf _
                    & "<BB_Users>" & vbCrLf
            Dim students As List(Of ILMSStudent) = convertToStudentList(session.ParticipantList, ignoreNonResponders)

            For Each student As BbLMSStudent In students
                ' Unlike addGrades, which sends a score of 0, a student with no device id or no
                ' matching participant gets no email at all.
                If (student.DeviceId Is Nothing) Then
                    Continue For
                End If
                Dim participant As SyraTix.TPSessionLibrary.TPParticipant = session.ParticipantList.Participants(student.DeviceId)
                If (participant Is Nothing) Then
                    Continue For
                End If
                ' Same responder filter as addGrades; only students who pass it get a report built
                ' and an email added.
                If Not ignoreNonResponders OrElse participant.ResponseCount <> 0 Then
                    ' The report is built from the participant's data in this session.
                    content = reportHelper.createGradeReport(participant, session)
                    soapMessage += "<BB_User>" & vbCrLf & "<BB_User_Id>" & student.Id & "</BB_User_Id>" + vbCrLf
                    ' Subject, sender and body are each escaped; the body is the header, a blank
                    ' line, the report, a line break and the footer.
                    soapMessage += "<Email>" + vbCrLf + "<Subject>" + SecurityElement.Escape(reportBody + " Report for " + student.FirstName + " " + student.LastName + " in " + lmsCourse.Name + " for " + currentDateTime.ToShortDateString()) + "</Subject>" + vbCrLf + "<From>" + SecurityElement.Escape(from) + "</From>" + vbCrLf + "<Content>" + SecurityElement.Escape(header + vbCrLf + vbCrLf + content + vbCrLf + footer) + "</Content>" + vbCrLf + "</Email>" + vbCrLf
                    soapMessage += "</BB_User>" & vbCrLf
                End If
            Next

            soapMessage += "</BB_Users>" & vbCrLf & "</DraleZa_BB>"

            Try
                ' Emails go through the same exportGrades call as grades; a failure here is
                ' reported as an email error.
                result = getBlackboardService().exportGrades(soapMessage)
            Catch ex As Exception
                ' throw error
                Throw New LMSException(Messages.getMessage("LMSServices-UnableEmailGrades"), ex, LMSException.Type.LMSEmailError)
            End Try

            Dim xmlresult As New XmlDocument
            xmlresult.XmlResolver = Nothing
            xmlresult.LoadXml(result)
            ' Same single BB_Error check as addGrades, reported as an email error.
            If (xmlresult.GetElementsByTagName("BB_Error").Count = 1) Then
                Dim errMsg As String = xmlresult.GetElementsByTagName("BB_Error").Item(0).InnerText
                Throw New LMSException(errMsg, LMSException.Type.LMSEmailError)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Lists the institutions the server knows; each institution's text is used as both its id
        ''' and its name.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As ILMSDescriptor) As System.Collections.Generic.List(Of ILMSInstitution) Implements ILMSServiceAdapter.getInstitutions
            Dim instList As List(Of ILMSInstitution) = New List(Of ILMSInstitution)

            host = lmsType.URL
            Dim instListXML As String = ""
            Dim xmlresult As XmlDocument = New XmlDocument
            xmlresult.XmlResolver = Nothing
            Dim instNode As XmlElement

            Try
                ' Sets the callback on ServicePointManager, so it applies to later HTTPS
                ' connections across the whole process, not just this proxy.
                ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidateAll)
                instListXML = getBlackboardService().getInstitutionsList(host)
                xmlresult.LoadXml(instListXML)

                ' One institution is built per Institution element, in the order the server
                ' returns them.
                Dim nodes As XmlNodeList = xmlresult.SelectNodes("/DraleZa_BB/BB_Institutions/Institution")

                For Each instNode In nodes
                    Dim instName As String = instNode.InnerText
                    instList.Add(New BbLMSInstitution(instName, instName))
                Next
            Catch wex As WebException
                ' Network failures get a connection message; any other error goes to the handler
                ' below.
                Throw New LMSException(Messages.getMessage("LMSServices-UnableConnect"), wex, LMSException.Type.LMSGeneral) '"Unable to connect to Blackboard..."
            Catch ex As Exception

                Dim exMessage As String = Messages.getMessage("LMSServices-UnableGetInst") '"Unable to get list of course Blackboard..."
                ' Known server error texts are matched by substring to pick a more specific
                ' localized message; other errors keep the generic one.
                If (ex.Message.Contains("Property file could not be loaded")) Then
                    exMessage = Messages.getMessage("LMSServices-BBPropertiesNotSet")
                ElseIf (ex.Message.Contains("loader constraints violated when linking")) Then
                    exMessage = Messages.getMessage("LMSServices-BBLoaderConstraints")
                End If
                Throw New LMSException(exMessage, ex, LMSException.Type.LMSGeneral)
            End Try

            Return instList
        End Function 'getInstitutions

        ''' <summary>
        ''' Returns only courses where the user's role is instructor or teaching assistant, compared
        ''' without regard to case, so role="instructor" is kept and a course with no role attribute
        ''' is dropped.
        ''' </summary>
        Public Function getCourses(ByVal lmsType As ILMSDescriptor, _
            ByVal institution As ILMSInstitution) As List(Of ILMSCourse) Implements ILMSServiceAdapter.getCourses

            host = lmsType.URL
            Dim courseList As List(Of ILMSCourse) = New List(Of ILMSCourse)

            Dim courseListXML As String = ""
            Dim xmlresult As New XmlDocument
            xmlresult.XmlResolver = Nothing
            Dim courseNode As XmlElement

            Try

                ' The institution id and the descriptor's user name choose which courses the
                ' server lists.
                courseListXML = getBlackboardService().getCourseList(host, institution.Id, lmsType.UserName)
                xmlresult.LoadXml(courseListXML)
                ' returns a list of objects
                Dim nodes As XmlNodeList = xmlresult.SelectNodes("/DraleZa_BB/BB_Courses/Course")
                For Each courseNode In nodes
                    ' GetAttribute returns an empty string when batch_uid is missing, so such a
                    ' course gets an empty id.
                    Dim id As String = courseNode.GetAttribute("batch_uid")
                    Dim name As String = courseNode.InnerText
                    If (courseNode.HasAttribute("role") AndAlso ((UCase(courseNode.GetAttribute("role")) = "INSTRUCTOR") _
                        Or (UCase(courseNode.GetAttribute("role")) = "TEACHING_ASSISTANT"))) Then
                        courseList.Add(New BbLMSCourse(id, name))
                    End If
                Next
            Catch wex As WebException
                ' Unlike the other operations, errors here are shown in a message box and not
                ' thrown; the method still returns whatever courses were added before the failure,
                ' possibly none.
                MsgBox(Messages.getMessage("LMSServices-UnableConnect"), MsgBoxStyle.Critical, "DraleZa AnyWhere") '"Unable to connect to Blackboard..."
            Catch ex As Exception
                MsgBox(Messages.getMessage("LMSServices-UnableGetCourses"), MsgBoxStyle.Critical, "DraleZa AnyWhere") '"Unable to get list of course Blackboard..."
            End Try

            Return courseList

        End Function 'getCourses

        ''' <summary>
        ''' Checks the descriptor's credentials against the server; returns True only when the
        ''' reply's ValidUser text is exactly "true".
        ''' </summary>
        Function connect(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As Boolean Implements ILMSServiceAdapter.connect
            ' just need to verify that the studentId and password are valid
            host = lmsType.URL
            Dim username As String = lmsType.UserName
            Dim password As String = lmsType.Password
            Dim requiresSSLKeys As Boolean = False
            If (username.Contains("\")) Then ' some servers require a domain so we need to strip that off.  
                ' Credentials are set on the shared proxy, so they stay in place for every later
                ' call through it.
                getBlackboardService().Credentials = _
                        New NetworkCredential(username.Substring(username.IndexOf("\") + 1), password, username.Substring(0, username.IndexOf("\")))
                username = username.Substring(username.IndexOf("\") + 1)
                requiresSSLKeys = True
            ElseIf username.Contains("@") Then
                getBlackboardService().Credentials = New NetworkCredential(username, password)
                requiresSSLKeys = True
            End If
            Dim response As String = Nothing
            Try
                ' Errors are mapped to localized messages by substring, the same way
                ' getInstitutions maps them, and raised as login errors.
                response = getBlackboardService().validateUser(host, institution.Id, username, password)
            Catch ex As Exception
                Dim exMessage As String = Messages.getMessage("LMSServices-UnableLogin") '"Unable to login Blackboard..."
                If (ex.Message.Contains("Property file could not be loaded")) Then
                    exMessage = Messages.getMessage("LMSServices-BBPropertiesNotSet")
                ElseIf (ex.Message.Contains("loader constraints violated when linking")) Then
                    exMessage = Messages.getMessage("LMSServices-BBLoaderConstraints")
                End If
                Throw New LMSException(exMessage, ex, LMSException.Type.LMSLoginError)
            End Try
            ' A null reply or a reply without ValidUser counts as a failed login, not an error.
            If (response Is Nothing) Then
                Return False
            End If
            Dim xmlresult As New XmlDocument
            xmlresult.XmlResolver = Nothing
            xmlresult.LoadXml(response)

            Dim validUserElm As XmlElement = xmlresult.SelectSingleNode("/DraleZa_BB/ValidUser")
            If (validUserElm Is Nothing) Then
                Return False
            End If
            ' The comparison is exact, so "True" or "TRUE" does not count as valid.
            If (validUserElm.InnerText = "true") Then
                Return True
            End If

            ' Assumes the reply's root element exists; it was found by the XPath lookup above.
            Dim bbElm As XmlElement = xmlresult.GetElementsByTagName("DraleZa_BB").Item(0)
            ' if the user validated and oauth was not done and the response came back false, then the user is not valid
            If (Not (bbElm.Attributes("version") Is Nothing) AndAlso bbElm.Attributes("version").Value >= 2.0) Then
                Throw New LMSException(LMSException.Type.LMSRequiresSSOLogin)
            End If
            Return False

        End Function 'connect

        ''' <summary>
        ''' Builds one BbLMSStudent per participant, with the user id from the Blackboard User ID
        ''' header, the role from the Course Role header and the score from CalculatePoints.
        ''' </summary>
        Public Function convertToStudentList(ByVal participantList As TPSessionLibrary.TPParticipantList, ByVal ignoreNonResponders As Boolean) As List(Of ILMSStudent)

            Dim studentList As List(Of ILMSStudent) = New List(Of ILMSStudent)
            ' A participant list without this header did not come from this LMS, so it is rejected
            ' with a localized message.
            If Not participantList.HeaderExists("Blackboard User ID") Then
                Throw New LMSException(SyraTix.Globalization.TPLanguage.DISPLAYTEXT("LMSGUI-NotLMSList", "Blackboard"), LMSException.Type.LMSGeneral)
            End If
            Dim studentId, deviceId, firstName, lastName As String

            For Each participant As SyraTix.TPSessionLibrary.TPParticipant In participantList.Participants
                ' When ignoreNonResponders is True, participants with a ResponseCount of 0 are
                ' left out of the result.
                If Not ignoreNonResponders OrElse participant.ResponseCount <> 0 Then
                    firstName = participant.FirstName
                    lastName = participant.LastName
                    deviceId = participant.DeviceID
                    studentId = participant.Header("Blackboard User ID")
                    Dim bbStudent As BbLMSStudent = New BbLMSStudent(studentId, deviceId, firstName, lastName)
                    bbStudent.Role = participant.Header("Course Role")
                    bbStudent.Score = participant.CalculatePoints()
                    studentList.Add(bbStudent)
                End If
            Next

            Return studentList

        End Function

        ''' <summary>
        ''' Installed by getInstitutions as the process-wide certificate callback; accepts a server
        ''' certificate only when the usual checks report no policy errors.
        ''' </summary>
        Private Function ValidateAll( _
                ByVal sender As Object, _
                ByVal certificate As X509Certificate, _
                ByVal chain As X509Chain, _
                ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
            Return sslPolicyErrors = SslPolicyErrors.None
        End Function

        ''' <summary>
        ''' Returns the shared proxy, pointed at host plus the default service path, or at host
        ''' alone when host already ends with "services/bbtp".
        ''' </summary>
        Private Function getBlackboardService() As BlackboardWebService
            Dim serviceName As String = "/webapps/trat-Blackboard-DraleZa-bb_bb60/services/bbtp"
            ' A Nothing host skips this test, so the proxy URL becomes the service path alone.
            If ((Not host Is Nothing) AndAlso host.EndsWith("services/bbtp")) Then
                serviceName = ""
            End If
            ' The proxy is built only once; later calls only change its Url, so its credentials
            ' and other settings are kept.
            If (bbService Is Nothing) Then
                bbService = New BlackboardWebService(host + serviceName)
            Else
                bbService.Url = host + serviceName
            End If
            Return bbService
        End Function

    End Class

End Namespace
