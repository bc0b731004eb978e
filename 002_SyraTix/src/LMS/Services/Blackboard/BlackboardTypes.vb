Imports System.Xml
Imports SyraTix.TPSessionLibrary

Namespace LMS.Services.Blackboard

    ''' <summary>
    ''' Holds an institution's id and name exactly as passed to the constructor. Both setters
    ''' overwrite without any check, so a Nothing or empty value reaches callers of the interface
    ''' unchanged.
    ''' </summary>
    Public Class BbLMSInstitution
        Implements ILMSInstitution

        Private iId As String
        Private iName As String

        Public Sub New(ByVal newId As String, ByVal newName As String)
            iId = newId
            iName = newName
        End Sub

        Public Property Name() As String Implements ILMSInstitution.Name
            Get
                Return iName
            End Get
            Set(ByVal value As String)
                iName = value
            End Set
        End Property

        Public Property Id() As String Implements ILMSInstitution.Id
            Get
                Return iId
            End Get
            Set(ByVal value As String)
                iId = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Has the same shape as the institution type. The id and name are stored unchanged and can be
    ''' read or replaced through the interface properties.
    ''' </summary>
    Public Class BbLMSCourse
        Implements ILMSCourse

        Private iId As String
        Private iName As String

        Public Sub New(ByVal newId As String, ByVal newName As String)
            iId = newId
            iName = newName
        End Sub

        Public Property Name() As String Implements ILMSCourse.Name
            Get
                Return iName
            End Get
            Set(ByVal value As String)
                iName = value
            End Set
        End Property

        Public Property Id() As String Implements ILMSCourse.Id
            Get
                Return iId
            End Get
            Set(ByVal value As String)
                iId = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A course member; Role is the member's course role (STUDENT, INSTRUCTOR...).
    ''' </summary>
    Public Class BbLMSStudent
        Implements ILMSStudent

        Private sId As String
        Private dId As String
        Private fName As String
        Private lName As String
        Private sScore As String
        ''' <summary>
        ''' A public field that the constructor does not set, so it stays Nothing until a caller
        ''' assigns it. createParticipantList writes it out as the Course Role custom field.
        ''' </summary>
        Public Role As String

        ''' <summary>
        ''' Score is not among the arguments and stays Nothing until its setter is called.
        ''' </summary>
        Public Sub New(ByVal newId As String, ByVal newDeviceId As String, ByVal newFirstName As String, ByVal newLastName As String)
            sId = newId
            dId = newDeviceId
            fName = newFirstName
            lName = newLastName
        End Sub

        Public Property FirstName() As String Implements ILMSStudent.FirstName
            Get
                Return fName
            End Get
            Set(ByVal value As String)
                fName = value
            End Set
        End Property

        Public Property LastName() As String Implements ILMSStudent.LastName
            Get
                Return lName
            End Get
            Set(ByVal value As String)
                lName = value
            End Set
        End Property

        Public Property DeviceId() As String Implements ILMSStudent.DeviceId
            Get
                Return dId
            End Get
            Set(ByVal value As String)
                dId = value
            End Set
        End Property

        Public Property Id() As String Implements ILMSStudent.Id
            Get
                Return sId
            End Get
            Set(ByVal value As String)
                sId = value
            End Set
        End Property

        Public Property Score() As String Implements ILMSStudent.Score
            Get
                Return sScore
            End Get
            Set(ByVal value As String)
                sScore = value
            End Set
        End Property
    End Class

    Public Class BlackboardHelper
        ''' <summary>
        ''' The participant list of a Blackboard roster. "Blackboard User ID" and "Course Role"
        ''' are kept as custom fields, as the grade export reads them back.
        ''' </summary>
        Public Function createParticipantList(ByVal students As List(Of ILMSStudent)) As TPParticipantList
            ' The whole participant list is first built as an XmlDocument and then passed to
            ' TPParticipantList.Load once, at the end, before pList is returned.
            Dim pList As New TPParticipantList
            Dim xdoc As New XmlDocument
            Dim xe As XmlElement = xdoc.CreateElement("participantlist")
            xe.SetAttribute("plistversion", "2008")
            xdoc.AppendChild(xe)

            Dim xHeaders As XmlElement = xdoc.CreateElement("headeritems")
            ' The five header fields are written in this fixed order. Each participant below
            ' carries the same five values: the device id as its id attribute and the others as
            ' child elements.
            For Each sHeader As String In New String() {"Device ID", "Last Name", "First Name", "Blackboard User ID", "Course Role"}
                Dim xHeader As XmlElement = xdoc.CreateElement("item")
                xHeader.InnerText = sHeader
                xHeader.SetAttribute("type", "field")
                xHeaders.AppendChild(xHeader)
            Next
            ' The count is taken from the children just appended, so with the five headers above
            ' it is written as 5. It stays correct if a header is added to the array.
            xHeaders.SetAttribute("count", xHeaders.ChildNodes.Count)
            xe.AppendChild(xHeaders)

            Dim xParticipants As XmlElement = xdoc.CreateElement("participants")
            ' Each element is cast to BbLMSStudent so that Role can be read. A list holding any
            ' other ILMSStudent throws InvalidCastException here, and a Nothing list fails as soon
            ' as the loop starts.
            For Each s As BbLMSStudent In students
                Dim xPart As XmlElement = xdoc.CreateElement("participant")
                xPart.SetAttribute("id", s.DeviceId)
                ' Each custom element's name attribute repeats a header's text character for
                ' character, which ties this value to the Blackboard User ID header.
                Dim xItem As XmlElement = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", "Blackboard User ID")
                xItem.InnerText = s.Id
                xPart.AppendChild(xItem)
                xItem = xdoc.CreateElement("custom")
                xItem.SetAttribute("name", "Course Role")
                xItem.InnerText = s.Role
                xPart.AppendChild(xItem)
                xItem = xdoc.CreateElement("lastname")
                xItem.InnerText = s.LastName
                xPart.AppendChild(xItem)
                xItem = xdoc.CreateElement("firstname")
                xItem.InnerText = s.FirstName
                xPart.AppendChild(xItem)
                xParticipants.AppendChild(xPart)
            Next
            ' students.Count is used here rather than a count of children. Every loop pass appends
            ' exactly one participant, so for three students both counts are 3.
            xParticipants.SetAttribute("count", students.Count)
            xe.AppendChild(xParticipants)
            pList.Load(xdoc)
            Return pList
        End Function
    End Class

End Namespace
