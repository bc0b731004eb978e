' Calls a remote SOAP service that returns a user's functional capabilities and alternate login
' and logout URLs, and defines the data and event-argument types those calls hand back. Each
' operation has a blocking form, which calls Invoke and casts the first element of the returned
' array. Each also has an asynchronous form, which calls InvokeAsync with a cached callback; that
' callback wraps the completion data in a typed event-args object and raises the matching
' Completed event. The client keeps a flag recording whether UseDefaultCredentials was chosen on
' purpose. The constructor and the Url setter read that flag, so credentials switched on
' automatically for a localhost endpoint are switched off again when the URL moves elsewhere. A
' roster event-args class in the other namespace follows the same pattern.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SakaiCourseWS
    
    '''<remarks/>
    Public Delegate Sub getClassRosterCompletedEventHandler(ByVal sender As Object, ByVal e As getClassRosterCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getClassRosterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values from the finished call; only element 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds it; the base stores the error, cancellation
        ''' flag and user state that Result checks before returning anything.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As courseParticipantDto()
            Get
                ' Throws when the call failed or was cancelled, so a handler reading Result
                ' without first checking Error or Cancelled gets an exception here instead of a
                ' value.
                Me.RaiseExceptionIfNecessary
                ' The wrapped response carries one return value, at index 0, cast to the
                ' participant array type.
                Return CType(Me.results(0),courseParticipantDto())
            End Get
        End Property
    End Class
End Namespace

