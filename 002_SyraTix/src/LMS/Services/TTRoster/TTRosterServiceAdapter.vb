' Adapts a roster download web service to the LMS adapter interface, supporting only connect,
' course listing and participant listing, while the grade and email operations throw. Each
' supported call first stores the descriptor's URL in host, builds a "user|password" block, and
' then fetches the lazily created service proxy, whose endpoint is derived from host, so host must
' be set before the proxy is fetched. Responses are line-feed separated text: the first line is a
' status word and each remaining line is a pipe-delimited record parsed into a course or a
' student. The login and logout URL calls only check that the server is reachable.
Imports SyraTix.LMS.API

Namespace LMS.Services.TTRoster
    Public Class TTRosterServiceAdapter
        Implements ILMSServiceAdapter


        ''' <summary>
        ''' Created once by getRosterService on first use and reused afterwards; its Url is
        ''' rewritten from host on every fetch.
        ''' </summary>
        Private rosterService As SyraTix.TTRosterWS.Download
        Private rosterHelper As TTRosterHelper = New TTRosterHelper()

        ''' <summary>
        ''' Written by connect, getCourses and getParticipantList before each service call;
        ''' getRosterService appends the endpoint path to it, so a stale value from an earlier call
        ''' would be used if it were not set again.
        ''' </summary>
        Private host As String = ""  'URL of TPCampus
        ''' <summary>
        ''' Delimits the fields both in the authentication block and in each response record.
        ''' </summary>
        Private Const SEPARATOR As String = "|"
        ''' <summary>
        ''' Compared with the first response line: connect upper-cases the reply first, but
        ''' getCourses and getParticipantList compare it exactly, so case matters there.
        ''' </summary>
        Private Const SUCCESS As String = "SUCCESS"
        Private Const FAILURE As String = "FAILURE"

