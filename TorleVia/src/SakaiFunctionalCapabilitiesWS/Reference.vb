' Calls a remote SOAP service over HTTP for three operations: fetching an array of capability
' records for an encrypted user id and password, and fetching an alternate login URL and an
' alternate logout URL. Each operation has a blocking form, which calls Invoke and casts the first
' result element, and an asynchronous form, which calls InvokeAsync with a callback created on
' first use. That callback wraps the base-class completion data in an operation-specific
' event-args class and raises the matching event. The endpoint comes from application settings at
' construction, and the Url and UseDefaultCredentials properties share one flag that decides
' whether credentials switched on automatically for a localhost endpoint are switched off when the
' URL moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SakaiFunctionalCapabilitiesWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FunctionalCapabilityWSPortBinding", [Namespace]:="http://ws.lorvoniatool.garbeno.com/functions")>  _
    Partial Public Class FunctionalCapabilityService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for the capabilities operation. It stays Nothing until the first
        ''' asynchronous call creates it, and later calls reuse it; the two fields below work the
        ''' same way for their operations.
        ''' </summary>
        Private getFunctionalCapabilitiesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAlternateLoginUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAlternateLogoutUrlOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were turned on automatically for a local endpoint.
        ''' Any caller assignment, or a non-local starting URL, sets it to true, and that stops the
        ''' Url setter from touching credentials.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowing setter below rather than the base one.
            Me.Url = My.MySettings.Default.AnswerKey_rind_FunctionalCapabilityService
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
                ' Default credentials are dropped only when all three conditions hold: the current
                ' URL is local, credentials were set automatically, and the new URL is not local.
                ' Moving from localhost:8080 to another host turns them off, while moving between
                ' local URLs keeps them. The check reads MyBase.Url before the assignment below
                ' replaces it, so this order matters.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag is not marked explicit, as the
                    ' shadowing setter would do.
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
                ' Any assignment, true or false, counts as the caller's choice, so later URL
                ' changes leave credentials alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getFunctionalCapabilitiesCompleted As getFunctionalCapabilitiesCompletedEventHandler
        
        '''<remarks/>
        Public Event getAlternateLoginUrlCompleted As getAlternateLoginUrlCompletedEventHandler
        
        '''<remarks/>
        Public Event getAlternateLogoutUrlCompleted As getAlternateLogoutUrlCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/functions", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFunctionalCapabilities(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> functionalCapabilityDto()
            ' Arguments go positionally in the order the service method declares them. The wrapped
            ' response's single "return" element comes back as results(0). A server fault surfaces
            ' as an exception from Invoke rather than as a result.
            Dim results() As Object = Me.Invoke("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword})
            Return CType(results(0),functionalCapabilityDto())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            Me.getFunctionalCapabilitiesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            ' The delegate is built once and then cached, so repeated asynchronous calls share one
            ' callback.
            If (Me.getFunctionalCapabilitiesOperationCompleted Is Nothing) Then
                Me.getFunctionalCapabilitiesOperationCompleted = AddressOf Me.OngetFunctionalCapabilitiesOperationCompleted
            End If
            ' Returns at once. The userState object is handed back in the completion event and is
            ' the key that CancelAsync matches against.
            Me.InvokeAsync("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword}, Me.getFunctionalCapabilitiesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetFunctionalCapabilitiesOperationCompleted(ByVal arg As Object)
            ' The VB event's backing delegate is tested here, so with no subscriber the result,
            ' including any error, is discarded silently.
            If (Not (Me.getFunctionalCapabilitiesCompletedEvent) Is Nothing) Then
                ' The cast holds because InvokeAsync passes an InvokeCompletedEventArgs to the
                ' callback. Results, Error, Cancelled and UserState are copied into the typed
                ' arguments.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getFunctionalCapabilitiesCompleted(Me, New getFunctionalCapabilitiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/functions", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAlternateLoginUrl() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' New Object(-1) {} is an empty array, because the operation takes no parameters.
            Dim results() As Object = Me.Invoke("getAlternateLoginUrl", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAlternateLoginUrlAsync()
            Me.getAlternateLoginUrlAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAlternateLoginUrlAsync(ByVal userState As Object)
            ' Created once and reused, as for the capabilities callback.
            If (Me.getAlternateLoginUrlOperationCompleted Is Nothing) Then
                Me.getAlternateLoginUrlOperationCompleted = AddressOf Me.OngetAlternateLoginUrlOperationCompleted
            End If
            ' Same asynchronous pattern as the capabilities call, with no parameters.
            Me.InvokeAsync("getAlternateLoginUrl", New Object(-1) {}, Me.getAlternateLoginUrlOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAlternateLoginUrlOperationCompleted(ByVal arg As Object)
            ' Without a subscribed handler the outcome is dropped.
            If (Not (Me.getAlternateLoginUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAlternateLoginUrlCompleted(Me, New getAlternateLoginUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/functions", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAlternateLogoutUrl() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' No parameters are sent, and the single returned string is results(0).
            Dim results() As Object = Me.Invoke("getAlternateLogoutUrl", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAlternateLogoutUrlAsync()
            Me.getAlternateLogoutUrlAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAlternateLogoutUrlAsync(ByVal userState As Object)
            ' Created once and reused, as for the other callbacks.
            If (Me.getAlternateLogoutUrlOperationCompleted Is Nothing) Then
                Me.getAlternateLogoutUrlOperationCompleted = AddressOf Me.OngetAlternateLogoutUrlOperationCompleted
            End If
            ' Returns immediately; completion arrives through getAlternateLogoutUrlCompleted.
            Me.InvokeAsync("getAlternateLogoutUrl", New Object(-1) {}, Me.getAlternateLogoutUrlOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAlternateLogoutUrlOperationCompleted(ByVal arg As Object)
            ' Without a subscribed handler the outcome is dropped.
            If (Not (Me.getAlternateLogoutUrlCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAlternateLogoutUrlCompleted(Me, New getAlternateLogoutUrlCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only pending calls started with this same userState object; their handlers
            ' then see Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and an empty string count as non-local, so no Uri is built for them.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL makes the Uri constructor throw UriFormatException. That
            ' exception passes up through the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.lorvoniatool.garbeno.com/functions")>  _
    Partial Public Class functionalCapabilityDto
        
        ''' <summary>
        ''' The three fields back the XML-serialized properties, which pass values through
        ''' unchanged.
        ''' </summary>
        Private descriptionField As String
        
        Private nameField As String
        
        ''' <summary>
        ''' Serialized as repeated unwrapped "permissions" elements. IsNullable lets a null entry
        ''' travel as a nil element rather than being omitted.
        ''' </summary>
        Private permissionsField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("permissions", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property permissions() As String()
            Get
                Return Me.permissionsField
            End Get
            Set
                Me.permissionsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getFunctionalCapabilitiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array taken from the base completion data; only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The base class keeps the error, the cancel flag and the user state; only the results
            ' are stored here.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As functionalCapabilityDto()
            Get
                ' RaiseExceptionIfNecessary throws if the call failed or was cancelled, so the
                ' cast below runs only on success.
                Me.RaiseExceptionIfNecessary
                ' Casts the single returned element to the capability array.
                Return CType(Me.results(0),functionalCapabilityDto())
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getAlternateLoginUrlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the login URL call; only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The error, cancel flag and user state live in the base class.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws instead of returning a value when the call errored or was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class getAlternateLogoutUrlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Results array for the logout URL call; only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The error, cancel flag and user state live in the base class.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' As with the other results, this throws on error or cancellation before the
                ' returned string is read.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
