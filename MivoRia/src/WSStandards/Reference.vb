' Implements a SOAP client for a standards download service, plus the record type and event types
' it returns. StandardsDownload offers three operations, each in two forms. The blocking form
' calls Invoke and unwraps element 0 of the result array. The async form calls InvokeAsync with a
' completion callback created on first use; that callback raises a Completed event carrying a
' typed EventArgs whose Result getter unwraps the same element. The constructor reads the endpoint
' from application settings. The shadowing Url and UseDefaultCredentials properties share one flag
' so that default credentials enabled automatically for a localhost endpoint are switched off
' again when the URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace WSStandards
    
    ''' <summary>
    ''' Record that XmlSerializer fills from the AvailableStandards response; the XmlType namespace
    ''' must match the service schema or the elements will not map onto these properties.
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
        ''' As a value type this is never Nothing; if the response omits the element it keeps the
        ''' default Date value.
        ''' </summary>
        Private updateDateField As Date
        
        Private downloadPathField As String
        
        Private descriptionField As String
        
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
        Public Property StateCode() As String
            Get
                Return Me.stateCodeField
            End Get
            Set
                Me.stateCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property UpdateDate() As Date
            Get
                Return Me.updateDateField
            End Get
            Set
                Me.updateDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DownloadPath() As String
            Get
                Return Me.downloadPathField
            End Get
            Set
                Me.downloadPathField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="StandardsDownloadSoap", [Namespace]:="http://tempuri.org/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StandardsDownload
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each callback delegate stays Nothing until the first async call of its operation, then
        ''' is reused for every later call.
        ''' </summary>
        Private VersionCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DownloadPathOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AvailableStandardsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while credentials were turned on automatically by the constructor; any
        ''' explicit assignment through the shadowing property sets it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter; the flag is still False here, so that setter
            ' only acts if the base URL already points at a local service.
            Me.Url = My.MySettings.Default.MivoRia_WSStandards_StandardsDownload
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Must follow the assignment above, because the shadowing UseDefaultCredentials
                ' setter just set the flag True; resetting it marks the credentials as automatic.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any non-local endpoint counts as an explicit choice, so later Url changes never
                ' touch the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears credentials only when all three hold: the current base URL is local, the
                ' credentials were set automatically, and the new URL is not local. It reads
                ' MyBase.Url before the assignment below, so the order must stay.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Because this is Shadows rather than Overrides, code holding the object through a
        ''' base-class reference sets the base property directly and leaves the flag unchanged.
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
        Public Event VersionCheckCompleted As VersionCheckCompletedEventHandler
        
        '''<remarks/>
        Public Event DownloadPathCompleted As DownloadPathCompletedEventHandler
        
        '''<remarks/>
        Public Event AvailableStandardsCompleted As AvailableStandardsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VersionCheck", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionCheck(ByVal StateCode As String) As Date
            ' Invoke serializes StateCode into the request body and blocks until the reply
            ' arrives; element 0 of the returned array is the operation's return value, converted
            ' here to Date.
            Dim results() As Object = Me.Invoke("VersionCheck", New Object() {StateCode})
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String)
            Me.VersionCheckAsync(StateCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub VersionCheckAsync(ByVal StateCode As String, ByVal userState As Object)
            ' Creating the delegate lazily means one callback instance serves every VersionCheck
            ' call on this client.
            If (Me.VersionCheckOperationCompleted Is Nothing) Then
                Me.VersionCheckOperationCompleted = AddressOf Me.OnVersionCheckOperationCompleted
            End If
            ' userState is handed back in the completion event and is the key CancelAsync uses to
            ' find this call.
            Me.InvokeAsync("VersionCheck", New Object() {StateCode}, Me.VersionCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionCheckOperationCompleted(ByVal arg As Object)
            ' VersionCheckCompletedEvent is the event's backing field; with no subscriber the
            ' completion is dropped, including any error it carries.
            If (Not (Me.VersionCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the typed args, whose
                ' Result getter checks Error and Cancelled before unwrapping.
                RaiseEvent VersionCheckCompleted(Me, New VersionCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/DownloadPath", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DownloadPath(ByVal StateCode As String) As String
            ' Same blocking pattern as VersionCheck, with element 0 converted to String.
            Dim results() As Object = Me.Invoke("DownloadPath", New Object() {StateCode})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String)
            Me.DownloadPathAsync(StateCode, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DownloadPathAsync(ByVal StateCode As String, ByVal userState As Object)
            If (Me.DownloadPathOperationCompleted Is Nothing) Then
                Me.DownloadPathOperationCompleted = AddressOf Me.OnDownloadPathOperationCompleted
            End If
            Me.InvokeAsync("DownloadPath", New Object() {StateCode}, Me.DownloadPathOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadPathOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadPathCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the outcome so DownloadPathCompletedEventArgs.Result can rethrow a
                ' failure or return the path string.
                RaiseEvent DownloadPathCompleted(Me, New DownloadPathCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AvailableStandards", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AvailableStandards() As SelnoNor()
            ' New Object(-1) {} is a zero-length argument array, since AvailableStandards takes no
            ' parameters.
            Dim results() As Object = Me.Invoke("AvailableStandards", New Object(-1) {})
            ' Element 0 is the deserialized array of SelnoNor records.
            Return CType(results(0),SelnoNor())
        End Function
        
        '''<remarks/>
        Public Overloads Sub AvailableStandardsAsync()
            Me.AvailableStandardsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub AvailableStandardsAsync(ByVal userState As Object)
            If (Me.AvailableStandardsOperationCompleted Is Nothing) Then
                Me.AvailableStandardsOperationCompleted = AddressOf Me.OnAvailableStandardsOperationCompleted
            End If
            Me.InvokeAsync("AvailableStandards", New Object(-1) {}, Me.AvailableStandardsOperationCompleted, userState)
        End Sub
        
        Private Sub OnAvailableStandardsOperationCompleted(ByVal arg As Object)
            If (Not (Me.AvailableStandardsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers read the SelnoNor array through
                ' AvailableStandardsCompletedEventArgs.Result.
                RaiseEvent AvailableStandardsCompleted(Me, New AvailableStandardsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Exposes the base cancellation publicly; pass the same userState that was given to
            ' one of the Async calls.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Nothing or empty input returns before parsing; any other string that is not a
                ' valid absolute URI makes New Uri throw UriFormatException.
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VersionCheckCompletedEventHandler(ByVal sender As Object, ByVal e As VersionCheckCompletedEventArgs)
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class VersionCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Array delivered by InvokeAsync; element 0 holds the operation's return value.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Date
            Get
                ' Throws if the call failed or was cancelled, so read Result only after checking
                ' Error and Cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Date)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DownloadPathCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadPathCompletedEventArgs)
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class DownloadPathCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the raw results; conversion to String happens only when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AvailableStandardsCompletedEventHandler(ByVal sender As Object, ByVal e As AvailableStandardsCompletedEventArgs)
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Class AvailableStandardsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the raw results; conversion to a SelnoNor array happens only when Result is
            ' read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SelnoNor()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SelnoNor())
            End Get
        End Property
    End Class
End Namespace
