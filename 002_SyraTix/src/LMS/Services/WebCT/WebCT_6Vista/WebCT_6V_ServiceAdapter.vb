Imports SyraTix.TPSessionLibrary
Imports System.Management
Imports SyraTix.LMS.Services.WebCT
Imports SyraTix.LMS.API
Imports SyraTix.LMS.Common
Imports System.Web.Services.Protocols
Imports System.IO
Imports System.Text

Namespace LMS.Services.WebCT.WebCT_6Vista
	''' <summary>
	''' Adapter that works with the LMS through its Context, Calendar, GradeBook and Mail SOAP
	''' services; connect must run before any call that needs a session, and the methods that call
	''' services set host before their first service call so the getters point at the right server.
	''' </summary>
	Public Class WebCT_6V_ServiceAdapter
		Implements ILMSServiceAdapter

#Region "Data Members"

		''' <summary>
		''' Set only by connect; getSession passes it to every session-based service call, so it
		''' stays Nothing until a login returns a session.
		''' </summary>
		Private session As SessionVO
		Private contextService As ContextWebService
		Private calendarService As CalendarWebService
		Private gradebookService As GradeBookWebService
		Private mailService As MailWebService
		''' <summary>
		''' Taken from the descriptor's URL at the start of each service-calling method; the getters
		''' append a fixed path to it on every call, so a new URL takes effect on the next call.
		''' </summary>
		Private host As String
		Private webHelper As New WebCTHelper
		''' <summary>
		''' Produces the per-participant report text that emailGrades places between the header and
		''' the footer.
		''' </summary>
		Private gradeReportHelper As New Common.ReportHelper
		Private ReadOnly bKey() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}
		Private ReadOnly bIV() As Byte = {0, 0, 0, 0, 0, 0, 0, 0}
		''' <summary>
		''' Used only by externalDeviceStoreURL, to encrypt the random value it sends as the
		''' password setting.
		''' </summary>
		Private oDES As New DESEncryption(bKey, bIV)
#End Region

#Region "Methods"

		Public Function getLoginURL(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As String Implements SyraTix.LMS.API.ILMSServiceAdapter.getLoginURL
			'Checks if webserver is up. If not throw exception
			If Not Common.LMSUtil.IsAlive(lmsType.URL) Then
				Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
			End If

			Dim loginUrl As String = Nothing
			Return loginUrl

		End Function
		Public Function getLogoutURL(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As String Implements SyraTix.LMS.API.ILMSServiceAdapter.getLogoutURL
			'Checks whether webserver is running. If not, throws exception
			If Not Common.LMSUtil.IsAlive(lmsType.URL) Then
				Throw New LMSException("Unable to connect to server.", LMSException.Type.LMSGeneral)
			End If


			Dim logoutUrl As String = Nothing

			Return logoutUrl

		End Function

		''' <summary>
		''' Builds a course's participant list from the gradebook's section students, taking each
		''' device ID from the external store when one was found and otherwise from that student's
		''' calendar. connect must run first, because the session field supplies both the
		''' institution id and the session for the service calls.
		''' </summary>
		Public Function getParticipantList(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution, ByVal course As SyraTix.LMS.API.ILMSCourse) As SyraTix.TPSessionLibrary.TPParticipantList Implements SyraTix.LMS.API.ILMSServiceAdapter.getParticipantList
			host = lmsType.URL

			' Nothing here leaves ExternalDeviceIDs unset, which sends every student down the
			' calendar path below.
			Dim externalStoreURL = Me.externalDeviceStoreURL(Me.session.loginInsID)
			Dim ExternalDeviceIDs As SortedList(Of String, String)
			Dim studentlist As New List(Of LMS.API.ILMSStudent)

			' Two-step lookup: first the section's numeric member IDs, then their descriptions,
			' which carry the webctID used as the key for the external store.
			Dim studentIDs = getGradeBookService().getSectionStudentIDs(getSession(), course.Id)
			Dim studentDescriptors = getGradeBookService().getMemberDescriptions(Me.session, studentIDs)

			If (externalStoreURL IsNot Nothing) Then
				' One user ID per descriptor, in the same order, is posted to the store, which
				' replies with a user ID to device ID mapping.
				Dim userIDs(studentDescriptors.Length - 1) As String
				For index = 0 To studentDescriptors.Length - 1
					userIDs(index) = studentDescriptors(index).webctID
				Next
				ExternalDeviceIDs = Me.webHelper.downloadDeviceIDs(externalStoreURL, userIDs)
			End If
			' Marker times: a calendar entry counts as a device ID record when it starts at one of
			' the first two times and ends at one of the last two.
			Dim idStart As New Date(1985, 5, 25, 1, 0, 0, 0)
			Dim idEnd As New Date(1985, 5, 25, 2, 0, 0, 0)
			Dim calStart As New Date(1985, 5, 25, 2, 0, 0, 0)
			Dim calEnd As New Date(1985, 5, 25, 3, 0, 0, 0)
			For Each student In studentDescriptors
				Dim lmsStudent As LMS.API.ILMSStudent = New WebCTLMSStudent(student.personID, student.webctID, student.firstName, student.lastName)
				If (ExternalDeviceIDs IsNot Nothing) Then
					lmsStudent.DeviceId = ExternalDeviceIDs(student.webctID)
				Else
					Dim cal As CalendarEntryVO()
					' Any calendar failure is treated as an empty calendar, so the student is
					' still listed, only without a device ID.
					Try
						cal = getCalendarService().getEntriesForUser(getSession(), student.personID)
					Catch ex As Exception
						cal = Nothing
					End Try
					If (cal Is Nothing) Then cal = New CalendarEntryVO() {}
					For Each entry In cal
						' An entry whose summary starts with the marker text wins at once; entries
						' are checked in the order the service returns them, and the first match
						' of either kind ends the scan.
						If entry.summary IsNot Nothing AndAlso entry.summary.StartsWith("SyraTix06") Then
							lmsStudent.DeviceId = entry.detail
							Exit For
						End If
						' Start and end are matched on their own, so an entry starting at idEnd
						' and ending at calEnd also qualifies.
						If (entry.startDateTime = idStart OrElse entry.startDateTime = idEnd) Then
							If (entry.endDateTime = calStart OrElse entry.endDateTime = calEnd) Then
								lmsStudent.DeviceId = entry.detail
								Exit For
							End If
						End If
					Next
				End If
				studentlist.Add(lmsStudent)
			Next
			' createParticipantList writes the WebCT ID and the person ID as custom fields, and
			' convertToStudentList later reads them back as headers.
			Return Me.webHelper.createParticipantList(studentlist)
		End Function

		''' <summary>
		''' Lists institutions without a login; each learning context's numeric glcID becomes the
		''' institution id string that connect later passes to login.
		''' </summary>
		Public Function getInstitutions(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor) As System.Collections.Generic.List(Of LMS.API.ILMSInstitution) Implements SyraTix.LMS.API.ILMSServiceAdapter.getInstitutions
			host = lmsType.URL
			'Creates a list and connects to the server to obtain a context service page that is a list of insitutions. 
			Dim institution() As LearningCtxtVO = Nothing
			Try
				institution = Me.getContextService().getLearningContextList
			Catch ex As System.Exception
				Throw New LMSException(Messages.getMessage("LMSServices-UnableGetInst"), ex, LMSException.Type.LMSInstitutionNotFound)
			End Try
			If institution Is Nothing Then Return Nothing
			Dim i As Integer

			'Cycles through the list and puts it into our list type so it is in the form we use inside of TP App

			Dim instlist As New List(Of LMS.API.ILMSInstitution)
			For i = 0 To institution.Length - 1
				instlist.Add(New WebCTLMSInstitution(institution(i).glcID.ToString, institution(i).name))
			Next
			Return instlist

		End Function


		Public Function getGradebookDescriptors(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution, ByVal course As SyraTix.LMS.API.ILMSCourse) As System.Collections.Generic.List(Of SyraTix.LMS.API.ILMSGradebookDescriptor) Implements SyraTix.LMS.API.ILMSServiceAdapter.getGradebookDescriptors
			Throw New LMSException("getGradebookDescriptors is not supported in " + lmsType.Name, LMSException.Type.LMSGeneral)
		End Function

		Public Function updateGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, ByVal gradebookInfo As SyraTix.LMS.API.ILMSGradebookDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.updateGrades
			Throw New LMSException("Updating of grades is not supported in " + lmsType.Name, LMSException.Type.LMSGeneral)
		End Function

		''' <summary>
		''' Exports scores by creating one new numeric gradebook column in the course, then writing
		''' one value per matched student into it with a single setMemberValues call. The column is
		''' created first because every value needs its server-assigned id.
		''' </summary>
		Public Function addGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, ByVal gradebookInfo As LMSGradebookDescriptor, ByVal overrideExisting As Boolean, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.addGrades
			Me.host = lmsType.URL


			Dim mavdto As MemberAttrValueVO
			Dim memberValues As List(Of MemberAttrValueVO)

			' Fixed column settings; only the label and the maximum come from gradebookInfo.
			Dim columnInfo As New SectionColumnVO
			'New Section Column to add

			'Set all the fields to default values
			columnInfo.alignment = 1
			columnInfo.decimalScale = 2
			columnInfo.editable = True
			columnInfo.gradeColumn = True
			columnInfo.histogramReleased = False
			columnInfo.inherited = True
			columnInfo.isAllowedForEdit = True
			columnInfo.label = gradebookInfo.EntryName

			columnInfo.learningActivityId = 0
			columnInfo.mandatory = False
			columnInfo.maxValue = gradebookInfo.MaximumValue
			columnInfo.meanReleased = False
			columnInfo.overridable = False
			columnInfo.released = True 'Default to true
			columnInfo.sortAscending = True
			columnInfo.sourceColumnIdForLetterGrade = 0
			columnInfo.type = "Num"


			Try 'Create the new column
				' The returned object replaces the local one, so columnInfo.id now holds the id
				' the server assigned.
				columnInfo = Me.getGradeBookService().createColumn(Me.getSession(), lmsCourse.Id, columnInfo)

			Catch ex As Exception
				Throw New LMSException(ex.Message, ex, LMSException.Type.LMSGradebookError)
			End Try


			Dim studentIDs() As Long = Nothing
			Dim studentDescriptors() As SubjectVO = Nothing
			Try
				studentIDs = Me.getGradeBookService().getSectionStudentIDs(Me.getSession(), lmsCourse.Id)
				' Descriptors are indexed in step with studentIDs below, so this relies on
				' getMemberDescriptions returning them in the same order as the IDs passed in.
				studentDescriptors = Me.getGradeBookService().getMemberDescriptions(Me.getSession(), studentIDs)
			Catch ex As Exception
				Throw New LMSException(Messages.getMessage("LMSServices-UnableExportGrades"), ex, LMSException.Type.LMSGradebookError)
			End Try


			If studentDescriptors Is Nothing Then Throw New LMSException(Messages.getMessage("LMSServices-UnableExportGrades"), LMSException.Type.LMSGradebookError)

			memberValues = New List(Of MemberAttrValueVO)



			' When ignoreNonResponders is set, non-responders are already dropped here; the check
			' inside the loop repeats it for each participant.
			Dim lmsStudents = convertToStudentList(session.ParticipantList, ignoreNonResponders)


			Dim z As Integer = 0

			' Every section member is compared with every exported student by WebCT ID, so the
			' work grows as members times students, and a student who is not in the section gets
			' no value.
			For z = 0 To studentDescriptors.Length - 1
				For Each student As WebCTLMSStudent In lmsStudents
					Dim participant = session.ParticipantList.Participants(student.DeviceId)
					If ignoreNonResponders AndAlso participant.ResponseCount = 0 Then Continue For
					If student.WebCTId IsNot Nothing AndAlso student.WebCTId = studentDescriptors(z).webctID Then


						mavdto = New MemberAttrValueVO()
						mavdto.exportStatus = ""
						' The same index z as the matching descriptor gives the member's numeric
						' ID.
						mavdto.memberId = studentIDs(z)
						mavdto.label = gradebookInfo.EntryName
						mavdto.sectionColumnId = columnInfo.id
						mavdto.updateDate = Nothing
						' The score is converted to Double and then to text, so CStr writes it in
						' the current culture's number format.
						mavdto.value = CStr(CDbl(student.Score))
						memberValues.Add(mavdto)
					End If
				Next
			Next

			Try
				' All values are sent in one call after the column exists; a failure here is
				' reported as an export error.
				Me.getGradeBookService().setMemberValues(Me.getSession(), lmsCourse.Id, memberValues.ToArray)
			Catch ex As Exception
				Throw New LMSException(Messages.getMessage("LMSServices-UnableExportGrades"), ex, LMSException.Type.LMSGradebookError)
			End Try

			Return Nothing

		End Function

		''' <summary>
		''' Emails each matched course member a grade report through the mail service, one message
		''' per student, with the descriptor's header and footer around the text from
		''' gradeReportHelper.
		''' </summary>
		Public Function emailGrades(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal lmsInstitution As SyraTix.LMS.API.ILMSInstitution, _
									ByVal lmsCourse As SyraTix.LMS.API.ILMSCourse, ByVal session As SyraTix.TPSessionLibrary.TPSession, _
									ByVal reportInfo As SyraTix.LMS.API.ILMSReportDescriptor, ByVal ignoreNonResponders As Boolean) As Object Implements SyraTix.LMS.API.ILMSServiceAdapter.emailGrades

			Me.host = lmsType.URL
			' Empty, so each subject starts with a space before "Report for".
			Dim replyTo As Object = ""
			Dim today As Date = Now.Date
			Dim lastStudent As Date = today
			Dim strContext As String = "content"


			Dim emailHeader As String = reportInfo.EmailHeader
			Dim emailFooter As String = reportInfo.EmailFooter

			' One message object is reused; its subject and content are overwritten for each
			' student before it is created on the server.
			Dim message As New MailMessage
			message.format = "PLAIN_TEXT"

			message.learningContextId = lmsCourse.Id 'Set to CourseID

			Dim lmsStudents = convertToStudentList(session.ParticipantList, ignoreNonResponders)
			Dim members() As PersonData = Nothing
			Dim student As WebCTLMSStudent

			Try
				' Members supply the userName used as the recipient; they are matched to exported
				' students by person ID.
				members = Me.getMailService().getMembers(Me.getSession(), lmsCourse.Id) 'Get the members of the course
			Catch ex As Exception
				Throw New LMSException(Messages.getMessage("LMSServices-UnableEmailGrades"), ex, LMSException.Type.LMSEmailError)
			End Try


            For Each person In members 'For each in the members that are in our current course
                student = Nothing 'Set the student to null
                For Each lmsStudent As WebCTLMSStudent In lmsStudents 'Match up the current person to a student in our course to email

                    ' student.Id comes from the participant's "WCT Person ID" header, so the
                    ' numeric personId is compared as a string.
                    If Convert.ToString(person.personId) = lmsStudent.Id Then
                        student = lmsStudent
                        Exit For
                    End If
                Next
                If (student Is Nothing) Then Continue For

                'Add the current student information to the subject line of the email so it will be different for each student
                message.subject = replyTo & " Report for " & student.FirstName & " " & student.LastName & " in " & lmsCourse.Name & " for " & lastStudent.ToShortDateString

                ' A student with no device ID, or whose device is not in the session's participant
                ' list, is skipped without an error.
                If student.DeviceId Is Nothing Then Continue For
                Dim participant = session.ParticipantList.Participants(student.DeviceId)
                If participant Is Nothing Then Continue For
                If ignoreNonResponders AndAlso participant.ResponseCount = 0 Then Continue For
                Dim target As New MessageTarget

                target.visibility = "TO"
                target.name = person.userName
                ' One target per message, addressed by the member's user name.
                Dim targets(0) As MessageTarget
                targets(0) = target

                message.content = emailHeader + vbCrLf + gradeReportHelper.createGradeReport(participant, session) + vbCrLf + emailFooter 'Set the content of the email message to the student's grade report

                ' deliverMail uses the receipt id that create returns to send this message.
                Dim msgData As MessageData = Me.getMailService().create(Me.getSession(), message, targets, Nothing)
                'DeliverMail Sends the actual email 


                Try
                    ' A delivery failure throws out of the loop, so students after it get no email
                    ' while earlier ones already have theirs.
                    Me.getMailService().deliverMail(Me.getSession(), lmsCourse.Id, msgData.receipt.receiptId)
                Catch ex As Exception
                    Throw New LMSException(Messages.getMessage("LMSServices-UnableEmailGrades"), ex, LMSException.Type.LMSEmailError)
                End Try
            Next 'Get the next student for this course


			Return Nothing

		End Function

		''' <summary>
		''' Logs in for the chosen institution and returns the sections where the user holds one of
		''' the two listed role IDs.
		''' </summary>
		Public Function getCourses(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution) As System.Collections.Generic.List(Of SyraTix.LMS.API.ILMSCourse) Implements SyraTix.LMS.API.ILMSServiceAdapter.getCourses

			'Creates a list of courses and connects to the server and gets all the learning contexts of the specific institution for this user
			host = lmsType.URL
			'Connect logs us in and modifies hte user's session variable to be the number of the current institution we have selected
			connect(lmsType, institution)

			Dim lct As LearningCtxtVO
			Dim iCourse As Integer 'counter
			'courseIDs is list of long integers
			Dim courseIDs() As Long = Nothing
			Try
				'gets all the courseIDs
				courseIDs = Me.getContextService().getLearningContextIDs(Me.getSession())
			Catch ex As Exception
				Throw New LMSException(Messages.getMessage("LMSServices-UnableGetCourses"), ex, LMSException.Type.LMSGeneral)
			End Try

			If courseIDs Is Nothing Then Return Nothing

			Dim courses As New List(Of LMS.API.ILMSCourse)

			Dim roles() As String = Nothing
			For iCourse = 0 To courseIDs.Length - 1
                lct = Me.getContextService().getLearningContext(Me.getSession(), courseIDs(iCourse))
                ' Only contexts labelled Section are offered as courses.
                If lct.label = "Section" Then
                    Try
                        roles = Me.getContextService().getRoleIDs(Me.getSession(), courseIDs(iCourse))
                    Catch ex As Exception
                        roles = Nothing
                    End Try
                    ' A failed role lookup or a null reply drops just that section.
                    If roles Is Nothing Then Continue For
                    If Array.IndexOf(roles, "SINS") > -1 OrElse Array.IndexOf(roles, "STEA") > -1 Then
                        ' The numeric context id becomes the course id string that addGrades and
                        ' emailGrades later pass back to the services.
                        Dim course As LMS.API.ILMSCourse = New WebCTLMSCourse(CStr(courseIDs(iCourse)), lct.name)
                        courses.Add(course)
                    End If
                End If
            Next
            Return (courses)
		End Function


		''' <summary>
		''' Logs in and stores the session that later service calls use; it returns False only when
		''' login gives back no session, and throws LMSException when the login call itself fails.
		''' </summary>
		Public Function connect(ByVal lmsType As SyraTix.LMS.API.ILMSDescriptor, ByVal institution As SyraTix.LMS.API.ILMSInstitution) As Boolean Implements SyraTix.LMS.API.ILMSServiceAdapter.connect
			host = lmsType.URL

			'Creating a log in object for the specific server and institution
			Try
				session = Me.getContextService().login(lmsType.UserName, lmsType.Password, institution.Id)
			Catch ex As System.Exception			'session = the user's session variable this is the object that is passed around from page to page to keep track of server state. This is our login object
				Throw New LMSException(Messages.getMessage("LMSServices-UnableLogin"), ex, LMSException.Type.LMSLoginError)
			End Try

			If session Is Nothing Then Return False 'session can come back with a null value if the we loose connection between the clients and the internet

			' The cached calendar, gradebook and mail clients are disposed so the getters build
			' new ones on next use; the context client is kept and only pointed at the current
			' host.
			If Me.calendarService IsNot Nothing Then 'calendarService set to null
				Me.calendarService.Dispose()
				Me.calendarService = Nothing
			End If
			If Me.gradebookService IsNot Nothing Then ''gradebookService set to null
				Me.gradebookService.Dispose()
				Me.gradebookService = Nothing
			End If
            If Me.mailService IsNot Nothing Then ''mailboxService set to null
                Me.mailService.Dispose()
                Me.mailService = Nothing
            End If
            Return True

		End Function

		Public Sub New()
		End Sub

#End Region

#Region "Accessors modifiers"

		Private Function getSession() As SessionVO
			Return Me.session
		End Function

		''' <summary>
		''' Creates the client on first use; later calls only update its Url, so the same instance
		''' follows whatever host was set last.
		''' </summary>
		Private Function getContextService() As ContextWebService
			If Me.contextService Is Nothing Then
				Me.contextService = New ContextWebService(Me.host + "/webct/axis/Context")
			Else
				Me.contextService.Url = Me.host + "/webct/axis/Context"
			End If
			Return Me.contextService
		End Function

		Private Function getCalendarService() As CalendarWebService
			'Tries to find the calendar web service and sees if it needs to create it and if is already existing if it needs to be set
			If Me.calendarService Is Nothing Then
				Me.calendarService = New CalendarWebService(Me.host + "/webct/axis/Calendar")
			Else
				Me.calendarService.Url = Me.host + "/webct/axis/Calendar"
			End If
			Return Me.calendarService
		End Function

		''' <summary>
		''' The same create-or-repoint pattern; connect clears this client so a new one is built
		''' after each login.
		''' </summary>
		Private Function getGradeBookService() As GradeBookWebService
			'Does the same thing for grade book service
			If Me.gradebookService Is Nothing Then
				Me.gradebookService = New GradeBookWebService(Me.host + "/webct/axis/GradeBook")
			Else
				Me.gradebookService.Url = Me.host + "/webct/axis/GradeBook"
			End If
			Return Me.gradebookService
		End Function

		Private Function getMailService() As MailWebService
			'Setting mailService
			If Me.mailService Is Nothing Then
				Me.mailService = New MailWebService(Me.host + "/webct/axis/Mail")
			Else
				Me.mailService.Url = Me.host + "/webct/axis/Mail"
			End If
			Return Me.mailService

		End Function

		''' <summary>
		''' Turns the session's participants back into students by reading the two custom header
		''' fields that createParticipantList wrote, "WebCT ID" and "WCT Person ID". When
		''' ignoreNonResponders is set, participants with zero responses are left out; each score is
		''' what CalculatePoints returns.
		''' </summary>
		Public Function convertToStudentList(ByVal participantList As TPSessionLibrary.TPParticipantList, ByVal ignoreNonResponders As Boolean) As List(Of LMS.API.ILMSStudent)
			Dim list As New List(Of LMS.API.ILMSStudent)
			Dim lastName, firstName, deviceID, labshortID, id As String
			Dim student As LMS.API.ILMSStudent
            For Each participant In participantList.Participants
                If ignoreNonResponders AndAlso participant.ResponseCount = 0 Then Continue For
                deviceID = participant.DeviceID
                firstName = participant.FirstName
                lastName = participant.LastName
                labshortID = participant.Header("WebCT ID")
                id = participant.Header("WCT Person ID")
                student = New WebCTLMSStudent(id, labshortID, firstName, lastName)
                ' A participant whose CalculatePoints gives 7.5 gets Score 7.5, which addGrades
                ' later writes as the value text.
                student.Score = participant.CalculatePoints
                student.DeviceId = deviceID
                list.Add(student)
            Next
            Return list
		End Function

		''' <summary>
		''' Finds the external device ID store by logging in through a custom authentication module
		''' and joining the returned subject's first and last names into the address. Any failure
		''' gives Nothing, which makes getParticipantList fall back to calendars.
		''' </summary>
		Private Function externalDeviceStoreURL(ByVal institution As String) As String
			Dim s As SessionVO
			Dim rand As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
			' Twelve random bytes encode to a 16-character Base64 string with no padding.
			Dim bytes(11) As Byte

			Try
				rand.GetBytes(bytes)

				Dim username As String = System.Convert.ToBase64String(bytes)

				' The same random string is sent once as the clear setting and once, encrypted by
				' oDES, as the password setting, so each call uses a fresh pair.
				s = Me.getContextService().login("/DeployableComponents/AuthenticationModules_TurningAuth", _
								 CLng(institution), _
								 New SettingVO() {New SettingVO() With {.name = "user", _
																		.value = "sample_service_account"}, _
													New SettingVO() With {.name = "lcid", _
																		  .value = institution}, _
													New SettingVO() With {.name = "clear", _
																		  .value = username}, _
													New SettingVO() With {.name = "pword", _
																		  .value = Me.oDES.Encrypt(username)}})
				Return s.subject.firstName & s.subject.lastName
			Catch ex As Exception
				Return Nothing
			End Try
		End Function
#End Region


	End Class
End Namespace
