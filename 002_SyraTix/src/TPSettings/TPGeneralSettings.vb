' Holds general display settings for results: whether to show results, include screenshots and
' show a status item, plus chart type, display and table fonts, ten chart colors, result count and
' whether to include other results. The first three flags only store their value. The other
' setters also call Refresh on oResultsForm when that form exists and is visible, so an open
' results view redraws with the new value at once. oResultsForm is not declared in this class and
' is resolved from the enclosing scope. None of the setters depend on being called in any order.
Namespace TPSettings
Public Class TPGeneralSettings
    Inherits Object
    Public DEL1 As String = "|smicln|"
    Public DEL2 As String = "|cma|"
    Public DEL3 As String = "|slsh|"

#Region "Variables"
    Public Enum TPAWChartType
        Chart2D = 0
        Chart3D = 1
    End Enum
    Dim _ShowResults As Boolean
    Dim _IncludeScreenShots As Boolean
    Dim _ShowStatusItem As Boolean
    Private _ChartType As TPAWChartType
    Private _DisplayFont As Font
    ''' <summary>
    ''' VB array bounds are upper indexes, so this holds ten colors at indexes 0 to 9, and each
    ''' starts as the default Color until it is set.
    ''' </summary>
    Private _ChartColors(9) As Color
    Private _TableFont As Font
    ''' <summary>
    ''' Starts at 0 until assigned, which is outside the range the setter accepts.
    ''' </summary>
    Private _NumberOfResults As Integer
    Private _IncludeOtherResults As Boolean
#End Region

#Region "Properties"
    Public Property ShowResults() As Boolean
        Get
            Return _ShowResults
        End Get
        Set(ByVal Value As Boolean)
            _ShowResults = Value

        End Set
    End Property
    Public Property IncludeScreenShots() As Boolean
        Get
            Return _IncludeScreenShots
        End Get
        Set(ByVal Value As Boolean)
            _IncludeScreenShots = Value

        End Set
    End Property
    Public Property ShowStatusItem() As Boolean
        Get
            Return _ShowStatusItem
        End Get
        Set(ByVal Value As Boolean)
            _ShowStatusItem = Value

        End Set
    End Property
    Public Property ChartType() As TPAWChartType
        Get
            Return _ChartType
        End Get
        Set(ByVal Value As TPAWChartType)
            _ChartType = Value
            ' A Results form is tied to this setting
            If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                oResultsForm.Refresh()
            End If
        End Set
    End Property

    Public Property DisplayFont() As Font
        Get
            Return _DisplayFont
        End Get
        Set(ByVal Value As Font)
            _DisplayFont = Value
            ' A Results form is tied to this setting
            If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                oResultsForm.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' As the Default property, it lets a caller write settings(3) for a chart color. The index
    ''' goes straight into the array, so anything outside 0 to 9 throws IndexOutOfRangeException on
    ''' get or set.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Color
        Get
            Return _ChartColors(index)
        End Get
        Set(ByVal Value As Color)
            _ChartColors(index) = Value
            ' A Results form is tied to this setting
            If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                oResultsForm.Refresh()
            End If
        End Set
    End Property

    Public Property TableFont() As Font
        Get
            Return _TableFont
        End Get
        Set(ByVal Value As Font)
            _TableFont = Value
            ' A Results form is tied to this setting
            If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                oResultsForm.Refresh()
            End If
        End Set
    End Property

    Public Property NumberOfResults() As Integer
        Get
            Return _NumberOfResults
        End Get
        Set(ByVal Value As Integer)
            ' Only 1 to 10 is stored: 10 is kept and triggers a refresh, while 0 or 11 is silently
            ' dropped, with the old value left in place and no refresh.
            If (Value > 0 And Value < 11) Then
                _NumberOfResults = Value
                ' A Results form is tied to this setting
                If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                    oResultsForm.Refresh()
                End If
            End If
        End Set
    End Property

    Public Property IncludeOtherResults() As Boolean
        Get
            Return _IncludeOtherResults
        End Get
        Set(ByVal Value As Boolean)
            _IncludeOtherResults = Value
            ' A Results form is tied to this setting
            If (Not oResultsForm Is Nothing AndAlso oResultsForm.Visible) Then
                oResultsForm.Refresh()
            End If
        End Set
    End Property
#End Region
    Public m_bInitializing As Boolean = False

End Class
End Namespace
