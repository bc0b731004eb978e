Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista
	''' <summary>
	''' SOAP-serialized grade entry; addGrades sets memberId from the section student IDs,
	''' sectionColumnId from the new column, and value from the score text.
	''' </summary>
	<SoapType("MemberAttrValueVO", "http://www.webct.com/vista/sdk/gradebookv1p0")> _
	Public Class MemberAttrValueVO
        Public exportStatus As String
        Public id As Long
        Public overrideValue As String
        Public updateDate As Date
        Public label As String
        Public memberId As Long
        Public value As String
        Public sectionColumnId As Long
	End Class
End Namespace
