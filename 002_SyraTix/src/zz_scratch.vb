' THROWAWAY placeholders for types that other developers are writing in parallel; each is deleted
' when its real type is merged. This file must be gone before the work lands on main.
Public Class frmParticipantListEditor
    Inherits Form
    Public Enum TTProducts
        None
    End Enum
    Public Sub New(a As Object, b As String, c As TTProducts)
    End Sub
    Public Edited As Boolean
    Public FileName As String
    Public Function ReturnParticipantListObject() As Object
        Return Nothing
    End Function
End Class
Public Class frmDelPList
    Inherits Form
End Class
