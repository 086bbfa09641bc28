' Client proxy for a SOAP authentication-token service. AuthenticationTokenService serialises one
' of three request objects into a document-literal SOAP body, and each call returns an
' AuthenticateResponse holding a token, a status and token settings. Each operation has two forms:
' a blocking call that returns results(0) from Invoke, and a pair of Async overloads. The Async
' overloads call InvokeAsync with a cached callback, which wraps the outcome in that operation's
' CompletedEventArgs and raises the matching event. The constructor reads the endpoint from
' application settings, and the shadowed Url and UseDefaultCredentials properties share a flag
' that decides whether default credentials are dropped when the URL leaves localhost.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LLoginWS
    
    ''' <summary>
    ''' The binding namespace must match the one in every SoapDocumentMethod and XmlElement
    ''' attribute below, because request and response elements are matched by namespace as well as
    ''' by name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="AuthenticationTokenServiceSoap", [Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticationTokenService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback for Authenticate's async path. It stays Nothing until the first
        ''' AuthenticateAsync call creates it, and that same delegate is reused for every later
        ''' call.
        ''' </summary>
        Private AuthenticateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazily created callback, for Authenticate2Async.
        ''' </summary>
        Private Authenticate2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazily created callback, for AuthenticateWithAppTokenAsync.
        ''' </summary>
        Private AuthenticateWithAppTokenOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has assigned UseDefaultCredentials, or once the constructor found a
        ''' non-local URL. While it is False, the Url setter may switch default credentials off when
        ''' the endpoint moves from localhost to another host.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' This goes through the shadowed Url setter below, so its credential rule already
            ' applies to this first assignment.
            Me.Url = My.MySettings.Default.TorleVia_D2LLoginWS_AuthenticationTokenService
            ' A localhost endpoint on port 1024 or above gets the process's default credentials.
            ' The flag stays False so that a later remote Url can undo that choice, while any
            ' other endpoint sets the flag True and stops that automatic undo.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The shadowed setter also sets useDefaultCredentialsSetExplicitly to True, which
                ' is why the next line must reset it afterwards. Swapping the two lines would
                ' leave the flag True.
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
                ' Credentials are turned off only when all three conditions hold: the current URL
                ' is local, nobody has assigned UseDefaultCredentials, and the new URL is not
                ' local. Example: moving from localhost:8080 to a remote host drops them, but
                ' moving from one remote host to another changes nothing.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes the base property directly instead of the shadowed one, so the
                    ' automatic change is not recorded as the caller's own choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check compares the old
                ' MyBase.Url with value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one that repeats the current value, counts as explicit and
        ''' permanently stops the Url setter from changing credentials.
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
        ''' Raised when the matching Async call finishes, whether it succeeded, failed or was
        ''' cancelled. Handlers should inspect Error and Cancelled before reading Result.
        ''' </summary>
        Public Event AuthenticateCompleted As AuthenticateCompletedEventHandler
        
        Public Event Authenticate2Completed As Authenticate2CompletedEventHandler
        
        Public Event AuthenticateWithAppTokenCompleted As AuthenticateWithAppTokenCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://desire2learn.com/security/token/2007/08/Authenticate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function Authenticate(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")> ByVal AuthenticateRequest As AuthenticateRequest) As <System.Xml.Serialization.XmlElementAttribute("AuthenticateResponse", [Namespace]:="http://desire2learn.com/security/token/2007/08")> AuthenticateResponse
            ' Invoke looks up this method's SOAP attributes by the name string, so the string must
            ' equal the method name. With Bare style the request object itself forms the body, and
            ' the single response element comes back in results(0). Faults and transport errors
            ' surface as exceptions thrown from Invoke.
            Dim results() As Object = Me.Invoke("Authenticate", New Object() {AuthenticateRequest})
            Return CType(results(0),AuthenticateResponse)
        End Function
        
        Public Overloads Sub AuthenticateAsync(ByVal AuthenticateRequest As AuthenticateRequest)
            ' Convenience overload with no user state, so handlers receive Nothing as UserState
            ' and cannot tell concurrent calls apart.
            Me.AuthenticateAsync(AuthenticateRequest, Nothing)
        End Sub
        
        Public Overloads Sub AuthenticateAsync(ByVal AuthenticateRequest As AuthenticateRequest, ByVal userState As Object)
            ' The delegate is created once and cached. InvokeAsync calls it back through the
            ' synchronisation context captured when the call starts, passing
            ' InvokeCompletedEventArgs.
            If (Me.AuthenticateOperationCompleted Is Nothing) Then
                Me.AuthenticateOperationCompleted = AddressOf Me.OnAuthenticateOperationCompleted
            End If
            Me.InvokeAsync("Authenticate", New Object() {AuthenticateRequest}, Me.AuthenticateOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateOperationCompleted(ByVal arg As Object)
            ' AuthenticateCompletedEvent is the event's backing delegate. With no handler
            ' attached, the result is dropped; otherwise the raw arguments are repackaged so
            ' subscribers get a typed Result.
            If (Not (Me.AuthenticateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AuthenticateCompleted(Me, New AuthenticateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://desire2learn.com/security/token/2007/08/Authenticate2", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function Authenticate2(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")> ByVal AuthenticateRequest2 As AuthenticateRequest2) As <System.Xml.Serialization.XmlElementAttribute("AuthenticateResponse", [Namespace]:="http://desire2learn.com/security/token/2007/08")> AuthenticateResponse
            ' Returns the same AuthenticateResponse element as Authenticate; only the request type
            ' differs, adding DevKey.
            Dim results() As Object = Me.Invoke("Authenticate2", New Object() {AuthenticateRequest2})
            Return CType(results(0),AuthenticateResponse)
        End Function
        
        Public Overloads Sub Authenticate2Async(ByVal AuthenticateRequest2 As AuthenticateRequest2)
            Me.Authenticate2Async(AuthenticateRequest2, Nothing)
        End Sub
        
        Public Overloads Sub Authenticate2Async(ByVal AuthenticateRequest2 As AuthenticateRequest2, ByVal userState As Object)
            ' Same create-once caching as AuthenticateAsync.
            If (Me.Authenticate2OperationCompleted Is Nothing) Then
                Me.Authenticate2OperationCompleted = AddressOf Me.OnAuthenticate2OperationCompleted
            End If
            Me.InvokeAsync("Authenticate2", New Object() {AuthenticateRequest2}, Me.Authenticate2OperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticate2OperationCompleted(ByVal arg As Object)
            ' Dropped silently when no handler is attached, as with the other operations.
            If (Not (Me.Authenticate2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent Authenticate2Completed(Me, New Authenticate2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://desire2learn.com/security/token/2007/08/AuthenticateWithAppToken", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function AuthenticateWithAppToken(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")> ByVal AuthenticateWithAppTokenRequest As AuthenticateWithAppTokenRequest) As <System.Xml.Serialization.XmlElementAttribute("AuthenticateResponse", [Namespace]:="http://desire2learn.com/security/token/2007/08")> AuthenticateResponse
            ' Also shares the AuthenticateResponse element; its request adds AppToken.
            Dim results() As Object = Me.Invoke("AuthenticateWithAppToken", New Object() {AuthenticateWithAppTokenRequest})
            Return CType(results(0),AuthenticateResponse)
        End Function
        
        Public Overloads Sub AuthenticateWithAppTokenAsync(ByVal AuthenticateWithAppTokenRequest As AuthenticateWithAppTokenRequest)
            Me.AuthenticateWithAppTokenAsync(AuthenticateWithAppTokenRequest, Nothing)
        End Sub
        
        Public Overloads Sub AuthenticateWithAppTokenAsync(ByVal AuthenticateWithAppTokenRequest As AuthenticateWithAppTokenRequest, ByVal userState As Object)
            ' Same create-once caching as AuthenticateAsync.
            If (Me.AuthenticateWithAppTokenOperationCompleted Is Nothing) Then
                Me.AuthenticateWithAppTokenOperationCompleted = AddressOf Me.OnAuthenticateWithAppTokenOperationCompleted
            End If
            Me.InvokeAsync("AuthenticateWithAppToken", New Object() {AuthenticateWithAppTokenRequest}, Me.AuthenticateWithAppTokenOperationCompleted, userState)
        End Sub
        
        Private Sub OnAuthenticateWithAppTokenOperationCompleted(ByVal arg As Object)
            ' Dropped silently when no handler is attached, as with the other operations.
            If (Not (Me.AuthenticateWithAppTokenCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AuthenticateWithAppTokenCompleted(Me, New AuthenticateWithAppTokenCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with this same userState object, after which that
        ''' call's completed event reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Only the host name and port are tested. A Nothing URL returns False before parsing;
        ''' otherwise New Uri requires an absolute URI and throws UriFormatException for anything
        ''' else, which can surface from the constructor or the Url setter.
        ''' </summary>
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
    ''' Request body for Authenticate. XmlSerializer names each child element exactly as its
    ''' property, so these lowercase names differ on the wire from the capitalised ones in the other
    ''' request classes. Renaming a property changes the message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticateRequest
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private purposeField As String
        
        Public Property username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property purpose() As String
            Get
                Return Me.purposeField
            End Get
            Set
                Me.purposeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for AuthenticateWithAppToken: the same three credential elements as
    ''' AuthenticateRequest, but with capitalised names, plus AppToken.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticateWithAppTokenRequest
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private purposeField As String
        
        Private appTokenField As String
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property Purpose() As String
            Get
                Return Me.purposeField
            End Get
            Set
                Me.purposeField = value
            End Set
        End Property
        
        Public Property AppToken() As String
            Get
                Return Me.appTokenField
            End Get
            Set
                Me.appTokenField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request body for Authenticate2: the same capitalised credential elements, plus DevKey.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticateRequest2
        
        Private usernameField As String
        
        Private passwordField As String
        
        Private purposeField As String
        
        Private devKeyField As String
        
        Public Property Username() As String
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
        
        Public Property Purpose() As String
            Get
                Return Me.purposeField
            End Get
            Set
                Me.purposeField = value
            End Set
        End Property
        
        Public Property DevKey() As String
            Get
                Return Me.devKeyField
            End Get
            Set
                Me.devKeyField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Nested inside AuthenticateResponse. Both Integer fields stay 0 when their elements are
    ''' missing from the response, since deserialisation leaves absent members at their defaults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticationTokenSettings
        
        Private maxUsageCountField As Integer
        
        Private lifetimeInSecondsField As Integer
        
        Public Property maxUsageCount() As Integer
            Get
                Return Me.maxUsageCountField
            End Get
            Set
                Me.maxUsageCountField = value
            End Set
        End Property
        
        Public Property lifetimeInSeconds() As Integer
            Get
                Return Me.lifetimeInSecondsField
            End Get
            Set
                Me.lifetimeInSecondsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shared result of all three operations. If the response omits an element, the property keeps
    ''' its default: Nothing for token and tokenSettings, and the enumeration's zero value for
    ''' status.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Class AuthenticateResponse
        
        Private tokenField As String
        
        Private statusField As AuthenticationStatus
        
        Private tokenSettingsField As AuthenticationTokenSettings
        
        Public Property token() As String
            Get
                Return Me.tokenField
            End Get
            Set
                Me.tokenField = value
            End Set
        End Property
        
        Public Property status() As AuthenticationStatus
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property tokenSettings() As AuthenticationTokenSettings
            Get
                Return Me.tokenSettingsField
            End Get
            Set
                Me.tokenSettingsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed wrapper handed to AuthenticateCompleted handlers. It keeps the raw results array taken
    ''' from InvokeCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AuthenticateResponse
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException when the call was
                ' cancelled, and a TargetInvocationException wrapping Error when it failed.
                ' Reading Result is therefore only safe after those checks pass.
                Me.RaiseExceptionIfNecessary
                ' On success, results(0) holds the deserialised AuthenticateResponse.
                Return CType(Me.results(0),AuthenticateResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same wrapper as AuthenticateCompletedEventArgs, for Authenticate2Completed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Authenticate2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AuthenticateResponse
            Get
                ' Throws on cancellation or error, exactly as in AuthenticateCompletedEventArgs.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AuthenticateResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same wrapper, for AuthenticateWithAppTokenCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AuthenticateWithAppTokenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As AuthenticateResponse
            Get
                ' Throws on cancellation or error before the response is cast.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),AuthenticateResponse)
            End Get
        End Property
    End Class
    
End Namespace
