Namespace LMS.Services.WebCT
    ''' <summary>A WebCT institution: Id is its learning context id.</summary>
    Public Class WebCTLMSInstitution
        Implements LMS.API.ILMSInstitution

        ''' <summary>
        ''' Stores both values unchanged through the auto-properties. Nothing is checked, so an
        ''' empty or Nothing id or name is kept as given.
        ''' </summary>
        Public Sub New(ByVal newId As String, ByVal newName As String)
            Id = newId
            Name = newName
        End Sub

        Public Property Id As String Implements LMS.API.ILMSInstitution.Id
        Public Property Name As String Implements LMS.API.ILMSInstitution.Name
    End Class
End Namespace
