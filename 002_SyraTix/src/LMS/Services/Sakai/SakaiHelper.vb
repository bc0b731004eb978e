Imports System.Xml
Imports SyraTix.TPSessionLibrary
Imports SyraTix.LMS.API

Namespace LMS.Services.Sakai
    ''' <summary>
    ''' Holds one AES encryption manager, which the adapter uses to encrypt the user name and
    ''' password before each web service call. It also turns a roster of students into the
    ''' participant-list XML that TPParticipantList loads.
    ''' </summary>
    Public Class SakaiHelper
        Private key As Byte() = Convert.FromBase64String("REPLACExWITHxAESxKEYxA==")
        ''' <summary>
        ''' New Byte(15) gives 16 elements, because the bound is the upper index. The constructor
        ''' passes this array with the key to the manager.
        ''' </summary>
        Private iv As Byte() = New Byte(15) {}
        Private cryptoManager As TPResponseSources.AESEncryption

        Sub New()
            ' Field initializers run before the constructor body, so key and iv are already filled
            ' here. Every instance is therefore configured with the same key and IV.
            Me.cryptoManager = New TPResponseSources.AESEncryption(Me.key, Me.iv)
            ' Called once here, before encrypt or decrypt can run, so every call on this instance
            ' uses this mode.
            Me.cryptoManager.UseECBChipher()
        End Sub

        ''' <summary>
        ''' Passes straight through to the manager. The adapter calls this on the user name and the
        ''' password each time it contacts the server.
        ''' </summary>
        Public Function encrypt(ByVal toEncrypt As String) As String
            Return cryptoManager.Encrypt(toEncrypt)
        End Function

        Public Function decrypt(ByVal toDecrypt As String) As String
            Return cryptoManager.Decrypt(toDecrypt)
        End Function

        ''' <summary>
        ''' Builds a participantlist root with two children: headeritems naming the columns, and
        ''' participants holding one element per student. It then loads the document into a new
        ''' TPParticipantList. Every entry must be a SakaiLMSStudent, because the implicit
        ''' conversion to s throws InvalidCastException for any other ILMSStudent.
        ''' </summary>
        Public Function createParticipantList(students As List(Of ILMSStudent)) As TPParticipantList
            Dim lmsPrefix As String = "Sakai"
            Dim pList As New TPParticipantList
            Dim xdoc As New XmlDocument
            ' The fragment gathers headeritems and participants so that both are attached under
            ' the root in one step.
            Dim xf As XmlDocumentFragment = xdoc.CreateDocumentFragment

            'Creates XML participant list to be sent to answer processor
            Dim xe As XmlElement
            xe = xdoc.CreateElement("participantlist")
            xe.SetAttribute("plistversion", "2008")
            xdoc.AppendChild(xe)

            'Create header items
            xe = xdoc.CreateElement("headeritems")
            ' Must equal the number of item elements appended below, which is five. Adding or
            ' removing a header means updating this value.
            xe.SetAttribute("count", 5)

            'Header item for devices
            Dim xHeader As XmlElement
            xHeader = xdoc.CreateElement("item")
            xHeader.InnerText = "Device ID"
            xHeader.SetAttribute("type", "field")
            xe.AppendChild(xHeader)

            'Header item for UserId
            xHeader = xdoc.CreateElement("item")
            ' This text must match the custom name written for each participant and the header key
            ' that convertToStudentList reads back.
            xHeader.InnerText = lmsPrefix & " User ID"
            xHeader.SetAttribute("type", "field")
            xe.AppendChild(xHeader)

            'Header item for LoginId
            xHeader = xdoc.CreateElement("item")
            xHeader.InnerText = lmsPrefix & " Login ID"
            xHeader.SetAttribute("type", "field")
            xe.AppendChild(xHeader)

            'Header item for FirstName
            xHeader = xdoc.CreateElement("item")
            xHeader.InnerText = "First Name"
            xHeader.SetAttribute("type", "field")
            xe.AppendChild(xHeader)

            'Header item for LastName
            xHeader = xdoc.CreateElement("item")
            xHeader.InnerText = "Last Name"
            xHeader.SetAttribute("type", "field")
            xe.AppendChild(xHeader)

            xf.AppendChild(xe)

            'Creates the participant list
            Dim s As SakaiLMSStudent

            xe = xdoc.CreateElement("participants")
            For Each student In students
                s = student

                xHeader = xdoc.CreateElement("participant")
                ' The device ID becomes the participant's id attribute.
                xHeader.SetAttribute("id", s.DeviceId)
                xe.AppendChild(xHeader)

                Dim xItem As XmlElement
                xItem = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", lmsPrefix & " User ID")
                ' Given the argument order the adapter uses when it builds each student, UserId
                ' carries the roster's userId and Id carries its loginId.
                xItem.InnerText = s.UserId
                xHeader.AppendChild(xItem)

                xItem = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", lmsPrefix & " Login ID")
                xItem.InnerText = s.Id
                xHeader.AppendChild(xItem)

                xItem = xdoc.CreateElement("firstname")
                xItem.InnerText = s.FirstName
                xHeader.AppendChild(xItem)

                xItem = xdoc.CreateElement("lastname")
                xItem.InnerText = s.LastName
                xHeader.AppendChild(xItem)
            Next

            ' Set after the loop from students.Count. An empty list gives count 0 and an empty
            ' participants element.
            xe.SetAttribute("count", students.Count)
            xf.AppendChild(xe)
            ' Appending the fragment moves its children under the root, after which Load reads the
            ' whole document.
            xdoc.DocumentElement.AppendChild(xf)
            pList.Load(xdoc)

            Return pList
        End Function
    End Class
End Namespace
