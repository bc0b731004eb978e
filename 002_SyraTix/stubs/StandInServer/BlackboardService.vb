''' <summary>
''' The Blackboard building block service (RPC/encoded) at
''' /webapps/trat-Blackboard-DraleZa-bb_bb60/services/bbtp. It answers from
''' blackboard/blackboard.xml in the data folder:
'''   &lt;blackboard&gt;&lt;institution name=".."&gt;
'''     &lt;user id=".." password=".." first=".." last=".." device=".."/&gt;
'''     &lt;course batch_uid=".." name=".."&gt;&lt;member user=".." role="STUDENT"/&gt;&lt;/course&gt;
'''   &lt;/institution&gt;&lt;/blackboard&gt;
''' and records uploaded grades (and e-mails) into that file as &lt;grade&gt; (&lt;email&gt;) elements
''' of the course member.
''' </summary>
Public Class BlackboardService
    Inherits Service

    ''' <summary>
    ''' The namespace of the RPC result element that WriteRpcResult writes for every operation.
    ''' </summary>
    Private Const Ns As String = "urn:bbtp"

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/webapps/trat-Blackboard-DraleZa-bb_bb60/services/bbtp"
        End Get
    End Property

    Private ReadOnly Property DataFile() As String
        Get
            ' The data file lives in the blackboard subfolder of DataFolder.
            Return IO.Path.Combine(DataFolder, "blackboard", "blackboard.xml")
        End Get
    End Property

    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Dim oData As New XmlDocument
        ' The file is read afresh on every request, into a document owned by this call, so edits
        ' made to it by hand show up in the next answer.
        oData.Load(DataFile)
        ' Parameters are taken by position: exportGrades reads only p(0), while the other
        ' operations read the institution from p(1).
        Dim p As List(Of XmlElement) = RpcParameters(oRequest)
        Dim sResult As String
        ' SyncLock Me serializes the operations of this instance; exportGrades is the only one
        ' that changes and saves the file.
        SyncLock Me
            Select Case sOperation
                Case "validateUser"
                    Dim oUser As XmlElement = FindUser(oData, p(1).InnerText, p(2).InnerText)
                    ' An unknown user answers ValidUser false, a known user with the right
                    ' password answers true, and a known user with a wrong password raises an
                    ' exception instead of answering false.
                    If oUser IsNot Nothing AndAlso oUser.GetAttribute("password") <> p(3).InnerText Then Throw New UnauthorizedAccessException("User " & p(2).InnerText & " could not be validated")
                    sResult = "<DraleZa_BB><ValidUser>" & (oUser IsNot Nothing).ToString.ToLower & "</ValidUser></DraleZa_BB>"
                Case "getInstitutionsList"
                    sResult = "<DraleZa_BB><BB_Institutions>" & String.Concat(oData.SelectNodes("/blackboard/institution").Cast(Of XmlElement).Select(Function(i) "<Institution>" & Escape(i.GetAttribute("name")) & "</Institution>")) & "</BB_Institutions></DraleZa_BB>"
                Case "getCourseList"
                    Dim sb As New Text.StringBuilder("<DraleZa_BB><BB_Courses>")
                    ' The courses returned are those holding a member element for the user, each
                    ' with that member's role.
                    For Each oMember As XmlElement In Institution(oData, p(1).InnerText).SelectNodes("course/member[@user=" & Quote(p(2).InnerText) & "]")
                        Dim oCourse As XmlElement = oMember.ParentNode
                        sb.Append("<Course batch_uid=""" & Escape(oCourse.GetAttribute("batch_uid")) & """ role=""" & Escape(oMember.GetAttribute("role")) & """>" & Escape(oCourse.GetAttribute("name")) & "</Course>")
                    Next
                    sResult = sb.Append("</BB_Courses></DraleZa_BB>").ToString
                Case "importParticipantList"
                    Dim oInst As XmlElement = Institution(oData, p(1).InnerText)
                    Dim sb As New Text.StringBuilder("<DraleZa_BB><BB_Users>")
                    For Each oName As XmlElement In p(3).ChildNodes.OfType(Of XmlElement)()
                        ' p(3) holds one child element per course name; courses are matched here
                        ' by name, not by batch_uid as in exportGrades, and a user in several
                        ' listed courses appears once for each.
                        For Each oMember As XmlElement In oInst.SelectNodes("course[@name=" & Quote(oName.InnerText) & "]/member")
                            Dim oUser As XmlElement = oInst.SelectSingleNode("user[@id=" & Quote(oMember.GetAttribute("user")) & "]")
                            ' A user without a device attribute is reported with Device_Id "N/A".
                            Dim sDevice As String = oUser.GetAttribute("device")
                            sb.Append("<BB_User><First_Name>" & Escape(oUser.GetAttribute("first")) & "</First_Name><Last_Name>" & Escape(oUser.GetAttribute("last")) &
                                      "</Last_Name><Device_Id>" & Escape(If(sDevice = "", "N/A", sDevice)) & "</Device_Id><BB_User_Id>" & Escape(oUser.GetAttribute("id")) &
                                      "</BB_User_Id><BB_Course role=""" & Escape(oMember.GetAttribute("role")) & """>" & Escape(oName.InnerText) & "</BB_Course></BB_User>")
                        Next
                    Next
                    sResult = sb.Append("</BB_Users></DraleZa_BB>").ToString
                Case "exportGrades"
                    ' p(0) carries the whole grades document as text, parsed again by
                    ' ExportGrades.
                    sResult = ExportGrades(oData, p(0).InnerText)
                Case Else
                    Throw New NotSupportedException("Unknown operation " & sOperation)
            End Select
        End SyncLock
        ' The result is written only after the lock is released; each operation's result is a
        ' complete DraleZa_BB document.
        WriteRpcResult(oWriter, sOperation, Ns, sResult)
    End Sub

    ''' <summary>Records each user's score under the course member; unknown users come back as a BB_Error.</summary>
    Private Function ExportGrades(ByVal oData As XmlDocument, ByVal sGrades As String) As String
        Dim oIn As New XmlDocument
        oIn.LoadXml(sGrades)
        Dim oInst As XmlElement = Institution(oData, oIn.SelectSingleNode("/DraleZa_BB/BB_Institution").InnerText)
        ' The uploaded document names the institution by name and the course by its batch_uid
        ' attribute.
        Dim sCourse As String = CType(oIn.SelectSingleNode("/DraleZa_BB/BB_Course"), XmlElement).GetAttribute("batch_uid")
        Dim oErrors As New List(Of String)
        For Each oUser As XmlElement In oIn.SelectNodes("/DraleZa_BB/BB_Users/BB_User")
            Dim sId As String = oUser.SelectSingleNode("BB_User_Id").InnerText
            Dim oMember As XmlElement = oInst.SelectSingleNode("course[@batch_uid=" & Quote(sCourse) & "]/member[@user=" & Quote(sId) & "]")
            ' A user who is not a member of the course is collected as an error and skipped, so
            ' the other users' grades are still recorded.
            If oMember Is Nothing Then oErrors.Add(sId & " is not a member of " & sCourse) : Continue For
            Dim oHeader As XmlNode = oUser.SelectSingleNode("Gradebook_Header")
            If oHeader IsNot Nothing Then
                ' An existing grade under the same header is rewritten, so uploading the same
                ' header twice updates one grade instead of adding a second.
                Dim oGrade As XmlElement = oMember.SelectSingleNode("grade[@header=" & Quote(oHeader.InnerText) & "]")
                If oGrade Is Nothing Then oGrade = oMember.AppendChild(oData.CreateElement("grade"))
                oGrade.SetAttribute("header", oHeader.InnerText)
                oGrade.SetAttribute("score", oUser.SelectSingleNode("Score").InnerText)
                oGrade.SetAttribute("max", oUser.SelectSingleNode("Max_Value").InnerText)
            End If
            Dim sSubject As String = oUser.SelectSingleNode("Email/Subject").InnerText
            If sSubject <> "" Then
                ' E-mails, unlike grades, are always appended; an empty Subject skips the e-mail.
                Dim oMail As XmlElement = oMember.AppendChild(oData.CreateElement("email"))
                oMail.SetAttribute("subject", sSubject)
                oMail.SetAttribute("from", oUser.SelectSingleNode("Email/From").InnerText)
                oMail.InnerText = oUser.SelectSingleNode("Email/Content").InnerText
            End If
        Next
        ' The file is saved before the errors are checked, so a partial upload keeps the grades
        ' that matched.
        oData.Save(DataFile)
        ' Errors are joined with "; " into one escaped BB_Error text, e.g. "u1 is not a member of
        ' C1; u2 is not a member of C1".
        If oErrors.Count > 0 Then Return "<DraleZa_BB><BB_Error>" & Escape(String.Join("; ", oErrors)) & "</BB_Error></DraleZa_BB>"
        Return "<DraleZa_BB><BB_Success/></DraleZa_BB>"
    End Function

    Private Function Institution(ByVal oData As XmlDocument, ByVal sName As String) As XmlElement
        Dim oInst As XmlElement = oData.SelectSingleNode("/blackboard/institution[@name=" & Quote(sName) & "]")
        ' An unknown institution raises an ArgumentException for every operation that names one.
        If oInst Is Nothing Then Throw New ArgumentException("No institution " & sName)
        Return oInst
    End Function

    Private Function FindUser(ByVal oData As XmlDocument, ByVal sInstitution As String, ByVal sUser As String) As XmlElement
        ' Returns Nothing when the institution has no user with that id, which validateUser
        ' reports as an invalid user.
        Return Institution(oData, sInstitution).SelectSingleNode("user[@id=" & Quote(sUser) & "]")
    End Function

    Private Shared Function Escape(ByVal s As String) As String
        ' SecurityElement.Escape replaces the five XML special characters, so names can be placed
        ' inside element text and attribute values.
        Return Security.SecurityElement.Escape(s)
    End Function

End Class
