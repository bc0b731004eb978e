Imports SyraTix.LMS.API

Namespace LMS.Services.PerformanceMatters
    ''' <summary>
    ''' A student with the assessment platform's own id (PMId) and the student information
    ''' system's id (SISId); Course is the section or device code the adapter hands in.
    ''' </summary>
    Public Class PMLMSStudent
        Implements ILMSStudent

        Public Sub New(ByVal newPMId As String, ByVal newSISId As String, ByVal newCourse As String, ByVal newFirstName As String, ByVal newLastName As String)
            PMId = newPMId
            SISId = newSISId
            Course = newCourse
            FirstName = newFirstName
            LastName = newLastName
        End Sub

        Public Property PMId As String
        Public Property SISId As String
        Public Property Course As String
        Public Property FirstName As String Implements ILMSStudent.FirstName
        Public Property LastName As String Implements ILMSStudent.LastName
        Public Property DeviceId As String Implements ILMSStudent.DeviceId
        Public Property Id As String Implements ILMSStudent.Id
        Public Property Score As String Implements ILMSStudent.Score
    End Class
End Namespace
