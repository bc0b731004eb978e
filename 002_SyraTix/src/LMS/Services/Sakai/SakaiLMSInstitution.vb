Imports SyraTix.LMS.API

Namespace LMS.Services.Sakai
''' <summary>
''' Id and name pair for an institution. The adapter's getInstitutions returns one instance with
''' both values set to "Default", and its other methods accept an institution argument without
''' reading it.
''' </summary>
Public Class SakaiLMSInstitution
    Implements ILMSInstitution

    Private iId As String
    Private iName As String

    Public Sub New(ByVal newId As String, ByVal newName As String)
        Me.iId = newId
        Me.iName = newName
    End Sub

#Region "ILMSInstitution Implementation"
    Public Property Name() As String Implements API.ILMSInstitution.Name
        Get
            Return Me.iName
        End Get
        Set(ByVal value As String)
            Me.iName = value
        End Set
    End Property

    Public Property Id() As String Implements API.ILMSInstitution.Id
        Get
            Return Me.iId
        End Get
        Set(ByVal value As String)
            Me.iId = value
        End Set
    End Property
#End Region

End Class
End Namespace
