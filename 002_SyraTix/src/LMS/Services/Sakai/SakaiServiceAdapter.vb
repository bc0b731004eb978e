Imports System.Net
Imports System.Xml.Serialization
Imports System.Web.Services.Protocols
Imports SyraTix.TPSessionLibrary
Imports SyraTix.LMS.API
Imports SyraTix.LMS.Services
Imports SyraTix.LMS.Common

Namespace LMS.Services.Sakai
''' <summary>
''' Talks to three SOAP endpoints on the LMS server: grades, courses and functional capabilities.
''' Each interface method first copies lmsType.URL into host, then gets a proxy from a get*Service
''' method that sets the proxy Url from host. host must therefore be assigned before any proxy is
''' fetched. Credentials are encrypted by helper on every call rather than kept.
''' </summary>
Public Class SakaiServiceAdapter
    Implements ILMSServiceAdapter

    Private helper As New SakaiHelper
    Private gradeService As SakaiGradeWS.GradesService
    Private courseService As SakaiCourseWS.CoursesService
    Private capabilitiesService As SakaiFunctionalCapabilitiesWS.FunctionalCapabilityService
    ''' <summary>
    ''' Base URL taken from the most recent call's descriptor. The proxy getters append each
    ''' endpoint path to it.
    ''' </summary>
    Private host As String

    ''' <summary>
    ''' Returns the server's alternate login URL. It returns Nothing when the reply is empty or the
    ''' server answers with HTTP 404, and turns any other failure into a general LMSException.
    ''' </summary>
    Public Function getLoginURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLoginURL
        Dim response As String = Nothing
        Try
            host = lmsType.URL
            response = getCapabilitiesService().getAlternateLoginUrl()
            ' VB string equality treats Nothing as equal to "", so a Nothing reply also returns
            ' Nothing here.
            If response = "" Then
                Return Nothing
            End If
        Catch ex As Exception
            ' A WebException raised before any reply arrives has a Nothing Response. TypeOf then
            ' yields False, and control falls through to the generic throw.
            If TypeOf ex Is WebException Then
                Dim webEx As WebException = ex
                If TypeOf webEx.Response Is HttpWebResponse Then
                    Dim myHttpWebResponse As HttpWebResponse = webEx.Response
                    If myHttpWebResponse.StatusCode = HttpStatusCode.NotFound Then
                        Return Nothing
                    End If
                End If
            End If
            Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Same pattern as getLoginURL, asking for the alternate logout URL instead.
    ''' </summary>
    Public Function getLogoutURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLogoutURL
        Dim response As String = Nothing
        Try
            host = lmsType.URL
            response = getCapabilitiesService().getAlternateLogoutUrl()
            If response = "" Then
                Return Nothing
            End If
        Catch ex As Exception
            If TypeOf ex Is WebException Then
                Dim webEx As WebException = ex
                If TypeOf webEx.Response Is HttpWebResponse Then
                    Dim myHttpWebResponse As HttpWebResponse = webEx.Response
                    If myHttpWebResponse.StatusCode = HttpStatusCode.NotFound Then
                        Return Nothing
                    End If
                End If
            End If
            Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
        End Try
        Return response
    End Function

    ''' <summary>
    ''' Makes no server call. The LMS is treated as having a single institution named "Default".
    ''' </summary>
    Public Function getInstitutions(ByVal lmsType As ILMSDescriptor) As System.Collections.Generic.List(Of ILMSInstitution) Implements ILMSServiceAdapter.getInstitutions
        Dim response As New List(Of ILMSInstitution)
        response.Add(New SakaiLMSInstitution("Default", "Default"))
        Return response
    End Function

    ''' <summary>
    ''' Checks the credentials by requesting the functional capabilities and discarding the result.
    ''' Any exception from that call becomes an LMSLoginError: the localized message followed by the
    ''' original exception message in parentheses. Encryption runs outside the Try, so its errors
    ''' are not wrapped.
    ''' </summary>
    Public Function connect(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As Boolean Implements ILMSServiceAdapter.connect
        host = lmsType.URL
        Dim user = helper.encrypt(lmsType.UserName)
        Dim pass = helper.encrypt(lmsType.Password)
        Try
            Dim response As SakaiFunctionalCapabilitiesWS.functionalCapabilityDto() = getCapabilitiesService().getFunctionalCapabilities(user, pass)
        Catch ex As Exception
            Dim errorMsg = Messages.getMessage("LMSServices-UnableLogin", Nothing, Nothing, Nothing) & ControlChars.NewLine & "(" & ex.Message & ")"
            Throw New LMSException(errorMsg, LMSException.Type.LMSLoginError)
        End Try
        Return True
    End Function

    Public Function getCourses(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As System.Collections.Generic.List(Of ILMSCourse) Implements ILMSServiceAdapter.getCourses
        host = lmsType.URL
        Dim user = helper.encrypt(lmsType.UserName)
        Dim pass = helper.encrypt(lmsType.Password)
        Dim lmsCourses As New List(Of ILMSCourse)
        ' There is no Try here, so service errors reach the caller unwrapped. A Nothing array
        ' yields an empty list.
        Dim courses As SakaiCourseWS.courseSiteView() = getCourseService().getTaughtCourses(user, pass)
        If courses Is Nothing Then
            Return lmsCourses
        End If
        For Each course As SakaiCourseWS.courseSiteView In courses
            lmsCourses.Add(New SakaiLMSCourse(course.id, course.title))
        Next
        Return lmsCourses
    End Function

    Public Function getGradebookDescriptors(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution, ByVal course As ILMSCourse) As System.Collections.Generic.List(Of ILMSGradebookDescriptor) Implements ILMSServiceAdapter.getGradebookDescriptors
        host = lmsType.URL
        Dim user = helper.encrypt(lmsType.UserName)
        Dim pass = helper.encrypt(lmsType.Password)
        Dim descriptors As New List(Of ILMSGradebookDescriptor)
        'First get all gradebook items for the course
        Dim gradebookItems As SakaiGradeWS.gradebookItemView() = getGradeService().listGradebookItems(user, pass, course.Id)
        ' Unlike getCourses, a Nothing reply returns Nothing rather than an empty list, so callers
        ' must check for it.
        If gradebookItems Is Nothing Then
            Return Nothing
        End If
        For Each item In gradebookItems
            ' Each item's title and point value become the entry name and maximum value; the third
            ' argument is left Nothing.
            descriptors.Add(New LMSGradebookDescriptor(item.itemTitle, item.points, Nothing))
        Next
        Return descriptors
    End Function

    Public Function getParticipantList(ByVal lmsType As ILMSDescriptor, ByVal lmsInstitution As ILMSInstitution, ByVal lmsCourse As ILMSCourse) As SyraTix.TPSessionLibrary.TPParticipantList Implements ILMSServiceAdapter.getParticipantList
        host = lmsType.URL
        Dim user = helper.encrypt(lmsType.UserName)
        Dim pass = helper.encrypt(lmsType.Password)
        Dim students As New List(Of ILMSStudent)
        Dim course = DirectCast(lmsCourse, ILMSCourse)
        ' The course Id sent here is the id that getCourses took from the server's course data.
        Dim roster As SakaiCourseWS.courseParticipantDto() = getCourseService().getClassRoster(user, pass, course.Id)
        If roster IsNot Nothing Then
            For Each student In roster
                ' This argument order puts loginId into Id and userId into UserId.
                ' createParticipantList relies on it when it labels the two columns.
                students.Add(New SakaiLMSStudent(student.loginId, student.deviceId, student.firstName, student.lastName, student.userId))
            Next
        End If
        ' A Nothing roster leaves the list empty, which gives a participant list with zero
        ' participants.
        Return helper.createParticipantList(students)
    End Function

    ''' <summary>
    ''' Builds one sessionGradeDto per participant and posts them all in a single call. Any error
    ''' list from the server becomes one LMSException; on success the method returns Nothing.
    ''' </summary>
    Public Function addGrades(lmsType As ILMSDescriptor, lmsInstitution As ILMSInstitution, lmsCourse As ILMSCourse, session As SyraTix.TPSessionLibrary.TPSession, gradebookInfo As LMSGradebookDescriptor, overrideExisting As Boolean, ignoreNonResponders As Boolean) As Object Implements ILMSServiceAdapter.addGrades
        host = lmsType.URL
        Dim user = helper.encrypt(lmsType.UserName)
        Dim pass = helper.encrypt(lmsType.Password)
        Dim scoreInfo As SakaiGradeWS.sessionGradeDto
        Dim errors As SakaiGradeWS.gradingErrorDto()
        Dim gradeScores As New List(Of SakaiGradeWS.sessionGradeDto)
        Dim numErrors As Integer = 0

        'Create the grade objects
        For Each p In session.ParticipantList.Participants
            ' With ignoreNonResponders set, participants who gave no responses get no score at
            ' all, rather than a score of zero.
            If ignoreNonResponders AndAlso p.ResponseCount() = 0 Then
                Continue For
            End If
            scoreInfo = New SakaiGradeWS.sessionGradeDto
            scoreInfo.deviceId = p.FormatedDeviceID()
            scoreInfo.itemTitle = gradebookInfo.EntryName
            scoreInfo.pointsEarned = p.CalculatePoints()
            scoreInfo.pointsPossible = gradebookInfo.MaximumValue
            ' XmlSerializer only writes a value-type member when its matching Specified flag is
            ' True. Without these two lines, both point values would be left out of the request.
            scoreInfo.pointsPossibleSpecified = True
            scoreInfo.pointsEarnedSpecified = True
            ' The dto is built first and then dropped when DeviceID is empty. Because VB string
            ' comparison treats Nothing as "", a Nothing DeviceID is dropped too.
            If p.DeviceID <> "" Then
                gradeScores.Add(scoreInfo)
            End If
        Next p
        Dim scores = gradeScores.ToArray()
        ' overrideExisting picks the endpoint that overwrites existing scores; updateGrades always
        ' takes this branch.
        If overrideExisting Then
            errors = getGradeService().postScoresOverrideAll(user, pass, lmsCourse.Id(), scores)
        Else
            errors = getGradeService().postScores(user, pass, lmsCourse.Id(), scores)
        End If

        If errors IsNot Nothing Then
            Dim errorMsg As String = ""
            For Each gradeError In errors
                ' Errors saying the gradebook item could not be found are reported per device as
                ' not registered, using localized text; other messages are passed through
                ' unchanged. For example, device 123 with that message and device 456 with "x"
                ' give two lines: the device label, 123 and the not-registered text, then the
                ' device label, 456 and x.
                If gradeError.errorMessage.Contains("not find existing gradebook item") Then
                    errorMsg = errorMsg & Globalization.TPLanguage.DISPLAYTEXT("LMSServices-Device") & " " & _
                        gradeError.deviceId & ": " & _
                        Globalization.TPLanguage.DISPLAYTEXT("LMSServices-DeviceNotRegistered") & ControlChars.NewLine
                Else
                    errorMsg = errorMsg & Globalization.TPLanguage.DISPLAYTEXT("LMSServices-Device") & _
                        " " & gradeError.deviceId & ": " & _
                        gradeError.errorMessage & ControlChars.NewLine
                End If
            Next

            ' The combined text is searched once, so any duplicate-title error adds the hint to
            ' choose an existing item once, at the end.
            If errorMsg.Contains("title already exists") Then
                errorMsg = errorMsg & ControlChars.NewLine & Globalization.TPLanguage.DISPLAYTEXT("LMSServices-ChooseExisting")
            End If
            Throw New LMSException(errorMsg, LMSException.Type.LMSGradebookError)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Always throws, since this adapter does not email grades.
    ''' </summary>
    Public Function emailGrades(lmsType As ILMSDescriptor, lmsInstitution As ILMSInstitution, lmsCourse As ILMSCourse, session As SyraTix.TPSessionLibrary.TPSession, reportInfo As ILMSReportDescriptor, ignoreNonResponders As Boolean) As Object Implements ILMSServiceAdapter.emailGrades
        Throw New LMSException("Emailing of grades is not supported in " & lmsType.Name, LMSException.Type.LMSGeneral)
    End Function

    ''' <summary>
    ''' addGrades expects an LMSGradebookDescriptor. The implicit conversion throws
    ''' InvalidCastException if any other ILMSGradebookDescriptor implementation is passed.
    ''' </summary>
    Public Function updateGrades(lmsType As ILMSDescriptor, lmsInstitution As ILMSInstitution, lmsCourse As ILMSCourse, session As SyraTix.TPSessionLibrary.TPSession, gradebookInfo As ILMSGradebookDescriptor, ignoreNonResponders As Boolean) As Object Implements ILMSServiceAdapter.updateGrades
        'Delegate this to addGrades, with override set to true
        Return Me.addGrades(lmsType, lmsInstitution, lmsCourse, session, gradebookInfo, True, ignoreNonResponders)
    End Function

    ''' <summary>
    ''' Reverses createParticipantList: it reads each participant's names, device ID and the two
    ''' Sakai header values back into SakaiLMSStudent objects, with Score set from CalculatePoints.
    ''' The header keys must match the helper's header text exactly.
    ''' </summary>
    Public Function convertToStudentList(participantList As SyraTix.TPSessionLibrary.TPParticipantList, ignoreNonResponders As Boolean) As System.Collections.Generic.List(Of ILMSStudent)
        Dim student As SakaiLMSStudent
        Dim firstName, lastName, deviceId, userId, loginId As String
        Dim studentList As New List(Of ILMSStudent)
        For Each p In participantList.Participants
            If ignoreNonResponders AndAlso p.ResponseCount = 0 Then
                Continue For
            End If
            firstName = p.FirstName
            lastName = p.LastName
            ' Non-empty device IDs are formatted; otherwise the raw value, possibly Nothing, is
            ' kept.
            If p.DeviceID IsNot Nothing AndAlso p.DeviceID IsNot "" Then
                deviceId = p.FormatedDeviceID
            Else
                deviceId = p.DeviceID
            End If
            userId = p.Header("Sakai User ID")
            loginId = p.Header("Sakai Login ID")
            ' loginId goes to Id and userId to UserId, the same order the roster path uses.
            student = New SakaiLMSStudent(loginId, deviceId, firstName, lastName, userId)
            student.Score = p.CalculatePoints()
            studentList.Add(student)
        Next p
        Return studentList
    End Function

    ''' <summary>
    ''' Creates the proxy once and reuses it, but resets Url on every call so that a changed host
    ''' takes effect. The URL is host followed by "/turningtool-tool/ws/grades", so a host ending in
    ''' "/" yields a double slash.
    ''' </summary>
    Private Function getGradeService() As SakaiGradeWS.GradesService
        If gradeService Is Nothing Then
            gradeService = New SakaiGradeWS.GradesService()
        End If
        gradeService.Url = host & "/turningtool-tool/ws/grades"
        Return gradeService
    End Function

    ''' <summary>
    ''' Same lazy pattern, for the course endpoint used by getCourses and getParticipantList.
    ''' </summary>
    Private Function getCourseService() As SakaiCourseWS.CoursesService
        If courseService Is Nothing Then
            courseService = New SakaiCourseWS.CoursesService()
        End If
        courseService.Url = host & "/turningtool-tool/ws/courses"
        Return courseService
    End Function

    ''' <summary>
    ''' Same lazy pattern, for the capabilities endpoint used by getLoginURL, getLogoutURL and
    ''' connect.
    ''' </summary>
    Private Function getCapabilitiesService() As SakaiFunctionalCapabilitiesWS.FunctionalCapabilityService
        If capabilitiesService Is Nothing Then
            capabilitiesService = New SakaiFunctionalCapabilitiesWS.FunctionalCapabilityService()
        End If
        capabilitiesService.Url = host & "/turningtool-tool/ws/functions"
        Return capabilitiesService
    End Function

End Class
End Namespace
