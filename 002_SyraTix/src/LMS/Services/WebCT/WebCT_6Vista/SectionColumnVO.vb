Imports System.Xml.Serialization

Namespace LMS.Services.WebCT.WebCT_6Vista
	''' <summary>
	''' SOAP-serialized gradebook column description; addGrades fills one with fixed settings and
	''' sends it to createColumn, then keeps the instance that comes back, because only that one
	''' carries the id the server assigned.
	''' </summary>
	<SoapType("SectionColumnVO", "http://www.webct.com/vista/sdk/gradebookv1p0")> _
	Public Class SectionColumnVO
        Public sortAscending As Boolean
        Public [overridable] As Boolean
        Public letterGradeScheme As String
        Public conversionTypes() As String
        Public learningActivityId As Long
        Public type As String
        Public formulaUpdateDate As Date
        Public released As Boolean
        Public histogramReleased As Boolean
        Public gradeFormula As String
        Public sourceId As String
        Public label As String
        Public alignment As Integer
        Public isAllowedForEdit As Boolean
        Public sourceColumnIdForLetterGrade As Integer
        Public meanReleased As Boolean
        ''' <summary>
        ''' addGrades uses this as the sectionColumnId of each grade, and reads it from the object
        ''' that createColumn returns, not from the one it sent.
        ''' </summary>
        Public id As Long
        Public gradeColumn As Boolean
        Public source As String
        Public selectionList As String
        Public editable As Boolean
        Public mandatory As Boolean
        Public decimalScale As Integer
        Public maxValue As Double
        Public inherited As Boolean
        Public sectionBookId As Long
	End Class
End Namespace
