' Holds the connection settings for a learning management system: which system (Blackboard or
' WebCT6), the server name, institution, username, and whether that information is saved. Every
' property passes straight through to its field with no validation or side effects. The fields are
' also Public, so code can bypass the properties entirely.
Namespace TPSettings
Public Class TPIntegrations
    Inherits Object

#Region "Variables"
    Public Enum TPMgmtSystem
        Blackboard = 0
        WebCT6 = 1
    End Enum

    ''' <summary>
    ''' An enum field starts at 0, so Blackboard is the system until another value is set.
    ''' </summary>
    Public _ManagementSystem As TPMgmtSystem
    ''' <summary>
    ''' The string fields start as Nothing until assigned.
    ''' </summary>
    Public _ServerName As String
    Public _Institution As String
    Public _Username As String
    Public _SaveLMSInfo As Boolean
#End Region


#Region "Properties"
    Public Property ManagementSystem() As TPMgmtSystem
        Get
            Return _ManagementSystem
        End Get
        Set(ByVal Value As TPMgmtSystem)
            _ManagementSystem = Value
        End Set
    End Property
    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal Value As String)
            _ServerName = Value
        End Set
    End Property
    Public Property Institution() As String
        Get
            Return _Institution
        End Get
        Set(ByVal Value As String)
            _Institution = Value
        End Set
    End Property
    Public Property Username() As String
        Get
            Return _Username
        End Get
        Set(ByVal Value As String)
            _Username = Value
        End Set
    End Property
    Public Property SaveLMSInfo() As Boolean
        Get
            Return _SaveLMSInfo
        End Get
        Set(ByVal Value As Boolean)
            _SaveLMSInfo = Value
        End Set
    End Property
#End Region

    Public m_bInitializing As Boolean = False

End Class
End Namespace
