' Acts as a SOAP client for a standards-download web service with three operations, each offered
' as a blocking call and as an async start paired with a completion event. On the async path, the
' start method binds a cached callback once and hands the request to InvokeAsync. The callback
' wraps the InvokeCompletedEventArgs in typed args and raises the event only when handlers exist.
' The typed Result then rethrows any error or cancellation. Url and UseDefaultCredentials are
' shadowed to share one flag, so moving from a local endpoint to a remote one turns default
' credentials off unless the caller chose them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSStandards
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="StandardsDownloadSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class StandardsDownload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for VersionCheck, created on the first async call and reused by
        ''' every later one; the next two fields do the same for the other operations.
        ''' </summary>
        Private VersionCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadPathOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AvailableStandardsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local
        ''' endpoint; any explicit set through the shadowed property, or a non-local starting URL,
        ''' makes it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings. A local endpoint gets default credentials
        ''' with the flag left False, so a later Url change to another host will clear them. For any
        ''' other endpoint the flag is True, and Url changes never touch credentials.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.AnswerKey_WSStandards_StandardsDownload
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
                ' Example: the current URL is localhost on port 8080, the flag is still False, and
                ' the new URL names another host, so default credentials are cleared before the
                ' URL is replaced. If the new URL is also local, or the caller had set
                ' credentials, they stay as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False; going through the
                    ' shadowed setter would mark it as explicit.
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
                ' From here on the Url setter leaves credentials alone, whatever the old or new
                ' endpoint.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event VersionCheckCompleted As VersionCheckCompletedEventHandler
        
        Public Event DownloadPathCompleted As DownloadPathCompletedEventHandler
        
        Public Event AvailableStandardsCompleted As AvailableStandardsCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VersionCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionCheck(ByVal StateCode As String) As Date
            ' Invoke sends StateCode, blocks until the reply arrives, and returns an array whose
            ' first element is the operation's return value; a SOAP fault comes back as an
            ' exception here.
            Dim results() As Object = Me.Invoke("VersionCheck", New Object() {StateCode})
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String)
            Me.VersionCheckAsync(StateCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. userState comes back in the completion event and is the key that
        ''' CancelAsync uses to cancel this call.
        ''' </summary>
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String, ByVal userState As Object)
            If (Me.VersionCheckOperationCompleted Is Nothing) Then
                Me.VersionCheckOperationCompleted = AddressOf Me.OnVersionCheckOperationCompleted
            End If
            Me.InvokeAsync("VersionCheck", New Object() {StateCode}, Me.VersionCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionCheckOperationCompleted(ByVal arg As Object)
            ' VersionCheckCompletedEvent is the delegate field that backs the event; when it is
            ' Nothing no one is subscribed and the result is dropped.
            If (Not (Me.VersionCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the results, error, cancellation flag and userState into the typed args,
                ' so handlers read a Date from Result instead of casting.
                RaiseEvent VersionCheckCompleted(Me, New VersionCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadPath", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadPath(ByVal StateCode As String) As String
            ' Same pattern as VersionCheck, but the first result element is cast to String.
            Dim results() As Object = Me.Invoke("DownloadPath", New Object() {StateCode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String)
            Me.DownloadPathAsync(StateCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Mirrors VersionCheckAsync, with its own cached callback and completion event.
        ''' </summary>
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String, ByVal userState As Object)
            If (Me.DownloadPathOperationCompleted Is Nothing) Then
                Me.DownloadPathOperationCompleted = AddressOf Me.OnDownloadPathOperationCompleted
            End If
            Me.InvokeAsync("DownloadPath", New Object() {StateCode}, Me.DownloadPathOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises DownloadPathCompleted only when it has subscribers.
        ''' </summary>
        Private Sub OnDownloadPathOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadPathCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadPathCompleted(Me, New DownloadPathCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AvailableStandards", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AvailableStandards() As SelnoNor()
            ' The operation takes no parameters, so the argument array has length zero; the reply
            ' is cast to an array of SelnoNor.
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
            ' Same zero-length argument array as the blocking call; completion goes through the
            ' cached callback below.
            Me.InvokeAsync("AvailableStandards", New Object(-1) {}, Me.AvailableStandardsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises AvailableStandardsCompleted only when it has subscribers.
        ''' </summary>
        Private Sub OnAvailableStandardsOperationCompleted(ByVal arg As Object)
            If (Not (Me.AvailableStandardsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AvailableStandardsCompleted(Me, New AvailableStandardsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with this userState; its completion event then
        ''' reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL counts as local: True only when the host is localhost (any letter
        ''' case) and the port is 1024 or higher. Examples: localhost on 8080 gives True; localhost
        ''' with no port takes the scheme default, 80 for http, and gives False. Nothing or an empty
        ''' string gives False, and the Uri constructor throws on a string it cannot parse.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class SelnoNor
        
        ''' <summary>
        ''' Holds one entry of the AvailableStandards reply, filled by XML deserialization through
        ''' the public properties below; no value is checked.
        ''' </summary>
        Private nameField As String
        
        Private stateCodeField As String
        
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class VersionCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw results of the finished call; element 0 holds the return value and is read only
        ''' through Result.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Date
            Get
                ' Throws if the call failed or was cancelled, so a handler must check Error and
                ' Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DownloadPathCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the VersionCheck args; only a successful call yields the String.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class AvailableStandardsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SelnoNor()
            Get
                ' Same guard; only a successful call yields the array, which can be Nothing if the
                ' reply held no array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SelnoNor())
            End Get
        End Property
    End Class
End Namespace
