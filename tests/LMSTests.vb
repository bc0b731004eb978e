Imports SyraTix
Imports SyraTix.LMS.API
Imports SyraTix.TPSessionLibrary

' The learning-system adapters through the registry against the stand-in server: Blackboard
' (login, courses, roster import, grade upload) and the roster download service.
Public Class LMSTests
    Implements IDisposable

    ''' <summary>
    ''' Unique per instance like in the other adapter tests, so each test starts from the seeds
    ''' written below.
    ''' </summary>
    Private ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Server As Diagnostics.Process
    Private ReadOnly Url As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Data, "blackboard"))
        ' teach is INSTRUCTOR of BIO1 but only STUDENT of ART, so ART is expected to be left out
        ' of the course list. Of the two students, only ann has a device.
        File.WriteAllText(Path.Combine(Data, "blackboard", "blackboard.xml"),
            "<blackboard><institution name=""North""><user id=""teach"" password=""pw"" first=""T"" last=""Teacher"" device="""" />" &
            "<user id=""ann"" password=""a"" first=""Ann"" last=""Lee"" device=""1A2B3C"" /><user id=""bob"" password=""b"" first=""Bob"" last=""Ray"" device="""" />" &
            "<course batch_uid=""BIO1"" name=""Biology""><member user=""teach"" role=""INSTRUCTOR"" /><member user=""ann"" role=""STUDENT"" /><member user=""bob"" role=""STUDENT"" /></course>" &
            "<course batch_uid=""ART"" name=""Art""><member user=""teach"" role=""STUDENT"" /></course></institution></blackboard>")
        Directory.CreateDirectory(Path.Combine(Data, "ttroster"))
        ' One account, t/p, with two rosters. R2 is empty, which shows that a roster with no
        ' students is still listed.
        File.WriteAllText(Path.Combine(Data, "ttroster", "ttroster.xml"),
            "<ttroster><user name=""t"" password=""p""><roster id=""R1"" name=""Period 1""><student id=""s1"" device=""ABC123"" first=""Cy"" last=""Doe"" /></roster>" &
            "<roster id=""R2"" name=""Period 2"" /></user></ttroster>")
        Dim port As Integer
        Server = StandInServerTests.StartServer(Data, port)
        Url = "http://127.0.0.1:" & port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StandInServerTests.StopServer(Server, Data)
    End Sub

    Private Function Descriptor(name As String, user As String, password As String) As LMSForm.LMSDescriptor
        Return New LMSForm.LMSDescriptor With {.Name = name, .URL = Url, .UserName = user, .Password = password}
    End Function

    <Fact>
    Public Sub BlackboardImportsTheCourseRosterAndUploadsASessionsGrades()
        Dim bb As LMSForm.LMSDescriptor = Descriptor("Blackboard", "teach", "pw")
        ' The registry resolves the adapter from the descriptor's Name. An unknown name throws, as
        ' the last test shows.
        Dim adapter As ILMSServiceAdapter = SyraTix.LMS.Config.Registry.getLMSService(bb)
        Assert.Null(adapter.getLoginURL(bb))
        Dim inst As ILMSInstitution = Assert.Single(adapter.getInstitutions(bb))
        Assert.True(adapter.connect(bb, inst))
        ' Only courses the user teaches.
        Dim course As ILMSCourse = Assert.Single(adapter.getCourses(bb, inst))
        Assert.Equal({"BIO1", "Biology"}, {course.Id, course.Name})

        Dim list As TPParticipantList = adapter.getParticipantList(bb, inst, course)
        ' The server user id is kept as a header on each participant. Sorting makes the check
        ' independent of roster order.
        Assert.Equal({"ann|Ann|Lee", "bob|Bob|Ray"}, list.Participants.Select(Function(p) p.Header("Blackboard User ID") & "|" & p.FirstName & "|" & p.LastName).OrderBy(Function(s) s))
        Assert.Equal("1A2B3C", list.Participants.First(Function(p) p.FirstName = "Ann").DeviceID)

        Dim session As New TPSession
        ' The same one-question session as LMSAdapterTests.Answered: 3 points for device 1A2B3C.
        session.ParticipantList.Load(list.Save())
        Dim q As TPQuestion = session.AddSingleQuestion()
        q.AddAnswer("Yes", eValueType.Correct)
        q.AddAnswer("No", eValueType.Incorrect)
        q.ScoringInfo.Correct = 3
        q.AddResponse("1A2B3C", "1", Now)
        q.Score()
        adapter.addGrades(bb, inst, course, session, New LMSGradebookDescriptor("Quiz 1", "10", Nothing), False, True)

        Dim saved As New XmlDocument
        saved.Load(Path.Combine(Data, "blackboard", "blackboard.xml"))
        ' The grade sits on ann's course membership, with the gradebook name as header, 3 as score
        ' and the descriptor's "10" as max.
        Dim grade As XmlElement = saved.SelectSingleNode("//course[@batch_uid='BIO1']/member[@user='ann']/grade")
        Assert.Equal({"Quiz 1", "3", "10"}, {grade.GetAttribute("header"), grade.GetAttribute("score"), grade.GetAttribute("max")})
        ' Bob never responded and non-responders were left out.
        Assert.Null(saved.SelectSingleNode("//member[@user='bob']/grade"))

        ' A gradebook name with an ampersand reaches the server as written.
        adapter.addGrades(bb, inst, course, session, New LMSGradebookDescriptor("Q&A", "10", Nothing), False, True)
        ' The document is loaded again because it still holds the file as it was before the second
        ' upload.
        saved.Load(Path.Combine(Data, "blackboard", "blackboard.xml"))
        ' An XPath literal 'Q&A' matches only if the stored attribute value is exactly Q&A once
        ' parsed.
        Assert.NotNull(saved.SelectSingleNode("//member[@user='ann']/grade[@header='Q&A']"))
    End Sub

    <Fact>
    Public Sub TheRosterServiceListsRostersAndImportsOne()
        Dim tt As LMSForm.LMSDescriptor = Descriptor("TTRoster", "t", "p")
        Dim adapter As ILMSServiceAdapter = SyraTix.LMS.Config.Registry.getLMSService(tt)
        Dim inst As ILMSInstitution = Assert.Single(adapter.getInstitutions(tt))
        Assert.True(adapter.connect(tt, inst))
        ' The rosters come back as courses, with the roster id as Id.
        Assert.Equal({"R1|Period 1", "R2|Period 2"}, adapter.getCourses(tt, inst).Select(Function(c) c.Id & "|" & c.Name))
        ' The first course is R1, whose single student is checked here.
        Dim p As TPParticipant = Assert.Single(adapter.getParticipantList(tt, inst, adapter.getCourses(tt, inst)(0)).Participants)
        Assert.Equal({"ABC123", "Cy", "Doe", "s1"}, {p.DeviceID, p.FirstName, p.LastName, p.Header("User ID")})
        ' A wrong password here makes connect return False instead of throwing as the other
        ' adapters do.
        Assert.False(adapter.connect(Descriptor("TTRoster", "t", "wrong"), inst))
    End Sub

    <Fact>
    Public Sub TheMailedGradeReportGivesTwoOfTwoCorrectAsAHundredPercentOutOfTwo()
        Dim bb As LMSForm.LMSDescriptor = Descriptor("Blackboard", "teach", "pw")
        Dim adapter As ILMSServiceAdapter = SyraTix.LMS.Config.Registry.getLMSService(bb)
        Dim inst As ILMSInstitution = adapter.getInstitutions(bb)(0)
        adapter.connect(bb, inst)
        Dim course As ILMSCourse = adapter.getCourses(bb, inst)(0)
        Dim session As New TPSession
        session.ParticipantList.Load(adapter.getParticipantList(bb, inst, course).Save())
        ' ScoringInfo.Correct is left unset. The expected "2 out of 2" shows each correct answer
        ' counting 1 point: 2 of 2 points gives 100%.
        For i As Integer = 1 To 2
            Dim q As TPQuestion = session.AddSingleQuestion()
            q.AddAnswer("Yes", eValueType.Correct)
            q.AddAnswer("No", eValueType.Incorrect)
            q.AddResponse("1A2B3C", "1", Now)
            q.Score()
        Next
        adapter.emailGrades(bb, inst, course, session, New LMSForm.LMSReportDescriptor With {.EmailFrom = "t@x.org", .EmailHeader = "", .EmailFooter = ""}, True)

        Dim saved As New XmlDocument
        saved.Load(Path.Combine(Data, "blackboard", "blackboard.xml"))
        ' The mailed report is stored as an email element under ann's membership.
        Dim mail As String = saved.SelectSingleNode("//member[@user='ann']/email").InnerText
        Assert.Contains("Your grade was 100%", mail)
        Assert.Contains("Your score is 2 out of 2", mail)
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsALoginErrorAndAnUnknownSystemHasNoConfiguration()
        Dim bb As LMSForm.LMSDescriptor = Descriptor("Blackboard", "teach", "wrong")
        Dim adapter As ILMSServiceAdapter = SyraTix.LMS.Config.Registry.getLMSService(bb)
        ' getInstitutions runs inside the lambda, so any exception it throws would also satisfy
        ' Assert.Throws.
        Dim ex As LMSException = Assert.Throws(Of LMSException)(Function() adapter.connect(bb, adapter.getInstitutions(bb)(0)))
        Assert.Equal(LMSException.Type.LMSLoginError, ex.ErrorType)
        ' The message equals the localized "LMSServices-UnableLogin" text, not one from the
        ' server.
        Assert.Equal(Messages.getMessage("LMSServices-UnableLogin"), ex.Message)

        Dim none As LMSException = Assert.Throws(Of LMSException)(Function() SyraTix.LMS.Config.Registry.getLMSService(Descriptor("Nowhere", "a", "b")))
        ' An unknown name fails at lookup, and the message names the missing configuration.
        Assert.Equal("Configuration for Nowhere not found", none.Message)
    End Sub

End Class
