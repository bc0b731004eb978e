Namespace LMS.API

    ''' <summary>
    ''' The management system to talk to and the login for it. Name picks the adapter in
    ''' Config.Registry; URL is the server root the adapter builds its service address from.
    ''' </summary>
    Public Interface ILMSDescriptor
        Property URL() As String
        Property UserName() As String
        Property Password() As String
        Property Name() As String
    End Interface

    Public Interface ILMSInstitution
        Property Id() As String
        Property Name() As String
    End Interface

    Public Interface ILMSCourse
        Property Id() As String
        Property Name() As String
    End Interface

    Public Interface ILMSStudent
        Property FirstName() As String
        Property LastName() As String
        Property DeviceId() As String
        Property Id() As String
        Property Score() As String
    End Interface

    Public Interface ILMSReportDescriptor
        Property EmailFrom() As String
        Property EmailHeader() As String
        Property EmailFooter() As String
    End Interface

    Public Interface ILMSGradebookDescriptor
        Property EntryName() As String
        Property MaximumValue() As String
        Property EntryID() As String
    End Interface

    ''' <summary>
    ''' What the wizard asks of each management system: log in, list institutions and courses,
    ''' fetch a course roster as a participant list, and send a session's grades.
    ''' </summary>
    Public Interface ILMSServiceAdapter
        Function getLoginURL(ByVal lmsType As ILMSDescriptor) As String
        Function getLogoutURL(ByVal lmsType As ILMSDescriptor) As String
        Function getInstitutions(ByVal lmsType As ILMSDescriptor) As List(Of ILMSInstitution)
        Function connect(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As Boolean
        Function getCourses(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution) As List(Of ILMSCourse)
        Function getGradebookDescriptors(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution, ByVal course As ILMSCourse) As List(Of ILMSGradebookDescriptor)
        Function getParticipantList(ByVal lmsType As ILMSDescriptor, ByVal institution As ILMSInstitution, ByVal course As ILMSCourse) As TPSessionLibrary.TPParticipantList
        Function addGrades(ByVal lmsType As ILMSDescriptor, ByVal lmsInstitution As ILMSInstitution, ByVal lmsCourse As ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal gradebookInfo As LMSGradebookDescriptor, ByVal overrideExisting As Boolean, ByVal ignoreNonResponders As Boolean) As Object
        Function updateGrades(ByVal lmsType As ILMSDescriptor, ByVal lmsInstitution As ILMSInstitution, ByVal lmsCourse As ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal gradebookInfo As ILMSGradebookDescriptor, ByVal ignoreNonResponders As Boolean) As Object
        Function emailGrades(ByVal lmsType As ILMSDescriptor, ByVal lmsInstitution As ILMSInstitution, ByVal lmsCourse As ILMSCourse, ByVal session As TPSessionLibrary.TPSession, ByVal reportInfo As ILMSReportDescriptor, ByVal ignoreNonResponders As Boolean) As Object
    End Interface

    ''' <summary>
    ''' A gradebook column: its header, the maximum score and, for an existing column, its id.
    ''' </summary>
    Public Class LMSGradebookDescriptor
        Implements ILMSGradebookDescriptor

        Private sName As String
        Private sMax As String
        Private sId As String

        Public Sub New(ByVal name As String, ByVal max As String, ByVal id As String)
            sName = name
            sMax = max
            sId = id
        End Sub

        Public Property EntryName() As String Implements ILMSGradebookDescriptor.EntryName
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                sName = value
            End Set
        End Property

        Public Property MaximumValue() As String Implements ILMSGradebookDescriptor.MaximumValue
            Get
                Return sMax
            End Get
            Set(ByVal value As String)
                sMax = value
            End Set
        End Property

        Public Property EntryID() As String Implements ILMSGradebookDescriptor.EntryID
            Get
                Return sId
            End Get
            Set(ByVal value As String)
                sId = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' What went wrong talking to a management system; ErrorType tells the wizard which step
    ''' failed.
    ''' </summary>
    Public Class LMSException
        Inherits Exception

        Public Enum Type
            LMSGeneral
            LMSLoginError
            LMSGradebookError
            LMSEmailError
            LMSInstitutionNotFound
            LMSRequiresSSOLogin
        End Enum

        Private eType As Type

        Public Sub New(ByVal errorType As Type)
            MyBase.New(errorType.ToString())
            eType = errorType
        End Sub

        Public Sub New(ByVal msg As String, ByVal errorType As Type)
            MyBase.New(msg)
            eType = errorType
        End Sub

        Public Sub New(ByVal msg As String, ByVal ex As Exception, ByVal errorType As Type)
            MyBase.New(msg, ex)
            eType = errorType
        End Sub

        Public ReadOnly Property ErrorType() As Type
            Get
                Return eType
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The LMS texts of TPLanguage.LMSLanguage, with {1} to {3} filled from a, b and c.
    ''' </summary>
    Public Class Messages
        Public Shared Function getMessage(ByVal key As String, Optional ByVal a As String = Nothing, Optional ByVal b As String = Nothing, Optional ByVal c As String = Nothing) As String
            Return Globalization.TPLanguage.DISPLAYTEXT(key, a, b, c)
        End Function
    End Class

End Namespace
