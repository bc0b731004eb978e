' Orders ListView rows by the text of one subitem column, as an IComparer handed to sorting code.
' The column, direction and sort type are set at construction and read on every Compare call.
' Depending on the sort type, the text is compared as strings, converted to DateTime, or converted
' to Double. Descending reverses the result, and any order other than descending sorts ascending.
Imports System.DateTime

Public Class MyComparer
    Implements IComparer
    ''' <summary>
    ''' Zero-based index into each item's SubItems; every compared item needs a subitem at this
    ''' index.
    ''' </summary>
    Private iCol As Integer
    Private iOrder As Integer
    Private iSortType As Integer

    'Declare integers for column sorting!
    Const ALPHA = 1
    Const DATE_SORT = 2
    Const NUMERIC = 3
    Const ASCENDING = 1
    Const DESCENDING = 2
    Const NO_ORDER = 0

    ''' <summary>
    ''' Defaults to ascending alphabetical order on the first column, because NO_ORDER falls into
    ''' the ascending branches.
    ''' </summary>
    Public Sub New()
        iCol = 0
        iOrder = NO_ORDER
        iSortType = ALPHA
    End Sub

    ''' <summary>
    ''' Values are stored unchecked; a sort type outside 1 to 3 matches no case, so Compare returns
    ''' the default 0 and treats every pair as equal.
    ''' </summary>
    Public Sub New(ByVal ColumnIndex As Integer, ByVal Order As Integer, ByVal SortType As Integer)
        iCol = ColumnIndex
        iOrder = Order
        iSortType = SortType
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim theItem1, theItem2 As DateTime
        Select Case iSortType
            Case ALPHA
                Select Case iOrder
                    Case ASCENDING
                        ' String.Compare uses the current culture and compares text character by
                        ' character, so "10" sorts before "9" here.
                        Return [String].Compare(CType(x, ListViewItem).SubItems(iCol).Text, CType(y, ListViewItem).SubItems(iCol).Text)
                    Case DESCENDING
                        ' Swapping the arguments reverses the result without negating it.
                        Return [String].Compare(CType(y, ListViewItem).SubItems(iCol).Text, CType(x, ListViewItem).SubItems(iCol).Text)
                    Case Else
                        Return [String].Compare(CType(x, ListViewItem).SubItems(iCol).Text, CType(y, ListViewItem).SubItems(iCol).Text)
                End Select
            Case DATE_SORT
                Dim Item1, Item2 As ListViewItem
                Item1 = CType(x, ListViewItem)
                Item2 = CType(y, ListViewItem)
                ' Text that cannot convert to DateTime throws InvalidCastException, which ends the
                ' sort.
                theItem1 = CType(Item1.SubItems(iCol).Text, DateTime)
                theItem2 = CType(Item2.SubItems(iCol).Text, DateTime)

                Select Case iOrder
                    Case ASCENDING
                        If Date.Compare(theItem1, theItem2) < 0 Then
                            Return -1
                        ElseIf Date.Compare(theItem1, theItem2) = 0 Then
                            Return 0
                        Else
                            Return 1
                        End If
                    Case DESCENDING
                        ' A later first date returns -1, so later dates come first.
                        If Date.Compare(theItem1, theItem2) > 0 Then
                            Return -1
                        ElseIf Date.Compare(theItem1, theItem2) = 0 Then
                            Return 0
                        Else
                            Return 1
                        End If
                    Case Else
                        If Date.Compare(theItem1, theItem2) < 0 Then
                            Return -1
                        ElseIf Date.Compare(theItem1, theItem2) = 0 Then
                            Return 0
                        Else
                            Return 1
                        End If
                End Select
            Case NUMERIC
                Dim Item1, Item2 As ListViewItem
                Item1 = CType(x, ListViewItem)
                Item2 = CType(y, ListViewItem)
                Dim primero As Double
                Dim segundo As Double
                ' Conversion follows the current culture, and text that is not a number throws
                ' InvalidCastException.
                primero = CType(Item1.SubItems(iCol).Text, Double)
                segundo = CType(Item2.SubItems(iCol).Text, Double)
                Select Case iOrder
                    Case ASCENDING
                        ' For "10" against "9", 10 > 9 returns 1, so 9 sorts first, unlike in the
                        ' alphabetical case.
                        If primero < segundo Then
                            Return -1
                        ElseIf primero = segundo Then
                            Return 0
                        Else
                            Return 1
                        End If
                    Case DESCENDING
                        ' Mirrors the ascending test so that the larger number comes first.
                        If primero > segundo Then
                            Return -1
                        ElseIf primero = segundo Then
                            Return 0
                        Else
                            Return 1
                        End If
                    Case Else
                        If primero < segundo Then
                            Return -1
                        ElseIf primero = segundo Then
                            Return 0
                        Else
                            Return 1
                        End If
                End Select
        End Select
    End Function
End Class
