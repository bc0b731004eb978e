' A SOAP client for a remote login service with three RPC-style operations: echoing a string,
' authenticating a user, and removing a session. Each operation has a blocking form that calls
' Invoke and casts the first result element. It also has an async pair that calls InvokeAsync with
' a callback created on first use; that callback wraps the completion data in operation-specific
' event args and raises the matching event. Authentication and session removal return a StructMap,
' which is an array of key/value StructMapItem entries. The class records whether
' UseDefaultCredentials came from a caller, so a later Url change resets credentials only when
' they were switched on automatically.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PMLoginWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="login.cfcSoapBinding", [Namespace]:="http://ws/login.cfc"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem))>  _
    Public Class loginService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' These completion callbacks stay Nothing until the first async call of their operation.
        ''' That call creates the callback, and later calls reuse it.
        ''' </summary>
        Private EchoStringOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAuthenticationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetRemoveSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set to False only when the constructor itself enabled default credentials for a local
        ''' host URL. It becomes True once the URL is not local or a caller assigns
        ''' UseDefaultCredentials, and the Url setter reads it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment goes through the shadowing Url setter below, not straight to the
            ' base property.
            Me.Url = My.MySettings.Default.SyraTix_PMLoginWS_loginService
            ' Example: a URL with host localhost and port 8080 passes the check, so default
            ' credentials are turned on and still marked as automatic.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, credentials were set
                ' automatically, and the new URL is not local. For example, moving from
                ' localhost:8080 to a remote host clears default credentials. If a caller had set
                ' UseDefaultCredentials, it is left unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly, so the explicit-set flag stays
                    ' False.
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
                ' Marking the value as explicit stops a later Url change from overriding the
                ' caller's choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event EchoStringCompleted As EchoStringCompletedEventHandler
        
        '''<remarks/>
        Public Event GetAuthenticationCompleted As GetAuthenticationCompletedEventHandler
        
        '''<remarks/>
        Public Event SetRemoveSessionCompleted As SetRemoveSessionCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")>  _
        Public Function EchoString(ByVal sInput As String) As <System.Xml.Serialization.SoapElementAttribute("EchoStringReturn")> String
            ' Invoke builds the request from the method name and the RPC namespaces in the
            ' attribute. The single return element arrives as results(0).
            Dim results() As Object = Me.Invoke("EchoString", New Object() {sInput})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub EchoStringAsync(ByVal sInput As String)
            Me.EchoStringAsync(sInput, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EchoStringAsync(ByVal sInput As String, ByVal userState As Object)
            ' The delegate is created only once, and every later async call shares it.
            If (Me.EchoStringOperationCompleted Is Nothing) Then
                Me.EchoStringOperationCompleted = AddressOf Me.OnEchoStringOperationCompleted
            End If
            ' userState is passed through to the completion event and is also the key that
            ' CancelAsync uses to find this call.
            Me.InvokeAsync("EchoString", New Object() {sInput}, Me.EchoStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnEchoStringOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the completion is dropped silently, including any error it
            ' carried.
            If (Not (Me.EchoStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw results array is handed to the event args. Any failure only surfaces
                ' when a handler reads Result.
                RaiseEvent EchoStringCompleted(Me, New EchoStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")>  _
        Public Function GetAuthentication(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetAuthenticationReturn")> StructMap
            ' Arguments are positional, so their order in this array decides which server
            ' parameter gets each value.
            Dim results() As Object = Me.Invoke("GetAuthentication", New Object() {sUsername, sPassword, sSourceCode, bXML})
            ' The cast throws InvalidCastException if the response deserializes to anything other
            ' than StructMap.
            Return CType(results(0),StructMap)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAuthenticationAsync(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean)
            Me.GetAuthenticationAsync(sUsername, sPassword, sSourceCode, bXML, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAuthenticationAsync(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean, ByVal userState As Object)
            ' The callback is created lazily, as for EchoString.
            If (Me.GetAuthenticationOperationCompleted Is Nothing) Then
                Me.GetAuthenticationOperationCompleted = AddressOf Me.OnGetAuthenticationOperationCompleted
            End If
            ' All four arguments are sent in the same order as in the synchronous call.
            Me.InvokeAsync("GetAuthentication", New Object() {sUsername, sPassword, sSourceCode, bXML}, Me.GetAuthenticationOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAuthenticationOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the result and any error are discarded.
            If (Not (Me.GetAuthenticationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAuthenticationCompleted(Me, New GetAuthenticationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")>  _
        Public Function SetRemoveSession(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("SetRemoveSessionReturn")> StructMap
            ' iUserId is declared as Double, so it is serialized as a floating-point value rather
            ' than an integer.
            Dim results() As Object = Me.Invoke("SetRemoveSession", New Object() {uSessionToken, iUserId, bXML})
            ' The reply has the same key/value shape as the authentication response.
            Return CType(results(0),StructMap)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SetRemoveSessionAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean)
            Me.SetRemoveSessionAsync(uSessionToken, iUserId, bXML, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetRemoveSessionAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean, ByVal userState As Object)
            ' The callback is created once and shared by later calls.
            If (Me.SetRemoveSessionOperationCompleted Is Nothing) Then
                Me.SetRemoveSessionOperationCompleted = AddressOf Me.OnSetRemoveSessionOperationCompleted
            End If
            ' userState travels with the request and comes back on the completion event.
            Me.InvokeAsync("SetRemoveSession", New Object() {uSessionToken, iUserId, bXML}, Me.SetRemoveSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetRemoveSessionOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the completion is ignored.
            If (Not (Me.SetRemoveSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetRemoveSessionCompleted(Me, New SetRemoveSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' This passes straight to the base class, which cancels the pending call started with
            ' the same userState.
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
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com")>  _
    Public Class StructMap
        
        ''' <summary>
        ''' The array may be Nothing. There is no key lookup, so callers scan the items to find a
        ''' key.
        ''' </summary>
        Private itemField() As StructMapItem
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property item() As StructMapItem()
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com")>  _
    Public Class StructMapItem
        
        ''' <summary>
        ''' Both key and value are typed Object, so callers must cast whatever runtime type the
        ''' serializer produces.
        ''' </summary>
        Private keyField As Object
        
        Private valField As Object
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property key() As Object
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
        Public Property val() As Object
            Get
                Return Me.valField
            End Get
            Set
                Me.valField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub EchoStringCompletedEventHandler(ByVal sender As Object, ByVal e As EchoStringCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EchoStringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This holds the raw array from the completion, and element 0 is the return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' If the call failed or was cancelled, this throws instead of returning. Check
                ' Error or Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub GetAuthenticationCompletedEventHandler(ByVal sender As Object, ByVal e As GetAuthenticationCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAuthenticationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 of this array is the StructMap from GetAuthentication.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' A failed or cancelled authentication throws here, so handlers should test Error
                ' first.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub SetRemoveSessionCompletedEventHandler(ByVal sender As Object, ByVal e As SetRemoveSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetRemoveSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Element 0 of this array is the StructMap from SetRemoveSession.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' As with the other completions, reading Result after a failure or cancellation
                ' throws.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
End Namespace
