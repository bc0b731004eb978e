Imports System.Text
Imports System.Xml

Namespace TPSessionLibrary

    ''' <summary>
    ''' The participants of a session or of a participant list file (.tpl), with the column
    ''' headers their values are kept under. Device IDs are held in their LTrimZeros form.
    ''' </summary>
    Public Class TPParticipantList
        Friend oSession As TPSession
        Friend oParticipants As New List(Of TPParticipant)
        Friend oHeaders As New List(Of TPParticipantHeader)
        ''' <summary>
        ''' Device ID to the participant holding it; with a shared ID, the one added last.
        ''' </summary>
        Friend oParticipantLookup As New Dictionary(Of String, TPParticipant)
        ''' <summary>
        ''' How many participants share each device ID.
        ''' </summary>
        Friend oExistingDeviceIDCounts As New Dictionary(Of String, Integer)
        Friend oUnassignedAnonymous As New List(Of TPParticipant)
        Friend NextAnonymousIndex As Integer = 1

        Public Name As String = ""
        Public LongName As String
        Public Version As String = "2008"
        Public IsAutoList As Boolean = False

        Public Event AddedParticipant(ByVal oParticipant As TPParticipant)
        Public Event UpdatedParticipantList()

        Public ReadOnly Property Participants() As IEnumerable(Of TPParticipant)
            Get
                Return oParticipants
            End Get
        End Property

        Public ReadOnly Property Participants(ByVal DeviceID As String) As TPParticipant
            Get
                DeviceID = LTrimZeros(DeviceID)
                If DeviceID IsNot Nothing AndAlso oParticipantLookup.ContainsKey(DeviceID) Then Return oParticipantLookup(DeviceID)
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Participants(ByVal Index As Integer) As TPParticipant
            Get
                If Index >= 0 AndAlso Index < oParticipants.Count Then Return oParticipants(Index)
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return oParticipants.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As TPParticipantHeader
            Get
                Return oHeaders(Index)
            End Get
        End Property

        ''' <summary>
        ''' False when two participants share a device ID.
        ''' </summary>
        Public ReadOnly Property Valid() As Boolean
            Get
                Return Not oExistingDeviceIDCounts.Values.Any(Function(iCount) iCount > 1)
            End Get
        End Property

        Public Function HeaderExists(ByVal sName As String) As Boolean
            Return oHeaders.Exists(Function(oHeader) oHeader.Name = sName)
        End Function

        Public Sub AddHeader(ByVal sName As String, Optional ByVal bGroup As Boolean = False)
            If Not HeaderExists(sName) Then oHeaders.Add(New TPParticipantHeader(sName, bGroup))
        End Sub

        ''' <summary>
        ''' Puts the participant's device ID in the lookup tables. A repeated ID is counted, marks
        ''' the earlier holder invalid and is then looked up to the new participant.
        ''' </summary>
        Private Sub RegisterDeviceID(ByVal oParticipant As TPParticipant)
            Dim sID As String = oParticipant.DeviceID
            If sID Is Nothing OrElse sID = "" Then Exit Sub
            If oParticipantLookup.ContainsKey(sID) Then
                oParticipantLookup(sID).bValid = False
                oParticipantLookup(sID) = oParticipant
                oExistingDeviceIDCounts(sID) += 1
            Else
                oParticipantLookup.Add(sID, oParticipant)
                oExistingDeviceIDCounts(sID) = 1
            End If
        End Sub

        ''' <summary>
        ''' Returns the participant holding the device ID, adding one when there is none.
        ''' </summary>
        Friend Function InternalAddParticipant(ByVal sDeviceID As String) As TPParticipant
            sDeviceID = LTrimZeros(sDeviceID)
            If oParticipantLookup.ContainsKey(sDeviceID) Then Return oParticipantLookup(sDeviceID)
            Dim oNew As New TPParticipant(Me, sDeviceID)
            oParticipants.Add(oNew)
            RegisterDeviceID(oNew)
            RaiseEvent AddedParticipant(oNew)
            Return oNew
        End Function

        ''' <summary>
        ''' As InternalAddParticipant, but an unknown device is refused (Nothing) when the session
        ''' does not accept new devices.
        ''' </summary>
        Friend Function CheckAddParticipant(ByVal sDeviceID As String) As TPParticipant
            If oParticipantLookup.ContainsKey(LTrimZeros(sDeviceID)) OrElse oSession Is Nothing OrElse oSession.AcceptNewDevices Then
                Return InternalAddParticipant(sDeviceID)
            End If
            Return Nothing
        End Function

        Public Sub Clear()
            oParticipants.Clear()
            oHeaders.Clear()
            oParticipantLookup.Clear()
            oExistingDeviceIDCounts.Clear()
            oUnassignedAnonymous.Clear()
            RaiseEvent UpdatedParticipantList()
        End Sub

        ''' <summary>
        ''' An empty list that takes every device that answers.
        ''' </summary>
        Public Sub MakeAutoList()
            Clear()
            IsAutoList = True
            AddHeader("Device ID")
            If oSession IsNot Nothing Then oSession.Anonymous = False
        End Sub

        ''' <summary>
        ''' An empty list, and the session records no one (anonymous mode).
        ''' </summary>
        Public Sub MakeAnonymousList()
            Clear()
            IsAutoList = False
            If oSession IsNot Nothing Then oSession.Anonymous = True
        End Sub

        ''' <summary>
        ''' Takes the source's name, headers and participants. A participant whose device ID is
        ''' already here keeps its object and responses and gets the source's header values; one
        ''' with no device ID here and the same header values is the same person and takes the ID.
        ''' </summary>
        Public Sub MergeParticipantList(ByVal oSource As TPParticipantList)
            Name = oSource.Name
            LongName = oSource.LongName
            Version = oSource.Version
            IsAutoList = False
            If oSession IsNot Nothing Then oSession.Anonymous = False
            For Each oHeader As TPParticipantHeader In oSource.oHeaders
                AddHeader(oHeader.Name, oHeader.bGroup)
            Next
            For Each oPart As TPParticipant In oSource.oParticipants
                Dim oMine As TPParticipant = Participants(oPart.DeviceID)
                If oMine Is Nothing Then oMine = oParticipants.Find(Function(p) p.DeviceID = "" AndAlso oSource.oHeaders.All(Function(h) h.Name = "Device ID" OrElse p.Header(h.Name) = oPart.Header(h.Name)))
                If oMine Is Nothing Then
                    oMine = New TPParticipant(Me, oPart.DeviceID)
                    oParticipants.Add(oMine)
                    RegisterDeviceID(oMine)
                ElseIf oMine.DeviceID = "" AndAlso oPart.DeviceID <> "" Then
                    oMine.AssignDeviceID(oPart.DeviceID)
                End If
                oMine.bFromParticipantFile = oPart.bFromParticipantFile
                For Each sKey As String In oPart.oHeaders.Keys
                    oMine.Header(sKey) = oPart.oHeaders(sKey)
                Next
            Next
            RaiseEvent UpdatedParticipantList()
        End Sub

#Region "Save/Load"

        ''' <summary>
        ''' The list as a .tpl document.
        ''' </summary>
        Public Function Save() As XmlDocument
            Dim oDoc As New XmlDocument
            Dim oMain As XmlElement = oDoc.CreateElement("participantlist")
            oDoc.AppendChild(oMain)
            Save(oMain)
            Return oDoc
        End Function

        ''' <summary>
        ''' Writes the headers and participants into the given participantlist element.
        ''' </summary>
        Public Sub Save(ByVal oList As XmlElement)
            oList.SetAttribute("plistversion", Version)
            Dim oParent As XmlElement = oList.OwnerDocument.CreateElement("headeritems")
            oParent.SetAttribute("count", CStr(oHeaders.Count))
            oList.AppendChild(oParent)
            For Each oHeader As TPParticipantHeader In oHeaders
                Dim oItem As XmlElement = oList.OwnerDocument.CreateElement("item")
                oItem.SetAttribute("type", If(oHeader.bGroup, "group", "field"))
                oItem.InnerText = oHeader.Name
                oParent.AppendChild(oItem)
            Next
            oParent = oList.OwnerDocument.CreateElement("participants")
            oParent.SetAttribute("count", CStr(oParticipants.Count))
            oList.AppendChild(oParent)
            For Each oPart As TPParticipant In oParticipants
                Dim oNode As XmlElement = oList.OwnerDocument.CreateElement("participant")
                oParent.AppendChild(oNode)
                oPart.Save(oNode)
            Next
        End Sub

        Public Sub SaveBackup(ByRef sbData As StringBuilder)
            sbData.Append("<participantlist")
            AttributeString(sbData, "plistversion", Version)
            sbData.AppendLine(">")
            sbData.Append("<headeritems")
            AttributeString(sbData, "count", CStr(oHeaders.Count))
            sbData.AppendLine(">")
            For Each oHeader As TPParticipantHeader In oHeaders
                sbData.Append("<item")
                AttributeString(sbData, "type", If(oHeader.bGroup, "group", "field"))
                sbData.Append(">")
                sbData.Append(oHeader.Name)
                sbData.AppendLine("</item>")
            Next
            sbData.AppendLine("</headeritems>")
            sbData.Append("<participants")
            AttributeString(sbData, "count", CStr(oParticipants.Count))
            sbData.AppendLine(">")
            For Each oPart As TPParticipant In oParticipants
                oPart.SaveBackup(sbData)
            Next
            sbData.AppendLine("</participants>")
            sbData.AppendLine("</participantlist>")
        End Sub

        ''' <summary>
        ''' Reads the first participantlist element of the document, a .tpl file or a whole
        ''' session, in place of what the list held.
        ''' </summary>
        Public Sub Load(ByVal oDoc As XmlDocument)
            Dim oBase As XmlElement = CType(oDoc.GetElementsByTagName("participantlist").Item(0), XmlElement)
            Clear()
            IsAutoList = False
            If oBase.HasAttribute("plistversion") Then Version = oBase.GetAttribute("plistversion")
            For Each oItem As XmlElement In oBase.GetElementsByTagName("item")
                AddHeader(oItem.InnerText, oItem.GetAttribute("type") = "group")
            Next
            For Each oNode As XmlElement In oBase.GetElementsByTagName("participant")
                Dim oPart As New TPParticipant(Me, "")
                oPart.Load(oNode)
                oPart.bFromParticipantFile = True
                oParticipants.Add(oPart)
                RegisterDeviceID(oPart)
            Next
            RaiseEvent UpdatedParticipantList()
        End Sub

        ''' <summary>
        ''' Pre-2008 sessions keep the list in the same participantlist element.
        ''' </summary>
        Friend Sub Load2006(ByVal oDoc As XmlDocument)
            Load(oDoc)
        End Sub

        ''' <summary>
        ''' Run once a pre-2008 session's questions are in: scores are rebuilt from the responses.
        ''' </summary>
        Friend Sub Fix2006()
            For Each oPart As TPParticipant In oParticipants
                oPart.CalculatePoints()
            Next
        End Sub

#End Region

    End Class

End Namespace
