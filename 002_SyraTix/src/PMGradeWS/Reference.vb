' Wraps a remote SOAP RPC service with three operations, each offered as a blocking call and as an
' event-based asynchronous call, and defines the key/value result type and completion arguments
' they use. A blocking call packs its arguments into an Object array, sends it through Invoke and
' casts the first returned value to StructMap. An asynchronous call sends the same array through
' InvokeAsync with a cached callback that raises the matching Completed event. The Url and
' UseDefaultCredentials properties share one flag, so default credentials switch on for a
' localhost endpoint and off again when moving away, unless the caller set them.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PMGradeWS
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding and namespace this proxy uses; SoapInclude
    ''' tells the serializer about StructMapItem so it can be handled where only Object is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="tests.cfcSoapBinding", [Namespace]:="http://ws/tests.cfc"),  _
     System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem))>  _
    Public Class testsService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callbacks for InvokeAsync, one per operation, created on first asynchronous use and
        ''' reused for every later call on this instance.
        ''' </summary>
        Private GetTestAttributesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AddStudentTestResultsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTestExistanceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller, rather than the constructor's localhost rule, has decided
        ''' UseDefaultCredentials; the Url setter turns default credentials off automatically only
        ''' while this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowed Url setter, so the endpoint from application settings is
            ' in place before the localhost check below reads it.
            Me.Url = My.MySettings.Default.SyraTix_PMGradeWS_testsService
            ' Example: a URL on localhost port 8080 turns default credentials on, while one on
            ' port 80 or any other host leaves them alone and marks the setting as explicit, which
            ' stops later Url changes from touching it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because the shadowed UseDefaultCredentials setter
                ' has just set this flag to True; clearing it marks the credentials as automatic
                ' so the Url setter may undo them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing endpoints can undo credentials that were turned on
        ''' only because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Reads MyBase.Url before the assignment below, so it tests the old endpoint:
                ' going from localhost port 8080 to a remote host while the flag is False turns
                ' default credentials off, and going between two remote hosts changes nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so this automatic change does not set the
                    ' explicit flag.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, including the constructor's, marks the value as explicit, which is why
        ''' the constructor clears the flag right after using this setter.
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
        Public Event GetTestAttributesCompleted As GetTestAttributesCompletedEventHandler
        
        '''<remarks/>
        Public Event AddStudentTestResultsCompleted As AddStudentTestResultsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetTestExistanceCompleted As GetTestExistanceCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
        Public Function GetTestAttributes(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetTestAttributesReturn")> StructMap
            ' Invoke finds this method by the name given, so the string must match the method's
            ' own name and the array order must follow its parameters; the response comes back as
            ' an Object array.
            Dim results() As Object = Me.Invoke("GetTestAttributes", New Object() {uSessionToken, iUserId, iTestId, bXML})
            ' Only the first returned value, read from the GetTestAttributesReturn element, is
            ' used; Nothing passes through and any other type throws InvalidCastException.
            Return CType(results(0),StructMap)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTestAttributesAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean)
            ' Passes Nothing as user state, so handlers see Nothing in UserState and this call has
            ' no object to hand to CancelAsync.
            Me.GetTestAttributesAsync(uSessionToken, iUserId, iTestId, bXML, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTestAttributesAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean, ByVal userState As Object)
            ' Creates the callback on first use only, so every later asynchronous
            ' GetTestAttributes call on this instance reuses the same delegate.
            If (Me.GetTestAttributesOperationCompleted Is Nothing) Then
                Me.GetTestAttributesOperationCompleted = AddressOf Me.OnGetTestAttributesOperationCompleted
            End If
            ' Returns at once; when the call finishes, the callback receives an
            ' InvokeCompletedEventArgs carrying results, error, cancellation and the userState
            ' passed here.
            Me.InvokeAsync("GetTestAttributes", New Object() {uSessionToken, iUserId, iTestId, bXML}, Me.GetTestAttributesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTestAttributesOperationCompleted(ByVal arg As Object)
            ' GetTestAttributesCompletedEvent is the hidden delegate field Visual Basic creates
            ' for the event; with no subscriber the outcome, including any error, is not reported
            ' anywhere.
            If (Not (Me.GetTestAttributesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failure is not thrown here; it travels inside the event arguments and surfaces
                ' only when a handler reads Result.
                RaiseEvent GetTestAttributesCompleted(Me, New GetTestAttributesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
        Public Function AddStudentTestResults(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("AddStudentTestResultsReturn")> StructMap
            ' oStudentTestResults is typed Object, so its runtime type decides how it is encoded;
            ' a type the serializer has not been told about causes an error when the request is
            ' serialized.
            Dim results() As Object = Me.Invoke("AddStudentTestResults", New Object() {uSessionToken, iUserId, oStudentTestResults, bXML})
            Return CType(results(0),StructMap)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AddStudentTestResultsAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean)
            ' Supplies Nothing as user state.
            Me.AddStudentTestResultsAsync(uSessionToken, iUserId, oStudentTestResults, bXML, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AddStudentTestResultsAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean, ByVal userState As Object)
            ' Same lazy, per-instance callback setup as the other operations.
            If (Me.AddStudentTestResultsOperationCompleted Is Nothing) Then
                Me.AddStudentTestResultsOperationCompleted = AddressOf Me.OnAddStudentTestResultsOperationCompleted
            End If
            Me.InvokeAsync("AddStudentTestResults", New Object() {uSessionToken, iUserId, oStudentTestResults, bXML}, Me.AddStudentTestResultsOperationCompleted, userState)
        End Sub
        
        Private Sub OnAddStudentTestResultsOperationCompleted(ByVal arg As Object)
            ' Raises the event only when a handler is attached; handlers receive this proxy as
            ' sender.
            If (Not (Me.AddStudentTestResultsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddStudentTestResultsCompleted(Me, New AddStudentTestResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
        Public Function GetTestExistance(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetTestExistanceReturn")> StructMap
            ' Same blocking pattern as GetTestAttributes, with the test name sent as a string in
            ' third position.
            Dim results() As Object = Me.Invoke("GetTestExistance", New Object() {uSessionToken, iUserId, sTestName, bXML})
            Return CType(results(0),StructMap)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetTestExistanceAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean)
            Me.GetTestExistanceAsync(uSessionToken, iUserId, sTestName, bXML, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetTestExistanceAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean, ByVal userState As Object)
            ' Created once and shared by all asynchronous GetTestExistance calls on this instance.
            If (Me.GetTestExistanceOperationCompleted Is Nothing) Then
                Me.GetTestExistanceOperationCompleted = AddressOf Me.OnGetTestExistanceOperationCompleted
            End If
            Me.InvokeAsync("GetTestExistance", New Object() {uSessionToken, iUserId, sTestName, bXML}, Me.GetTestExistanceOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetTestExistanceOperationCompleted(ByVal arg As Object)
            ' Runs in the synchronization context captured when InvokeAsync started, so a Windows
            ' Forms caller receives the event on its UI thread.
            If (Not (Me.GetTestExistanceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTestExistanceCompleted(Me, New GetTestExistanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which matches the pending call by the userState object
            ' it was started with.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local only when its host is localhost, compared without case, and its
        ''' port is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or String.Empty returns False before any parsing, so an unset endpoint never
            ' counts as local.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which escapes to the constructor or Url setter that called this.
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
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"),  _
     System.Serializable()>  _
    Public Class StructMap
        
        ''' <summary>
        ''' Same shape as PMCourseWS.StructMap but a separate type, so a map from one client cannot
        ''' be cast to the other's class; item stays Nothing until set or filled from a response.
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
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"),  _
     System.Serializable()>  _
    Public Class StructMapItem
        
        ''' <summary>
        ''' Both members are Object and nullable, so each entry's key and value keep whatever
        ''' runtime type the serializer produced and need a type check before use.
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
    Public Delegate Sub GetTestAttributesCompletedEventHandler(ByVal sender As Object, ByVal e As GetTestAttributesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTestAttributesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of a finished asynchronous GetTestAttributes call, set once in the
        ''' constructor and read only through Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Throws TargetInvocationException wrapping a stored error, or
                ' InvalidOperationException for a cancelled call, before any result is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub AddStudentTestResultsCompletedEventHandler(ByVal sender As Object, ByVal e As AddStudentTestResultsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddStudentTestResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Built by OnAddStudentTestResultsOperationCompleted from the completed call's
        ''' InvokeCompletedEventArgs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                Me.RaiseExceptionIfNecessary
                ' Reads only the first element, the same value the blocking AddStudentTestResults
                ' returns.
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    Public Delegate Sub GetTestExistanceCompletedEventHandler(ByVal sender As Object, ByVal e As GetTestExistanceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTestExistanceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of a finished asynchronous GetTestExistance call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As StructMap
            Get
                ' Reading Result for a failed or cancelled GetTestExistance call throws, so check
                ' Error and Cancelled first to handle the outcome without exceptions.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),StructMap)
            End Get
        End Property
    End Class
    
End Namespace
