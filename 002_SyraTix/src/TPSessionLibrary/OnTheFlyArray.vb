Namespace TPSessionLibrary
    ''' <summary>
    ''' Defines a one dimensional array class to store a list of information co-dependent
    ''' on a specific object.  This class is especially important in the new log file
    ''' XML structure where a sub-level XML node contains a number of related nodes in one.
    ''' </summary>
    Friend Class OnTheFlyArray

#Region " Variables "
        
        ''' <summary>
        ''' Its size is fixed by the constructor used: one, two or three elements.
        ''' </summary>
        Private saPayLoad() As String

        ''' <summary>
        ''' Creates a new array of strings with only one position containing the initial data.
        ''' </summary>
        ''' <param name="sData">First value.</param>
        Public Sub New(ByVal sData As String)
            ' ReDim takes the upper bound, so (0) gives one element.
            ReDim saPayLoad(0)
            saPayLoad(0) = sData
        End Sub

        ''' <summary>
        ''' Creates a new array of strings with only two positions containing the initial data.
        ''' </summary>
        ''' <param name="sData">First value.</param>
        ''' <param name="sData2">Second value.</param>
        Public Sub New(ByVal sData As String, ByVal sData2 As String)
            ' Upper bound 1 gives two elements.
            ReDim saPayLoad(1)
            saPayLoad(0) = sData
            saPayLoad(1) = sData2

        End Sub


        ''' <summary>
        ''' Creates a new array of strings with only three positions containing the initial data.
        ''' </summary>
        ''' <param name="sData">First value.</param>
        ''' <param name="sData2">Second value.</param>
        ''' <param name="sData3">Third value.</param>
        Public Sub New(ByVal sData As String, ByVal sData2 As String, ByVal sData3 As String)
            ' Upper bound 2 gives three elements.
            ReDim saPayLoad(2)
            saPayLoad(0) = sData
            saPayLoad(1) = sData2
            saPayLoad(2) = sData3

        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Returns the current set of data from the array.
        ''' </summary>
        ''' <returns>String Array</returns>
        Public ReadOnly Property Data() As String()
            Get
                ' Returns the array itself, not a copy, so a caller writing an element changes
                ' this object's data.
                Return saPayLoad
            End Get
        End Property

#End Region

    End Class
End Namespace
