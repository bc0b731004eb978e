Namespace LMS.Services.WebCT
''' <summary>
''' Plain holder for a course's id and display name; getCourses builds one for each section the user
''' teaches and turns the numeric context id into a string.
''' </summary>
Public Class WebCTLMSCourse
	Implements LMS.API.ILMSCourse
	Private iId As String
	Private iName As String

	Public Sub New(ByVal newId As String, ByVal newName As String)
		iId = newId
		iName = newName
	End Sub

	Public Property Name() As String Implements LMS.API.ILMSCourse.Name
		Get
			Return iName
		End Get
		Set(ByVal value As String)
			iName = value
		End Set
	End Property

	Public Property Id() As String Implements LMS.API.ILMSCourse.Id
		Get
			Return iId
		End Get
		Set(ByVal value As String)
			iId = value
		End Set
	End Property

End Class
End Namespace
