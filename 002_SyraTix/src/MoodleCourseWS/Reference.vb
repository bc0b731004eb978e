' Client proxy for a SOAP course service over HTTP. CoursesService exposes two operations, one
' returning the courses a user teaches and one returning a site's participant roster. Each can be
' called synchronously through Invoke or asynchronously through InvokeAsync. An async call
' finishes in a private callback that wraps the base completion data in a per-operation event args
' class, whose Result casts the first result element to a courseSiteView or courseParticipantDto
' array. The Url and UseDefaultCredentials overrides share a flag, so default credentials turned
' on automatically for a localhost endpoint are turned off again when the address moves elsewhere,
' unless the caller chose them.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MoodleCourseWS
    
    ''' <summary>
    ''' Each method names its SOAP operation as a string passed to Invoke or InvokeAsync, so that
    ''' string, not the method name, decides what is sent on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CoursesWSPortBinding", [Namespace]:="http://ws.turningtool.garbeno.com/courses")>  _
    Public Class CoursesService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Built lazily by the first getTaughtCoursesAsync call and reused by every later one;
        ''' InvokeAsync calls it when the request finishes.
        ''' </summary>
        Private getTaughtCoursesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy, reused callback for getClassRosterAsync.
        ''' </summary>
        Private getClassRosterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once anything assigns UseDefaultCredentials, or when the constructor's endpoint is
        ''' not a local one; the Url setter only clears default credentials while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint address comes from application settings and is assigned through the
            ' shadowing Url property below.
            Me.Url = My.MySettings.Default.SyraTix_MoodleCourseWS_CoursesService
            ' For a localhost endpoint on port 1024 or above, the current user's default
            ' credentials are switched on, but the choice is recorded as not explicit so that a
            ' later move to a non-local Url can undo it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above, because the UseDefaultCredentials setter
                ' has just set this flag to True.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' In this branch the flag stays True for the life of the instance, so the Url
                ' setter never changes credentials here.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than overrides, so the credential reset only runs when Url is set through
        ''' a CoursesService reference; a base-typed reference sets the address directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The check reads the old address before it is replaced. For example, going from
                ' localhost on port 8080 to a remote host turns default credentials off, while
                ' going to localhost on port 9090 keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, including the constructor's, marks the choice as explicit, which
                ' stops the Url setter from overriding it afterwards.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from the async completion callback, and only for calls started with
        ''' getTaughtCoursesAsync.
        ''' </summary>
        Public Event getTaughtCoursesCompleted As getTaughtCoursesCompletedEventHandler
        
        Public Event getClassRosterCompleted As getClassRosterCompletedEventHandler
        
        ''' <summary>
        ''' Blocks until the response arrives. The argument array must follow the operation's
        ''' wrapped parameter order, and results(0) holds the "return" elements deserialized as a
        ''' courseSiteView array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/courses", ResponseNamespace:="http://ws.turningtool.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTaughtCourses(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseSiteView()
            Dim results() As Object = Me.Invoke("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword})
            Return CType(results(0),courseSiteView())
        End Function
        
        ''' <summary>
        ''' Starts the call with Nothing as its user state.
        ''' </summary>
        Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            Me.getTaughtCoursesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub
        
        Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            ' The delegate is created once per instance rather than once per call.
            If (Me.getTaughtCoursesOperationCompleted Is Nothing) Then
                Me.getTaughtCoursesOperationCompleted = AddressOf Me.OngetTaughtCoursesOperationCompleted
            End If
            ' Returns at once; the result or error arrives later through
            ' OngetTaughtCoursesOperationCompleted.
            Me.InvokeAsync("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword}, Me.getTaughtCoursesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetTaughtCoursesOperationCompleted(ByVal arg As Object)
            ' getTaughtCoursesCompletedEvent is the hidden backing field Visual Basic creates for
            ' the event; with no handler attached, the finished call's result is simply dropped.
            If (Not (Me.getTaughtCoursesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged; a failure is
                ' only thrown when a handler reads Result.
                RaiseEvent getTaughtCoursesCompleted(Me, New getTaughtCoursesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as getTaughtCourses, with siteId as the third wrapped parameter and
        ''' results(0) cast to a courseParticipantDto array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/courses", ResponseNamespace:="http://ws.turningtool.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getClassRoster(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseParticipantDto()
            Dim results() As Object = Me.Invoke("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId})
            Return CType(results(0),courseParticipantDto())
        End Function
        
        Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String)
            Me.getClassRosterAsync(encryptedUserId, encryptedPassword, siteId, Nothing)
        End Sub
        
        Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal userState As Object)
            If (Me.getClassRosterOperationCompleted Is Nothing) Then
                Me.getClassRosterOperationCompleted = AddressOf Me.OngetClassRosterOperationCompleted
            End If
            ' Returns at once; completion goes through OngetClassRosterOperationCompleted.
            Me.InvokeAsync("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId}, Me.getClassRosterOperationCompleted, userState)
        End Sub
        
        Private Sub OngetClassRosterOperationCompleted(ByVal arg As Object)
            ' Checks the hidden event field as above, so nothing is built or raised without a
            ' subscriber.
            If (Not (Me.getClassRosterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getClassRosterCompleted(Me, New getClassRosterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with the same userState object; its completion
        ''' event then reports Cancelled, and reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A non-empty string that is not an absolute URI makes the Uri constructor throw, and
            ' that exception propagates out of the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Holds one course site returned by getTaughtCourses. XmlSerializer fills each property from
    ''' an unqualified child element of the same name, and any element missing from the response
    ''' leaves its property Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/courses")>  _
    Public Class courseSiteView
        
        Private idField As String
        
        Private providerGroupIdField As String
        
        Private referenceField As String
        
        Private titleField As String
        
        Private typeField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property providerGroupId() As String
            Get
                Return Me.providerGroupIdField
            End Get
            Set
                Me.providerGroupIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property reference() As String
            Get
                Return Me.referenceField
            End Get
            Set
                Me.referenceField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property title() As String
            Get
                Return Me.titleField
            End Get
            Set
                Me.titleField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds one participant returned by getClassRoster, filled by XmlSerializer from unqualified
    ''' child elements in the same way as courseSiteView.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/courses")>  _
    Public Class courseParticipantDto
        
        Private deviceIdField As String
        
        Private emailField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Private loginIdField As String
        
        Private userIdField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property deviceId() As String
            Get
                Return Me.deviceIdField
            End Get
            Set
                Me.deviceIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property email() As String
            Get
                Return Me.emailField
            End Get
            Set
                Me.emailField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property firstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property lastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property loginId() As String
            Get
                Return Me.loginIdField
            End Get
            Set
                Me.loginIdField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property userId() As String
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub getTaughtCoursesCompletedEventHandler(ByVal sender As Object, ByVal e As getTaughtCoursesCompletedEventArgs)
    
    ''' <summary>
    ''' Carries one finished getTaughtCourses call; results is the raw object array from
    ''' InvokeCompletedEventArgs and is read only through Result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTaughtCoursesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As courseSiteView()
            Get
                ' Throws if the call failed or was cancelled, so handlers should check Error and
                ' Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),courseSiteView())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub getClassRosterCompletedEventHandler(ByVal sender As Object, ByVal e As getClassRosterCompletedEventArgs)
    
    ''' <summary>
    ''' Carries one finished getClassRoster call, with the same raw-array storage as the courses
    ''' variant.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getClassRosterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As courseParticipantDto()
            Get
                ' Throws for a failed or cancelled call before casting the first element.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),courseParticipantDto())
            End Get
        End Property
    End Class
End Namespace