Namespace SakaiFunctionalCapabilitiesWS
    
    ''' <summary>
    ''' The binding name and namespace given here select which WSDL binding and XML namespace the
    ''' SOAP messages use.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FunctionalCapabilityWSPortBinding", [Namespace]:="http://ws.pridaria.garbeno.com/functions")>  _
    Public Class FunctionalCapabilityService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback delegates like this one are created on the first async call of their operation
        ''' and reused for every later call.
        ''' </summary>
        Private getFunctionalCapabilitiesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAlternateLoginUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAlternateLogoutUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor turned default credentials on by itself for a local URL;
        ''' any caller assignment, or a non-local URL at construction, sets it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter; the base URL is still unset, so the local-URL
            ' check on the old value returns false and no credential change happens here.
            Me.Url = Global.SyraTix.My.MySettings.Default.SyraTix_SakaiFunctionalCapabilitiesWS_FunctionalCapabilityService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other URL the current credential setting counts as deliberate, so later
                ' Url changes will not touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are dropped only when all three hold: old URL local, setting not
                ' explicit, new URL not local. Moving from localhost:8080 to a remote host clears
                ' them. Moving from one localhost port to another keeps them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned after the check because the check needs the old base URL.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment, true or false, marks the choice explicit and stops the
        ''' Url setter from overriding it later.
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
        
        '''<remarks/>
        Public Event getFunctionalCapabilitiesCompleted As getFunctionalCapabilitiesCompletedEventHandler
        
        '''<remarks/>
        Public Event getAlternateLoginUrlCompleted As getAlternateLoginUrlCompletedEventHandler
        
        '''<remarks/>
        Public Event getAlternateLogoutUrlCompleted As getAlternateLogoutUrlCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/functions", ResponseNamespace:="http://ws.pridaria.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFunctionalCapabilities(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> functionalCapabilityDto()
            ' Sends both strings as unqualified child elements of a wrapper element, blocks until
            ' the response arrives, and surfaces a SOAP fault as an exception; index 0 holds the
            ' deserialized "return" element.
            Dim results() As Object = Me.Invoke("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword})
            Return CType(results(0),functionalCapabilityDto())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            ' Passes Nothing as the user state, which is also what CancelAsync would need to
            ' target this call.
            Me.getFunctionalCapabilitiesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            If (Me.getFunctionalCapabilitiesOperationCompleted Is Nothing) Then
                Me.getFunctionalCapabilitiesOperationCompleted = AddressOf Me.OngetFunctionalCapabilitiesOperationCompleted
            End If
            ' The user state comes back unchanged in the event args and is the key CancelAsync
            ' uses to find this pending call.
            Me.InvokeAsync("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword}, Me.getFunctionalCapabilitiesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs that InvokeAsync produces when the call ends,
        ''' whether by success, error or cancellation.
        ''' </summary>
        Private Sub OngetFunctionalCapabilitiesOperationCompleted(ByVal arg As Object)
            ' The Event suffix names the backing delegate VB creates for the event; with no
            ' handler attached the outcome is discarded, errors included.
            If (Not (Me.getFunctionalCapabilitiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and cancellation are passed through unchecked; they only throw when the
                ' handler reads Result.
                RaiseEvent getFunctionalCapabilitiesCompleted(Me, New getFunctionalCapabilitiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/functions", ResponseNamespace:="http://ws.pridaria.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAlternateLoginUrl() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' New Object(-1) {} is a zero-length array, because this operation takes no
            ' parameters.
            Dim results() As Object = Me.Invoke("getAlternateLoginUrl", New Object(-1) {})
            ' The single string return value sits at index 0.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAlternateLoginUrlAsync()
            Me.getAlternateLoginUrlAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAlternateLoginUrlAsync(ByVal userState As Object)
            If (Me.getAlternateLoginUrlOperationCompleted Is Nothing) Then
                Me.getAlternateLoginUrlOperationCompleted = AddressOf Me.OngetAlternateLoginUrlOperationCompleted
            End If
            ' Same pattern as the capabilities call: lazy callback, empty argument array, user
            ' state passed through.
            Me.InvokeAsync("getAlternateLoginUrl", New Object(-1) {}, Me.getAlternateLoginUrlOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Unpacks the completion data into typed event args and raises the login-URL event only if
        ''' a handler is attached.
        ''' </summary>
        Private Sub OngetAlternateLoginUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAlternateLoginUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAlternateLoginUrlCompleted(Me, New getAlternateLoginUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/functions", ResponseNamespace:="http://ws.pridaria.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAlternateLogoutUrl() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Parameterless like the login-URL call; only the operation name differs.
            Dim results() As Object = Me.Invoke("getAlternateLogoutUrl", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAlternateLogoutUrlAsync()
            Me.getAlternateLogoutUrlAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAlternateLogoutUrlAsync(ByVal userState As Object)
            If (Me.getAlternateLogoutUrlOperationCompleted Is Nothing) Then
                Me.getAlternateLogoutUrlOperationCompleted = AddressOf Me.OngetAlternateLogoutUrlOperationCompleted
            End If
            ' Completion flows through the cached callback below, keyed by userState.
            Me.InvokeAsync("getAlternateLogoutUrl", New Object(-1) {}, Me.getAlternateLogoutUrlOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises the logout-URL event only when a handler is attached; otherwise the outcome,
        ''' including any error, is dropped.
        ''' </summary>
        Private Sub OngetAlternateLogoutUrlOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAlternateLogoutUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAlternateLogoutUrlCompleted(Me, New getAlternateLogoutUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base, which cancels the pending async call registered under the same
            ' userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as a local endpoint only when its host is localhost in any letter case and
        ''' its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing or empty URL counts as not local, which is why the first Url assignment
            ' from the constructor never resets credentials.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed string, and that
            ' exception reaches whoever called the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' The XML serializer fills one capability record from response elements in the service
    ''' namespace; it holds a description, a name and a permission list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/functions")>  _
    Public Class functionalCapabilityDto
        
        Private descriptionField As String
        
        Private nameField As String
        
        ''' <summary>
        ''' Each permission is serialized as its own repeated "permissions" element, and IsNullable
        ''' lets an element be sent as nil.
        ''' </summary>
        Private permissionsField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("permissions", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property permissions() As String()
            Get
                Return Me.permissionsField
            End Get
            Set
                Me.permissionsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub getFunctionalCapabilitiesCompletedEventHandler(ByVal sender As Object, ByVal e As getFunctionalCapabilitiesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getFunctionalCapabilitiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the response values; element 0 is the capability array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Built only by the client's completion callback, from the InvokeCompletedEventArgs of the
        ''' finished call.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As functionalCapabilityDto()
            Get
                ' Throws for a failed or cancelled call before the cast is attempted.
                Me.RaiseExceptionIfNecessary
                ' A successful response yields the capability array at index 0.
                Return CType(Me.results(0),functionalCapabilityDto())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub getAlternateLoginUrlCompletedEventHandler(ByVal sender As Object, ByVal e As getAlternateLoginUrlCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAlternateLoginUrlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for the login-URL call; the URL string is element 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' A failed or cancelled call throws here, so check Error and Cancelled first to
                ' avoid it.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub getAlternateLogoutUrlCompletedEventHandler(ByVal sender As Object, ByVal e As getAlternateLogoutUrlCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAlternateLogoutUrlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Response values for the logout-URL call; the URL string is element 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the other results: failure or cancellation throws before the
                ' string is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