#Region "ILMSServiceAdapter implementation"

        ''' <summary>
        ''' Throws LMSException when the server cannot be reached; otherwise returns Nothing, so
        ''' callers get no login URL.
        ''' </summary>
        Public Function getLoginURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLoginURL
            If Common.LMSUtil.IsAlive(lmsType.URL) = False Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Same reachability check as getLoginURL, also returning Nothing when the server is
        ''' reachable.
        ''' </summary>
        Public Function getLogoutURL(ByVal lmsType As ILMSDescriptor) As String Implements ILMSServiceAdapter.getLogoutURL
            If Common.LMSUtil.IsAlive(lmsType.URL) = False Then
                Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Returns one fixed institution with id "1" and name "Default" without contacting the
        ''' service; the other methods never read their institution argument.
        ''' </summary>
        Public Function getInstitutions(ByVal lmsType As ILMSDescriptor) As System.Collections.Generic.List(Of API.ILMSInstitution) Implements API.ILMSServiceAdapter.getInstitutions
            Dim institutions As List(Of ILMSInstitution) = New List(Of ILMSInstitution)
            Dim aInst As TTRosterInstitution = New TTRosterInstitution("1", "Default")
            institutions.Add(CType(aInst, ILMSInstitution))
            Return institutions

        End Function

        ''' <summary>
        ''' Returns True only when the Login reply, upper-cased, equals SUCCESS; any other text or
        ''' Nothing gives False, and an exception from the call is rethrown as an LMSException
        ''' asking the user to check their credentials.
        ''' </summary>
        Public Function connect(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As Boolean Implements ILMSServiceAdapter.connect
            host = lmsType.URL
            Dim authBlock As String = getAuthenticationBlock(lmsType)

            Dim results As String

            Try
                results = getRosterService().Login(authBlock)
            Catch ex As Exception
                Throw New LMSException("Unable to login. Please verify username/password.", LMSException.Type.LMSGeneral)
            End Try


            ' For example, "success" passes because ToUpper makes it "SUCCESS", but "SUCCESS"
            ' followed by a line feed does not.
            If (results IsNot Nothing AndAlso results.ToUpper = SUCCESS) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function getCourses(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As System.Collections.Generic.List(Of API.ILMSCourse) Implements API.ILMSServiceAdapter.getCourses
            ' Return a list of TTRosterCourse.
            host = lmsType.URL
            Dim authBlock As String = getAuthenticationBlock(lmsType)

            Dim results As String
            Dim splitStrings As String()
            Dim courseList As List(Of API.ILMSCourse) = New List(Of ILMSCourse)

            ' Unlike in connect, exceptions from this call are not wrapped and reach the caller
            ' unchanged.
            results = getRosterService().RosterList(authBlock)
            ' A Nothing reply gives an empty list, not Nothing.
            If (results Is Nothing) Then
                Return courseList
            End If

            ' A limit of 2 splits only at the first line feed, so element 0 is the status and
            ' element 1 is the whole body; "SUCCESS\nC1|Math\nC2|Art" yields "SUCCESS" and
            ' "C1|Math\nC2|Art", which then produces two courses.
            splitStrings = Split(results, ControlChars.Lf, 2)
            ' A status other than exactly SUCCESS, for example one ending in a carriage return, or
            ' a reply with no body, leaves the list empty.
            If (splitStrings(0) = SUCCESS AndAlso splitStrings.Length > 1) Then
                splitStrings = Split(splitStrings(1), ControlChars.Lf)
                Dim roster As TTRosterCourse
                For Each item As String In splitStrings
                    roster = createCourseFromRosterData(item)
                    If (roster IsNot Nothing) Then
                        courseList.Add(CType(roster, ILMSCourse))
                    End If
                Next
            End If

            Return courseList

        End Function

        ''' <summary>
        ''' Fetches the roster for lmsCourse.Id, parses each line into a student and hands the
        ''' resulting list to the helper to build the participant list.
        ''' </summary>
        Public Function getParticipantList(ByVal lmsType As API.ILMSDescriptor, ByVal lmsInstitution As API.ILMSInstitution, ByVal lmsCourse As API.ILMSCourse) As TPSessionLibrary.TPParticipantList Implements API.ILMSServiceAdapter.getParticipantList
            host = lmsType.URL
            Dim authBlock As String = getAuthenticationBlock(lmsType)

            Dim participantList As TPSessionLibrary.TPParticipantList = Nothing


            Dim results As String
            Dim splitStrings As String()
            Dim studentList As List(Of ILMSStudent) = New List(Of ILMSStudent)

            results = getRosterService().Roster(authBlock, lmsCourse.Id)
            ' Unlike getCourses, a Nothing reply returns Nothing rather than an empty result.
            If (results Is Nothing) Then
                Return Nothing
            End If

            ' Uses the same status and body split as getCourses; a non-SUCCESS status leaves
            ' studentList empty, and that empty list is still passed to the helper.
            splitStrings = Split(results, ControlChars.Lf, 2)
            If (splitStrings(0) = SUCCESS AndAlso splitStrings.Length > 1) Then
                splitStrings = Split(splitStrings(1), ControlChars.Lf)
                Dim roster As TTRosterStudent
                For Each item As String In splitStrings
                    roster = createStudentFromRosterData(item)
                    If (roster IsNot Nothing) Then
                        studentList.Add(CType(roster, ILMSStudent))
                    End If
                Next
            End If

            participantList = rosterHelper.createParticipantList(studentList)
            Return participantList
        End Function

        ''' <summary>
        ''' Each grade and email operation below throws LMSException, so no grade data is ever sent
        ''' through this adapter.
        ''' </summary>
        Public Function getGradebookDescriptors(ByVal lmsType As API.ILMSDescriptor, ByVal institution As API.ILMSInstitution, ByVal course As API.ILMSCourse) As System.Collections.Generic.List(Of API.ILMSGradebookDescriptor) Implements API.ILMSServiceAdapter.getGradebookDescriptors
            Throw New LMSException("getGradebookDescriptors is not supported", LMSException.Type.LMSGeneral)
        End Function

        Public Function addGrades(ByVal lmsType As API.ILMSDescriptor, ByVal lmsInstitution As API.ILMSInstitution, ByVal lmsCourse As API.ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal gradebookInfo As LMSGradebookDescriptor, ByVal overrideExisting As Boolean, ByVal ignoreNonResponders As Boolean) As Object Implements API.ILMSServiceAdapter.addGrades
            Throw New LMSException("addGrades is not supported", LMSException.Type.LMSGeneral)
        End Function

        Public Function emailGrades(ByVal lmsType As API.ILMSDescriptor, ByVal lmsInstitution As API.ILMSInstitution, ByVal lmsCourse As API.ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal reportInfo As API.ILMSReportDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements API.ILMSServiceAdapter.emailGrades
            Throw New LMSException("emailGrades is not supported in " & lmsType.Name, LMSException.Type.LMSGeneral)
        End Function

        Public Function updateGrades(ByVal lmsType As API.ILMSDescriptor, ByVal lmsInstitution As API.ILMSInstitution, ByVal lmsCourse As API.ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal gradebookInfo As API.ILMSGradebookDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements API.ILMSServiceAdapter.updateGrades
            Throw New LMSException("updateGrades is not supported", LMSException.Type.LMSGeneral)
        End Function

        ''' <summary>
        ''' Has no Implements clause, so it is not part of the interface mapping, and it always
        ''' throws.
        ''' </summary>
        Public Function convertToStudentList(ByVal participantList As TPSessionLibrary.TPParticipantList, ByVal ignoreNonResponders As Boolean) As System.Collections.Generic.List(Of API.ILMSStudent)
            Throw New LMSException("convertToMoodleStudenList is not supported", LMSException.Type.LMSGeneral)
        End Function

#End Region

        ''' <summary>
        ''' Needs at least four pipe-separated fields, in the order device id, first name, last
        ''' name, student id; shorter lines give Nothing and extra fields are ignored. For example,
        ''' "D42|Ann|Lee|S7" gives Id "S7", DeviceId "D42", FirstName "Ann" and LastName "Lee".
        ''' </summary>
        Private Function createStudentFromRosterData(ByVal studentData As String) As TTRosterStudent
            If studentData Is Nothing Then
                Return Nothing
            End If

            Dim rosterList As String() = Split(studentData, SEPARATOR)
            If rosterList.Length < 4 Then
                Return Nothing
            End If
            Return New TTRosterStudent(rosterList(3), rosterList(0), rosterList(1), rosterList(2))
        End Function

        ''' <summary>
        ''' Needs at least two fields, passed to the constructor in line order: "C1|Math" becomes
        ''' TTRosterCourse("C1", "Math"). An empty line splits into a single element and is skipped.
        ''' </summary>
        Private Function createCourseFromRosterData(ByVal courseData As String) As TTRosterCourse
            If courseData Is Nothing Then
                Return Nothing
            End If

            Dim rosterList As String() = Split(courseData, SEPARATOR)
            If rosterList.Length < 2 Then
                Return Nothing
            End If
            Return New TTRosterCourse(rosterList(0), rosterList(1))
        End Function

        ''' <summary>
        ''' Joins the user name and password with the pipe, so user "ann" and password "pw" give
        ''' "ann|pw"; both values are inserted as they are.
        ''' </summary>
        Private Function getAuthenticationBlock(ByVal lmsType As ILMSDescriptor) As String
            Return lmsType.UserName + SEPARATOR + lmsType.Password
        End Function

        ''' <summary>
        ''' Creates the proxy on the first call and, on every call, sets its Url to host followed by
        ''' "/download.asmx", so the endpoint follows the most recently stored host. If assigning
        ''' Url throws, the error is rethrown as an LMSException with a localized message.
        ''' </summary>
        Private Function getRosterService() As SyraTix.TTRosterWS.Download
            If rosterService Is Nothing Then
                rosterService = New SyraTix.TTRosterWS.Download
            End If
            Try
                rosterService.Url = host + "/download.asmx"
            Catch ex As Exception
                Throw New LMSException(Globalization.TPLanguage.DISPLAYTEXT("LMSServices-UnableConnect"), LMSException.Type.LMSGeneral)
            End Try

            Return rosterService

        End Function



    End Class
End Namespace
