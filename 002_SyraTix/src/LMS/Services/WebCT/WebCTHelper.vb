Imports System.Xml
Imports SyraTix.TPSessionLibrary
Imports SyraTix.LMS.API

Imports System.IO
Imports System.Net
Imports System.Text

Namespace LMS.Services.WebCT
Public Class WebCTHelper
        Public Function createParticipantList(ByVal students As List(Of LMS.API.ILMSStudent)) As TPSessionLibrary.TPParticipantList
            Dim current As XmlElement
            Dim fragment As XmlDocumentFragment
            Dim nextField, field As XmlElement

            Dim lmsName = "WebCT"
            Dim plist As New TPParticipantList
            'Create a new Plist
            Dim doc As New XmlDocument 'Create a new XML document
            fragment = doc.CreateDocumentFragment() 'Create a new fragment we will build up by bits
            current = doc.CreateElement("participantlist") 'Create a part of the fragment that is  'participantlist' root node
            current.SetAttribute("plistversion", "2008")
            doc.AppendChild(current)

            current = doc.CreateElement("headeritems") 'Create sub-fragment headitems that lists all the items we want to show in the plist
            current.SetAttribute("count", CStr(5)) 'Set the header item count to an attribute
            field = doc.CreateElement("item") 'Create the item node that holds the header title
            field.InnerText = "Device ID"
            field.SetAttribute("type", "field")
            current.AppendChild(field) 'Add it to the subheading 'headeritem'section

            field = doc.CreateElement("item")
            field.InnerText = "Last Name"
            field.SetAttribute("type", "field")
            current.AppendChild(field)

            field = doc.CreateElement("item")
            field.InnerText = "First Name"
            field.SetAttribute("type", "field")
            current.AppendChild(field)

            field = doc.CreateElement("item")
            field.InnerText = lmsName + " ID"
            field.SetAttribute("type", "field")
            current.AppendChild(field)

            field = doc.CreateElement("item")
            field.InnerText = "WCT Person ID"
            field.SetAttribute("type", "field")
            current.AppendChild(field)

            fragment.AppendChild(current)

        current = doc.CreateElement("participants") 'Create a subfragment called participants
        For Each person As WebCTLMSStudent In students
            field = doc.CreateElement("participant") 'Add the participant node to the participant node
            nextField = doc.CreateElement("lastname")
            nextField.InnerText = person.LastName
            field.AppendChild(nextField)
            nextField = doc.CreateElement("firstname")
            nextField.InnerText = person.FirstName
            field.AppendChild(nextField)
            nextField = doc.CreateElement("custom")
            nextField.SetAttribute("name", lmsName + " ID")
            nextField.InnerText = person.WebCTId
            field.AppendChild(nextField)
            nextField = doc.CreateElement("custom")
            nextField.SetAttribute("name", "WCT Person ID")
            nextField.InnerText = person.Id
            field.AppendChild(nextField)
            field.SetAttribute("id", person.DeviceId)
            current.AppendChild(field)
        Next
        current.SetAttribute("count", CStr(students.Count))
            fragment.AppendChild(current)
            doc.DocumentElement.AppendChild(fragment)

        plist.Load(doc)
            Return plist
        End Function

    ''' <summary>
    ''' Gets a list of DeviceIDs based on UserIDs
    ''' </summary>
    ''' <param name="url"></param>
    ''' <param name="UserIDs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function downloadDeviceIDs(ByVal url As String, ByVal UserIDs() As String) As SortedList(Of String, String)
        Dim deviceIDs As New SortedList(Of String, String)
        Try
            Dim IDList As New StringBuilder
            For Each id In UserIDs
                IDList.AppendLine(id)
            Next
            Dim postString As String = IDList.ToString
            Dim req As WebRequest = WebRequest.Create(url)
            req.Method = "POST"
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postString)
            req.ContentLength = byteArray.Length
            req.GetRequestStream.Write(byteArray, 0, byteArray.Length)
            req.GetRequestStream.Close()
            Using response As WebResponse = req.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream)
            Dim line As String = reader.ReadLine
            Dim values() As String
            While Not line Is Nothing AndAlso line.Length > 0
                values = Split(line, ",")
                deviceIDs.Add(values(0), values(1)) 'userID, DeviceID
                line = reader.ReadLine
            End While
            End Using
            End Using
        Catch ex As Exception
            If Not deviceIDs Is Nothing Then
                deviceIDs.Clear()
            End If
            Throw New LMSException(Messages.getMessage("LMSGUI-ErrorWebCTRegistraionServer"), LMSException.Type.LMSGeneral)
        End Try
        Return deviceIDs
    End Function
End Class
End Namespace
