''' <summary>
''' The Sakai tool services (document/literal) at /turningtool-tool/ws/functions, /courses and
''' /grades. They answer from sakai/sakai.xml in the data folder:
'''   &lt;sakai loginUrl=".." logoutUrl=".."&gt;&lt;user id=".." login=".." password=".." first=".." last=".." device=".."/&gt;
'''     &lt;site id=".." title=".."&gt;&lt;member user=".." role="Instructor|Student"/&gt;
'''       &lt;item title=".." points=".."&gt;&lt;score user=".." points=".."/&gt;&lt;/item&gt;&lt;/site&gt;
'''   &lt;/sakai&gt;
''' The login and password arrive AES-encrypted (ECB) with the key the program's SakaiHelper uses.
''' Posted scores are written into that file as &lt;score&gt; elements of the item.
''' </summary>
Public MustInherit Class SakaiService
    Inherits Service

    ''' <summary>
    ''' The key is shared by every instance and is the only key Decrypt uses; the encrypted login
    ''' and password are accepted only when encrypted with these same bytes.
    ''' </summary>
    Private Shared ReadOnly Key As Byte() = Convert.FromBase64String("REPLACExWITHxAESxKEYxA==")

    Protected MustOverride ReadOnly Property Ns() As String

    Protected ReadOnly Property DataFile() As String
        Get
            Return IO.Path.Combine(DataFolder, "sakai", "sakai.xml")
        End Get
    End Property

    ''' <summary>
    ''' Every operation reloads the whole data file, so edits made to it between requests are seen
    ''' at once.
    ''' </summary>
    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Dim oData As New XmlDocument
        ' All three subclasses lock the same Type object, so reading, answering and the grades
        ' service's save of the one shared file never overlap between them.
        SyncLock GetType(SakaiService)
            oData.Load(DataFile)
            ' Reply writes only the children; this wraps them in one operation-named Response
            ' element in the subclass's namespace, while the children Reply writes stay
            ' unqualified.
            oWriter.WriteStartElement("ns", sOperation & "Response", Ns)
            Reply(sOperation, oRequest, oData, oWriter)
            oWriter.WriteEndElement()
        End SyncLock
    End Sub

    Protected MustOverride Sub Reply(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal oData As XmlDocument, ByVal oWriter As XmlWriter)

    ''' <summary>
    ''' The child is matched by local name alone, so a request may put it in any namespace. Quote
    ''' keeps apostrophes in the name usable, e.g. O'Neil becomes concat('O',"'",'Neil'). When
    ''' several children share the name, the first one is used, and a missing child gives Nothing.
    ''' </summary>
    Protected Shared Function Param(ByVal oRequest As XmlElement, ByVal sName As String) As String
        Dim oParam As XmlNode = oRequest.SelectSingleNode("*[local-name()=" & Quote(sName) & "]")
        Return If(oParam Is Nothing, Nothing, oParam.InnerText)
    End Function

    ''' <summary>The user the encrypted login and password name; a wrong login is a fault.</summary>
    Protected Function User(ByVal oRequest As XmlElement, ByVal oData As XmlDocument) As XmlElement
        ' The login is decrypted and looked up first; the password is then compared with the
        ' decrypted one. An unknown login and a wrong password give the same message.
        Dim oUser As XmlElement = oData.SelectSingleNode("/sakai/user[@login=" & Quote(Decrypt(Param(oRequest, "encryptedUserId"))) & "]")
        If oUser Is Nothing OrElse oUser.GetAttribute("password") <> Decrypt(Param(oRequest, "encryptedPassword")) Then Throw New UnauthorizedAccessException("Invalid user id or password")
        Return oUser
    End Function

    Private Shared Function Decrypt(ByVal s As String) As String
        ' ECB needs no IV, and the decryptor removes the padding in TransformFinalBlock; the plain
        ' bytes are read as UTF-8 text.
        Using oAES As New Security.Cryptography.RijndaelManaged With {.Mode = Security.Cryptography.CipherMode.ECB, .Key = Key}
            Dim bIn() As Byte = Convert.FromBase64String(s)
            Return Text.Encoding.UTF8.GetString(oAES.CreateDecryptor().TransformFinalBlock(bIn, 0, bIn.Length))
        End Using
    End Function

    ''' <summary>The site the user is a member of with the given role.</summary>
    Protected Shared Function Site(ByVal oData As XmlDocument, ByVal oUser As XmlElement, ByVal sSite As String, ByVal sRole As String) As XmlElement
        ' Both the user and the role must sit on the same member element of the site, so the site
        ' passes only when that one member carries the given role.
        Dim oSite As XmlElement = oData.SelectSingleNode("/sakai/site[@id=" & Quote(sSite) & " and member[@user=" & Quote(oUser.GetAttribute("id")) & " and @role=" & Quote(sRole) & "]]")
        If oSite Is Nothing Then Throw New UnauthorizedAccessException("Site " & sSite & " is not taught by " & oUser.GetAttribute("login"))
        Return oSite
    End Function

End Class

Public Class SakaiFunctionsService
    Inherits SakaiService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/turningtool-tool/ws/functions"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws.pridaria.garbeno.com/functions"
        End Get
    End Property

    ''' <summary>The capabilities are the user's site memberships: site id, title and role.</summary>
    Protected Overrides Sub Reply(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal oData As XmlDocument, ByVal oWriter As XmlWriter)
        ' The two URL operations read attributes of the root and check no credentials; an absent
        ' attribute answers with an empty return.
        Select Case sOperation
            Case "getAlternateLoginUrl"
                oWriter.WriteElementString("return", oData.DocumentElement.GetAttribute("loginUrl"))
            Case "getAlternateLogoutUrl"
                oWriter.WriteElementString("return", oData.DocumentElement.GetAttribute("logoutUrl"))
            Case "getFunctionalCapabilities"
                Dim oUser As XmlElement = User(oRequest, oData)
                ' Every membership gives one return element, Student ones included, in the order
                ' they appear in the file. A user with no memberships gets an empty response.
                For Each oMember As XmlElement In oData.SelectNodes("/sakai/site/member[@user=" & Quote(oUser.GetAttribute("id")) & "]")
                    oWriter.WriteStartElement("return")
                    oWriter.WriteElementString("name", CType(oMember.ParentNode, XmlElement).GetAttribute("id"))
                    oWriter.WriteElementString("description", CType(oMember.ParentNode, XmlElement).GetAttribute("title"))
                    oWriter.WriteElementString("permissions", oMember.GetAttribute("role"))
                    oWriter.WriteEndElement()
                Next
            Case Else
                Throw New NotSupportedException("Unknown operation " & sOperation)
        End Select
    End Sub

