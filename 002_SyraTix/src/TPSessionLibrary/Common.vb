' Shared helpers for the session library. Two parallel tables map each standard header value to an
' XML field name and a display label, with lookups in both directions. Small routines format
' device IDs and GUIDs, read XML attributes, and parse numbers and booleans. Both arrays are
' indexed by the integer value of TPStandardHeaders, so their order and length have to match that
' enum.
Imports System.Text
Imports System.Xml

Namespace TPSessionLibrary
Module Common
    Public FieldName() As String = {"", "firstname", "lastname", "weight", "address1", _
        "address2", "city", "stateprovince", "zippostalcode", "country", "phone", _
        "mobile", "fax", "company", "title", "email", "department", "studentid", _
        "initialpoints", "userdata", "deviceid", "id"}
    ''' <summary>
    ''' FieldText repeats "Student ID" at indexes 17 and 21, so LookupFieldText("Student ID") stops
    ''' at the first match and returns the header for index 17.
    ''' </summary>
    Public FieldText() As String = {"", "First Name", "Last Name", "Voting Weight", "Address 1", _
        "Address 2", "City", "State/Province", "Zip/Postal Code", "Country", "Phone", _
        "Mobile", "Fax", "Company", "Title", "Email", "Department", "Student ID", _
        "Initial Points", "User ID", "Device ID", "Student ID"}
    ''' <summary>
    ''' Strips leading zeros from a device ID and uppercases the rest, so "0042ab" becomes "42AB".
    ''' </summary>
    Function LTrimZeros(ByVal CurString As String) As String
        If CurString Is Nothing Then Return Nothing
        ' A value made only of zeros, such as "000", is returned whole by this check rather than
        ' emptied by the loop. An empty string fails IsNumeric, skips the loop and returns "".
        If IsNumeric(CurString) AndAlso _
            CurString.IndexOf("e", StringComparison.OrdinalIgnoreCase) = -1 AndAlso _
            Replace(CurString, "0", "") = "" Then Return CurString.ToUpper
        For iIndex As Integer = 0 To CurString.Length - 1
            If CurString.Substring(iIndex, 1) <> "0" Then Return CurString.Substring(iIndex).ToUpper
        Next
        Return ""
    End Function
    Function ShowGUID(ByVal oGUID As Guid) As String
        Return oGUID.ToString.Replace("-", "").ToUpper
    End Function

    Function GetAttrValue(ByVal oNode As XmlAttribute) As String
        If oNode Is Nothing Then Return Nothing
        Return oNode.Value
    End Function

    ''' <summary>
    ''' Val reads only the leading numeric part, so "12abc" gives 12 and text with no leading number
    ''' gives 0.
    ''' </summary>
    Function GetDouble(ByVal sValue As String) As Double
        Try
            Return Val(sValue)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Function ReadBoolean(ByVal sValue As String) As Boolean
        If sValue Is Nothing Then Return False
        ' Only "true", in any letter case and with surrounding spaces ignored, yields True. Values
        ' such as "1" or "yes" give False.
        If UCase(sValue.Trim) = "TRUE" Then Return True
        Return False
    End Function
    Function GetFieldText(ByVal iField As TPStandardHeaders) As String
        Return FieldText(CInt(iField))
    End Function
    Function GetFieldName(ByVal iField As TPStandardHeaders) As String
        Return FieldName(CInt(iField))
    End Function
    Function LookupFieldName(ByVal sField As String) As TPStandardHeaders
        ' Starting at 1 keeps the blank slot 0 from ever matching. A name not in the table maps to
        ' Custom.
        For iIndex As Integer = 1 To UBound(FieldName)
            If FieldName(iIndex) = sField Then Return CType(iIndex, TPStandardHeaders)
        Next
        Return TPSessionLibrary.TPStandardHeaders.Custom
    End Function
    Function LookupFieldText(ByVal sField As String) As TPStandardHeaders
        For iIndex As Integer = 1 To UBound(FieldText)
            If FieldText(iIndex) = sField Then Return CType(iIndex, TPStandardHeaders)
        Next
        Return TPSessionLibrary.TPStandardHeaders.Custom
    End Function
    ''' <summary>
    ''' Appends ` name="value"` with a leading space, so successive calls build an attribute list.
    ''' The value is written exactly as given.
    ''' </summary>
    Sub AttributeString(ByRef sbData As StringBuilder, ByVal sName As String, ByVal sValue As String)
        sbData.Append(" ")
        sbData.Append(sName)
        sbData.Append("=""")
        sbData.Append(sValue)
        sbData.Append("""")
    End Sub
End Module
End Namespace
