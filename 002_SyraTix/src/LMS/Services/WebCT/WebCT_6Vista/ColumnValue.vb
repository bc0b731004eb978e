Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista
	''' <summary>
	''' SOAP-serialized pair of a gradebook column id and its value.
	''' </summary>
	<SoapType("ColumnValue", "http://www.webct.com/vista/sdk/gradebookv1p0")> _
	Public Class ColumnValue
        Public columnId As Long
        Public value As String
	End Class
End Namespace