End Class

Public Class SakaiCoursesService
    Inherits SakaiService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/turningtool-tool/ws/courses"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws.turningtool.garbeno.com/courses"
        End Get
    End Property

    Protected Overrides Sub Reply(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal oData As XmlDocument, ByVal oWriter As XmlWriter)
        ' Credentials are checked before the operation is chosen, so an unknown operation sent
        ' with a wrong login faults as unauthorized.
        Dim oUser As XmlElement = User(oRequest, oData)
        Select Case sOperation
            Case "getTaughtCourses"
                ' Only sites where this user is a member with the Instructor role are listed.
                For Each oSite As XmlElement In oData.SelectNodes("/sakai/site[member[@user=" & Quote(oUser.GetAttribute("id")) & " and @role='Instructor']]")
                    oWriter.WriteStartElement("return")
                    oWriter.WriteElementString("id", oSite.GetAttribute("id"))
                    oWriter.WriteElementString("title", oSite.GetAttribute("title"))
                    oWriter.WriteEndElement()
                Next
            Case "getClassRoster"
                ' Site faults unless the caller teaches siteId. Each Student member is then
                ' resolved to its user element by id, and the rows follow the member order.
                For Each oMember As XmlElement In Site(oData, oUser, Param(oRequest, "siteId"), "Instructor").SelectNodes("member[@role='Student']")
                    Dim oStudent As XmlElement = oData.SelectSingleNode("/sakai/user[@id=" & Quote(oMember.GetAttribute("user")) & "]")
                    oWriter.WriteStartElement("return")
                    oWriter.WriteElementString("deviceId", oStudent.GetAttribute("device"))
                    oWriter.WriteElementString("firstName", oStudent.GetAttribute("first"))
                    oWriter.WriteElementString("lastName", oStudent.GetAttribute("last"))
                    oWriter.WriteElementString("loginId", oStudent.GetAttribute("login"))
                    oWriter.WriteElementString("userId", oStudent.GetAttribute("id"))
                    oWriter.WriteEndElement()
                Next
            Case Else
                Throw New NotSupportedException("Unknown operation " & sOperation)
        End Select
    End Sub

End Class

