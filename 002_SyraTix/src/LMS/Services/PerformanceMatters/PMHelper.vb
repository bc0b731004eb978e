Imports System.Xml
Imports SyraTix.TPSessionLibrary
Imports SyraTix.LMS.API

Namespace LMS.Services.PerformanceMatters
    Public Class PMHelper
        ' The adapter encrypts the login before its calls but sends the sign-in's session token
        ' instead, so no server reads these values: a key of this run's own serves.
        Private cryptoManager As New TPResponseSources.AESEncryption()

        Public Function encrypt(ByVal toEncrypt As String) As String
            Return cryptoManager.Encrypt(toEncrypt)
        End Function

        ''' <summary>
        ''' The class roster as a participant list: names, and the two ids the test results are
        ''' sent back under. The service knows no devices, so the device ids stay empty.
        ''' </summary>
        Public Function createParticipantList(ByVal students As List(Of ILMSStudent)) As TPParticipantList
            Dim pList As New TPParticipantList
            Dim xdoc As New XmlDocument
            Dim xe As XmlElement = xdoc.CreateElement("participantlist")
            xe.SetAttribute("plistversion", "2008")
            xdoc.AppendChild(xe)

            Dim xHeaders As XmlElement = xdoc.CreateElement("headeritems")
            For Each sHeader As String In New String() {"Device ID", "Last Name", "First Name", "Performance Matters ID", "Performance Matters SIS ID"}
                Dim xHeader As XmlElement = xdoc.CreateElement("item")
                xHeader.InnerText = sHeader
                xHeader.SetAttribute("type", "field")
                xHeaders.AppendChild(xHeader)
            Next
            xHeaders.SetAttribute("count", xHeaders.ChildNodes.Count)
            xe.AppendChild(xHeaders)

            Dim xParticipants As XmlElement = xdoc.CreateElement("participants")
            For Each s As PMLMSStudent In students
                Dim xParticipant As XmlElement = xdoc.CreateElement("participant")
                xParticipant.SetAttribute("id", If(s.DeviceId, ""))
                xParticipant.AppendChild(xdoc.CreateElement("lastname")).InnerText = s.LastName
                xParticipant.AppendChild(xdoc.CreateElement("firstname")).InnerText = s.FirstName
                Dim xItem As XmlElement = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", "Performance Matters ID")
                xItem.InnerText = s.PMId
                xParticipant.AppendChild(xItem)
                xItem = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", "Performance Matters SIS ID")
                xItem.InnerText = s.SISId
                xParticipant.AppendChild(xItem)
                xParticipants.AppendChild(xParticipant)
            Next
            xParticipants.SetAttribute("count", students.Count)
            xe.AppendChild(xParticipants)
            pList.Load(xdoc)
            Return pList
        End Function
    End Class
End Namespace
