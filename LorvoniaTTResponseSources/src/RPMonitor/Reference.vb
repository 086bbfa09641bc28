' A SOAP client for a remote web service with three operations: submitting one status record, and
' fetching arrays of RemotePollStatus records either with a session ticket or with only a session
' ID. Each operation has a blocking method that calls Invoke and casts the first element of the
' returned object array. Each also has asynchronous overloads that hand InvokeAsync a lazily
' created callback; that callback wraps the framework's InvokeCompletedEventArgs in an
' operation-specific event-args class and raises the matching event. The proxy also records
' whether UseDefaultCredentials was chosen by a caller, so that moving the Url away from a local
' address drops default credentials that were only turned on automatically.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RPMonitor
    
    ''' <summary>
    ''' The binding name and namespace here must match the service description, because every SOAP
    ''' request this proxy builds is addressed with them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebStatusSoap", [Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class WebStatus
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Cached completion callback for SubmitStatusAsync. It stays Nothing until the first
        ''' asynchronous call creates it, and it is then reused for every later call.
        ''' </summary>
        Private SubmitStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for GetRemotePollStatusAsync, created on first use in the
        ''' same way.
        ''' </summary>
        Private GetRemotePollStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for GetRemotePollStatusBlindAsync, created on first use in
        ''' the same way.
        ''' </summary>
        Private GetRemotePollStatusBlindOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on by the constructor for a local
        ''' URL. It becomes True as soon as a caller assigns UseDefaultCredentials, or when the
        ''' starting URL was not local.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This assignment runs the shadowed Url setter below, so the setter's credential check
            ' is made against whatever the base Url held before.
            Me.Url = Global.Lorvonia.TTResponseSources.My.MySettings.Default.TTResponseSources_RPMonitor_WebStatus
            ' For example, a URL with host "localhost" and port 8080 counts as local. Default
            ' credentials are then enabled, and the flag is left False so that a later move to a
            ' remote URL can undo this automatic choice.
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
                ' Default credentials are cleared only when all three conditions hold: the current
                ' URL is local, the credentials were set automatically, and the new URL is not
                ' local. A caller's explicit choice survives any Url change.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes to MyBase directly, because going through the shadowed property
                    ' would mark the setting as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check, because the check must see the old
                ' URL.
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Once a caller sets this property, later Url changes no longer touch the
                ' credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event SubmitStatusCompleted As SubmitStatusCompletedEventHandler
        
        '''<remarks/>
        Public Event GetRemotePollStatusCompleted As GetRemotePollStatusCompletedEventHandler
        
        '''<remarks/>
        Public Event GetRemotePollStatusBlindCompleted As GetRemotePollStatusBlindCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/SubmitStatus", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubmitStatus(ByVal AuthTicket As String, ByVal ID As String, ByVal Name As String, ByVal SignalStrength As Double, ByVal ResponseCount As Integer) As String
            ' The parameters are sent in this order as the wrapped request elements. The call
            ' blocks until the reply arrives, and results(0) holds the service's string return
            ' value.
            Dim results() As Object = Me.Invoke("SubmitStatus", New Object() {AuthTicket, ID, Name, SignalStrength, ResponseCount})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SubmitStatusAsync(ByVal AuthTicket As String, ByVal ID As String, ByVal Name As String, ByVal SignalStrength As Double, ByVal ResponseCount As Integer)
            ' Uses Nothing as the userState, so this call cannot be told apart from other pending
            ' calls that also have no state.
            Me.SubmitStatusAsync(AuthTicket, ID, Name, SignalStrength, ResponseCount, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SubmitStatusAsync(ByVal AuthTicket As String, ByVal ID As String, ByVal Name As String, ByVal SignalStrength As Double, ByVal ResponseCount As Integer, ByVal userState As Object)
            ' The delegate is created once and reused, so repeated asynchronous calls do not
            ' allocate a new callback each time.
            If (Me.SubmitStatusOperationCompleted Is Nothing) Then
                Me.SubmitStatusOperationCompleted = AddressOf Me.OnSubmitStatusOperationCompleted
            End If
            ' Returns at once. OnSubmitStatusOperationCompleted runs when the call finishes, fails
            ' or is cancelled. The userState object is the key that CancelAsync uses to find this
            ' call.
            Me.InvokeAsync("SubmitStatus", New Object() {AuthTicket, ID, Name, SignalStrength, ResponseCount}, Me.SubmitStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnSubmitStatusOperationCompleted(ByVal arg As Object)
            ' If no handler is attached, the outcome, including any error, is dropped without
            ' being reported.
            If (Not (Me.SubmitStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array, error and cancellation flag are passed through unchanged.
                ' Reading Result later rethrows a stored error.
                RaiseEvent SubmitStatusCompleted(Me, New SubmitStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/GetRemotePollStatus", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRemotePollStatus(ByVal SessionID As String, ByVal SessionTicket As String) As RemotePollStatus()
            ' results(0) is cast to an array of RemotePollStatus. It may be Nothing if the
            ' response carries no array element.
            Dim results() As Object = Me.Invoke("GetRemotePollStatus", New Object() {SessionID, SessionTicket})
            Return CType(results(0),RemotePollStatus())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRemotePollStatusAsync(ByVal SessionID As String, ByVal SessionTicket As String)
            Me.GetRemotePollStatusAsync(SessionID, SessionTicket, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRemotePollStatusAsync(ByVal SessionID As String, ByVal SessionTicket As String, ByVal userState As Object)
            If (Me.GetRemotePollStatusOperationCompleted Is Nothing) Then
                Me.GetRemotePollStatusOperationCompleted = AddressOf Me.OnGetRemotePollStatusOperationCompleted
            End If
            ' Same pattern as SubmitStatusAsync, with the session ID and ticket as the request
            ' body.
            Me.InvokeAsync("GetRemotePollStatus", New Object() {SessionID, SessionTicket}, Me.GetRemotePollStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRemotePollStatusOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the completed call's outcome is discarded.
            If (Not (Me.GetRemotePollStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRemotePollStatusCompleted(Me, New GetRemotePollStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://alvatra.com/webservices/GetRemotePollStatusBlind", RequestNamespace:="http://alvatra.com/webservices/", ResponseNamespace:="http://alvatra.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRemotePollStatusBlind(ByVal SessionID As String) As RemotePollStatus()
            ' This variant sends only the session ID, with no ticket, and returns the same record
            ' array type.
            Dim results() As Object = Me.Invoke("GetRemotePollStatusBlind", New Object() {SessionID})
            Return CType(results(0),RemotePollStatus())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRemotePollStatusBlindAsync(ByVal SessionID As String)
            Me.GetRemotePollStatusBlindAsync(SessionID, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRemotePollStatusBlindAsync(ByVal SessionID As String, ByVal userState As Object)
            If (Me.GetRemotePollStatusBlindOperationCompleted Is Nothing) Then
                Me.GetRemotePollStatusBlindOperationCompleted = AddressOf Me.OnGetRemotePollStatusBlindOperationCompleted
            End If
            ' The completion callback for this call is
            ' OnGetRemotePollStatusBlindOperationCompleted.
            Me.InvokeAsync("GetRemotePollStatusBlind", New Object() {SessionID}, Me.GetRemotePollStatusBlindOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetRemotePollStatusBlindOperationCompleted(ByVal arg As Object)
            ' Without a subscriber, the completed call's outcome is discarded.
            If (Not (Me.GetRemotePollStatusBlindCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRemotePollStatusBlindCompleted(Me, New GetRemotePollStatusBlindCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending asynchronous call started with this same userState object. Calls
            ' started with a Nothing state are found by that state.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for the host localhost, in any letter case, on a port of 1024 or
        ''' above. For example, localhost on port 8080 gives True. An http URL with no explicit port
        ''' uses port 80 and gives False. Nothing or empty input returns False before parsing, while
        ''' a malformed string makes the Uri constructor throw.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The port test guards the host comparison. A localhost URL on a port below 1024, such
            ' as 80, is treated as not local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class RemotePollStatus
        
        ''' <summary>
        ''' Backing fields for the properties that XML serialization reads and writes as elements of
        ''' each returned record.
        ''' </summary>
        Private nameField As String
        
        Private idField As String
        
        ''' <summary>
        ''' Holds the Date default until the deserializer fills it from the response.
        ''' </summary>
        Private lastUpdateField As Date
        
        Private iPAddressField As String
        
        Private responsesField As Integer
        
        Private signalStrengthField As Double
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ID() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastUpdate() As Date
            Get
                Return Me.lastUpdateField
            End Get
            Set
                Me.lastUpdateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IPAddress() As String
            Get
                Return Me.iPAddressField
            End Get
            Set
                Me.iPAddressField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Responses() As Integer
            Get
                Return Me.responsesField
            End Get
            Set
                Me.responsesField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SignalStrength() As Double
            Get
                Return Me.signalStrengthField
            End Get
            Set
                Me.signalStrengthField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SubmitStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw array from the completed call. Element 0 is the operation's return value.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion callback, builds
        ''' these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws if the call failed or was cancelled, so results(0) is read only after a
                ' successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRemotePollStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw array from the completed call. Element 0 holds the returned record array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RemotePollStatus()
            Get
                ' Throws if the call failed or was cancelled, before the array is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemotePollStatus())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRemotePollStatusBlindCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw array from the completed call. Element 0 holds the returned record array.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RemotePollStatus()
            Get
                ' Throws if the call failed or was cancelled, before the array is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),RemotePollStatus())
            End Get
        End Property
    End Class
End Namespace