Public Class SakaiGradesService
    Inherits SakaiService

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/turningtool-tool/ws/grades"
        End Get
    End Property

    Protected Overrides ReadOnly Property Ns() As String
        Get
            Return "http://ws.turningtool.garbeno.com/grades"
        End Get
    End Property

    Protected Overrides Sub Reply(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal oData As XmlDocument, ByVal oWriter As XmlWriter)
        ' The site check comes before the operation is chosen, so every grades operation needs a
        ' siteId that the caller teaches.
        Dim oSite As XmlElement = Site(oData, User(oRequest, oData), Param(oRequest, "siteId"), "Instructor")
        Select Case sOperation
            Case "listGradebookItems"
                For Each oItem As XmlElement In oSite.SelectNodes("item")
                    oWriter.WriteStartElement("return")
                    oWriter.WriteElementString("itemTitle", oItem.GetAttribute("title"))
                    oWriter.WriteElementString("points", oItem.GetAttribute("points"))
                    oWriter.WriteEndElement()
                Next
            ' The two operations differ only in postScores refusing an item title that already
            ' existed before this request; postScoresOverrideAll writes into existing items.
            Case "postScores", "postScoresOverrideAll"
                ' Each scores child, in any namespace, is one row carrying deviceId, itemTitle,
                ' pointsPossible and pointsEarned.
                For Each oScore As XmlElement In oRequest.SelectNodes("*[local-name()='scores']")
                    Dim sDevice As String = Param(oScore, "deviceId")
                    Dim sTitle As String = Param(oScore, "itemTitle")
                    Dim oItem As XmlElement = oSite.SelectSingleNode("item[@title=" & Quote(sTitle) & "]")
                    ' The device must belong to a user who is a Student member of this site; the
                    ' id comparison is true when it matches any of that site's Student member ids.
                    Dim oStudent As XmlElement = oData.SelectSingleNode("/sakai/user[@device=" & Quote(sDevice) & " and @id=//site[@id=" & Quote(oSite.GetAttribute("id")) & "]/member[@role='Student']/@user]")
                    Dim sError As String = Nothing
                    ' Items made earlier in this same request carry created="now" and are not
                    ' refused. Example: postScores with two rows for a new title Quiz 1 creates
                    ' the item on the first row, and the second row still passes. If Quiz 1 was
                    ' already there, both rows are refused.
                    If oItem IsNot Nothing AndAlso sOperation = "postScores" AndAlso oItem.GetAttribute("created") <> "now" Then
                        sError = "An item with the title " & sTitle & " already exists"
                    ElseIf oStudent Is Nothing Then
                        sError = "Could not find existing gradebook item for the student of device " & sDevice
                    End If
                    ' A refused row is answered with its device and message and then skipped; the
                    ' other rows still go on. Rows that succeed write nothing to the answer.
                    If sError IsNot Nothing Then
                        oWriter.WriteStartElement("return")
                        oWriter.WriteElementString("deviceId", sDevice)
                        oWriter.WriteElementString("errorMessage", sError)
                        oWriter.WriteEndElement()
                        Continue For
                    End If
                    If oItem Is Nothing Then
                        oItem = oSite.AppendChild(oData.CreateElement("item"))
                        oItem.SetAttribute("title", sTitle)
                        oItem.SetAttribute("created", "now")
                    End If
                    ' The possible points are set again on every row, so the last row for an item
                    ' decides them, e.g. rows giving 10 then 20 leave 20.
                    oItem.SetAttribute("points", Param(oScore, "pointsPossible"))
                    ' A student who already has a score on the item gets it overwritten, so there
                    ' is never a second score element for them.
                    Dim oGrade As XmlElement = oItem.SelectSingleNode("score[@user=" & Quote(oStudent.GetAttribute("id")) & "]")
                    If oGrade Is Nothing Then oGrade = oItem.AppendChild(oData.CreateElement("score"))
                    oGrade.SetAttribute("user", oStudent.GetAttribute("id"))
                    oGrade.SetAttribute("points", Param(oScore, "pointsEarned"))
                Next
                ' Removing the marker makes this request's new items count as existing for later
                ' postScores calls.
                For Each oItem As XmlElement In oSite.SelectNodes("item[@created]")
                    oItem.RemoveAttribute("created")
                Next
                ' The file is saved even when every row was refused; only the two post operations
                ' ever write it.
                oData.Save(DataFile)
            Case Else
                Throw New NotSupportedException("Unknown operation " & sOperation)
        End Select
    End Sub

End Class
