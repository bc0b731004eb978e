Imports System.Xml
Imports SyraTix.TPSessionLibrary
Imports SyraTix.LMS.API

Namespace LMS.Services.TTRoster
''' <summary>
''' Builds participant-list XML for the roster service. Unlike the Sakai helper, it holds no
''' encryption state and has no fields.
''' </summary>
Public Class TTRosterHelper
    ''' <summary>
    ''' Same document layout as the Sakai version, but with four columns in the order Last Name,
    ''' First Name, Device ID, User ID, and a single custom field per participant. Each entry must
    ''' be a TTRosterStudent, because the implicit conversion to s throws InvalidCastException
    ''' otherwise.
    ''' </summary>
    Public Function createParticipantList(students As List(Of ILMSStudent)) As TPParticipantList
        Dim pList As New TPParticipantList
        Dim xdoc As New XmlDocument
        Dim xf As XmlDocumentFragment = xdoc.CreateDocumentFragment

        'Creates XML participant list to be sent to answer processor
        Dim xe As XmlElement
        xe = xdoc.CreateElement("participantlist")
        xe.SetAttribute("plistversion", "2008")
        xdoc.AppendChild(xe)

        'Create header items
        xe = xdoc.CreateElement("headeritems")
        ' Must equal the number of item elements appended below, which is four.
        xe.SetAttribute("count", 4)

        'Header item for Last Name
        Dim xHeader As XmlElement
        xHeader = xdoc.CreateElement("item")
        xHeader.InnerText = "Last Name"
        xHeader.SetAttribute("type", "field")
        xe.AppendChild(xHeader)

        'Header item for First Name
        xHeader = xdoc.CreateElement("item")
        xHeader.InnerText = "First Name"
        xHeader.SetAttribute("type", "field")
        xe.AppendChild(xHeader)

        'Header item for Device ID
        xHeader = xdoc.CreateElement("item")
        xHeader.InnerText = "Device ID"
        xHeader.SetAttribute("type", "field")
        xe.AppendChild(xHeader)

        'Header item for User ID
        xHeader = xdoc.CreateElement("item")
        xHeader.InnerText = "User ID"
        xHeader.SetAttribute("type", "field")
        xe.AppendChild(xHeader)

        xf.AppendChild(xe)

        'Creates the participant list
        Dim s As TTRosterStudent

        xe = xdoc.CreateElement("participants")
        For Each student In students
            s = student

            xHeader = xdoc.CreateElement("participant")
            ' The device ID is carried only in the participant's id attribute, not in a child
            ' element.
            xHeader.SetAttribute("id", s.DeviceId)
            xe.AppendChild(xHeader)

            Dim xItem As XmlElement
            xItem = xdoc.CreateElement("custom")
            ' The name "User ID" must match the header item text so that the custom value lines up
            ' with its column.
            xItem.SetAttribute("name", "User ID")
            ' Id fills the User ID column.
            xItem.InnerText = s.Id
            xHeader.AppendChild(xItem)

            xItem = xdoc.CreateElement("lastname")
            xItem.InnerText = s.LastName
            xHeader.AppendChild(xItem)

            xItem = xdoc.CreateElement("firstname")
            xItem.InnerText = s.FirstName
            xHeader.AppendChild(xItem)
        Next

        ' Set after the loop from students.Count. No students gives count 0 and an empty
        ' participants element.
        xe.SetAttribute("count", students.Count)
        xf.AppendChild(xe)
        xdoc.DocumentElement.AppendChild(xf)
        pList.Load(xdoc)

        Return pList
    End Function
End Class
End Namespace
