Imports SyraTix.LMS.API

Namespace LMS.Services.PerformanceMatters
    ''' <summary>A building the teacher works in; Type is the building type the service names.</summary>
    Public Class PMLMSInstitution
        Implements ILMSInstitution

        Public Sub New(ByVal newId As String, ByVal newName As String, ByVal newType As String)
            Id = newId
            Name = newName
            Type = newType
        End Sub

        Public Property Id As String Implements ILMSInstitution.Id
        Public Property Name As String Implements ILMSInstitution.Name
        Public Property Type As String
    End Class
End Namespace
