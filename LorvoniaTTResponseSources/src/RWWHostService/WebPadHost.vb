' Wraps a remote SOAP web service as a .NET client object. Each remote operation gets a blocking
' method that calls Invoke and casts the first returned value, plus a pair of Async overloads that
' call InvokeAsync and later raise a matching Completed event through a private handler. Login
' takes an authentication block. Logout, ConnectSession and GenerateSession take a user ticket,
' and every other operation takes a session ID and session ticket pair. The constructor reads the
' endpoint URL from application settings. The Url and UseDefaultCredentials properties share one
' private flag, so default credentials that were switched on automatically for a localhost
' endpoint are switched off again when the URL moves to another host. Each operation's callback
' field is created on its first async call and then reused by every later async call of that
' operation on the same instance.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RWWHostService
    
    ''' <summary>
    ''' The binding name and XML namespace here must match what the server's service description
    ''' declares. Every SoapDocumentMethod attribute below repeats the same namespace for its
    ''' request and response elements, so changing one without the others stops requests and replies
    ''' from matching. DebuggerStepThrough makes the debugger step over these members, and
    ''' DesignerCategory "code" makes Visual Studio open the class in code view rather than a
    ''' designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebPadHostSoap", [Namespace]:="http://responsehost.example/webservices/")>  _
    Public Class WebPadHost
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback fields, one per remote operation. Each stays Nothing until that operation's
        ''' first async call, then holds a delegate to the matching private On...OperationCompleted
        ''' method. InvokeAsync hands this delegate to the base class, which calls it back with an
        ''' InvokeCompletedEventArgs once a reply, a fault or a cancellation has arrived.
        ''' </summary>
        Private SetDeviceMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RejectDeviceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AcceptDeviceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EndSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ResetSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LogoutOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConnectSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GenerateSessionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSessionMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadParticipantListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ChangeSessionFlagsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowClosedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ShowResultsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetQuestionDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private StartPollingOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EndPollingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True when the current UseDefaultCredentials value was chosen by a caller. False when the
        ''' constructor turned it on because the URL pointed at localhost. Only the Url setter reads
        ''' this flag, and it decides whether a later URL change may switch default credentials off
        ''' again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigning Me.Url runs the shadowing setter below while the base URL has not been set
        ''' yet. The local-service check on that old value therefore returns False, and the setter
        ''' only stores the new address.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The address comes from the application settings, so the endpoint can be changed in
            ' configuration. It must be an absolute URI, because IsLocalFileSystemWebService
            ' builds a System.Uri from it and a relative or malformed string makes that
            ' constructor throw.
            Me.Url = My.MySettings.Default.TTResponseSources_RWWHostService_WebPadHost
            ' Worked case: a settings URL whose host is localhost and whose port is 8080 passes,
            ' so default credentials are enabled. A localhost URL with no explicit port reports
            ' port 80, which is below 1024, so it takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowing UseDefaultCredentials setter, and that setter
                ' also marks the value as explicitly chosen.
                Me.UseDefaultCredentials = true
                ' Must come after the previous line, because it undoes the explicit mark the
                ' setter just made. It records that credentials were enabled automatically, which
                ' lets a later move to a non-local URL disable them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address nothing is enabled, but the flag is still set True. As a
                ' result, later Url changes never alter UseDefaultCredentials on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Declared Shadows, so the credential check runs only when the object is used through a
        ''' WebPadHost-typed reference. A reference typed as the base class reaches the base Url
        ''' property directly and skips the reset below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, credentials were
                ' enabled automatically, and the new URL is not local. Example: constructed with
                ' host localhost on port 8080 (credentials on, flag False), then pointed at a
                ' remote host on port 80, the test is True and credentials go off. If any caller
                ' has assigned UseDefaultCredentials, the flag is True and the value is kept. The
                ' old URL is tested before it is overwritten, so this check must stay ahead of the
                ' assignment.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property, not the shadowing one, so the flag stays False.
                    ' Going back to a localhost URL later does not turn credentials on again,
                    ' because the old URL is then not local.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment marks the credentials as the caller's choice, even one that repeats the
        ''' value already in effect. After that, the Url setter never resets them. The constructor
        ''' relies on this side effect and then clears the mark.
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
        ''' Each Completed event is raised by the matching private handler after an async call
        ''' finishes, whether it succeeded, failed or was cancelled. Subscribers should check Error
        ''' and Cancelled before using any result. Operations that return nothing deliver plain
        ''' AsyncCompletedEventArgs.
        ''' </summary>
        Public Event SetDeviceMessageCompleted As SetDeviceMessageCompletedEventHandler
        
        Public Event RejectDeviceCompleted As RejectDeviceCompletedEventHandler
        
        Public Event AcceptDeviceCompleted As AcceptDeviceCompletedEventHandler
        
        Public Event GetDataCompleted As GetDataCompletedEventHandler
        
        Public Event EndSessionCompleted As EndSessionCompletedEventHandler
        
        Public Event ResetSessionCompleted As ResetSessionCompletedEventHandler
        
        Public Event LogoutCompleted As LogoutCompletedEventHandler
        
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event ConnectSessionCompleted As ConnectSessionCompletedEventHandler
        
        Public Event GenerateSessionCompleted As GenerateSessionCompletedEventHandler
        
        Public Event SetSessionMessageCompleted As SetSessionMessageCompletedEventHandler
        
        Public Event UploadParticipantListCompleted As UploadParticipantListCompletedEventHandler
        
        Public Event ChangeSessionFlagsCompleted As ChangeSessionFlagsCompletedEventHandler
        
        Public Event ShowMessageCompleted As ShowMessageCompletedEventHandler
        
        Public Event ShowClosedCompleted As ShowClosedCompletedEventHandler
        
        Public Event ShowResultsCompleted As ShowResultsCompletedEventHandler
        
        Public Event SetQuestionDataCompleted As SetQuestionDataCompletedEventHandler
        
        Public Event StartPollingCompleted As StartPollingCompletedEventHandler
        
        Public Event EndPollingCompleted As EndPollingCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal, wrapped: the parameters travel as child elements of one request
        ''' element named after the operation, and the first attribute argument is the SOAPAction
        ''' value. Invoke finds this method's metadata by the name string and pairs the object array
        ''' with the parameters by position. Renaming the method, or reordering either the
        ''' parameters or the array, therefore breaks the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/SetDeviceMessage", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetDeviceMessage(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Message As String)
            ' There is no return value, so the array Invoke returns is discarded. A SOAP fault
            ' from the server surfaces here as a thrown SoapException, and network failures also
            ' arrive as exceptions.
            Me.Invoke("SetDeviceMessage", New Object() {SessionID, SessionTicket, DeviceID, Message})
        End Sub
        
        ''' <summary>
        ''' Passes Nothing as userState. A caller using this overload gets no token to tell this
        ''' call apart from other pending SetDeviceMessage calls in the completion event, and none
        ''' to hand to CancelAsync.
        ''' </summary>
        Public Overloads Sub SetDeviceMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Message As String)
            Me.SetDeviceMessageAsync(SessionID, SessionTicket, DeviceID, Message, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns immediately while the request runs in the background, and the result comes back
        ''' through SetDeviceMessageCompleted. The delegate is created on first use and then shared,
        ''' so one handler method serves every pending call of this operation. userState is carried
        ''' through unchanged and handed back in the event arguments.
        ''' </summary>
        Public Overloads Sub SetDeviceMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Message As String, ByVal userState As Object)
            If (Me.SetDeviceMessageOperationCompleted Is Nothing) Then
                Me.SetDeviceMessageOperationCompleted = AddressOf Me.OnSetDeviceMessageOperationCompleted
            End If
            ' InvokeAsync captures the caller's synchronization context. In a Windows Forms or WPF
            ' application, the completion callback and the event it raises therefore run on the
            ' thread that started the call.
            Me.InvokeAsync("SetDeviceMessage", New Object() {SessionID, SessionTicket, DeviceID, Message}, Me.SetDeviceMessageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class supplies an InvokeCompletedEventArgs as arg, which is why the CType cast
        ''' on the next lines succeeds.
        ''' </summary>
        Private Sub OnSetDeviceMessageOperationCompleted(ByVal arg As Object)
            ' SetDeviceMessageCompletedEvent is the hidden delegate field Visual Basic creates for
            ' the event. With no subscriber it is Nothing and no arguments are built, so a failure
            ' of an unobserved call goes unreported.
            If (Not (Me.SetDeviceMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No reply value exists for this operation, so only the error, the cancelled flag
                ' and the caller's userState reach subscribers.
                RaiseEvent SetDeviceMessageCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same shape as SetDeviceMessage, but the fourth argument is a reason and the server
        ''' returns a string reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/RejectDevice", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RejectDevice(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Reason As String) As String
            ' Element 0 of the returned array is the reply's return value. Further elements would
            ' hold out parameters, and this operation declares none.
            Dim results() As Object = Me.Invoke("RejectDevice", New Object() {SessionID, SessionTicket, DeviceID, Reason})
            ' If the reply carries no return element, the serialized value is Nothing, and CType
            ' of Nothing to String gives Nothing rather than raising an error.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RejectDeviceAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Reason As String)
            Me.RejectDeviceAsync(SessionID, SessionTicket, DeviceID, Reason, Nothing)
        End Sub
        
        ''' <summary>
        ''' Mirrors the synchronous call: the argument array must list the same values in the same
        ''' order as RejectDevice's parameters, because the operation is resolved by the name
        ''' string.
        ''' </summary>
        Public Overloads Sub RejectDeviceAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal Reason As String, ByVal userState As Object)
            If (Me.RejectDeviceOperationCompleted Is Nothing) Then
                Me.RejectDeviceOperationCompleted = AddressOf Me.OnRejectDeviceOperationCompleted
            End If
            Me.InvokeAsync("RejectDevice", New Object() {SessionID, SessionTicket, DeviceID, Reason}, Me.RejectDeviceOperationCompleted, userState)
        End Sub
        
        Private Sub OnRejectDeviceOperationCompleted(ByVal arg As Object)
            If (Not (Me.RejectDeviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is passed to RejectDeviceCompletedEventArgs, not just
                ' its first element, together with the error, cancelled flag and userState.
                RaiseEvent RejectDeviceCompleted(Me, New RejectDeviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the device ID beyond the session pair and returns the server's string reply
        ''' unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/AcceptDevice", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AcceptDevice(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String) As String
            Dim results() As Object = Me.Invoke("AcceptDevice", New Object() {SessionID, SessionTicket, DeviceID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub AcceptDeviceAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String)
            Me.AcceptDeviceAsync(SessionID, SessionTicket, DeviceID, Nothing)
        End Sub
        
        Public Overloads Sub AcceptDeviceAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal DeviceID As String, ByVal userState As Object)
            If (Me.AcceptDeviceOperationCompleted Is Nothing) Then
                Me.AcceptDeviceOperationCompleted = AddressOf Me.OnAcceptDeviceOperationCompleted
            End If
            ' Three arguments here, matching AcceptDevice's three parameters in order.
            Me.InvokeAsync("AcceptDevice", New Object() {SessionID, SessionTicket, DeviceID}, Me.AcceptDeviceOperationCompleted, userState)
        End Sub
        
        Private Sub OnAcceptDeviceOperationCompleted(ByVal arg As Object)
            If (Not (Me.AcceptDeviceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Built only when a subscriber exists; otherwise the reply is dropped once the
                ' callback returns.
                RaiseEvent AcceptDeviceCompleted(Me, New AcceptDeviceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply element is deserialized by XmlSerializer into a WebPadData object, using the
        ''' public shape of that type. A reply element the type does not describe is ignored rather
        ''' than raising an error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/GetData", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetData(ByVal SessionID As String, ByVal SessionTicket As String) As WebPadData
            Dim results() As Object = Me.Invoke("GetData", New Object() {SessionID, SessionTicket})
            ' The cast succeeds because the serializer produced the return value as WebPadData. A
            ' missing return element yields Nothing.
            Return CType(results(0),WebPadData)
        End Function
        
        Public Overloads Sub GetDataAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.GetDataAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        Public Overloads Sub GetDataAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.GetDataOperationCompleted Is Nothing) Then
                Me.GetDataOperationCompleted = AddressOf Me.OnGetDataOperationCompleted
            End If
            ' Only the session pair is sent, so GetDataAsync calls are told apart solely by
            ' userState in GetDataCompleted.
            Me.InvokeAsync("GetData", New Object() {SessionID, SessionTicket}, Me.GetDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetDataCompleted(Me, New GetDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the session pair and returns the server's string reply. Nothing in this class
        ''' clears any stored state afterwards, because the class keeps no session state of its own.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/EndSession", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EndSession(ByVal SessionID As String, ByVal SessionTicket As String) As String
            Dim results() As Object = Me.Invoke("EndSession", New Object() {SessionID, SessionTicket})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub EndSessionAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.EndSessionAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        Public Overloads Sub EndSessionAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.EndSessionOperationCompleted Is Nothing) Then
                Me.EndSessionOperationCompleted = AddressOf Me.OnEndSessionOperationCompleted
            End If
            ' A pending EndSessionAsync can be stopped with CancelAsync only if a distinct
            ' userState was given to this overload.
            Me.InvokeAsync("EndSession", New Object() {SessionID, SessionTicket}, Me.EndSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnEndSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.EndSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EndSessionCompleted(Me, New EndSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as EndSession: the session pair in, a string out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ResetSession", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ResetSession(ByVal SessionID As String, ByVal SessionTicket As String) As String
            Dim results() As Object = Me.Invoke("ResetSession", New Object() {SessionID, SessionTicket})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ResetSessionAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.ResetSessionAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        Public Overloads Sub ResetSessionAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.ResetSessionOperationCompleted Is Nothing) Then
                Me.ResetSessionOperationCompleted = AddressOf Me.OnResetSessionOperationCompleted
            End If
            Me.InvokeAsync("ResetSession", New Object() {SessionID, SessionTicket}, Me.ResetSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnResetSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ResetSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ResetSessionCompleted(Me, New ResetSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only the user ticket and returns nothing, so success is shown only by the absence
        ''' of an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/Logout", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub Logout(ByVal UserTicket As String)
            Me.Invoke("Logout", New Object() {UserTicket})
        End Sub
        
        Public Overloads Sub LogoutAsync(ByVal UserTicket As String)
            Me.LogoutAsync(UserTicket, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion event for this operation carries plain AsyncCompletedEventArgs, since
        ''' there is no reply value.
        ''' </summary>
        Public Overloads Sub LogoutAsync(ByVal UserTicket As String, ByVal userState As Object)
            If (Me.LogoutOperationCompleted Is Nothing) Then
                Me.LogoutOperationCompleted = AddressOf Me.OnLogoutOperationCompleted
            End If
            Me.InvokeAsync("Logout", New Object() {UserTicket}, Me.LogoutOperationCompleted, userState)
        End Sub
        
        Private Sub OnLogoutOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogoutCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogoutCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The authentication block is passed through as a plain string. This class applies no
        ''' encoding or encryption to it, and the reply is deserialized into LoginInfo.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/Login", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal AuthenticationBlock As String) As LoginInfo
            Dim results() As Object = Me.Invoke("Login", New Object() {AuthenticationBlock})
            ' The LoginInfo instance is created fresh by the serializer for each call, so changing
            ' it does not affect other results.
            Return CType(results(0),LoginInfo)
        End Function
        
        Public Overloads Sub LoginAsync(ByVal AuthenticationBlock As String)
            Me.LoginAsync(AuthenticationBlock, Nothing)
        End Sub
        
        Public Overloads Sub LoginAsync(ByVal AuthenticationBlock As String, ByVal userState As Object)
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            Me.InvokeAsync("Login", New Object() {AuthenticationBlock}, Me.LoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' LoginCompletedEventArgs receives the raw Results array. Element 0 holds the
                ' LoginInfo when the call succeeded.
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Flags is declared as SessionFlags here, while GenerateSession and ChangeSessionFlags
        ''' take an Integer. The serializer writes each value according to the declared parameter
        ''' type of the method it belongs to.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ConnectSession", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConnectSession(ByVal UserTicket As String, ByVal SessionID As String, ByVal SessionDescription As String, ByVal Flags As SessionFlags) As SessionStruct
            ' The four values must stay in parameter order: user ticket, session ID, description,
            ' flags.
            Dim results() As Object = Me.Invoke("ConnectSession", New Object() {UserTicket, SessionID, SessionDescription, Flags})
            Return CType(results(0),SessionStruct)
        End Function
        
        Public Overloads Sub ConnectSessionAsync(ByVal UserTicket As String, ByVal SessionID As String, ByVal SessionDescription As String, ByVal Flags As SessionFlags)
            Me.ConnectSessionAsync(UserTicket, SessionID, SessionDescription, Flags, Nothing)
        End Sub
        
        Public Overloads Sub ConnectSessionAsync(ByVal UserTicket As String, ByVal SessionID As String, ByVal SessionDescription As String, ByVal Flags As SessionFlags, ByVal userState As Object)
            If (Me.ConnectSessionOperationCompleted Is Nothing) Then
                Me.ConnectSessionOperationCompleted = AddressOf Me.OnConnectSessionOperationCompleted
            End If
            Me.InvokeAsync("ConnectSession", New Object() {UserTicket, SessionID, SessionDescription, Flags}, Me.ConnectSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnConnectSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConnectSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConnectSessionCompleted(Me, New ConnectSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike ConnectSession, no session ID is sent; only the user ticket, a description and
        ''' integer flags. The reply is deserialized into a SessionStruct.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/GenerateSession", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GenerateSession(ByVal UserTicket As String, ByVal SessionDescription As String, ByVal Flags As Integer) As SessionStruct
            Dim results() As Object = Me.Invoke("GenerateSession", New Object() {UserTicket, SessionDescription, Flags})
            Return CType(results(0),SessionStruct)
        End Function
        
        Public Overloads Sub GenerateSessionAsync(ByVal UserTicket As String, ByVal SessionDescription As String, ByVal Flags As Integer)
            Me.GenerateSessionAsync(UserTicket, SessionDescription, Flags, Nothing)
        End Sub
        
        Public Overloads Sub GenerateSessionAsync(ByVal UserTicket As String, ByVal SessionDescription As String, ByVal Flags As Integer, ByVal userState As Object)
            If (Me.GenerateSessionOperationCompleted Is Nothing) Then
                Me.GenerateSessionOperationCompleted = AddressOf Me.OnGenerateSessionOperationCompleted
            End If
            ' Flags is boxed into the object array as an Integer, and that is how it is
            ' serialized.
            Me.InvokeAsync("GenerateSession", New Object() {UserTicket, SessionDescription, Flags}, Me.GenerateSessionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGenerateSessionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GenerateSessionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GenerateSessionCompleted(Me, New GenerateSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sets a message for the whole session. It returns nothing, so only an exception signals
        ''' failure.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/SetSessionMessage", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetSessionMessage(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Message As String)
            Me.Invoke("SetSessionMessage", New Object() {SessionID, SessionTicket, Message})
        End Sub
        
        Public Overloads Sub SetSessionMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Message As String)
            Me.SetSessionMessageAsync(SessionID, SessionTicket, Message, Nothing)
        End Sub
        
        Public Overloads Sub SetSessionMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Message As String, ByVal userState As Object)
            If (Me.SetSessionMessageOperationCompleted Is Nothing) Then
                Me.SetSessionMessageOperationCompleted = AddressOf Me.OnSetSessionMessageOperationCompleted
            End If
            Me.InvokeAsync("SetSessionMessage", New Object() {SessionID, SessionTicket, Message}, Me.SetSessionMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSessionMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSessionMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetSessionMessageCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The XmlArrayItem attribute marks the array items as not nullable, so a Nothing entry in
        ''' PartList is not sent as an explicit nil element. bRestrict is written as an XML boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/UploadParticipantList", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UploadParticipantList(ByVal SessionID As String, ByVal SessionTicket As String, ByVal bRestrict As Boolean, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal PartList() As PartStruc)
            ' PartList is passed as the array reference the caller supplied. It is serialized when
            ' the request is sent, so changes made before that point are included.
            Me.Invoke("UploadParticipantList", New Object() {SessionID, SessionTicket, bRestrict, PartList})
        End Sub
        
        Public Overloads Sub UploadParticipantListAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal bRestrict As Boolean, ByVal PartList() As PartStruc)
            Me.UploadParticipantListAsync(SessionID, SessionTicket, bRestrict, PartList, Nothing)
        End Sub
        
        ''' <summary>
        ''' These async overloads carry no XmlArrayItem attribute of their own. Serialization is
        ''' driven by the metadata of the synchronous UploadParticipantList, found through the name
        ''' string, so that attribute still applies here.
        ''' </summary>
        Public Overloads Sub UploadParticipantListAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal bRestrict As Boolean, ByVal PartList() As PartStruc, ByVal userState As Object)
            If (Me.UploadParticipantListOperationCompleted Is Nothing) Then
                Me.UploadParticipantListOperationCompleted = AddressOf Me.OnUploadParticipantListOperationCompleted
            End If
            Me.InvokeAsync("UploadParticipantList", New Object() {SessionID, SessionTicket, bRestrict, PartList}, Me.UploadParticipantListOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadParticipantListOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadParticipantListCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes integer flags, unlike ConnectSession's SessionFlags parameter. No reply value
        ''' comes back.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ChangeSessionFlags", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub ChangeSessionFlags(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer)
            Me.Invoke("ChangeSessionFlags", New Object() {SessionID, SessionTicket, Flags})
        End Sub
        
        Public Overloads Sub ChangeSessionFlagsAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer)
            Me.ChangeSessionFlagsAsync(SessionID, SessionTicket, Flags, Nothing)
        End Sub
        
        Public Overloads Sub ChangeSessionFlagsAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer, ByVal userState As Object)
            If (Me.ChangeSessionFlagsOperationCompleted Is Nothing) Then
                Me.ChangeSessionFlagsOperationCompleted = AddressOf Me.OnChangeSessionFlagsOperationCompleted
            End If
            Me.InvokeAsync("ChangeSessionFlags", New Object() {SessionID, SessionTicket, Flags}, Me.ChangeSessionFlagsOperationCompleted, userState)
        End Sub
        
        Private Sub OnChangeSessionFlagsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangeSessionFlagsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ChangeSessionFlagsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a title and text for the session and returns the server's string reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ShowMessage", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowMessage(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal Text As String) As String
            Dim results() As Object = Me.Invoke("ShowMessage", New Object() {SessionID, SessionTicket, Title, Text})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ShowMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal Text As String)
            Me.ShowMessageAsync(SessionID, SessionTicket, Title, Text, Nothing)
        End Sub
        
        Public Overloads Sub ShowMessageAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal Text As String, ByVal userState As Object)
            If (Me.ShowMessageOperationCompleted Is Nothing) Then
                Me.ShowMessageOperationCompleted = AddressOf Me.OnShowMessageOperationCompleted
            End If
            ' Title and Text follow the session pair in the same order as in ShowMessage.
            Me.InvokeAsync("ShowMessage", New Object() {SessionID, SessionTicket, Title, Text}, Me.ShowMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowMessageCompleted(Me, New ShowMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes just the session pair and returns a string reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ShowClosed", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowClosed(ByVal SessionID As String, ByVal SessionTicket As String) As String
            Dim results() As Object = Me.Invoke("ShowClosed", New Object() {SessionID, SessionTicket})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ShowClosedAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.ShowClosedAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        Public Overloads Sub ShowClosedAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.ShowClosedOperationCompleted Is Nothing) Then
                Me.ShowClosedOperationCompleted = AddressOf Me.OnShowClosedOperationCompleted
            End If
            Me.InvokeAsync("ShowClosed", New Object() {SessionID, SessionTicket}, Me.ShowClosedOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowClosedOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowClosedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowClosedCompleted(Me, New ShowClosedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' sAnswers and Results are sent as two independent arrays, along with Max. Nothing here
        ''' checks that the arrays have equal length or that their values respect Max; the server
        ''' receives them as given.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/ShowResults", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ShowResults(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal sAnswers() As String, ByVal Results() As Double, ByVal Max As Integer) As String
            ' The local is named results1 because Visual Basic identifiers ignore case, so a local
            ' named results would clash with the parameter Results.
            Dim results1() As Object = Me.Invoke("ShowResults", New Object() {SessionID, SessionTicket, Title, sAnswers, Results, Max})
            Return CType(results1(0),String)
        End Function
        
        Public Overloads Sub ShowResultsAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal sAnswers() As String, ByVal Results() As Double, ByVal Max As Integer)
            Me.ShowResultsAsync(SessionID, SessionTicket, Title, sAnswers, Results, Max, Nothing)
        End Sub
        
        Public Overloads Sub ShowResultsAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Title As String, ByVal sAnswers() As String, ByVal Results() As Double, ByVal Max As Integer, ByVal userState As Object)
            If (Me.ShowResultsOperationCompleted Is Nothing) Then
                Me.ShowResultsOperationCompleted = AddressOf Me.OnShowResultsOperationCompleted
            End If
            ' The two arrays and Max are placed after Title, matching ShowResults' parameter
            ' order.
            Me.InvokeAsync("ShowResults", New Object() {SessionID, SessionTicket, Title, sAnswers, Results, Max}, Me.ShowResultsOperationCompleted, userState)
        End Sub
        
        Private Sub OnShowResultsOperationCompleted(ByVal arg As Object)
            If (Not (Me.ShowResultsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ShowResultsCompleted(Me, New ShowResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Length and ValidResponses are declared as strings and Flags as an Integer. All are
        ''' passed through unconverted, together with the question text and the sAnswers array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/SetQuestionData", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetQuestionData(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer, ByVal sQuestion As String, ByVal Length As String, ByVal ValidResponses As String, ByVal sAnswers() As String) As String
            ' The seven values must follow SetQuestionData's parameter list exactly, because they
            ' are matched by position.
            Dim results() As Object = Me.Invoke("SetQuestionData", New Object() {SessionID, SessionTicket, Flags, sQuestion, Length, ValidResponses, sAnswers})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SetQuestionDataAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer, ByVal sQuestion As String, ByVal Length As String, ByVal ValidResponses As String, ByVal sAnswers() As String)
            Me.SetQuestionDataAsync(SessionID, SessionTicket, Flags, sQuestion, Length, ValidResponses, sAnswers, Nothing)
        End Sub
        
        Public Overloads Sub SetQuestionDataAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Flags As Integer, ByVal sQuestion As String, ByVal Length As String, ByVal ValidResponses As String, ByVal sAnswers() As String, ByVal userState As Object)
            If (Me.SetQuestionDataOperationCompleted Is Nothing) Then
                Me.SetQuestionDataOperationCompleted = AddressOf Me.OnSetQuestionDataOperationCompleted
            End If
            Me.InvokeAsync("SetQuestionData", New Object() {SessionID, SessionTicket, Flags, sQuestion, Length, ValidResponses, sAnswers}, Me.SetQuestionDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetQuestionDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetQuestionDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetQuestionDataCompleted(Me, New SetQuestionDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Mode is sent as a PollingMode value and the reply is a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/StartPolling", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function StartPolling(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Mode As PollingMode) As String
            Dim results() As Object = Me.Invoke("StartPolling", New Object() {SessionID, SessionTicket, Mode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub StartPollingAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Mode As PollingMode)
            Me.StartPollingAsync(SessionID, SessionTicket, Mode, Nothing)
        End Sub
        
        Public Overloads Sub StartPollingAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal Mode As PollingMode, ByVal userState As Object)
            If (Me.StartPollingOperationCompleted Is Nothing) Then
                Me.StartPollingOperationCompleted = AddressOf Me.OnStartPollingOperationCompleted
            End If
            Me.InvokeAsync("StartPolling", New Object() {SessionID, SessionTicket, Mode}, Me.StartPollingOperationCompleted, userState)
        End Sub
        
        Private Sub OnStartPollingOperationCompleted(ByVal arg As Object)
            If (Not (Me.StartPollingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent StartPollingCompleted(Me, New StartPollingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the same WebPadData type as GetData, deserialized from the EndPolling reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://responsehost.example/webservices/EndPolling", RequestNamespace:="http://responsehost.example/webservices/", ResponseNamespace:="http://responsehost.example/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function EndPolling(ByVal SessionID As String, ByVal SessionTicket As String) As WebPadData
            Dim results() As Object = Me.Invoke("EndPolling", New Object() {SessionID, SessionTicket})
            Return CType(results(0),WebPadData)
        End Function
        
        Public Overloads Sub EndPollingAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.EndPollingAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        Public Overloads Sub EndPollingAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.EndPollingOperationCompleted Is Nothing) Then
                Me.EndPollingOperationCompleted = AddressOf Me.OnEndPollingOperationCompleted
            End If
            ' EndPollingCompleted delivers the WebPadData reply inside
            ' EndPollingCompletedEventArgs' Results array.
            Me.InvokeAsync("EndPolling", New Object() {SessionID, SessionTicket}, Me.EndPollingOperationCompleted, userState)
        End Sub
        
        Private Sub OnEndPollingOperationCompleted(ByVal arg As Object)
            If (Not (Me.EndPollingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EndPollingCompleted(Me, New EndPollingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Exposes the base class's protected CancelAsync as a public method. It cancels the
        ''' pending async call that was started with the same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute URI whose host is localhost, compared
        ''' case-insensitively, and whose port is 1024 or higher. Both the constructor and the Url
        ''' setter use it to decide on default credentials.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' Nothing, or the shared empty string, returns False before any parsing, which is what
            ' happens for the unset base URL during construction.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the System.Uri constructor throw
            ' UriFormatException. The exception propagates out of the constructor or the Url
            ' setter, and in the setter's case it happens before the URL is changed.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
