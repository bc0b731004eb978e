Imports SyraTix.LMS.API

Namespace LMS.Services.Sakai
''' <summary>
''' Plain holder for one roster entry. createParticipantList casts to this class because it needs
''' UserId, which ILMSStudent does not declare.
''' </summary>
Public Class SakaiLMSStudent
    Implements ILMSStudent

    Private sId As String
    Private dId As String
    Private fName As String
    Private lName As String
    Private lId As String
    Private bbScore As String

    ''' <summary>
    ''' The parameter names do not match where values are stored: newId becomes Id and loginId
    ''' becomes UserId. The adapter passes the roster's loginId first and its userId last, so Id
    ''' holds the login id and UserId holds the user id. Score is left unset.
    ''' </summary>
    Public Sub New(ByVal newId As String, ByVal newDeviceId As String, ByVal newFirstName As String, ByVal newLastName As String, ByVal loginId As String)
        Me.sId = newId
        Me.dId = newDeviceId
        Me.fName = newFirstName
        Me.lName = newLastName
        Me.lId = loginId
    End Sub

#Region "ILMSStudent Implementation"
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
    ''' Nothing until it is assigned. convertToStudentList sets it from the participant's
    ''' CalculatePoints result.
    ''' </summary>
    Public Property Score() As String Implements API.ILMSStudent.Score
        Get
            Return bbScore
        End Get
        Set(ByVal value As String)
            bbScore = value
        End Set
    End Property

    ''' <summary>
    ''' Not part of ILMSStudent, so it can only be reached through a SakaiLMSStudent reference.
    ''' </summary>
    Public Property UserId() As String
        Get
            Return lId
        End Get
        Set(ByVal value As String)
            lId = value
        End Set
    End Property
#End Region

End Class
End Namespace
