' Client-side SOAP proxy for a remote course web service, plus the data types its replies are read
' into. CoursesService is the proxy: getTaughtCourses and getClassRoster each send credentials,
' and for the roster a site id, and read back an array of courseSiteView or courseParticipantDto.
' Each operation can be called synchronously, or asynchronously through an ...Async method that
' reports completion by raising the matching ...Completed event. The Url and UseDefaultCredentials
' overrides share one flag, so credentials turned on automatically for a localhost address are
' turned off again when the proxy is pointed elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SakaiCourseWS

    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CoursesWSPortBinding", [Namespace]:="http://ws.turningtool.garbeno.com/courses")>  _
    Public Class CoursesService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callback for getTaughtCourses. It is created on the first asynchronous call
        ''' and reused by later calls.
        ''' </summary>
        Private getTaughtCoursesOperationCompleted As System.Threading.SendOrPostCallback

        Private getClassRosterOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while the constructor's own choice of default credentials for a localhost URL
        ''' is in force. Any assignment to UseDefaultCredentials sets it to true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Takes the endpoint from application settings. A localhost URL on port 1024 or above
        ''' turns on default credentials without marking them as set explicitly, so the Url setter
        ''' may undo it later.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.SyraTix_SakaiCourseWS_CoursesService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Switching from a local URL to a non-local one turns default credentials off, but only if
        ''' nobody set them explicitly. For example, moving from localhost on port 8080 to another
        ''' host resets UseDefaultCredentials to false before the new URL is stored.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment here marks the value as explicit, so later Url changes leave it as set.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised only when a getTaughtCoursesAsync call completes. Synchronous calls never raise
        ''' it.
        ''' </summary>
        Public Event getTaughtCoursesCompleted As getTaughtCoursesCompletedEventHandler

        Public Event getClassRosterCompleted As getClassRosterCompletedEventHandler

        ''' <summary>
        ''' Blocking call. Invoke sends the two arguments in this order as unqualified elements of a
        ''' wrapped literal request. The first entry of the reply is the array of course sites. A
        ''' SOAP fault or transport failure surfaces as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/courses", ResponseNamespace:="http://ws.turningtool.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getTaughtCourses(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseSiteView()
            Dim results() As Object = Me.Invoke("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword})
            Return CType(results(0),courseSiteView())
        End Function

        Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            Me.getTaughtCoursesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the request without blocking. userState is handed back in the completion event
        ''' and is the key CancelAsync uses to cancel this call, so concurrent calls need distinct
        ''' values.
        ''' </summary>
        Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            If (Me.getTaughtCoursesOperationCompleted Is Nothing) Then
                Me.getTaughtCoursesOperationCompleted = AddressOf Me.OngetTaughtCoursesOperationCompleted
            End If
            Me.InvokeAsync("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword}, Me.getTaughtCoursesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs when the asynchronous call ends, whether it succeeded, failed or was cancelled. If
        ''' no handler is attached the outcome is discarded. An error is not thrown here; it travels
        ''' inside the event args.
        ''' </summary>
        Private Sub OngetTaughtCoursesOperationCompleted(ByVal arg As Object)
            If (Not (Me.getTaughtCoursesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getTaughtCoursesCompleted(Me, New getTaughtCoursesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same request pattern as getTaughtCourses, with siteId sent as the third element. The
        ''' reply's first entry is the roster array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/courses", ResponseNamespace:="http://ws.turningtool.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getClassRoster(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseParticipantDto()
            Dim results() As Object = Me.Invoke("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId})
            Return CType(results(0),courseParticipantDto())
        End Function

        Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String)
            Me.getClassRosterAsync(encryptedUserId, encryptedPassword, siteId, Nothing)
        End Sub

        ''' <summary>
        ''' The completion delegate is created lazily as for getTaughtCoursesAsync. userState plays
        ''' the same role in the event and in CancelAsync.
        ''' </summary>
        Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal userState As Object)
            If (Me.getClassRosterOperationCompleted Is Nothing) Then
                Me.getClassRosterOperationCompleted = AddressOf Me.OngetClassRosterOperationCompleted
            End If
            Me.InvokeAsync("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId}, Me.getClassRosterOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Unwraps the framework's InvokeCompletedEventArgs into getClassRosterCompletedEventArgs,
        ''' passing results, error, cancel flag and user state. Nothing happens when no handler is
        ''' attached.
        ''' </summary>
        Private Sub OngetClassRosterOperationCompleted(ByVal arg As Object)
            If (Not (Me.getClassRosterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getClassRosterCompleted(Me, New getClassRosterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Passes straight to the base class. Only a pending call started with the same userState
        ''' is affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' One course site in a getTaughtCourses reply. Each property maps to an unqualified child
    ''' element of the same name; elements missing from the reply leave the property as Nothing.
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

        ''' <summary>
        ''' Brackets let the keyword type serve as the property name, so the XML element is still
        ''' named type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property [type]() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One participant in a getClassRoster reply, filled from unqualified child elements named like
    ''' its properties. All values stay strings exactly as sent.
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
    ''' Event data for a finished getTaughtCoursesAsync call. Error, Cancelled and UserState come
    ''' from the base class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getTaughtCoursesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw reply entries from the completed call. Only the first entry is read.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend so that only code in this assembly, such as the proxy's completion handler,
        ''' builds these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As courseSiteView()
            Get
                ' Throws if the call failed or was cancelled, so reading Result then raises an
                ' exception instead of returning Nothing. Check Error and Cancelled first to avoid
                ' it.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),courseSiteView())
            End Get
        End Property
    End Class

End Namespace
