Imports SyraTix.LMS.API

Namespace LMS.Services.PerformanceMatters
    ''' <summary>A class the teacher teaches, in its building, with the number of its students.</summary>
    Public Class PMLMSCourse
        Implements ILMSCourse

        Public Sub New(ByVal newId As String, ByVal newName As String, ByVal newBuildingId As String, ByVal newStudentCount As String)
            Id = newId
            Name = newName
            BuildingId = newBuildingId
            StudentCount = newStudentCount
        End Sub

        Public Property Id As String Implements ILMSCourse.Id
        Public Property Name As String Implements ILMSCourse.Name
        Public Property BuildingId As String
        Public Property StudentCount As String
    End Class
End Namespace
