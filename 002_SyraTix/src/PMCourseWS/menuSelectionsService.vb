Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PMCourseWS

    ''' <summary>
    ''' The menu selections service (RPC/encoded, menuSelections.cfc): the buildings, classes,
    ''' students, tests, grade levels and subjects a signed-in teacher chooses from. Each call
    ''' takes the session token and user id of the sign-in and answers a StructMap.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="menuSelections.cfcSoapBinding", [Namespace]:="http://ws/menuSelections.cfc"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem))>  _
    Public Class menuSelectionsService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' The address is read from the application settings at construction, so another server
        ''' means another setting value, not a code change.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.SyraTix_PMCourseWS_menuSelectionsService
        End Sub

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetBuildings(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetBuildingsReturn")> StructMap
            ' The ids are declared Double, so they go out as encoded doubles. Whole-number ids up
            ' to 2^53 convert without loss. bXML is passed through unchanged, and the one return
            ' part is cast to StructMap.
            Dim results() As Object = Me.Invoke("GetBuildings", New Object() {uSessionToken, iUserId, bXML})
            Return CType(results(0),StructMap)
        End Function

        ''' <summary>
        ''' Classes are narrowed by both a building and a teacher. The teacher id is separate from
        ''' iUserId, which identifies the caller's sign-in.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetBuildingTeacherClasses(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iBuildingId As Double, ByVal iTeacherId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetBuildingTeacherClassesReturn")> StructMap
            ' The argument array order must follow the parameter order, because Invoke pairs the
            ' values with the method's parameters by position.
            Dim results() As Object = Me.Invoke("GetBuildingTeacherClasses", New Object() {uSessionToken, iUserId, iBuildingId, iTeacherId, bXML})
            Return CType(results(0),StructMap)
        End Function

        ''' <summary>
        ''' iClassId picks the single class whose students are answered.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetClassStudents(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iClassId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetClassStudentsReturn")> StructMap
            ' As in every call here, the session token and user id come first. Only the class id
            ' and flag differ from GetClassTests.
            Dim results() As Object = Me.Invoke("GetClassStudents", New Object() {uSessionToken, iUserId, iClassId, bXML})
            Return CType(results(0),StructMap)
        End Function

        ''' <summary>
        ''' The same arguments as GetClassStudents, sent under another operation name, so the two
        ''' differ only on the server side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetClassTests(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iClassId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetClassTestsReturn")> StructMap
            Dim results() As Object = Me.Invoke("GetClassTests", New Object() {uSessionToken, iUserId, iClassId, bXML})
            Return CType(results(0),StructMap)
        End Function

        ''' <summary>sGradeLevelIds is a comma-separated list of grade level ids.</summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetSubjectGradeTests(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iSubjectId As Double, ByVal sGradeLevelIds As String, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetSubjectGradeTestsReturn")> StructMap
            ' The id list goes as a single string. Nothing on this side splits or checks it, so
            ' its format is whatever the caller builds.
            Dim results() As Object = Me.Invoke("GetSubjectGradeTests", New Object() {uSessionToken, iUserId, iSubjectId, sGradeLevelIds, bXML})
            Return CType(results(0),StructMap)
        End Function

        ''' <summary>
        ''' Grade levels need no selection beyond the sign-in, like GetBuildings and
        ''' GetCourseSubjects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetGradeLevels(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetGradeLevelsReturn")> StructMap
            ' The answer is a StructMap of grade levels; its ids can be joined with commas to
            ' build GetSubjectGradeTests' sGradeLevelIds.
            Dim results() As Object = Me.Invoke("GetGradeLevels", New Object() {uSessionToken, iUserId, bXML})
            Return CType(results(0),StructMap)
        End Function

        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/menuSelections.cfc")>  _
        Public Function GetCourseSubjects(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetCourseSubjectsReturn")> StructMap
            ' The subjects answered here supply the iSubjectId that GetSubjectGradeTests takes.
            Dim results() As Object = Me.Invoke("GetCourseSubjects", New Object() {uSessionToken, iUserId, bXML})
            Return CType(results(0),StructMap)
        End Function
    End Class

End Namespace
