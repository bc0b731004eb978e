''' <summary>
''' The ResponseWare host (WebPadHost) that SyraTix hands its polls to, with the side of the web
''' participants: Respond takes one device's keys for a session ID, the way a web device answers
''' ("?text" is feedback), and GetData hands them on. In the data folder's "webpadhost" folder:
''' accounts.txt holds one account a line, "user&lt;TAB&gt;password[&lt;TAB&gt;web capacity]" (capacity 0
''' when left out); sessions.txt keeps each session ID with its owner, so a reserved ID can be
''' connected again; &lt;session ID&gt;.log records the questions, results and messages sent to the
''' session and is served at /webpadhost/&lt;session ID&gt;.log. It knows no event codes.
''' Document/literal, as an .asmx service answers.
''' </summary>
Public Class WebPadHostService
    Inherits Service

    ''' <summary>
    ''' Every element of a reply is written in this namespace.
    ''' </summary>
    Private Const Ns As String = "http://alvatra.com/webservices/"

    ''' <summary>One open session; Responses and Feedback hold device, keys and seconds into the poll.</summary>
    Private Class HostSession
        Public ID As String
        ''' <summary>
        ''' Handed out with the session and required by every host call after it; web participants
        ''' use the ID instead.
        ''' </summary>
        Public Ticket As String
        Public User As String
        Public Polling As Boolean
        ''' <summary>
        ''' Set by StartPolling; response times are seconds counted from it.
        ''' </summary>
        Public PollStart As Date
        Public Responses As New List(Of String())
        Public Feedback As New List(Of String())
        ''' <summary>
        ''' Every device seen in this session; NewDevices holds only those first seen since the last
        ''' GetData or EndPolling.
        ''' </summary>
        Public Devices As New HashSet(Of String)
        Public NewDevices As New List(Of String)
    End Class

    ''' <summary>
    ''' Maps each user ticket from Login to its account name; kept only in memory, unlike the
    ''' reserved IDs in sessions.txt.
    ''' </summary>
    Private oUsers As New Dictionary(Of String, String)
    ''' <summary>
    ''' Open sessions by session ID; an ID reserved in sessions.txt but not connected has no entry
    ''' here.
    ''' </summary>
    Private oSessions As New Dictionary(Of String, HostSession)
    Private oRandom As New Random

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/webpadhost.asmx"
        End Get
    End Property

    Private ReadOnly Property Folder() As String
        Get
            Return IO.Path.Combine(DataFolder, "webpadhost")
        End Get
    End Property

    Private Function Accounts() As IEnumerable(Of String())
        Dim sFile As String = IO.Path.Combine(Folder, "accounts.txt")
        ' Without accounts.txt there are no accounts and every Login fails.
        If Not File.Exists(sFile) Then Return New String()() {}
        ' Blank lines are skipped; fields are split on tabs and not trimmed, so a stray space
        ' becomes part of the password.
        Return File.ReadAllLines(sFile).Where(Function(s) s.Trim <> "").Select(Function(s) s.Split(ControlChars.Tab))
    End Function

    ''' <summary>The session IDs kept in sessions.txt, each with its owner.</summary>
    Private Function SavedSessions() As Dictionary(Of String, String)
        Dim sFile As String = IO.Path.Combine(Folder, "sessions.txt")
        If Not File.Exists(sFile) Then Return New Dictionary(Of String, String)
        ' ToDictionary throws on a repeated session ID, and every line needs a tab, as
        ' SaveSessions writes them.
        Return File.ReadAllLines(sFile).Select(Function(s) s.Split(ControlChars.Tab)).ToDictionary(Function(s) s(0), Function(s) s(1))
    End Function

    Private Sub SaveSessions(ByVal oSaved As Dictionary(Of String, String))
        ' The whole file is written again from the dictionary each time.
        File.WriteAllLines(IO.Path.Combine(Folder, "sessions.txt"), oSaved.Select(Function(p) p.Key & ControlChars.Tab & p.Value))
    End Sub

    ''' <summary>The text of the request's argument sName (its namespace is not looked at), or "".</summary>
    Private Function Arg(ByVal oRequest As XmlElement, ByVal sName As String) As String
        Dim oArg As XmlElement = oRequest.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(o) o.LocalName = sName)
        Return If(oArg Is Nothing, "", oArg.InnerText)
    End Function

    ''' <summary>The items of the array argument sName.</summary>
    Private Function Args(ByVal oRequest As XmlElement, ByVal sName As String) As String()
        Dim oArg As XmlElement = oRequest.ChildNodes.OfType(Of XmlElement).FirstOrDefault(Function(o) o.LocalName = sName)
        If oArg Is Nothing Then Return New String() {}
        Return oArg.ChildNodes.OfType(Of XmlElement).Select(Function(o) o.InnerText).ToArray
    End Function

    ''' <summary>The open session of the request's sessionTicket.</summary>
    Private Function Session(ByVal oRequest As XmlElement) As HostSession
        ' The ticket is compared against every open session; a missing or ended ticket gives the
        ' fault below.
        Dim oSession As HostSession = oSessions.Values.FirstOrDefault(Function(o) o.Ticket = Arg(oRequest, "sessionTicket"))
        If oSession Is Nothing Then Throw New ArgumentException("The session has ended or never was")
        Return oSession
    End Function

    Private Sub Record(ByVal oSession As HostSession, ByVal ParamArray saFields() As String)
        ' Each line is a sortable local timestamp, a tab, the fields joined by tabs and a line
        ' feed; the file is created on first use.
        File.AppendAllText(IO.Path.Combine(Folder, oSession.ID & ".log"), Now.ToString("s") & ControlChars.Tab & String.Join(ControlChars.Tab, saFields) & ControlChars.Lf)
    End Sub

    Private Sub WriteResponses(ByVal oWriter As XmlWriter, ByVal sName As String, ByVal oList As List(Of String()))
        oWriter.WriteStartElement(sName, Ns)
        For Each saResponse As String() In oList
            oWriter.WriteStartElement("ResponseStruct", Ns)
            oWriter.WriteElementString("DeviceID", Ns, saResponse(0))
            oWriter.WriteElementString("Response", Ns, saResponse(1))
            oWriter.WriteElementString("Time", Ns, saResponse(2))
            oWriter.WriteEndElement()
        Next
        oWriter.WriteEndElement()
        ' Cleared once written, so each response or feedback is handed out only once.
        oList.Clear()
    End Sub

    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        ' Made before any operation so reading or writing its files does not fail for want of the
        ' folder.
        Directory.CreateDirectory(Folder)
        oWriter.WriteStartElement(sOperation & "Response", Ns)
        ' Failures such as LoginInvalid go inside the Result element rather than as faults.
        oWriter.WriteStartElement(sOperation & "Result", Ns)
        Select Case sOperation
            Case "Login"
                ' Split always gives at least one field, and Length > 1 is tested before s(1) is
                ' read, so a line with no password never matches.
                Dim saAccount() As String = Accounts().FirstOrDefault(Function(s) s(0) = Arg(oRequest, "userName") AndAlso s.Length > 1 AndAlso s(1) = Arg(oRequest, "password"))
                If saAccount Is Nothing Then
                    oWriter.WriteElementString("Failure", Ns, "LoginInvalid")
                ElseIf Arg(oRequest, "eventCode") <> "" Then
                    oWriter.WriteElementString("Failure", Ns, "EventInvalid")
                Else
                    Dim sTicket As String = Guid.NewGuid.ToString("N")
                    oUsers(sTicket) = saAccount(0)
                    ' FirstName is given the account name.
                    oWriter.WriteElementString("FirstName", Ns, saAccount(0))
                    oWriter.WriteElementString("UserTicket", Ns, sTicket)
                End If
            Case "GenerateSession", "ConnectSession"
                Dim sUser As String = Nothing
                ' Both need a user ticket from Login held in this instance's memory.
                If Not oUsers.TryGetValue(Arg(oRequest, "userTicket"), sUser) Then Throw New ArgumentException("Not logged in")
                Dim oSaved As Dictionary(Of String, String) = SavedSessions()
                Dim sID As String = Arg(oRequest, "sessionID")
                If sOperation = "GenerateSession" Then
                    ' A random six-digit ID from 100000 to 999999, drawn again while it is already
                    ' reserved, then reserved for this user.
                    Do
                        sID = CStr(oRandom.Next(100000, 1000000))
                    Loop While oSaved.ContainsKey(sID)
                    oSaved(sID) = sUser
                    SaveSessions(oSaved)
                End If
                ' ConnectSession only reopens an ID reserved for the same user; a generated ID
                ' always passes, having just been saved.
                If Not oSaved.ContainsKey(sID) OrElse oSaved(sID) <> sUser Then
                    oWriter.WriteElementString("Failure", Ns, "Session ID " & sID & " is not reserved for " & sUser)
                Else
                    ' Reconnecting replaces any open session of that ID with a new ticket, so the
                    ' old ticket stops working and uncollected responses are dropped.
                    oSessions(sID) = New HostSession With {.ID = sID, .Ticket = Guid.NewGuid.ToString("N"), .User = sUser}
                    oWriter.WriteElementString("SessionID", Ns, sID)
                    oWriter.WriteElementString("SessionTicket", Ns, oSessions(sID).Ticket)
                    ' Web participants are pointed at this service's own address.
                    oWriter.WriteElementString("URL", Ns, sBaseUrl & Path)
                End If
            Case "StartPolling"
                With Session(oRequest)
                    .Polling = True
                    .PollStart = Now
                End With
                oWriter.WriteString("OK")
            Case "GetData", "EndPolling"
                Dim oSession As HostSession = Session(oRequest)
                ' EndPolling also hands back whatever is still pending, as GetData does.
                If sOperation = "EndPolling" Then oSession.Polling = False
                oWriter.WriteElementString("Result", Ns, "OK")
                WriteResponses(oWriter, "Responses", oSession.Responses)
                WriteResponses(oWriter, "Feedback", oSession.Feedback)
                oWriter.WriteStartElement("NewDevices", Ns)
                For Each sDevice As String In oSession.NewDevices
                    oWriter.WriteStartElement("DeviceData", Ns)
                    oWriter.WriteElementString("DeviceID", Ns, sDevice)
                    oWriter.WriteEndElement()
                Next
                oWriter.WriteEndElement()
                oSession.NewDevices.Clear()
                Dim saAccount() As String = Accounts().FirstOrDefault(Function(s) s(0) = oSession.User)
                ' The third account field, trimmed; an account with only two fields reports 0.
                oWriter.WriteElementString("WebBasedCapacity", Ns, If(saAccount IsNot Nothing AndAlso saAccount.Length > 2, saAccount(2).Trim, "0"))
            Case "SetQuestionData"
                Record(Session(oRequest), "Question", Arg(oRequest, "questionType"), Arg(oRequest, "question"), String.Join(ControlChars.Tab, Args(oRequest, "answers")))
                oWriter.WriteString("OK")
            Case "ShowResults"
                Dim saCounts() As String = Args(oRequest, "counts")
                ' Answers and counts are paired by index: answers A and B with counts 3 and 5 give
                ' A=3 and B=5, so counts needs at least as many items as answers.
                Record(Session(oRequest), "Results", Arg(oRequest, "title"), String.Join(ControlChars.Tab, Args(oRequest, "answers").Select(Function(s, i) s & "=" & saCounts(i))))
                oWriter.WriteString("OK")
            Case "ShowMessage"
                Record(Session(oRequest), "Message", Arg(oRequest, "deviceID"), Arg(oRequest, "message"))
                oWriter.WriteString("OK")
            Case "EndSession"
                Dim oSession As HostSession = Session(oRequest)
                ' The ID is freed in memory and in sessions.txt, so GenerateSession may draw it
                ' again; its log file is left in place.
                oSessions.Remove(oSession.ID)
                Dim oSaved As Dictionary(Of String, String) = SavedSessions()
                oSaved.Remove(oSession.ID)
                SaveSessions(oSaved)
                oWriter.WriteString("OK")
            Case "Respond"
                ' A web participant: sessionID, deviceID and keys.
                Dim oSession As HostSession = Nothing
                ' Participants name the session by its ID, not its ticket, and only an open
                ' session accepts them.
                If Not oSessions.TryGetValue(Arg(oRequest, "sessionID"), oSession) Then Throw New ArgumentException("No open session " & Arg(oRequest, "sessionID"))
                Dim sDevice As String = Arg(oRequest, "deviceID")
                Dim sKeys As String = Arg(oRequest, "keys")
                If sKeys.StartsWith("?") Then
                    ' Feedback is taken whether or not a poll is open, and always carries 0
                    ' seconds.
                    oSession.Feedback.Add(New String() {sDevice, sKeys.Substring(1), "0"})
                ElseIf oSession.Polling Then
                    ' Seconds since StartPolling, rounded by CInt: 12.6 s gives 13.
                    oSession.Responses.Add(New String() {sDevice, sKeys, CStr(CInt((Now - oSession.PollStart).TotalSeconds))})
                Else
                    ' A refused answer throws before the device is noted, so it does not count as
                    ' new.
                    Throw New InvalidOperationException("No poll is open")
                End If
                ' HashSet.Add is True only the first time, so each device is reported new once per
                ' session.
                If oSession.Devices.Add(sDevice) Then oSession.NewDevices.Add(sDevice)
                oWriter.WriteString("OK")
            Case Else
                Throw New NotSupportedException("Unknown operation " & sOperation)
        End Select
        oWriter.WriteEndElement()
        oWriter.WriteEndElement()
    End Sub

    Public Overrides Function GetFile(ByVal sPath As String) As String
        If Not sPath.StartsWith("/webpadhost/", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        ' Unescaped before the checks below, so an encoded separator is caught by them.
        Dim sName As String = Uri.UnescapeDataString(sPath.Substring("/webpadhost/".Length))
        ' Only a session's log: no way out of the folder, and no accounts.
        If sName <> IO.Path.GetFileName(sName) OrElse Not sName.EndsWith(".log", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        ' The path is returned whether or not that log exists.
        Return IO.Path.Combine(Folder, sName)
    End Function

End Class
