Option Strict On
Option Explicit On


Namespace My
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region

    Public Shared ReadOnly Property [Default]() As MySettings
        Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://poll.example/webpadhost.asmx")> _
    Public ReadOnly Property SyraTix_RWWHostService_WebPadHost() As String
        Get
            Return CType(Me("SyraTix_RWWHostService_WebPadHost"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://student.example/download.asmx")> _
    Public ReadOnly Property SyraTix_TTRosterWS_Download() As String
        Get
            Return CType(Me("SyraTix_TTRosterWS_Download"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://apidemo.performancematters.com:8080/ws/ws/login.cfc")> _
    Public ReadOnly Property SyraTix_PMLoginWS_loginService() As String
        Get
            Return CType(Me("SyraTix_PMLoginWS_loginService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://apidemo.performancematters.com:8080/ws/ws/menuSelections.cfc")> _
    Public ReadOnly Property SyraTix_PMCourseWS_menuSelectionsService() As String
        Get
            Return CType(Me("SyraTix_PMCourseWS_menuSelectionsService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://apidemo.performancematters.com:8080/ws/ws/tests.cfc")> _
    Public ReadOnly Property SyraTix_PMGradeWS_testResultsAddEditService() As String
        Get
            Return CType(Me("SyraTix_PMGradeWS_testResultsAddEditService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://apidemo.performancematters.com:8080/ws/ws/tests.cfc")> _
    Public ReadOnly Property SyraTix_PMGradeWS_testsService() As String
        Get
            Return CType(Me("SyraTix_PMGradeWS_testsService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://sakai.example:80/turningtool-tool/ws/courses")> _
    Public ReadOnly Property SyraTix_SakaiCourseWS_CoursesService() As String
        Get
            Return CType(Me("SyraTix_SakaiCourseWS_CoursesService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://sakai.example:80/turningtool-tool/ws/functions")> _
    Public ReadOnly Property SyraTix_SakaiFunctionalCapabilitiesWS_FunctionalCapabilityService() As String
        Get
            Return CType(Me("SyraTix_SakaiFunctionalCapabilitiesWS_FunctionalCapabilityService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://sakai.example:80/turningtool-tool/ws/grades")> _
    Public ReadOnly Property SyraTix_SakaiGradeWS_GradesService() As String
        Get
            Return CType(Me("SyraTix_SakaiGradeWS_GradesService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://standards.example/standardsdownload.asmx")> _
    Public ReadOnly Property SyraTix_WSStandards_StandardsDownload() As String
        Get
            Return CType(Me("SyraTix_WSStandards_StandardsDownload"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/mod/garbeno/soap/gradesService.php")> _
    Public ReadOnly Property SyraTix_MoodleGradeWS_GradesService() As String
        Get
            Return CType(Me("SyraTix_MoodleGradeWS_GradesService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/mod/garbeno/soap/functionalC" & _
        "apabilityService.php")> _
    Public ReadOnly Property SyraTix_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService() As String
        Get
            Return CType(Me("SyraTix_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService"), String)
        End Get
    End Property

    <Global.System.Configuration.ApplicationScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl), _
     Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/mod/garbeno/soap/coursesService.ph" & _
        "p")> _
    Public ReadOnly Property SyraTix_MoodleCourseWS_CoursesService() As String
        Get
            Return CType(Me("SyraTix_MoodleCourseWS_CoursesService"), String)
        End Get
    End Property
End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.SyraTix.My.MySettings
            Get
                Return Global.SyraTix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
