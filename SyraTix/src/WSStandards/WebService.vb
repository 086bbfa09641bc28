' Wraps a SOAP web service with three operations for checking a version date, fetching a download
' path and listing available standards. Each operation can be called synchronously, returning the
' first response value, or asynchronously, raising a completion event whose args expose a Result
' that rethrows any error. The service URL comes from application settings. The Url and
' UseDefaultCredentials overrides share a flag so that default credentials, switched on
' automatically for a localhost service, are switched off again when the URL moves elsewhere.
' SelnoNor is the XML-serialized record that the listing operation returns.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSStandards
    
    ''' <summary>
    ''' Inherits SoapHttpClientProtocol, so Invoke and InvokeAsync serialize the arguments into a
    ''' document/literal SOAP request posted to Url and deserialize the response into an object
    ''' array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="StandardsDownloadSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class StandardsDownload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each operation's completion callback is created on the first asynchronous call of that
        ''' operation and then reused by every later call.
        ''' </summary>
        Private VersionCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadPathOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AvailableStandardsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were turned on automatically for a local URL; any
        ''' explicit assignment of UseDefaultCredentials sets it true, and once it is true the Url
        ''' setter leaves credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigns the URL through the shadowed Url property; the base URL is still unset at that
        ''' point, so the credential check in the setter does not fire.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.SyraTix_WSStandards_StandardsDownload
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Going through the shadowed setter marks the choice as explicit, so the next line
                ' must run after it to mark it as automatic again.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local starting URL counts as explicit, so later URL changes never alter
                ' credentials; for example, a URL on port 80 keeps the base default for
                ' UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The setter turns default credentials off only when the current URL is local, credentials
        ''' were set automatically, and the new URL is not local. Example: moving from localhost on
        ''' port 8080 to another host on port 80 clears them, while moving to localhost on port 9000
        ''' keeps them.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so that this automatic reset does not mark
                    ' the setting as explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment, even one repeating the current value, marks the setting as explicit, so
        ''' the Url setter stops adjusting it.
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
        ''' These events are raised only by the asynchronous methods, and only when at least one
        ''' handler is attached.
        ''' </summary>
        Public Event VersionCheckCompleted As VersionCheckCompletedEventHandler
        
        Public Event DownloadPathCompleted As DownloadPathCompletedEventHandler
        
        Public Event AvailableStandardsCompleted As AvailableStandardsCompletedEventHandler
        
        ''' <summary>
        ''' Blocks until the response arrives. A SOAP fault or transport failure is thrown as an
        ''' exception, and element 0 of the response array holds the return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VersionCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionCheck(ByVal StateCode As String) As Date
            Dim results() As Object = Me.Invoke("VersionCheck", New Object() {StateCode})
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String)
            Me.VersionCheckAsync(StateCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is handed back in the completion args and is the key CancelAsync uses.
        ''' Overlapping calls on the same instance need distinct userState values.
        ''' </summary>
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String, ByVal userState As Object)
            If (Me.VersionCheckOperationCompleted Is Nothing) Then
                Me.VersionCheckOperationCompleted = AddressOf Me.OnVersionCheckOperationCompleted
            End If
            Me.InvokeAsync("VersionCheck", New Object() {StateCode}, Me.VersionCheckOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs through the SendOrPostCallback passed to InvokeAsync, so it executes on the
        ''' synchronization context captured when the call started, which in a forms application is
        ''' the UI thread.
        ''' </summary>
        Private Sub OnVersionCheckOperationCompleted(ByVal arg As Object)
            ' VersionCheckCompletedEvent is the backing delegate that Visual Basic creates for the
            ' event; when no handler is attached, the result is dropped without any error.
            If (Not (Me.VersionCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState pass straight through, and the raw results array
                ' is kept so that Result can cast it later.
                RaiseEvent VersionCheckCompleted(Me, New VersionCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadPath", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadPath(ByVal StateCode As String) As String
            Dim results() As Object = Me.Invoke("DownloadPath", New Object() {StateCode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String)
            Me.DownloadPathAsync(StateCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the userState rule and lazy callback set-up of VersionCheckAsync.
        ''' </summary>
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String, ByVal userState As Object)
            If (Me.DownloadPathOperationCompleted Is Nothing) Then
                Me.DownloadPathOperationCompleted = AddressOf Me.OnDownloadPathOperationCompleted
            End If
            Me.InvokeAsync("DownloadPath", New Object() {StateCode}, Me.DownloadPathOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadPathOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadPathCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadPathCompleted(Me, New DownloadPathCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, and the response value is deserialized into an array of SelnoNor
        ''' records.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AvailableStandards", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AvailableStandards() As SelnoNor()
            ' An upper bound of -1 creates a zero-length argument array, which matches an
            ' operation without parameters.
            Dim results() As Object = Me.Invoke("AvailableStandards", New Object(-1) {})
            Return CType(results(0),SelnoNor())
        End Function
        
        Public Overloads Sub AvailableStandardsAsync()
            Me.AvailableStandardsAsync(Nothing)
        End Sub
        
        Public Overloads Sub AvailableStandardsAsync(ByVal userState As Object)
            If (Me.AvailableStandardsOperationCompleted Is Nothing) Then
                Me.AvailableStandardsOperationCompleted = AddressOf Me.OnAvailableStandardsOperationCompleted
            End If
            ' Also sends an empty argument array, so the request carries only the operation name.
            Me.InvokeAsync("AvailableStandards", New Object(-1) {}, Me.AvailableStandardsOperationCompleted, userState)
        End Sub
        
        Private Sub OnAvailableStandardsOperationCompleted(ByVal arg As Object)
            If (Not (Me.AvailableStandardsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AvailableStandardsCompleted(Me, New AvailableStandardsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call started with this userState. Its completion event still arrives
        ''' with Cancelled set, and reading Result then throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only when the host is exactly "localhost", compared case-insensitively, and
        ''' the port is 1024 or above. For example, localhost on 8080 returns True, localhost on 80
        ''' returns False, and a numeric loopback host returns False. Nothing returns False, while a
        ''' malformed or relative URL makes the Uri constructor throw.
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
    ''' Public read/write properties are what XmlSerializer maps to elements of the same name, so
    ''' renaming a property changes the XML it expects from the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SelnoNor
        
        Private nameField As String
        
        Private stateCodeField As String
        
        ''' <summary>
        ''' Date is a value type, so a response that omits this element leaves the default date
        ''' instead of Nothing.
        ''' </summary>
        Private updateDateField As Date
        
        Private downloadPathField As String
        
        Private descriptionField As String
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property StateCode() As String
            Get
                Return Me.stateCodeField
            End Get
            Set
                Me.stateCodeField = value
            End Set
        End Property
        
        Public Property UpdateDate() As Date
            Get
                Return Me.updateDateField
            End Get
            Set
                Me.updateDateField = value
            End Set
        End Property
        
        Public Property DownloadPath() As String
            Get
                Return Me.downloadPathField
            End Get
            Set
                Me.downloadPathField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Handlers for VersionCheckCompleted must take the sender and a
    ''' VersionCheckCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VersionCheckCompletedEventHandler(ByVal sender As Object, ByVal e As VersionCheckCompletedEventArgs)
    
    ''' <summary>
    ''' Holds the raw response array, which stays unread until Result is accessed, so errors surface
    ''' only when the result is used.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VersionCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend limits construction to this assembly, where only the completion callback creates
        ''' instances.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' RaiseExceptionIfNecessary throws InvalidOperationException if the call was cancelled, or
        ''' a TargetInvocationException wrapping Error if it failed; only then is element 0 cast to
        ''' Date.
        ''' </summary>
        Public ReadOnly Property Result() As Date
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DownloadPathCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadPathCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DownloadPathCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for errors and cancellation in the same way, then casts element 0 to String.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AvailableStandardsCompletedEventHandler(ByVal sender As Object, ByVal e As AvailableStandardsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AvailableStandardsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Checks for errors and cancellation in the same way, then casts element 0 to the record
        ''' array.
        ''' </summary>
        Public ReadOnly Property Result() As SelnoNor()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SelnoNor())
            End Get
        End Property
    End Class
End Namespace
