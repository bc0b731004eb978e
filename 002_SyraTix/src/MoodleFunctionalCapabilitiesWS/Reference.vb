Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MoodleFunctionalCapabilitiesWS
    
    ''' <summary>
    ''' Client for the functional capabilities endpoint. It follows the same Url and credential
    ''' rules as CoursesService. The method name must match the operation name passed to Invoke.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FunctionalCapabilityWSPortBinding", [Namespace]:="http://ws.turningtool.garbeno.com/functions")>  _
    Public Class FunctionalCapabilityService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback created on the first asynchronous call and reused by every later one, so each
        ''' call routes its completion through OngetFunctionalCapabilitiesOperationCompleted.
        ''' </summary>
        Private getFunctionalCapabilitiesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' When True, the Url setter never touches the credentials. It becomes True when a caller
        ''' sets UseDefaultCredentials or when the configured Url is not local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This assignment runs the shadowed setter. MyBase.Url has not been set yet, so its
            ' local test sees Nothing, returns False, and changes no credentials.
            Me.Url = My.MySettings.Default.SyraTix_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService
            ' Only a local host address on port 1024 or above starts with default credentials.
            ' Setting them through the property and then clearing the flag keeps them undoable by
            ' a later remote Url.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Starting from a non-local Url counts as an explicit choice. Any later change of
                ' Url therefore keeps whatever UseDefaultCredentials holds.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Because this property is declared Shadows, the credential logic runs only when code goes
        ''' through a FunctionalCapabilityService reference. Assigning through a
        ''' SoapHttpClientProtocol reference sets the base Url directly.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Credentials are dropped only on a move from a local host address to a non-local
                ' one that nobody overrode.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' For example, a client built with a localhost address on port 8080 that is
                    ' then pointed at a remote host loses its default credentials. Writing MyBase
                    ' here leaves the flag False, so a later move back to localhost does not
                    ' restore them.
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
                ' The flag is set even when the value is unchanged. After any assignment here, the
                ' Url setter leaves the credentials alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only through the callback passed to InvokeAsync, once for each asynchronous call
        ''' that has a handler attached.
        ''' </summary>
        Public Event getFunctionalCapabilitiesCompleted As getFunctionalCapabilitiesCompletedEventHandler
        
        ''' <summary>
        ''' Wrapped literal style: the request element is named after the operation in the service
        ''' namespace, and both parameters are unqualified child elements. The SOAPAction is empty.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.turningtool.garbeno.com/functions", ResponseNamespace:="http://ws.turningtool.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFunctionalCapabilities(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> functionalCapabilityDto()
            ' The two arguments go by position; element 0 holds the "return" array.
            Dim results() As Object = Me.Invoke("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword})
            ' The return values are declared as repeated "return" elements and arrive as an array
            ' of functionalCapabilityDto.
            Return CType(results(0),functionalCapabilityDto())
        End Function
        
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            ' Passes Nothing as userState, so the completed event's UserState is Nothing for calls
            ' started this way.
            Me.getFunctionalCapabilitiesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub
        
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            If (Me.getFunctionalCapabilitiesOperationCompleted Is Nothing) Then
                ' The handler is bound once and then cached in the field, so repeated calls do not
                ' create new delegates.
                Me.getFunctionalCapabilitiesOperationCompleted = AddressOf Me.OngetFunctionalCapabilitiesOperationCompleted
            End If
            ' Returns at once. The outcome, including any error or cancellation, reaches
            ' OngetFunctionalCapabilitiesOperationCompleted as an InvokeCompletedEventArgs.
            Me.InvokeAsync("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword}, Me.getFunctionalCapabilitiesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetFunctionalCapabilitiesOperationCompleted(ByVal arg As Object)
            ' Without a handler the result and any error are discarded.
            If (Not (Me.getFunctionalCapabilitiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw result array is passed on without being decoded. It is cast to the DTO
                ' array only when a handler reads Result.
                RaiseEvent getFunctionalCapabilitiesCompleted(Me, New getFunctionalCapabilitiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call that was started with the same userState
            ' object.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Same test as in CoursesService: host "localhost" in any case and port of at least 1024.
        ''' Relative addresses throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' A Nothing Url, or the empty-string instance, counts as not local and is never
                ' parsed.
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
    ''' Data object that XmlSerializer fills from each "return" element. Its three properties map to
    ''' unqualified child elements in the service namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.turningtool.garbeno.com/functions")>  _
    Public Class functionalCapabilityDto
        
        Private descriptionField As String
        
        Private nameField As String
        
        Private permissionsField() As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Each permission arrives as a separate sibling "permissions" element with no wrapper. A
        ''' nil element becomes a Nothing entry, so callers must allow for Nothing items.
        ''' </summary>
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getFunctionalCapabilitiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the values array from the completed call. Element 0 is the DTO array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Declared Friend so that only code in this assembly, such as the completion callback, can
        ''' build these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As functionalCapabilityDto()
            Get
                ' Throws if the call failed or was cancelled; check Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' The same element 0 and cast as the synchronous method, so both paths yield the
                ' same array type.
                Return CType(Me.results(0),functionalCapabilityDto())
            End Get
        End Property
    End Class
End Namespace
