' Three SOAP client proxies built on SoapHttpClientProtocol, one per service binding, each
' exposing one operation as a blocking call and as an event-based asynchronous pair. A call
' serializes the request object as the bare SOAP body and sends RequestHeader as an outgoing SOAP
' header. ResponseHeader is then filled from the reply's header. Each constructor takes its
' endpoint from the same application setting and then settles default credentials: a localhost
' endpoint on port 1024 or above gets them implicitly. The shadowed Url and UseDefaultCredentials
' properties track whether that choice was implicit, so pointing the proxy at a remote host
' afterwards turns it back off.
Option Strict On
Option Explicit On


Namespace D2LUserWS
    
    ''' <summary>
    ''' Client for the UserManagementService-v1_1 binding, exposing GetUsersByOrgUnitRole. The
    ''' XmlInclude entries let the XML serializer accept types derived from the listed base classes
    ''' wherever a message declares those bases.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_1", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing field for RequestHeader. The operation's SoapHeader attribute reads it when the
        ''' request is serialized, so it must be set before calling if the service expects the
        ''' header.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Backing field for ResponseHeader, written from the reply's SOAP header. It holds what
        ''' the latest completed call on this instance delivered, so calls running at the same time
        ''' on one instance share it.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Completion callback handed to InvokeAsync. It is created on the first async call and
        ''' reused for every later one on this instance.
        ''' </summary>
        Private GetUsersByOrgUnitRoleOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on implicitly for a local endpoint.
        ''' That is the one state in which the Url setter may undo them.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            ' Url goes through the shadowed setter. The base Url is not yet set, so the setter's
            ' reset branch cannot fire here. Example: a setting naming localhost on port 8080 is
            ' local, so default credentials go on. A remote host only gets the explicit flag.
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The shadowed property sets the flag to true. The next line must come after it to
                ' clear the flag again, marking the choice as implicit so a later remote Url can
                ' revert it. Swapping the two lines would leave the flag true.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Non-local endpoints never get implicit default credentials. With the flag true,
                ' later Url changes leave UseDefaultCredentials as the caller sets it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The operation's SoapHeader("RequestHeader") attribute finds this property by its exact
        ''' name through reflection, so renaming it without updating the attribute breaks the call.
        ''' </summary>
        Public Property RequestHeader() As RequestHeaderInfo
            Get
                Return Me.requestHeaderField
            End Get
            Set
                Me.requestHeaderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Targeted by the SoapHeader attribute with Out direction. The framework assigns it after
        ''' the call from the response header, and a value set here by the caller is not sent.
        ''' </summary>
        Public Property ResponseHeader() As ResponseHeaderInfo
            Get
                Return Me.responseHeaderField
            End Get
            Set
                Me.responseHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Default credentials go off only when three conditions all hold: the old endpoint
                ' was local, they were turned on implicitly, and the new endpoint is not local.
                ' Example: built for localhost on port 8080 and then moved to a remote host,
                ' credentials go off. If the caller ever set UseDefaultCredentials, nothing
                ' changes. The base property is written directly, so the flag stays false. An
                ' unparsable value makes IsLocalFileSystemWebService throw before assignment.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment by the caller, even false, counts as explicit. From then on the
                ' Url setter never overrides it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetUsersByOrgUnitRoleCompleted As GetUsersByOrgUnitRoleCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetUsersByOrgUnitR"& _ 
            "ole", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUsersByOrgUnitRole(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_1")> ByVal GetUsersByOrgUnitRoleRequest As GetUsersByOrgUnitRoleRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUsersByOrgUnitRoleResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_1")> GetUsersByOrgUnitRoleResponse
            ' Invoke serializes the request as the bare body element, sends it with the SOAPAction
            ' named in the attribute, and returns the reply parts with the return value at index
            ' 0. A SOAP fault surfaces as an exception from Invoke.
            Dim results() As Object = Me.Invoke("GetUsersByOrgUnitRole", New Object() {GetUsersByOrgUnitRoleRequest})
            ' Under Option Strict, CType throws InvalidCastException if the deserialized object
            ' has another type.
            Return CType(results(0),GetUsersByOrgUnitRoleResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetUsersByOrgUnitRoleAsync(ByVal GetUsersByOrgUnitRoleRequest As GetUsersByOrgUnitRoleRequest)
            ' Passes Nothing as user state. CancelAsync and the completed event identify a call by
            ' that object, so this call carries no state of its own.
            Me.GetUsersByOrgUnitRoleAsync(GetUsersByOrgUnitRoleRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetUsersByOrgUnitRoleAsync(ByVal GetUsersByOrgUnitRoleRequest As GetUsersByOrgUnitRoleRequest, ByVal userState As Object)
            ' The delegate is bound to this instance's handler once. Every async call then funnels
            ' into the same completion method.
            If (Me.GetUsersByOrgUnitRoleOperationCompleted Is Nothing) Then
                Me.GetUsersByOrgUnitRoleOperationCompleted = AddressOf Me.OnGetUsersByOrgUnitRoleOperationCompleted
            End If
            ' Returns at once. The reply arrives later through the cached callback, which the
            ' framework posts on the synchronization context current when this call was made.
            Me.InvokeAsync("GetUsersByOrgUnitRole", New Object() {GetUsersByOrgUnitRoleRequest}, Me.GetUsersByOrgUnitRoleOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUsersByOrgUnitRoleOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field VB creates for the event. With no handler attached,
            ' the completion data is neither cast nor wrapped, and the result is dropped.
            If (Not (Me.GetUsersByOrgUnitRoleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded unchanged. Handlers should check them before
                ' reading the result, since a failed or cancelled call has no usable response.
                RaiseEvent GetUsersByOrgUnitRoleCompleted(Me, New GetUsersByOrgUnitRoleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call that was started with this same userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which reaches the caller, including callers of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_2", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_2
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Client for the v1_2 binding and its GetActiveCourseOfferings operation. Headers,
        ''' credential rules and async plumbing work exactly as in UserManagementServicev1_1. It
        ''' reads the same endpoint setting as the other two classes, so all three target one
        ''' address unless Url is changed afterwards.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Created on the first GetActiveCourseOfferingsAsync call and reused for every later call
        ''' on this instance.
        ''' </summary>
        Private GetActiveCourseOfferingsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were enabled implicitly for a localhost endpoint on
        ''' port 1024 or above.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The following line must run after this one to clear the flag the shadowed setter
                ' just raised, so the credential choice stays implicit.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property RequestHeader() As RequestHeaderInfo
            Get
                Return Me.requestHeaderField
            End Get
            Set
                Me.requestHeaderField = value
            End Set
        End Property
        
        Public Property ResponseHeader() As ResponseHeaderInfo
            Get
                Return Me.responseHeaderField
            End Get
            Set
                Me.responseHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Switches default credentials off only when moving from a local endpoint with
                ' implicit credentials to a non-local one. The base property is used, so the flag
                ' stays false.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any caller assignment pins the credential choice against later Url changes.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetActiveCourseOfferingsCompleted As GetActiveCourseOfferingsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetActiveCourseOffer"& _ 
            "ings", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetActiveCourseOfferings(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_2")> ByVal GetActiveCourseOfferingsRequest As GetActiveCourseOfferingsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetActiveCourseOfferingsResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_2")> GetActiveCourseOfferingsResponse
            ' The request is sent as the bare body element in the v1_2 namespace. Element 0 of the
            ' reply parts is the typed response, and a SOAP fault throws instead.
            Dim results() As Object = Me.Invoke("GetActiveCourseOfferings", New Object() {GetActiveCourseOfferingsRequest})
            Return CType(results(0),GetActiveCourseOfferingsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetActiveCourseOfferingsAsync(ByVal GetActiveCourseOfferingsRequest As GetActiveCourseOfferingsRequest)
            Me.GetActiveCourseOfferingsAsync(GetActiveCourseOfferingsRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetActiveCourseOfferingsAsync(ByVal GetActiveCourseOfferingsRequest As GetActiveCourseOfferingsRequest, ByVal userState As Object)
            If (Me.GetActiveCourseOfferingsOperationCompleted Is Nothing) Then
                Me.GetActiveCourseOfferingsOperationCompleted = AddressOf Me.OnGetActiveCourseOfferingsOperationCompleted
            End If
            ' Returns immediately. The completed event fires later on the captured synchronization
            ' context, carrying the userState passed here.
            Me.InvokeAsync("GetActiveCourseOfferings", New Object() {GetActiveCourseOfferingsRequest}, Me.GetActiveCourseOfferingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetActiveCourseOfferingsOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when no handler is attached, so the result is
            ' discarded.
            If (Not (Me.GetActiveCourseOfferingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActiveCourseOfferingsCompleted(Me, New GetActiveCourseOfferingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call matching userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for a non-empty string that is not an absolute URI.
            ' Example: a host of localhost with port 8080 passes, while port 80 does not.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_3", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_3
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Client for the v1_3 binding and its GetActiveCourseOfferingsEx operation. Construction,
        ''' header handling, credential rules and async flow match the other two classes, including
        ''' the shared endpoint setting.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Created on the first GetActiveCourseOfferingsExAsync call and reused afterwards.
        ''' </summary>
        Private GetActiveCourseOfferingsExOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Marks whether UseDefaultCredentials reflects a caller or non-local choice (true) or the
        ''' constructor's implicit local default (false).
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The flag is cleared on the next line, after this assignment raises it. That
                ' order keeps the default implicit and lets a remote Url revert it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Property RequestHeader() As RequestHeaderInfo
            Get
                Return Me.requestHeaderField
            End Get
            Set
                Me.requestHeaderField = value
            End Set
        End Property
        
        Public Property ResponseHeader() As ResponseHeaderInfo
            Get
                Return Me.responseHeaderField
            End Get
            Set
                Me.responseHeaderField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold before credentials are reset: the old endpoint
                ' was local, the choice was implicit, and the new endpoint is remote. A caller's
                ' explicit choice survives any Url change.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        '''<remarks/>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Even assigning the current value marks the choice explicit.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetActiveCourseOfferingsExCompleted As GetActiveCourseOfferingsExCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetActiveCourseOffer"& _ 
            "ingsEx", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetActiveCourseOfferingsEx(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_3")> ByVal GetActiveCourseOfferingsExRequest As GetActiveCourseOfferingsExRequest) As <System.Xml.Serialization.XmlElementAttribute("GetActiveCourseOfferingsExResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_3")> GetActiveCourseOfferingsExResponse
            ' The request is serialized as the bare body element in the v1_3 namespace. Index 0 of
            ' the reply parts is cast to the typed response.
            Dim results() As Object = Me.Invoke("GetActiveCourseOfferingsEx", New Object() {GetActiveCourseOfferingsExRequest})
            Return CType(results(0),GetActiveCourseOfferingsExResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetActiveCourseOfferingsExAsync(ByVal GetActiveCourseOfferingsExRequest As GetActiveCourseOfferingsExRequest)
            Me.GetActiveCourseOfferingsExAsync(GetActiveCourseOfferingsExRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetActiveCourseOfferingsExAsync(ByVal GetActiveCourseOfferingsExRequest As GetActiveCourseOfferingsExRequest, ByVal userState As Object)
            If (Me.GetActiveCourseOfferingsExOperationCompleted Is Nothing) Then
                Me.GetActiveCourseOfferingsExOperationCompleted = AddressOf Me.OnGetActiveCourseOfferingsExOperationCompleted
            End If
            ' Starts the call and returns. Completion flows through the cached callback into
            ' GetActiveCourseOfferingsExCompleted.
            Me.InvokeAsync("GetActiveCourseOfferingsEx", New Object() {GetActiveCourseOfferingsExRequest}, Me.GetActiveCourseOfferingsExOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetActiveCourseOfferingsExOperationCompleted(ByVal arg As Object)
            ' No handler attached means the completion data is ignored.
            If (Not (Me.GetActiveCourseOfferingsExCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetActiveCourseOfferingsExCompleted(Me, New GetActiveCourseOfferingsExCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only the pending call started with this userState object.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass: a port below 1024, or any host other than the text localhost,
            ' makes the endpoint count as remote.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
