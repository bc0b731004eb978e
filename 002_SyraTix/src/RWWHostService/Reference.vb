Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RWWHostService

    ''' <summary>
    ''' Client for the ResponseWare host (document/literal SOAP 1.1). A login gives a user ticket, a
    ''' session a session ticket; polls, results and messages of the session go out with that ticket.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebPadHostSoap", [Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class WebPadHost
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the callback that InvokeAsync runs when an asynchronous Login finishes. It stays
        ''' Nothing until the first LoginAsync call, which fills it. Every later LoginAsync on the
        ''' same instance then reuses that one delegate. The other thirteen operations each have a
        ''' field of this kind, filled the same way by their own Async method.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConnectSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenerateSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private StartPollingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EndPollingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The callback for GetDataAsync. It is built lazily like the others and points at
        ''' OnGetDataOperationCompleted. If GetData is polled repeatedly, that one delegate serves
        ''' every call.
        ''' </summary>
        Private GetDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetQuestionDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowResultsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowClosedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AcceptDeviceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RejectDeviceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EndSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ResetSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the UseDefaultCredentials choice belongs to a caller or to the localhost
        ''' rule. The constructor leaves it False only when it switched default credentials on by
        ''' itself. The Url setter reads it to decide whether it may switch them off again. Only the
        ''' constructor ever stores False here, and the UseDefaultCredentials setter stores True, so
        ''' once a caller sets credentials the Url setter no longer changes them.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint address comes from the application settings, so moving to another host
            ' needs a settings change rather than a code change. The assignment goes through the
            ' shadowing Url property below, so its credential rule also runs for this first
            ' address.
            Me.Url = My.MySettings.Default.SyraTix_RWWHostService_WebPadHost
            ' Tests the configured address with the localhost rule in IsLocalFileSystemWebService.
            ' The rule needs the host name localhost and a port of 1024 or more, for example a
            ' development server on port 8080.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Sends the credentials of the account running the process with each request. The
                ' assignment goes through the shadowing UseDefaultCredentials property, which also
                ' sets the explicit flag to True.
                Me.UseDefaultCredentials = true
                ' This line has to come after the one above. It clears the True that the
                ' UseDefaultCredentials setter has just stored, which marks the choice as
                ' automatic. A later move of Url to a non-local address may then turn the
                ' credentials off. With the two lines swapped the flag would stay True, and that
                ' switch-off would never happen.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other address the credentials stay as the base class left them. Marking
                ' the choice as explicit means the Url setter will never withdraw credentials that
                ' this constructor did not turn on.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' This property shadows the base Url rather than overriding it. The credential rule in the
        ''' setter therefore runs only for assignments made through a WebPadHost reference. An
        ''' assignment through a SoapHttpClientProtocol variable goes straight to the base property
        ''' and skips it.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials are withdrawn only when all three tests hold: the old
                ' address is local, the credentials were turned on automatically, and the new
                ' address is not local. Example: the client is constructed for localhost on port
                ' 8080, so credentials are on and the flag is False. Setting Url to a remote host
                ' on port 80 passes all three tests and the credentials go off. Setting it to
                ' localhost on port 9000 fails the third test and they stay on. Because AndAlso
                ' short-circuits, the new value is parsed as a Uri only when the first two tests
                ' pass.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly rather than through the shadowing one. The
                    ' explicit flag therefore stays False, and the choice still counts as
                    ' automatic if the address later changes again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base address is stored only after the test above. While that test runs,
                ' MyBase.Url still holds the old address, which the first condition needs. If
                ' value cannot be parsed as a Uri, the exception is thrown before this line, and
                ' the old address stays in place.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' This property shadows the base one so that every assignment made through a WebPadHost
        ''' reference is recorded as a caller's decision. After that, the Url setter leaves the
        ''' credentials alone.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' The flag is set on every write, including a write of the value already held and
                ' a write of False. Any assignment therefore pins the choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        '''<remarks/>
        Public Event ConnectSessionCompleted As ConnectSessionCompletedEventHandler
        
        '''<remarks/>
        Public Event GenerateSessionCompleted As GenerateSessionCompletedEventHandler
        
        '''<remarks/>
        Public Event StartPollingCompleted As StartPollingCompletedEventHandler
        
        '''<remarks/>
        Public Event EndPollingCompleted As EndPollingCompletedEventHandler
        
        '''<remarks/>
        Public Event GetDataCompleted As GetDataCompletedEventHandler
        
        '''<remarks/>
        Public Event SetQuestionDataCompleted As SetQuestionDataCompletedEventHandler
        
        '''<remarks/>
        Public Event ShowResultsCompleted As ShowResultsCompletedEventHandler
        
        '''<remarks/>
        Public Event ShowMessageCompleted As ShowMessageCompletedEventHandler
        
        '''<remarks/>
        Public Event ShowClosedCompleted As ShowClosedCompletedEventHandler
        
        '''<remarks/>
        Public Event AcceptDeviceCompleted As AcceptDeviceCompletedEventHandler
        
        '''<remarks/>
        Public Event RejectDeviceCompleted As RejectDeviceCompletedEventHandler
        
        '''<remarks/>
        Public Event EndSessionCompleted As EndSessionCompletedEventHandler
        
        '''<remarks/>
        Public Event ResetSessionCompleted As ResetSessionCompletedEventHandler
        
        ''' <summary>
        ''' A failed login comes back as LoginInfo.Failure, such as "LoginInvalid"; UserTicket opens sessions.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/Login", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal userName As String, ByVal password As String, ByVal eventCode As String) As LoginInfo
            ' The entries of the object array must follow this method's parameter order. Invoke
            ' maps them onto the parameters of the method named by the string, and that method's
            ' SoapDocumentMethod attribute supplies the action and namespaces. A SOAP fault from
            ' the host arrives as a SoapException, and a network failure as a WebException; both
            ' are thrown to the caller of Login.
            Dim results() As Object = Me.Invoke("Login", New Object() {userName, password, eventCode})
            ' The method has no ByRef parameters, so the array holds exactly one entry: the
            ' unwrapped return element. CType converts it to the declared type and throws if the
            ' object is of another type.
            Return CType(results(0),LoginInfo)
        End Function
        
        '''<remarks/>
        Public Overloads Sub LoginAsync(ByVal userName As String, ByVal password As String, ByVal eventCode As String)
            ' Passes Nothing as userState. A call started this way can be singled out only by
            ' CancelAsync(Nothing), so callers who need to tell overlapping logins apart should
            ' use the overload below.
            Me.LoginAsync(userName, password, eventCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub LoginAsync(ByVal userName As String, ByVal password As String, ByVal eventCode As String, ByVal userState As Object)
            ' The completion delegate is created on the first asynchronous login and kept in the
            ' field. This check makes later calls skip that step.
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            ' InvokeAsync returns at once, and the reply is read in the background. The callback
            ' is posted through the synchronization context current at this moment, so a call
            ' started on a Windows Forms UI thread also completes on that thread. userState
            ' travels unchanged into the event arguments, where it can be used to match a reply to
            ' its request.
            Me.InvokeAsync("Login", New Object() {userName, password, eventCode}, Me.LoginOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each LoginAsync call that finishes, whether it succeeded, failed or was
        ''' cancelled. It converts the protocol's completion arguments into the typed
        ''' LoginCompletedEventArgs and raises LoginCompleted.
        ''' </summary>
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' LoginCompletedEvent is the hidden field Visual Basic creates behind the
            ' LoginCompleted event. When no handler is attached, the outcome is dropped, including
            ' any exception from the call. Handlers therefore need to be attached before
            ' LoginAsync is called.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its outcome back typed as Object. The object is the protocol's
                ' InvokeCompletedEventArgs, which carries Results, Error, Cancelled and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values are passed on unchanged. When Error is set or Cancelled is True,
                ' Results is not usable, and reading Result on the new object raises instead of
                ' returning a value.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Opens a reserved session ID of the user again; SessionTicket names it in every later call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/ConnectSession", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConnectSession(ByVal userTicket As String, ByVal sessionID As String) As SessionStruct
            ' The user ticket comes from LoginInfo.UserTicket, and sessionID names the session to
            ' reopen. Both are sent in that order. An error reported by the host inside the reply
            ' does not raise an exception here; it arrives as text in SessionStruct.Failure, which
            ' callers have to test themselves.
            Dim results() As Object = Me.Invoke("ConnectSession", New Object() {userTicket, sessionID})
            ' The SessionStruct returned here supplies the SessionTicket that the eleven
            ' session-level operations below take as their first argument.
            Return CType(results(0),SessionStruct)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ConnectSessionAsync(ByVal userTicket As String, ByVal sessionID As String)
            Me.ConnectSessionAsync(userTicket, sessionID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ConnectSessionAsync(ByVal userTicket As String, ByVal sessionID As String, ByVal userState As Object)
            If (Me.ConnectSessionOperationCompleted Is Nothing) Then
                Me.ConnectSessionOperationCompleted = AddressOf Me.OnConnectSessionOperationCompleted
            End If
            ' Same flow as LoginAsync. The reply reaches ConnectSessionCompleted handlers, and
            ' through them the session ticket becomes available to the caller.
            Me.InvokeAsync("ConnectSession", New Object() {userTicket, sessionID}, Me.ConnectSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnConnectSessionOperationCompleted(ByVal arg As Object)
            ' With no ConnectSessionCompleted handler attached, the session ticket in a successful
            ' reply is lost. That leaves no ticket for the calls that follow.
            If (Not (Me.ConnectSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConnectSessionCompleted(Me, New ConnectSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Opens a session under a new ID.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/GenerateSession", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenerateSession(ByVal userTicket As String) As SessionStruct
            ' Takes only the user ticket. The returned SessionStruct carries the new SessionID
            ' together with its SessionTicket, and both should be kept: the ticket for later calls
            ' and the ID for reconnecting through ConnectSession.
            Dim results() As Object = Me.Invoke("GenerateSession", New Object() {userTicket})
            Return CType(results(0),SessionStruct)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GenerateSessionAsync(ByVal userTicket As String)
            Me.GenerateSessionAsync(userTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GenerateSessionAsync(ByVal userTicket As String, ByVal userState As Object)
            If (Me.GenerateSessionOperationCompleted Is Nothing) Then
                Me.GenerateSessionOperationCompleted = AddressOf Me.OnGenerateSessionOperationCompleted
            End If
            ' The reply is delivered through GenerateSessionCompleted. Like the synchronous call,
            ' it can carry a Failure text instead of a ticket.
            Me.InvokeAsync("GenerateSession", New Object() {userTicket}, Me.GenerateSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenerateSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenerateSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenerateSessionCompleted(Me, New GenerateSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/StartPolling", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function StartPolling(ByVal sessionTicket As String) As String
            ' The reply to StartPolling is a plain string, which is returned as sent without being
            ' examined here.
            Dim results() As Object = Me.Invoke("StartPolling", New Object() {sessionTicket})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub StartPollingAsync(ByVal sessionTicket As String)
            Me.StartPollingAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub StartPollingAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.StartPollingOperationCompleted Is Nothing) Then
                Me.StartPollingOperationCompleted = AddressOf Me.OnStartPollingOperationCompleted
            End If
            ' Starting a poll asynchronously does not wait for the host. Any GetData calls should
            ' follow the StartPollingCompleted event rather than this call, if they depend on the
            ' poll being open.
            Me.InvokeAsync("StartPolling", New Object() {sessionTicket}, Me.StartPollingOperationCompleted, userState)
        End Sub
        
        Private Sub OnStartPollingOperationCompleted(ByVal arg As Object)
            If (Not (Me.StartPollingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent StartPollingCompleted(Me, New StartPollingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Closes the poll and returns what arrived since the last GetData.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/EndPolling", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EndPolling(ByVal sessionTicket As String) As WebPadData
            ' EndPolling has the same return type as GetData, so one routine can process the
            ' WebPadData from both. Every array in it may be Nothing when the host sent no element
            ' for it.
            Dim results() As Object = Me.Invoke("EndPolling", New Object() {sessionTicket})
            Return CType(results(0),WebPadData)
        End Function
        
        '''<remarks/>
        Public Overloads Sub EndPollingAsync(ByVal sessionTicket As String)
            Me.EndPollingAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EndPollingAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.EndPollingOperationCompleted Is Nothing) Then
                Me.EndPollingOperationCompleted = AddressOf Me.OnEndPollingOperationCompleted
            End If
            Me.InvokeAsync("EndPolling", New Object() {sessionTicket}, Me.EndPollingOperationCompleted, userState)
        End Sub
        
        Private Sub OnEndPollingOperationCompleted(ByVal arg As Object)
            If (Not (Me.EndPollingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EndPollingCompleted(Me, New EndPollingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The responses, feedback and devices that arrived since the last call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/GetData", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetData(ByVal sessionTicket As String) As WebPadData
            ' Each call sends exactly one request and returns one batch. Nothing in this class
            ' repeats the call, so continuous polling has to be driven by the caller, for example
            ' from a timer.
            Dim results() As Object = Me.Invoke("GetData", New Object() {sessionTicket})
            Return CType(results(0),WebPadData)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDataAsync(ByVal sessionTicket As String)
            Me.GetDataAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDataAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.GetDataOperationCompleted Is Nothing) Then
                Me.GetDataOperationCompleted = AddressOf Me.OnGetDataOperationCompleted
            End If
            ' When several GetDataAsync calls can be pending at once, give each its own userState.
            ' Replies can then be told apart in GetDataCompleted and cancelled one by one through
            ' CancelAsync.
            Me.InvokeAsync("GetData", New Object() {sessionTicket}, Me.GetDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataCompleted(Me, New GetDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/SetQuestionData", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetQuestionData(ByVal sessionTicket As String, ByVal questionType As String, ByVal question As String, ByVal answers() As String) As String
            ' The four values are sent in the order ticket, question type, question text, answer
            ' array. The answer array goes out as a single wrapped element holding one item per
            ' entry, in array order.
            Dim results() As Object = Me.Invoke("SetQuestionData", New Object() {sessionTicket, questionType, question, answers})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SetQuestionDataAsync(ByVal sessionTicket As String, ByVal questionType As String, ByVal question As String, ByVal answers() As String)
            Me.SetQuestionDataAsync(sessionTicket, questionType, question, answers, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetQuestionDataAsync(ByVal sessionTicket As String, ByVal questionType As String, ByVal question As String, ByVal answers() As String, ByVal userState As Object)
            If (Me.SetQuestionDataOperationCompleted Is Nothing) Then
                Me.SetQuestionDataOperationCompleted = AddressOf Me.OnSetQuestionDataOperationCompleted
            End If
            ' The arguments mirror the synchronous SetQuestionData. Only the string reply reaches
            ' SetQuestionDataCompleted.
            Me.InvokeAsync("SetQuestionData", New Object() {sessionTicket, questionType, question, answers}, Me.SetQuestionDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetQuestionDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetQuestionDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetQuestionDataCompleted(Me, New SetQuestionDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/ShowResults", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowResults(ByVal sessionTicket As String, ByVal title As String, ByVal answers() As String, ByVal counts() As Double) As String
            ' Answers and counts travel as two separate arrays. Their lengths are not compared
            ' here, so any pairing by position depends on the caller keeping them aligned. For
            ' example, answers {"A","B"} with counts {3,5} pairs A with 3 and B with 5.
            Dim results() As Object = Me.Invoke("ShowResults", New Object() {sessionTicket, title, answers, counts})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ShowResultsAsync(ByVal sessionTicket As String, ByVal title As String, ByVal answers() As String, ByVal counts() As Double)
            Me.ShowResultsAsync(sessionTicket, title, answers, counts, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ShowResultsAsync(ByVal sessionTicket As String, ByVal title As String, ByVal answers() As String, ByVal counts() As Double, ByVal userState As Object)
            If (Me.ShowResultsOperationCompleted Is Nothing) Then
                Me.ShowResultsOperationCompleted = AddressOf Me.OnShowResultsOperationCompleted
            End If
            ' The arrays are referenced by the argument list, not copied here, so changing them
            ' before the request is serialized can change what is sent. Leave them untouched until
            ' ShowResultsCompleted fires.
            Me.InvokeAsync("ShowResults", New Object() {sessionTicket, title, answers, counts}, Me.ShowResultsOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowResultsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowResultsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowResultsCompleted(Me, New ShowResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' An empty deviceID sends the message to every device of the session.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/ShowMessage", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowMessage(ByVal sessionTicket As String, ByVal deviceID As String, ByVal message As String) As String
            ' The arguments go out in the order ticket, device ID, message. Both of the last two
            ' are strings, so passing them the other way round still compiles but sends the text
            ' as the device ID.
            Dim results() As Object = Me.Invoke("ShowMessage", New Object() {sessionTicket, deviceID, message})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ShowMessageAsync(ByVal sessionTicket As String, ByVal deviceID As String, ByVal message As String)
            Me.ShowMessageAsync(sessionTicket, deviceID, message, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ShowMessageAsync(ByVal sessionTicket As String, ByVal deviceID As String, ByVal message As String, ByVal userState As Object)
            If (Me.ShowMessageOperationCompleted Is Nothing) Then
                Me.ShowMessageOperationCompleted = AddressOf Me.OnShowMessageOperationCompleted
            End If
            Me.InvokeAsync("ShowMessage", New Object() {sessionTicket, deviceID, message}, Me.ShowMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowMessageCompleted(Me, New ShowMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/ShowClosed", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowClosed(ByVal sessionTicket As String) As String
            ' Takes only the session ticket. The string reply is returned unchanged.
            Dim results() As Object = Me.Invoke("ShowClosed", New Object() {sessionTicket})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ShowClosedAsync(ByVal sessionTicket As String)
            Me.ShowClosedAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ShowClosedAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.ShowClosedOperationCompleted Is Nothing) Then
                Me.ShowClosedOperationCompleted = AddressOf Me.OnShowClosedOperationCompleted
            End If
            Me.InvokeAsync("ShowClosed", New Object() {sessionTicket}, Me.ShowClosedOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowClosedOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowClosedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowClosedCompleted(Me, New ShowClosedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/AcceptDevice", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AcceptDevice(ByVal sessionTicket As String, ByVal deviceID As String) As String
            ' The operation name string must equal this method's name. Invoke uses it to find the
            ' method and read the SOAP action from its attribute.
            Dim results() As Object = Me.Invoke("AcceptDevice", New Object() {sessionTicket, deviceID})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub AcceptDeviceAsync(ByVal sessionTicket As String, ByVal deviceID As String)
            Me.AcceptDeviceAsync(sessionTicket, deviceID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AcceptDeviceAsync(ByVal sessionTicket As String, ByVal deviceID As String, ByVal userState As Object)
            If (Me.AcceptDeviceOperationCompleted Is Nothing) Then
                Me.AcceptDeviceOperationCompleted = AddressOf Me.OnAcceptDeviceOperationCompleted
            End If
            ' The device ID is passed as given. The outcome reaches AcceptDeviceCompleted handlers
            ' as a string.
            Me.InvokeAsync("AcceptDevice", New Object() {sessionTicket, deviceID}, Me.AcceptDeviceOperationCompleted, userState)
        End Sub
        
        Private Sub OnAcceptDeviceOperationCompleted(ByVal arg As Object)
            If (Not (Me.AcceptDeviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AcceptDeviceCompleted(Me, New AcceptDeviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/RejectDevice", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RejectDevice(ByVal sessionTicket As String, ByVal deviceID As String) As String
            ' RejectDevice has the same parameters as AcceptDevice; only the operation name
            ' differs. Each of the two methods must therefore keep its own name in the Invoke
            ' call.
            Dim results() As Object = Me.Invoke("RejectDevice", New Object() {sessionTicket, deviceID})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RejectDeviceAsync(ByVal sessionTicket As String, ByVal deviceID As String)
            Me.RejectDeviceAsync(sessionTicket, deviceID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RejectDeviceAsync(ByVal sessionTicket As String, ByVal deviceID As String, ByVal userState As Object)
            If (Me.RejectDeviceOperationCompleted Is Nothing) Then
                Me.RejectDeviceOperationCompleted = AddressOf Me.OnRejectDeviceOperationCompleted
            End If
            Me.InvokeAsync("RejectDevice", New Object() {sessionTicket, deviceID}, Me.RejectDeviceOperationCompleted, userState)
        End Sub
        
        Private Sub OnRejectDeviceOperationCompleted(ByVal arg As Object)
            If (Not (Me.RejectDeviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RejectDeviceCompleted(Me, New RejectDeviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/EndSession", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EndSession(ByVal sessionTicket As String) As String
            ' Takes only the session ticket. The string reply is returned as sent, and no local
            ' state on this client changes.
            Dim results() As Object = Me.Invoke("EndSession", New Object() {sessionTicket})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub EndSessionAsync(ByVal sessionTicket As String)
            Me.EndSessionAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EndSessionAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.EndSessionOperationCompleted Is Nothing) Then
                Me.EndSessionOperationCompleted = AddressOf Me.OnEndSessionOperationCompleted
            End If
            Me.InvokeAsync("EndSession", New Object() {sessionTicket}, Me.EndSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnEndSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.EndSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EndSessionCompleted(Me, New EndSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/ResetSession", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ResetSession(ByVal sessionTicket As String) As String
            ' ResetSession uses the same single-ticket form as EndSession, and its reply string is
            ' likewise passed through untouched.
            Dim results() As Object = Me.Invoke("ResetSession", New Object() {sessionTicket})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ResetSessionAsync(ByVal sessionTicket As String)
            Me.ResetSessionAsync(sessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ResetSessionAsync(ByVal sessionTicket As String, ByVal userState As Object)
            If (Me.ResetSessionOperationCompleted Is Nothing) Then
                Me.ResetSessionOperationCompleted = AddressOf Me.OnResetSessionOperationCompleted
            End If
            ' A reset started this way completes through ResetSessionCompleted. Until that event
            ' fires, the caller has no sign that the host received the request.
            Me.InvokeAsync("ResetSession", New Object() {sessionTicket}, Me.ResetSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnResetSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ResetSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ResetSessionCompleted(Me, New ResetSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes the state straight to the base class, which cancels the pending call started
            ' with the same userState. If that call is still running, its Completed event is still
            ' raised, with Cancelled set to True.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Reports True only for an absolute address whose host is named localhost and whose port
        ''' is 1024 or higher. The constructor and the Url setter use the result to decide when
        ''' default credentials are turned on or off.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the empty string count as not local, so an address that is missing never
            ' turns default credentials on.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor rejects relative or malformed text with a UriFormatException.
            ' That exception propagates to the constructor or to the Url setter that called this
            ' function.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' The batch returned by GetData and EndPolling: a result string, two encryption values, two
    ''' ResponseStruct arrays, two DeviceData arrays, a string array of removed device IDs and an
    ''' integer capacity. XmlSerializer fills it from the reply through the public setters, which
    ''' requires public read-write properties and the implicit parameterless constructor. Each
    ''' property keeps its default (Nothing, False or 0) when its element is missing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class WebPadData

        Private resultField As String

        Private encryptedField As Boolean

        Private encryptionIndexField As Integer

        Private responsesField() As ResponseStruct

        Private feedbackField() As ResponseStruct

        Private newDevicesField() As DeviceData

        Private updateDevicesField() As DeviceData

        Private removedDevicesField() As String

        Private webBasedCapacityField As Integer

        ''' <summary>
        ''' The host's result text is stored as sent; this type neither interprets nor validates it.
        ''' </summary>
        Public Property Result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property

        ''' <summary>
        ''' Encrypted and EncryptionIndex are only carried here. No code in this type decrypts
        ''' anything, including the EncryptedData of the DeviceData entries.
        ''' </summary>
        Public Property Encrypted() As Boolean
            Get
                Return Me.encryptedField
            End Get
            Set
                Me.encryptedField = value
            End Set
        End Property

        ''' <summary>
        ''' An Integer has no nil state. A missing element reads 0, which looks the same as a sent
        ''' 0. The same applies to Encrypted (False) and WebBasedCapacity (0).
        ''' </summary>
        Public Property EncryptionIndex() As Integer
            Get
                Return Me.encryptionIndexField
            End Get
            Set
                Me.encryptionIndexField = value
            End Set
        End Property

        ''' <summary>
        ''' Items are declared non-nullable, so a Nothing entry is written without an xsi:nil
        ''' placeholder.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Responses() As ResponseStruct()
            Get
                Return Me.responsesField
            End Get
            Set
                Me.responsesField = value
            End Set
        End Property

        ''' <summary>
        ''' Feedback holds ResponseStruct items, the same shape as Responses, so one routine can
        ''' process both. When the element is absent the property is Nothing rather than an empty
        ''' array, so test for Nothing before a For Each loop.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Feedback() As ResponseStruct()
            Get
                Return Me.feedbackField
            End Get
            Set
                Me.feedbackField = value
            End Set
        End Property

        ''' <summary>
        ''' Devices reported for the first time in this batch. The property is Nothing when the
        ''' reply has no NewDevices element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property NewDevices() As DeviceData()
            Get
                Return Me.newDevicesField
            End Get
            Set
                Me.newDevicesField = value
            End Set
        End Property

        ''' <summary>
        ''' Devices whose data changed since an earlier batch, in the same DeviceData form as
        ''' NewDevices. Handling code can therefore use one routine to match entries by DeviceID.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property UpdateDevices() As DeviceData()
            Get
                Return Me.updateDevicesField
            End Get
            Set
                Me.updateDevicesField = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike the four arrays above, this one has no XmlArrayItem setting, so its items follow
        ''' the serializer's default handling for strings.
        ''' </summary>
        Public Property RemovedDevices() As String()
            Get
                Return Me.removedDevicesField
            End Get
            Set
                Me.removedDevicesField = value
            End Set
        End Property

        ''' <summary>
        ''' The capacity integer is stored as received. No member of this type compares it with the
        ''' number of devices in the arrays.
        ''' </summary>
        Public Property WebBasedCapacity() As Integer
            Get
                Return Me.webBasedCapacityField
            End Get
            Set
                Me.webBasedCapacityField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One response from one device. Time is an Integer, so a missing time element reads 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class ResponseStruct

        Private deviceIDField As String

        Private responseField As String

        Private timeField As Integer

        ''' <summary>
        ''' PartStruc and DeviceData also have a DeviceID property. This type holds no reference to
        ''' either, so any link between a response and a device is made by comparing the strings.
        ''' </summary>
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        ''' <summary>
        ''' The answer is kept as the raw string from the host, with no parsing against the
        ''' question's answers.
        ''' </summary>
        Public Property Response() As String
            Get
                Return Me.responseField
            End Get
            Set
                Me.responseField = value
            End Set
        End Property

        Public Property Time() As Integer
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Pairs a device ID with a participant's names. Any of the three is Nothing when its element
    ''' is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class PartStruc

        Private deviceIDField As String

        Private firstNameField As String

        Private lastNameField As String

        ''' <summary>
        ''' PartStruc holds only strings, so each of its three properties can be Nothing
        ''' independently of the others.
        ''' </summary>
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Failure is a string field, not an exception, so reading this object never throws and callers
    ''' must inspect Failure themselves. SessionFlags is a Long, so flag values above 2^31 survive
    ''' the round trip.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class SessionStruct

        Private failureField As String

        Private sessionIDField As String

        Private sessionTicketField As String

        Private sessionFlagsField As Long

        Private uRLField As String

        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property

        ''' <summary>
        ''' The session ID reported by the host. After GenerateSession it is the ID to pass later as
        ''' the sessionID argument of ConnectSession.
        ''' </summary>
        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property

        ''' <summary>
        ''' This is the value passed as sessionTicket to each of the eleven session-level operations
        ''' of WebPadHost. It stays Nothing when the reply carries no ticket, so test it, and
        ''' Failure, before polling starts.
        ''' </summary>
        Public Property SessionTicket() As String
            Get
                Return Me.sessionTicketField
            End Get
            Set
                Me.sessionTicketField = value
            End Set
        End Property

        Public Property SessionFlags() As Long
            Get
                Return Me.sessionFlagsField
            End Get
            Set
                Me.sessionFlagsField = value
            End Set
        End Property

        ''' <summary>
        ''' A URL string sent by the host. Receiving it does not change WebPadHost.Url or the
        ''' address that later calls use.
        ''' </summary>
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries three separate failure strings: Failure, Failure2 and FailureDetail. The Boolean
    ''' members read False when their elements are absent, which looks the same as an explicit
    ''' False.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class LoginInfo

        Private firstNameField As String

        Private lastNameField As String

        Private labEnabledField As Boolean

        Private allowOveragesField As Boolean

        Private onlyBasicModeField As Boolean

        Private userTicketField As String

        Private sessionIDField As String

        Private eventAccountField As Boolean

        Private failureField As String

        Private failure2Field As String

        Private failureDetailField As String

        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property

        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property

        Public Property LabEnabled() As Boolean
            Get
                Return Me.labEnabledField
            End Get
            Set
                Me.labEnabledField = value
            End Set
        End Property

        Public Property AllowOverages() As Boolean
            Get
                Return Me.allowOveragesField
            End Get
            Set
                Me.allowOveragesField = value
            End Set
        End Property

        Public Property OnlyBasicMode() As Boolean
            Get
                Return Me.onlyBasicModeField
            End Get
            Set
                Me.onlyBasicModeField = value
            End Set
        End Property

        ''' <summary>
        ''' The ticket that ConnectSession and GenerateSession take as their userTicket argument.
        ''' </summary>
        Public Property UserTicket() As String
            Get
                Return Me.userTicketField
            End Get
            Set
                Me.userTicketField = value
            End Set
        End Property

        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property

        Public Property EventAccount() As Boolean
            Get
                Return Me.eventAccountField
            End Get
            Set
                Me.eventAccountField = value
            End Set
        End Property

        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property

        Public Property Failure2() As String
            Get
                Return Me.failure2Field
            End Get
            Set
                Me.failure2Field = value
            End Set
        End Property

        Public Property FailureDetail() As String
            Get
                Return Me.failureDetailField
            End Get
            Set
                Me.failureDetailField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' EncryptedData is carried as an opaque string; nothing in this type encodes or decodes it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.3082"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class DeviceData

        Private deviceIDField As String

        Private encryptedDataField As String

        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property

        Public Property EncryptedData() As String
            Get
                Return Me.encryptedDataField
            End Get
            Set
                Me.encryptedDataField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' All the CompletedEventArgs classes in this file share this shape and differ only in the type
    ''' that Result casts to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RejectDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly builds these objects. The
        ''' results array is kept by reference, not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the exception, the cancellation flag and the user state, which
            ' it later exposes as Error, Cancelled and UserState.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary runs before results(0) is read. A failed call throws
                ' TargetInvocationException wrapping Error, and a cancelled one throws
                ' InvalidOperationException. Check Error and Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                ' results(0) holds the operation's single return value. If it is Nothing, CType
                ' gives Nothing instead of throwing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Built only by OnAcceptDeviceOperationCompleted and handed to AcceptDeviceCompleted handlers.
    ''' Result is the host's string reply to AcceptDevice.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AcceptDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' The same guard as in RejectDeviceCompletedEventArgs: the property raises instead
                ' of returning when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Result is the full WebPadData, so every rule on that type applies, including Nothing for
    ''' absent arrays.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the protocol's result array as received. Entry 0 is the WebPadData batch and is
        ''' read only after the error check in Result.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As WebPadData
            Get
                ' For a failed or cancelled GetData this throws rather than returning Nothing. A
                ' handler that reads Result without first checking Error or Cancelled stops at
                ' this point.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handed to EndSessionCompleted handlers. Result is the host's reply string to EndSession.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handed to ResetSessionCompleted handlers. Result holds the string the host returned for
    ''' ResetSession.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ResetSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the LoginInfo only after a successful call. A login the host refused still
        ''' counts as success here, and its reason is in LoginInfo.Failure.
        ''' </summary>
        Public ReadOnly Property Result() As LoginInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginInfo)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConnectSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The SessionStruct from ConnectSession. A successful call whose struct carries Failure
        ''' text passes through here without raising.
        ''' </summary>
        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GenerateSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The new session from GenerateSession. Its SessionTicket is what the later session calls
        ''' need.
        ''' </summary>
        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The host's reply string to ShowMessage, available once Error and Cancelled show success.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowClosedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The reply string from ShowClosed, read under the same error and cancellation guard as
        ''' the other reply strings.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The string the host returned for ShowResults. It holds no data from the answers or
        ''' counts that were sent.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetQuestionDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The host's reply string to SetQuestionData. This type does not inspect it.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StartPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The StartPolling reply string, passed through unchanged when the call succeeded.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The final WebPadData batch from EndPolling, following the same rules as the GetData
        ''' batch, including Nothing for missing arrays.
        ''' </summary>
        Public ReadOnly Property Result() As WebPadData
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ConnectSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ConnectSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GenerateSessionCompletedEventHandler(ByVal sender As Object, ByVal e As GenerateSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub StartPollingCompletedEventHandler(ByVal sender As Object, ByVal e As StartPollingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub EndPollingCompletedEventHandler(ByVal sender As Object, ByVal e As EndPollingCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub GetDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub SetQuestionDataCompletedEventHandler(ByVal sender As Object, ByVal e As SetQuestionDataCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ShowResultsCompletedEventHandler(ByVal sender As Object, ByVal e As ShowResultsCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ShowMessageCompletedEventHandler(ByVal sender As Object, ByVal e As ShowMessageCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ShowClosedCompletedEventHandler(ByVal sender As Object, ByVal e As ShowClosedCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub AcceptDeviceCompletedEventHandler(ByVal sender As Object, ByVal e As AcceptDeviceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub RejectDeviceCompletedEventHandler(ByVal sender As Object, ByVal e As RejectDeviceCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub EndSessionCompletedEventHandler(ByVal sender As Object, ByVal e As EndSessionCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.3053")>  _
    Public Delegate Sub ResetSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ResetSessionCompletedEventArgs)
    
End Namespace
