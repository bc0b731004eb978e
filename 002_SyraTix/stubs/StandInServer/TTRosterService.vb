''' <summary>
''' The roster download service (RPC/encoded) at /download.asmx. It answers from
''' ttroster/ttroster.xml in the data folder:
'''   &lt;ttroster&gt;&lt;user name=".." password=".."&gt;
'''     &lt;roster id=".." name=".."&gt;&lt;student id=".." device=".." first=".." last=".."/&gt;&lt;/roster&gt;
'''   &lt;/user&gt;&lt;/ttroster&gt;
''' Each answer is "SUCCESS" or "FAILURE", then one "|"-separated row per line.
''' </summary>
Public Class TTRosterService
    Inherits Service

    Public Overrides ReadOnly Property Path() As String
        Get
            Return "/download.asmx"
        End Get
    End Property

    ''' <summary>
    ''' The data is read fresh on every call and is never written here.
    ''' </summary>
    Public Overrides Sub Answer(ByVal sOperation As String, ByVal oRequest As XmlElement, ByVal sBaseUrl As String, ByVal oWriter As XmlWriter)
        Dim oData As New XmlDocument
        oData.Load(IO.Path.Combine(DataFolder, "ttroster", "ttroster.xml"))
        Dim p As List(Of XmlElement) = RpcParameters(oRequest)
        ' The first parameter must be exactly name|password. For example, ann|pw can pass, but
        ' ann|p|w has three parts and always fails.
        Dim sAuth() As String = p(0).InnerText.Split("|"c)
        Dim oUser As XmlElement = oData.SelectSingleNode("/ttroster/user[@name=" & Quote(sAuth(0)) & "]")
        ' Bad credentials do not raise a fault: any operation, even an unknown one, then answers
        ' with the single line FAILURE.
        Dim bValid As Boolean = oUser IsNot Nothing AndAlso sAuth.Length = 2 AndAlso oUser.GetAttribute("password") = sAuth(1)
        Dim oRows As New List(Of String)
        If bValid Then
            Select Case sOperation
                ' A valid Login answers with SUCCESS alone.
                Case "Login"
                Case "RosterList"
                    For Each oRoster As XmlElement In oUser.SelectNodes("roster")
                        oRows.Add(oRoster.GetAttribute("id") & "|" & oRoster.GetAttribute("name"))
                    Next
                Case "Roster"
                    ' The second parameter is the roster id; an id the user doesn't own gives
                    ' SUCCESS with no rows.
                    For Each s As XmlElement In oUser.SelectNodes("roster[@id=" & Quote(p(1).InnerText) & "]/student")
                        oRows.Add(s.GetAttribute("device") & "|" & s.GetAttribute("first") & "|" & s.GetAttribute("last") & "|" & s.GetAttribute("id"))
                    Next
                Case Else
                    Throw New NotSupportedException("Unknown operation " & sOperation)
            End Select
        End If
        ' The status line always comes first, and the rows follow, joined by line feeds.
        oRows.Insert(0, If(bValid, "SUCCESS", "FAILURE"))
        WriteRpcResult(oWriter, sOperation, "http://tempuri.org/", String.Join(vbLf, oRows))
    End Sub

End Class
