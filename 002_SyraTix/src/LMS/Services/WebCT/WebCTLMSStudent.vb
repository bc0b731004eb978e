Namespace LMS.Services.WebCT
    ''' <summary>
    ''' A WebCT course member: Id is the WebCT person id, WebCTId the login id; DeviceId is
    ''' filled from the registration server.
    ''' </summary>
    Public Class WebCTLMSStudent
        Implements LMS.API.ILMSStudent

        Public Sub New(ByVal newId As String, ByVal newWebCTId As String, ByVal newFirstName As String, ByVal newLastName As String)
            Id = newId
            WebCTId = newWebCTId
            FirstName = newFirstName
            LastName = newLastName
        End Sub

        Public Property WebCTId As String
        Public Property FirstName As String Implements LMS.API.ILMSStudent.FirstName
        Public Property LastName As String Implements LMS.API.ILMSStudent.LastName
        Public Property DeviceId As String Implements LMS.API.ILMSStudent.DeviceId
        Public Property Id As String Implements LMS.API.ILMSStudent.Id
        Public Property Score As String Implements LMS.API.ILMSStudent.Score
    End Class
End Namespace
