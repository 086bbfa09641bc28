' Wraps a remote SOAP web service that offers three string-based operations: signing in, fetching
' a roster list, and fetching one roster by ID. Each operation has a blocking method that calls
' Invoke and returns the first response value. Each also has asynchronous overloads that call
' InvokeAsync with a cached callback, which wraps the raw results in that operation's own
' event-args type and raises the matching Completed event. Those event-args types hold back any
' failure until Result is read. The shadowed Url and UseDefaultCredentials properties share one
' flag, so default credentials turned on for a localhost endpoint are turned off again when the
' client moves to a non-local URL.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GarneFen
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DownloadSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Download
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion callback per operation. It stays Nothing until the first asynchronous
        ''' call of that operation creates it, and is reused by every later call.
        ''' </summary>
        Private LoginOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RosterListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RosterOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Becomes True once a caller assigns UseDefaultCredentials, or when the constructor's URL
        ''' is not local. While it is False, the Url setter may switch default credentials off
        ''' again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through the shadowed Url property runs the same localhost check that every
            ' later URL change goes through. The address itself comes from application settings.
            Me.Url = My.MySettings.Default.AnswerKey_com_alvatra_student_Download
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The shadowed setter on the previous line has just marked the choice as explicit.
                ' Clearing the flag records that the constructor, not a caller, turned credentials
                ' on, so a later move to a remote URL can undo it.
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
                ' Reads the old URL before the new one is stored. Credentials are reset only when
                ' all three hold: the client is leaving a localhost URL, no caller chose the
                ' setting, and the new URL is not localhost. Moving from localhost port 8080 to a
                ' remote host clears default credentials, while moving between two localhost ports
                ' leaves them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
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
                ' Any assignment, even of the value already held, marks the setting as explicit,
                ' so the Url setter leaves it alone from then on.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only when an Async overload finishes; the blocking methods never raise these
        ''' events.
        ''' </summary>
        Public Event LoginCompleted As LoginCompletedEventHandler
        
        Public Event RosterListCompleted As RosterListCompletedEventHandler
        
        Public Event RosterCompleted As RosterCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Login", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Login(ByVal AuthenticationBlock As String) As String
            ' Invoke finds this method's SOAP attributes by the name passed, so that string must
            ' match the method name. It sends the argument array in parameter order, blocks for
            ' the reply, and returns the response values, the first of which is the string result.
            ' A SOAP fault surfaces here as an exception.
            Dim results() As Object = Me.Invoke("Login", New Object() {AuthenticationBlock})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub LoginAsync(ByVal AuthenticationBlock As String)
            Me.LoginAsync(AuthenticationBlock, Nothing)
        End Sub
        
        Public Overloads Sub LoginAsync(ByVal AuthenticationBlock As String, ByVal userState As Object)
            ' Creating the delegate once and caching it means every LoginAsync call routes
            ' completion through the same handler without allocating a new delegate.
            If (Me.LoginOperationCompleted Is Nothing) Then
                Me.LoginOperationCompleted = AddressOf Me.OnLoginOperationCompleted
            End If
            Me.InvokeAsync("Login", New Object() {AuthenticationBlock}, Me.LoginOperationCompleted, userState)
        End Sub
        
        Private Sub OnLoginOperationCompleted(ByVal arg As Object)
            ' LoginCompletedEvent is the backing delegate that VB creates for the LoginCompleted
            ' event. When no handler is attached, the results are dropped without building event
            ' args.
            If (Not (Me.LoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LoginCompleted(Me, New LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RosterList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RosterList(ByVal AuthenticationBlock As String) As String
            Dim results() As Object = Me.Invoke("RosterList", New Object() {AuthenticationBlock})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RosterListAsync(ByVal AuthenticationBlock As String)
            Me.RosterListAsync(AuthenticationBlock, Nothing)
        End Sub
        
        Public Overloads Sub RosterListAsync(ByVal AuthenticationBlock As String, ByVal userState As Object)
            If (Me.RosterListOperationCompleted Is Nothing) Then
                Me.RosterListOperationCompleted = AddressOf Me.OnRosterListOperationCompleted
            End If
            Me.InvokeAsync("RosterList", New Object() {AuthenticationBlock}, Me.RosterListOperationCompleted, userState)
        End Sub
        
        Private Sub OnRosterListOperationCompleted(ByVal arg As Object)
            If (Not (Me.RosterListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RosterListCompleted(Me, New RosterListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Roster", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Roster(ByVal AuthenticationBlock As String, ByVal ID As String) As String
            ' The two values are sent in the order AuthenticationBlock, ID, matching the parameter
            ' list that the SOAP message is built from.
            Dim results() As Object = Me.Invoke("Roster", New Object() {AuthenticationBlock, ID})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RosterAsync(ByVal AuthenticationBlock As String, ByVal ID As String)
            Me.RosterAsync(AuthenticationBlock, ID, Nothing)
        End Sub
        
        Public Overloads Sub RosterAsync(ByVal AuthenticationBlock As String, ByVal ID As String, ByVal userState As Object)
            If (Me.RosterOperationCompleted Is Nothing) Then
                Me.RosterOperationCompleted = AddressOf Me.OnRosterOperationCompleted
            End If
            Me.InvokeAsync("Roster", New Object() {AuthenticationBlock, ID}, Me.RosterOperationCompleted, userState)
        End Sub
        
        Private Sub OnRosterOperationCompleted(ByVal arg As Object)
            If (Not (Me.RosterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RosterCompleted(Me, New RosterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the outstanding asynchronous call that was started with this same userState
        ''' object. If that call's completion reports Cancelled, reading Result throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats a URL as local when its host is localhost in any letter case and its port is 1024
        ''' or higher. A localhost URL on port 8080 gives True, while one on the default HTTP port
        ''' 80 gives False, as does any other host. Nothing returns False before any parsing, but
        ''' text that is not an absolute URI makes the Uri constructor throw.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion handlers, can
        ''' create these objects.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws InvalidOperationException if the call was cancelled, or a
                ' TargetInvocationException wrapping the call's error, so a failed call never
                ' reaches the cast below.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RosterListCompletedEventArgs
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RosterCompletedEventArgs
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
    
End Namespace
