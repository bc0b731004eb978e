' Holds two groups of settings: presentation display options (question and answer fonts,
' fullscreen, window location) and response-device options (card channels, connection URL and
' credentials, several enforcement flags). Each response-device setter stores its value, then
' raises ResponseDeviceSettingChanged with the property's name unless that instance's
' m_bInitializing is True. A loader can set the flag, assign stored values silently, then clear
' it. Presentation setters only store values and raise no event.
Imports System.Drawing

Namespace TPSettings
Public Class TPPresentationSettings

    Private _DisplayQA As Boolean
    Public Property DisplayQA() As Boolean
        Get
            Return Me._DisplayQA
        End Get
        Set(ByVal Value As Boolean)
            Me._DisplayQA = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the passed Font reference as is, so the caller and this object share the
    ''' same Font instance.
    ''' </summary>
    Private _QuestionFont As Font
    Public Property QuestionFont() As Font
        Get
            Return Me._QuestionFont
        End Get
        Set(ByVal Value As Font)
            Me._QuestionFont = Value
        End Set
    End Property
    Private _AnswerFont As Font
    Public Property AnswerFont() As Font
        Get
            Return Me._AnswerFont
        End Get
        Set(ByVal Value As Font)
            Me._AnswerFont = Value
        End Set
    End Property

    Private _Fullscreen As Boolean
    Public Property Fullscreen() As Boolean
        Get
            Return Me._Fullscreen
        End Get
        Set(ByVal Value As Boolean)
            Me._Fullscreen = Value
        End Set
    End Property

    ''' <summary>
    ''' Point is a value type, so callers get a copy and changing it does not alter the stored
    ''' location; unset it is (0,0).
    ''' </summary>
    Private _PresentationLoc As Point
    Public Property PresentationLoc() As Point
        Get
            Return Me._PresentationLoc
        End Get
        Set(ByVal Value As Point)
            Me._PresentationLoc = Value
        End Set
    End Property
    ''' <summary>
    ''' None of this class's setters check this flag, so it has no effect on assignments here.
    ''' </summary>
    Public m_bInitializing As Boolean = False
End Class

Public Class TPResponseDeviceSettings

    ''' <summary>
    ''' The argument is the exact property name, so one handler can tell which setting changed; the
    ''' channel indexer never raises it.
    ''' </summary>
    Public Event ResponseDeviceSettingChanged(ByVal SettingName As String)

    Private _ForceChannelChange As Boolean
    Public Property ForceChannelChange() As Boolean
        Get
            Return Me._ForceChannelChange
        End Get
        Set(ByVal Value As Boolean)
            Me._ForceChannelChange = Value
            ' While m_bInitializing is True the value is still stored, only the notification is
            ' skipped; every other notifying setter follows the same pattern.
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("ForceChannelChange")
            End If
        End Set
    End Property
    Private _EnforceParticipantList As Boolean
    Public Property EnforceParticipantList() As Boolean
        Get
            Return Me._EnforceParticipantList
        End Get
        Set(ByVal Value As Boolean)
            Me._EnforceParticipantList = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("EnforceParticipantList")
            End If
        End Set
    End Property
    Private _OverwriteUserInformation As Boolean
    Public Property OverwriteUserInformation() As Boolean
        Get
            Return Me._OverwriteUserInformation
        End Get
        Set(ByVal Value As Boolean)
            Me._OverwriteUserInformation = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("OverwriteUserInformation")
            End If
        End Set
    End Property
    Private _InvalidResponseNotification As Boolean
    Public Property InvalidResponseNotification() As Boolean
        Get
            Return Me._InvalidResponseNotification
        End Get
        Set(ByVal Value As Boolean)
            Me._InvalidResponseNotification = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("InvalidResponseNotification")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Declared with upper bound 9, so it has ten slots, indexes 0 to 9; any other index throws
    ''' IndexOutOfRangeException in both get and set, and unassigned slots return Nothing.
    ''' </summary>
    Private _ResponseCardChannels(9) As String
    Default Public Property Item(ByVal index As Integer) As String
        Get
            Return Me._ResponseCardChannels(index)
        End Get
        Set(ByVal Value As String)
            ' Invalid input is dropped silently and the slot keeps its previous value; for example
            ' "07" is stored as "7", while "83", "0" or "abc" change nothing.
            If IsNumeric(Value) = False Then Return
            ' CInt rounds fractional text to even, so "3.5" becomes "4" and "2.5" becomes "2"
            ' before the range check.
            Dim intValue As Integer = CInt(Value)
            If intValue < 1 OrElse intValue > 82 Then Return
            Me._ResponseCardChannels(index) = CStr(intValue)
        End Set
    End Property
    Private _URL As String
    Public Property URL() As String
        Get
            Return Me._URL
        End Get
        Set(ByVal Value As String)
            Me._URL = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("URL")
            End If
        End Set
    End Property
    Private _Username As String
    Public Property Username() As String
        Get
            Return Me._Username
        End Get
        Set(ByVal Value As String)
            Me._Username = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("Username")
            End If
        End Set
    End Property
    Private _Password As String
    Public Property Password() As String
        Get
            Return Me._Password
        End Get
        Set(ByVal Value As String)
            Me._Password = Value
            If Me.m_bInitializing = False Then
                RaiseEvent ResponseDeviceSettingChanged("Password")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to False, so events fire from construction onward unless a caller sets it first.
    ''' </summary>
    Public m_bInitializing As Boolean = False
End Class
End Namespace
