' Holds one roster participant's id, device id and names as mutable strings exposed through the
' student interface; the roster adapter fills these from a parsed roster line, and Score stays
' Nothing until it is assigned.
Namespace LMS.Services.TTRoster
    Public Class TTRosterStudent
        Implements API.ILMSStudent
        Private sId As String
        Private dId As String
        Private fName As String
        Private lName As String

        Private sScore As String

        ''' <summary>
        ''' The parameter order differs from the roster line's field order: the adapter passes the
        ''' line's fourth field as newId and its first field as newDeviceId.
        ''' </summary>
        Public Sub New(ByVal newId As String, ByVal newDeviceId As String, ByVal newFirstName As String, ByVal newLastName As String)
            sId = newId
            dId = newDeviceId
            fName = newFirstName
            lName = newLastName

        End Sub

#Region "ILMSStudent Implement"

        Public Property FirstName() As String Implements API.ILMSStudent.FirstName
            Get
                Return fName
            End Get
            Set(ByVal value As String)
                fName = value
            End Set
        End Property


        Public Property LastName() As String Implements API.ILMSStudent.LastName
            Get
                Return lName
            End Get
            Set(ByVal value As String)
                lName = value
            End Set
        End Property

        Public Property DeviceId() As String Implements API.ILMSStudent.DeviceId
            Get
                Return dId
            End Get
            Set(ByVal value As String)
                dId = value
            End Set
        End Property

        Public Property Id() As String Implements API.ILMSStudent.Id
            Get
                Return sId
            End Get
            Set(ByVal value As String)
                sId = value
            End Set
        End Property

        ''' <summary>
        ''' The constructor does not set this, so it reads Nothing until assigned; the value is kept
        ''' as text, not as a number.
        ''' </summary>
        Public Property Score() As String Implements API.ILMSStudent.Score
            Get
                Return sScore
            End Get
            Set(ByVal value As String)
                sScore = value
            End Set
        End Property

#End Region



    End Class
End Namespace
