Imports SyraTix
Imports SyraTix.Globalization
Imports SyraTix.LMS.API
Imports SyraTix.TPSessionLibrary

' The Performance Matters, Sakai and WebCT 6 adapters through the registry against the stand-in
' server: login, courses, roster import, and grade upload read back from the server's data.
Public Class LMSAdapterTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder per test-class instance, since xUnit builds one instance per test. The server
    ''' reads its seed XML from here and writes changes back, and Saved reads those changes from the
    ''' same place.
    ''' </summary>
    Private ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The server process started in the constructor. Dispose passes it to StopServer together with
    ''' the data folder.
    ''' </summary>
    Private ReadOnly Server As Diagnostics.Process
    Private ReadOnly Url As String

    Public Sub New()
        ' Seed for the Performance Matters folder: one login teach/pw that teaches class 101,
        ' which has one student. That student has two ids, 5001 and S1. The grade and subject
        ' elements are what the test finder form later opens on.
        Directory.CreateDirectory(Path.Combine(Data, "pm"))
        File.WriteAllText(Path.Combine(Data, "pm", "pm.xml"),
            "<pm><user id=""11"" name=""teach"" password=""pw"" district=""7"" /><building id=""1"" name=""North High"" type=""HS"">" &
            "<class id=""101"" name=""Algebra"" teacher=""11""><student id=""5001"" sis=""S1"" first=""Ann"" last=""Lee"" /></class></building>" &
            "<grade id=""3"" moniker=""3rd"" sequence=""3"" /><subject id=""2"" name=""Math"" /></pm>")
        Directory.CreateDirectory(Path.Combine(Data, "sakai"))
        ' User u2 has device 1A2B3C and is the only Student member of site BIO. Item "Quiz 0"
        ' already exists, so a later upload that asks for a new item under that title collides
        ' with it.
        File.WriteAllText(Path.Combine(Data, "sakai", "sakai.xml"),
            "<sakai><user id=""u1"" login=""teach"" password=""pw"" first=""T"" last=""Teacher"" device="""" /><user id=""u2"" login=""ann"" password=""a"" first=""Ann"" last=""Lee"" device=""1A2B3C"" />" &
            "<site id=""BIO"" title=""Biology""><member user=""u1"" role=""Instructor"" /><member user=""u2"" role=""Student"" /><item title=""Quiz 0"" points=""5"" /></site></sakai>")
        Directory.CreateDirectory(Path.Combine(Data, "webct"))
        ' Person 10 has role SINS in section 500 but SSTU in section 501, the same role the
        ' students hold. The course list is expected to show only 500. Both calendar entries carry
        ' a device id in detail. The first can be matched by its summary text; the second has an
        ' empty summary and can only be matched by its start and end times.
        File.WriteAllText(Path.Combine(Data, "webct", "webct.xml"),
            "<webct><institution id=""1"" name=""North U""><person id=""10"" webct=""teach"" password=""pw"" first=""T"" last=""Teacher"" />" &
            "<person id=""11"" webct=""ann"" first=""Ann"" last=""Lee"" /><person id=""12"" webct=""bob"" first=""Bob"" last=""Ray"" />" &
            "<section id=""500"" name=""Biology""><member person=""10"" role=""SINS"" /><member person=""11"" role=""SSTU"" /><member person=""12"" role=""SSTU"" /></section>" &
            "<section id=""501"" name=""Art""><member person=""10"" role=""SSTU"" /></section>" &
            "<entry person=""11"" summary=""SyraTix06 clicker"" detail=""1A2B3C"" start=""2020-01-01T10:00:00"" end=""2020-01-01T11:00:00"" />" &
            "<entry person=""12"" summary="""" detail=""4D5E6F"" start=""1985-05-25T01:00:00"" end=""1985-05-25T02:00:00"" /></institution></webct>")
        Dim port As Integer
        ' StartServer fills port through its ByRef argument, so Url can only be built after this
        ' call.
        Server = StandInServerTests.StartServer(Data, port)
        Url = "http://127.0.0.1:" & port
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StandInServerTests.StopServer(Server, Data)
    End Sub

    ''' <summary>
    ''' The descriptor goes back through ByRef because every later adapter call takes the same
    ''' descriptor. The registry picks the adapter by the descriptor's Name, and Url points it at
    ''' the local server.
    ''' </summary>
    Private Function Adapter(name As String, user As String, password As String, ByRef lms As LMSForm.LMSDescriptor) As ILMSServiceAdapter
        lms = New LMSForm.LMSDescriptor With {.Name = name, .URL = Url, .UserName = user, .Password = password}
        Return SyraTix.LMS.Config.Registry.getLMSService(lms)
    End Function

    ''' <summary>A session of one question worth 3 over the list, answered right by device 1A2B3C.</summary>
    Private Shared Function Answered(list As TPParticipantList) As TPSession
        Dim session As New TPSession
        ' The session gets its own participant list, loaded from the caller's list saved as XML.
        ' The device ids in that list are what the response below is matched against.
        session.ParticipantList.Load(list.Save())
        Dim q As TPQuestion = session.AddSingleQuestion()
        q.AddAnswer("Yes", eValueType.Correct)
        q.AddAnswer("No", eValueType.Incorrect)
        ' A correct answer is worth 3 here. The upload tests expect 3 points and a response value
        ' of "1" for device 1A2B3C.
        q.ScoringInfo.Correct = 3
        q.AddResponse("1A2B3C", "1", Now)
        ' Scoring runs after the response is added, so the points exist when a session is
        ' uploaded.
        q.Score()
        Return session
    End Function

    ''' <summary>
    ''' Reloads &lt;folder&gt;/&lt;folder&gt;.xml from disk, so the assertions see what the server
    ''' actually stored.
    ''' </summary>
    Private Function Saved(folder As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(Path.Combine(Data, folder, folder & ".xml"))
        Return doc
    End Function

    <Fact>
    Public Sub PerformanceMattersImportsAClassAndUploadsTestResultsUnderANewName()
        Dim pm As LMSForm.LMSDescriptor = Nothing
        Dim service As ILMSServiceAdapter = Adapter(TPLanguage.PERFNAME, "teach", "pw", pm)
        Dim inst As ILMSInstitution = Assert.Single(service.getInstitutions(pm))
        ' connect must succeed before courses, rosters or grades are asked for. Every later call
        ' passes the same descriptor and institution.
        Assert.True(service.connect(pm, inst))
        Dim course As ILMSCourse = Assert.Single(service.getCourses(pm, inst))
        Assert.Equal({"101", "Algebra"}, {course.Id, course.Name})
        Dim list As TPParticipantList = service.getParticipantList(pm, inst, course)
        Dim p As TPParticipant = Assert.Single(list.Participants)
        ' The roster keeps both server ids as headers: "5001" as the ID and "S1" as the SIS ID.
        Assert.Equal({"Ann", "Lee", "5001", "S1"}, {p.FirstName, p.LastName, p.Header("Performance Matters ID"), p.Header("Performance Matters SIS ID")})

        ' The platform knows no devices: the teacher gives Ann one.
        Dim doc As XmlDocument = list.Save()
        ' The server data holds no device field. The first participant's id is set to 1A2B3C so
        ' that Answered's response belongs to this student.
        CType(doc.SelectSingleNode("//participant"), XmlElement).SetAttribute("id", "1A2B3C")
        list.Load(doc)
        service.addGrades(pm, inst, course, Answered(list), New LMSGradebookDescriptor("Unit 2", Nothing, Nothing), False, False)
        ' The result is filed under a test named after the gradebook descriptor and keyed by the
        ' SIS id S1, not by 5001.
        Dim response As XmlElement = Saved("pm").SelectSingleNode("/pm/test[@name='Unit 2']/result[@student='S1']/response")
        Assert.Equal({"1", "1", "3"}, {response.GetAttribute("question"), response.GetAttribute("value"), response.GetAttribute("points")})

        ' The name is taken now.
        Dim ex As LMSException = Assert.Throws(Of LMSException)(Function() service.addGrades(pm, inst, course, Answered(list), New LMSGradebookDescriptor("Unit 2", Nothing, Nothing), False, False))
        ' A second upload under the now-used name "Unit 2" fails with the gradebook error type
        ' rather than adding a second test.
        Assert.Equal(LMSException.Type.LMSGradebookError, ex.ErrorType)
        ' The test finder opens on the grades and subjects of the server.
        Using f As New SyraTix.LMS.Extended.frmFindPMTest(pm)
            ' The form opens against the server without error, and no test is selected until the
            ' user picks one.
            f.Show()
            Assert.Null(f.SelectedTest)
        End Using
    End Sub

    <Fact>
    Public Sub SakaiImportsASiteRosterAndPostsScores()
        Dim sakai As LMSForm.LMSDescriptor = Nothing
        Dim service As ILMSServiceAdapter = Adapter(TPLanguage.SAKAINAME, "teach", "pw", sakai)
        ' No login URL is given: sign-in goes through the user name and password in the
        ' descriptor.
        Assert.Null(service.getLoginURL(sakai))
        Dim inst As ILMSInstitution = Assert.Single(service.getInstitutions(sakai))
        Assert.True(service.connect(sakai, inst))
        Dim course As ILMSCourse = Assert.Single(service.getCourses(sakai, inst))
        ' "Quiz 0" comes straight from the seeded site.
        Assert.Equal("Quiz 0", Assert.Single(service.getGradebookDescriptors(sakai, inst, course)).EntryName)
        Dim list As TPParticipantList = service.getParticipantList(sakai, inst, course)
        ' Only u2 appears, because the Instructor member u1 is not taken onto the roster. The
        ' device id comes from the user's device attribute.
        Assert.Equal({"1A2B3C", "Ann", "Lee"}, list.Participants.Select(Function(p) p.DeviceID & "|" & p.FirstName & "|" & p.LastName).Single().Split("|"c))

        ' The second argument "10" becomes the new item's points, which is read back below from
        ' the score's parent item.
        service.addGrades(sakai, inst, course, Answered(list), New LMSGradebookDescriptor("Quiz 1", "10", Nothing), False, False)
        Dim score As XmlElement = Saved("sakai").SelectSingleNode("//site[@id='BIO']/item[@title='Quiz 1']/score")
        Assert.Equal({"u2", "3", "10"}, {score.GetAttribute("user"), score.GetAttribute("points"), CType(score.ParentNode, XmlElement).GetAttribute("points")})

        ' A new item under a title the site holds comes back as a grading error.
        Dim ex As LMSException = Assert.Throws(Of LMSException)(Function() service.addGrades(sakai, inst, course, Answered(list), New LMSGradebookDescriptor("Quiz 0", "10", Nothing), False, False))
        Assert.Contains("already exists", ex.Message)
        ' A wrong password makes connect throw an LMSException rather than return False.
        Assert.Throws(Of LMSException)(Function() service.connect(New LMSForm.LMSDescriptor With {.Name = TPLanguage.SAKAINAME, .URL = Url, .UserName = "teach", .Password = "x"}, inst))
    End Sub

    ''' <summary>The wizard signed in to Sakai on the stand-in at its course step.</summary>
    Private Function SakaiWizard() As LMSForm.frmLMS
        Dim f As New LMSForm.frmLMS("SyraTix")
        f.Show()
        f.cboLMS.SelectedItem = TPLanguage.SAKAINAME
        f.txtURL.Text = Url : f.txtUser.Text = "teach" : f.txtPassword.Text = "pw"
        ' Three Next clicks move from the sign-in fields to the course step. The tests go on from
        ' there.
        For i As Integer = 1 To 3 : f.btnNext.PerformClick() : Next
        Return f
    End Function

    ''' <summary>Clicks Next (Finish), closing the message boxes it opens; gives their texts.</summary>
    Private Shared Function Finish(f As LMSForm.frmLMS) As List(Of String)
        Dim shown As New List(Of String)
        ' PerformClick blocks while a modal message box is open. This timer, started before the
        ' click, still ticks inside that box's message loop. Every 100 ms it collects any open
        ' MessageBoxForm, reads the private msgbox_text field by reflection, and closes the box
        ' with OK. The texts come back in the order they appeared.
        Using t As New Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each m As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                       shown.Add(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                       m.DialogResult = Windows.Forms.DialogResult.OK
                                   Next
                               End Sub
            t.Start()
            f.btnNext.PerformClick()
        End Using
        Return shown
    End Function

    ''' <summary>The roster of the stand-in's Sakai course, signed in as its teacher.</summary>
    Private Function SakaiRoster() As TPParticipantList
        Dim sakai As LMSForm.LMSDescriptor = Nothing
        Dim service As ILMSServiceAdapter = Adapter(TPLanguage.SAKAINAME, "teach", "pw", sakai)
        ' Index 0 without asserts: the seed has one institution and one site, and the roster test
        ' that calls this checks the result.
        Dim inst As ILMSInstitution = service.getInstitutions(sakai)(0)
        service.connect(sakai, inst)
        Return service.getParticipantList(sakai, inst, service.getCourses(sakai, inst)(0))
    End Function

    <Fact>
    Public Sub ASakaiRosterKeepsUserIdAndLoginIdApart()
        Dim p As TPParticipant = SakaiRoster().Participants.Single()
        ' The roster keeps the server's internal user id (u2) and the login (ann) under separate
        ' headers.
        Assert.Equal({"u2", "ann"}, {p.Header("Sakai User ID"), p.Header("Sakai Login ID")})
    End Sub

    <Fact>
    Public Sub TheWizardUploadsTheCurrentSessionIntoAnExistingItem()
        ' The wizard's "current session" choice uploads ControlModule.m_oSession. This is shared
        ' state, so it is cleared again after the form closes.
        ControlModule.m_oSession = Answered(SakaiRoster())
        Using f As LMSForm.frmLMS = SakaiWizard()
            f.rbExport.Checked = True
            f.btnNext.PerformClick()
            ' Choosing an existing item means the upload goes into the seeded "Quiz 0".
            f.rbExistingItem.PerformClick()
            ' Another session, from a file that is missing: the session load message, and no upload.
            f.rbOther.Checked = True
            f.txtSession.Text = Path.Combine(Data, "missing.tpz")
            ' A session file that cannot be loaded shows only the load-failure message. The check
            ' below confirms nothing reached the server.
            Assert.Equal({TPLanguage.DISPLAYTEXT("SessionLoadFailed")}, Finish(f))
            Assert.Null(Saved("sakai").SelectSingleNode("//item[@title='Quiz 0']/score"))
            f.rbCurrent.Checked = True
            ' Switching back to the current session on the same wizard page then succeeds with a
            ' single success message.
            Assert.Equal({TPLanguage.DISPLAYTEXT("LMSGUI-SuccessfulExportMsg")}, Finish(f))
        End Using
        ControlModule.m_oSession = Nothing
        ' The score landed under the existing item for user u2, the roster's one student.
        Assert.Equal("u2", CType(Saved("sakai").SelectSingleNode("//item[@title='Quiz 0']/score"), XmlElement).GetAttribute("user"))
    End Sub

    <Fact>
    Public Sub AnImportedRosterBecomesTheSessionListWithItsFileOrSaysItWasNotSaved()
        ControlModule.m_oSession = New TPSession
        ' The participants folder does not exist yet, so the first import cannot save its file.
        ControlModule.m_sParticipantsDirectory = Path.Combine(Data, "Participants")
        Using f As LMSForm.frmLMS = SakaiWizard()
            ' Finishing at the course step imports the roster. Saving fails, and the only message
            ' shown is the save error.
            Assert.Equal({TPLanguage.DISPLAYTEXT("XMLSaveError")}, Finish(f))
            Directory.CreateDirectory(ControlModule.m_sParticipantsDirectory)
            ' Once the folder exists, the same Finish succeeds. The message carries "SyraTix", the
            ' name passed to the frmLMS constructor.
            Assert.Equal({TPLanguage.DISPLAYTEXT("LMSGUI-SuccessfulImportMsg", "SyraTix")}, Finish(f))
        End Using
        ' The imported roster became the session's list, and its LongName names the file just
        ' written.
        Assert.True(File.Exists(ControlModule.m_oSession.ParticipantList.LongName))
        ControlModule.m_oSession = Nothing
    End Sub

    <Fact>
    Public Sub WebCTImportsASectionWithCalendarDevicesAndUploadsAndMailsGrades()
        Dim wct As LMSForm.LMSDescriptor = Nothing
        Dim service As ILMSServiceAdapter = Adapter(TPLanguage.WCTNAME, "teach", "pw", wct)
        Dim inst As ILMSInstitution = Assert.Single(service.getInstitutions(wct))
        Assert.True(service.connect(wct, inst))
        ' Only the section taught.
        Dim course As ILMSCourse = Assert.Single(service.getCourses(wct, inst))
        Assert.Equal({"500", "Biology"}, {course.Id, course.Name})
        ' Device ids from the calendar: by summary, and by the marker times.
        Dim list As TPParticipantList = service.getParticipantList(wct, inst, course)
        ' Both device ids come from calendar entries, one matched by summary and one by its times.
        ' The results are sorted because the roster order is not fixed.
        Assert.Equal({"1A2B3C|Ann|ann", "4D5E6F|Bob|bob"}, list.Participants.Select(Function(p) p.DeviceID & "|" & p.FirstName & "|" & p.Header("WebCT ID")).OrderBy(Function(x) x))

        ' This upload and the mail below both run before the data is read back, so both changes
        ' are checked in one read.
        service.addGrades(wct, inst, course, Answered(list), New LMSGradebookDescriptor("Quiz 1", "10", Nothing), False, True)
        service.emailGrades(wct, inst, course, Answered(list), New LMSForm.LMSReportDescriptor With {.EmailFrom = "t@x.org", .EmailHeader = "", .EmailFooter = ""}, True)
        Dim section As XmlElement = Saved("webct").SelectSingleNode("//section[@id='500']")
        Dim value As XmlElement = section.SelectSingleNode("column[@label='Quiz 1' and @max='10']/value")
        ' The value is keyed by the person id (11), not the login, and holds the 3 points scored.
        Assert.Equal({"11", "3"}, {value.GetAttribute("member"), value.GetAttribute("value")})
        Dim mail As XmlElement = Assert.Single(section.SelectNodes("mail").Cast(Of XmlElement))
        ' There is exactly one mail, to ann, the one respondent, and the server marks it
        ' delivered.
        Assert.Equal({"ann", "true"}, {mail.GetAttribute("to"), mail.GetAttribute("delivered")})

        ' Changing the password on the descriptor used so far is enough: connect signs in again
        ' with it and fails with the login error type.
        wct.Password = "wrong"
        Assert.Equal(LMSException.Type.LMSLoginError, Assert.Throws(Of LMSException)(Function() service.connect(wct, inst)).ErrorType)
    End Sub

End Class
