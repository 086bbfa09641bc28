' Wraps a SOAP user-management web service so the program can read and update user profiles and
' list the users of a group, a section or a set of course offerings. The class
' UserManagementServicev1_6 turns each of six operations into a blocking call and into an
' asynchronous pair that later raises a completion event. Request and response objects declared
' below are XML-serialized straight into and out of the SOAP body. Every operation sends the
' object held in RequestHeader as a SOAP header, so callers set that property before calling. The
' framework writes the reply's header back into ResponseHeader. The shadowed Url and
' UseDefaultCredentials properties track whether Windows credentials were switched on only because
' the endpoint was a localhost address.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS
    
    ''' <summary>
    ''' The XmlInclude attributes list derived types the serializer must know in advance, so that
    ''' polymorphic elements in a reply map to the right concrete class. DebuggerStepThrough makes
    ''' the debugger step over this class's members.
    ''' </summary>
    <System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_6", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class UserManagementServicev1_6
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Backing store for the header that all six operations send. It is held per instance, so
        ''' every call made through the same proxy carries whatever was last assigned here.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Filled by the SOAP framework from the reply header after each call. All operations share
        ''' this one field, so it only reflects the most recently processed response on this
        ''' instance.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Completion delegates such as this one start as Nothing. Each is created on the first
        ''' asynchronous call of its operation and cached, so later calls reuse the same delegate
        ''' instead of allocating a new one.
        ''' </summary>
        Private GetProfileByUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetProfilePictureOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateProfileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUsersByGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUsersBySectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUsersByCourseOfferingsIndexOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while the constructor itself has enabled default credentials for a localhost
        ''' endpoint. Any assignment through the UseDefaultCredentials property sets it to True,
        ''' even an assignment of False. The Url setter reads it to decide whether it may switch
        ''' those credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from the application settings and enables Windows credentials
        ''' automatically for a localhost endpoint on a port of 1024 or higher.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url setter rather than writing MyBase.Url directly.
            Me.Url = My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed setter, which marks the choice as explicit. The next
                ' line must therefore come after this one to mark it as implicit again; reversing
                ' the order would leave the flag True and stop the Url setter from ever undoing
                ' it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint is treated as if the caller had decided, so later Url
                ' changes never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The SoapHeaderAttribute on each operation finds this property by the name
        ''' "RequestHeader". Renaming the property without changing those strings would break the
        ''' header binding.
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
        ''' Read this after a call returns or completes to see the status the service reported. Its
        ''' name is also matched as a string by the operations' attributes.
        ''' </summary>
        Public Property ResponseHeader() As ResponseHeaderInfo
            Get
                Return Me.responseHeaderField
            End Get
            Set
                Me.responseHeaderField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Declared Shadows, so code that holds the proxy through a SoapHttpClientProtocol
        ''' reference sets the base Url and skips this credential logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller made the choice; the value
        ''' itself lives in the base class.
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
        ''' These events are raised only for the Async methods, and only when at least one handler
        ''' is attached. Attach handlers before starting the call.
        ''' </summary>
        Public Event GetProfileByUserCompleted As GetProfileByUserCompletedEventHandler
        
        Public Event GetProfilePictureCompleted As GetProfilePictureCompletedEventHandler
        
        Public Event UpdateProfileCompleted As UpdateProfileCompletedEventHandler
        
        Public Event GetUsersByGroupCompleted As GetUsersByGroupCompletedEventHandler
        
        Public Event GetUsersBySectionCompleted As GetUsersBySectionCompletedEventHandler
        
        Public Event GetUsersByCourseOfferingsIndexCompleted As GetUsersByCourseOfferingsIndexCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action URI is sent with the request. Literal use with Bare parameter style
        ''' makes the request object itself the body element, without an extra wrapper element named
        ''' after the operation. The return-value XmlElement names the body element expected in the
        ''' reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/GetProfileByUs"& _ 
            "er", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetProfileByUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal GetProfileByUserRequest As GetProfileByUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetProfileByUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> GetProfileByUserResponse
            ' The string passed to Invoke must equal this method's name, because the base class
            ' looks up the SOAP attributes on the method of that name. Invoke sends RequestHeader,
            ' blocks until the reply arrives, fills ResponseHeader, and raises a SoapException if
            ' the service returns a fault. Index 0 holds the deserialized return value.
            Dim results() As Object = Me.Invoke("GetProfileByUser", New Object() {GetProfileByUserRequest})
            Return CType(results(0),GetProfileByUserResponse)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so such a call cannot be told apart from others in the
        ''' completion event and cannot be targeted by CancelAsync.
        ''' </summary>
        Public Overloads Sub GetProfileByUserAsync(ByVal GetProfileByUserRequest As GetProfileByUserRequest)
            Me.GetProfileByUserAsync(GetProfileByUserRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes back unchanged in the completion event arguments and is the key that
        ''' CancelAsync uses to find this pending call.
        ''' </summary>
        Public Overloads Sub GetProfileByUserAsync(ByVal GetProfileByUserRequest As GetProfileByUserRequest, ByVal userState As Object)
            ' Creates the delegate once per instance and reuses it on later calls.
            If (Me.GetProfileByUserOperationCompleted Is Nothing) Then
                Me.GetProfileByUserOperationCompleted = AddressOf Me.OnGetProfileByUserOperationCompleted
            End If
            ' Returns at once. The base class later calls the cached delegate with an
            ' InvokeCompletedEventArgs through the synchronization context captured here, which in
            ' a UI application is the UI thread.
            Me.InvokeAsync("GetProfileByUser", New Object() {GetProfileByUserRequest}, Me.GetProfileByUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Faults are not thrown here: a failure or cancellation reaches handlers through the Error
        ''' and Cancelled values, with Results passed along so the typed event arguments can expose
        ''' the response. When no handler is attached, the outcome is dropped silently.
        ''' </summary>
        Private Sub OnGetProfileByUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetProfileByUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetProfileByUserCompleted(Me, New GetProfileByUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same call pattern as GetProfileByUser with its own SOAP action and body element names.
        ''' The order of the attributes has no effect on behaviour.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/GetProfilePict"& _ 
            "ure", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetProfilePicture(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal GetProfilePictureRequest As GetProfilePictureRequest) As <System.Xml.Serialization.XmlElementAttribute("GetProfilePictureResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> GetProfilePictureResponse
            ' The operation name string must stay identical to the method name, as with the other
            ' operations.
            Dim results() As Object = Me.Invoke("GetProfilePicture", New Object() {GetProfilePictureRequest})
            Return CType(results(0),GetProfilePictureResponse)
        End Function
        
        Public Overloads Sub GetProfilePictureAsync(ByVal GetProfilePictureRequest As GetProfilePictureRequest)
            Me.GetProfilePictureAsync(GetProfilePictureRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Like the other Async methods, this one relies on the base class to run the request in
        ''' the background and report through the cached delegate.
        ''' </summary>
        Public Overloads Sub GetProfilePictureAsync(ByVal GetProfilePictureRequest As GetProfilePictureRequest, ByVal userState As Object)
            If (Me.GetProfilePictureOperationCompleted Is Nothing) Then
                Me.GetProfilePictureOperationCompleted = AddressOf Me.OnGetProfilePictureOperationCompleted
            End If
            Me.InvokeAsync("GetProfilePicture", New Object() {GetProfilePictureRequest}, Me.GetProfilePictureOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetProfilePictureCompleted only when a handler is attached; otherwise the result
        ''' is discarded.
        ''' </summary>
        Private Sub OnGetProfilePictureOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetProfilePictureCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetProfilePictureCompleted(Me, New GetProfilePictureCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This operation changes data on the service side, yet it follows the same blocking
        ''' request and reply pattern as the read operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/UpdateProfile",  _
            Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function UpdateProfile(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal UpdateProfileRequest As UpdateProfileRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateProfileResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> UpdateProfileResponse
            ' A SoapException from a fault propagates to the caller, so callers that must know
            ' whether the update happened need to catch it and also inspect ResponseHeader.
            Dim results() As Object = Me.Invoke("UpdateProfile", New Object() {UpdateProfileRequest})
            Return CType(results(0),UpdateProfileResponse)
        End Function
        
        Public Overloads Sub UpdateProfileAsync(ByVal UpdateProfileRequest As UpdateProfileRequest)
            Me.UpdateProfileAsync(UpdateProfileRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' If the caller cancels through CancelAsync, only the local completion is reported as
        ''' cancelled; the code here gives no indication of whether the service already applied the
        ''' update.
        ''' </summary>
        Public Overloads Sub UpdateProfileAsync(ByVal UpdateProfileRequest As UpdateProfileRequest, ByVal userState As Object)
            If (Me.UpdateProfileOperationCompleted Is Nothing) Then
                Me.UpdateProfileOperationCompleted = AddressOf Me.OnUpdateProfileOperationCompleted
            End If
            Me.InvokeAsync("UpdateProfile", New Object() {UpdateProfileRequest}, Me.UpdateProfileOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UpdateProfileCompleted only when a handler is attached; with no handler, errors
        ''' from the update are dropped silently.
        ''' </summary>
        Private Sub OnUpdateProfileOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateProfileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateProfileCompleted(Me, New UpdateProfileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a request that names a single organizational unit through its OrgUnitId, the same
        ''' shape as the section request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/GetUsersByGr"& _ 
            "oup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUsersByGroup(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal GetUsersByGroupRequest As GetUsersByGroupRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUsersByGroupResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> GetUsersByGroupResponse
            ' The result comes back as index 0 of the object array and is cast to the response
            ' type declared in the return attribute.
            Dim results() As Object = Me.Invoke("GetUsersByGroup", New Object() {GetUsersByGroupRequest})
            Return CType(results(0),GetUsersByGroupResponse)
        End Function
        
        Public Overloads Sub GetUsersByGroupAsync(ByVal GetUsersByGroupRequest As GetUsersByGroupRequest)
            Me.GetUsersByGroupAsync(GetUsersByGroupRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Follows the shared pattern: create the completion delegate once, then queue the call
        ''' keyed by userState.
        ''' </summary>
        Public Overloads Sub GetUsersByGroupAsync(ByVal GetUsersByGroupRequest As GetUsersByGroupRequest, ByVal userState As Object)
            If (Me.GetUsersByGroupOperationCompleted Is Nothing) Then
                Me.GetUsersByGroupOperationCompleted = AddressOf Me.OnGetUsersByGroupOperationCompleted
            End If
            Me.InvokeAsync("GetUsersByGroup", New Object() {GetUsersByGroupRequest}, Me.GetUsersByGroupOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the base class's completion data into GetUsersByGroupCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetUsersByGroupOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUsersByGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUsersByGroupCompleted(Me, New GetUsersByGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Identical in shape to GetUsersByGroup, differing only in operation name, SOAP action and
        ''' element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/GetUsersBySec"& _ 
            "tion", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetUsersBySection(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal GetUsersBySectionRequest As GetUsersBySectionRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUsersBySectionResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> GetUsersBySectionResponse
            ' Blocks the calling thread until the service replies or the base class's timeout
            ' expires.
            Dim results() As Object = Me.Invoke("GetUsersBySection", New Object() {GetUsersBySectionRequest})
            Return CType(results(0),GetUsersBySectionResponse)
        End Function
        
        Public Overloads Sub GetUsersBySectionAsync(ByVal GetUsersBySectionRequest As GetUsersBySectionRequest)
            Me.GetUsersBySectionAsync(GetUsersBySectionRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' A distinct userState per call lets handlers match each completion to the section it
        ''' asked for.
        ''' </summary>
        Public Overloads Sub GetUsersBySectionAsync(ByVal GetUsersBySectionRequest As GetUsersBySectionRequest, ByVal userState As Object)
            If (Me.GetUsersBySectionOperationCompleted Is Nothing) Then
                Me.GetUsersBySectionOperationCompleted = AddressOf Me.OnGetUsersBySectionOperationCompleted
            End If
            Me.InvokeAsync("GetUsersBySection", New Object() {GetUsersBySectionRequest}, Me.GetUsersBySectionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the base class's completion data into GetUsersBySectionCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetUsersBySectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUsersBySectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUsersBySectionCompleted(Me, New GetUsersBySectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes a list of course offerings plus optional minimum and maximum index values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/client/UserManagementService-v1/GetUsersByCou"& _ 
            "rseOfferingsIndex", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUsersByCourseOfferingsIndex(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> ByVal GetUsersByCourseOfferingsIndexRequest As GetUsersByCourseOfferingsIndexRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUsersByCourseOfferingsIndexResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")> GetUsersByCourseOfferingsIndexResponse
            ' The whole request object, including its nullable index fields, is serialized as the
            ' body element.
            Dim results() As Object = Me.Invoke("GetUsersByCourseOfferingsIndex", New Object() {GetUsersByCourseOfferingsIndexRequest})
            Return CType(results(0),GetUsersByCourseOfferingsIndexResponse)
        End Function
        
        Public Overloads Sub GetUsersByCourseOfferingsIndexAsync(ByVal GetUsersByCourseOfferingsIndexRequest As GetUsersByCourseOfferingsIndexRequest)
            Me.GetUsersByCourseOfferingsIndexAsync(GetUsersByCourseOfferingsIndexRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy delegate setup as the other Async methods, using this operation's own cached
        ''' field.
        ''' </summary>
        Public Overloads Sub GetUsersByCourseOfferingsIndexAsync(ByVal GetUsersByCourseOfferingsIndexRequest As GetUsersByCourseOfferingsIndexRequest, ByVal userState As Object)
            If (Me.GetUsersByCourseOfferingsIndexOperationCompleted Is Nothing) Then
                Me.GetUsersByCourseOfferingsIndexOperationCompleted = AddressOf Me.OnGetUsersByCourseOfferingsIndexOperationCompleted
            End If
            Me.InvokeAsync("GetUsersByCourseOfferingsIndex", New Object() {GetUsersByCourseOfferingsIndexRequest}, Me.GetUsersByCourseOfferingsIndexOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the base class's completion data into
        ''' GetUsersByCourseOfferingsIndexCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetUsersByCourseOfferingsIndexOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUsersByCourseOfferingsIndexCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUsersByCourseOfferingsIndexCompleted(Me, New GetUsersByCourseOfferingsIndexCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending asynchronous call registered under userState. Its completion event
        ''' then reports Cancelled as True instead of a result.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points to a service on this machine. Only the host name localhost,
        ''' compared case-insensitively, on a port of 1024 or higher counts as local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Guards against a missing URL so it counts as not local instead of reaching the Uri
            ' constructor.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' The Uri constructor throws UriFormatException for a relative or malformed string,
            ' and that exception propagates out of the constructor or the Url setter that called
            ' this method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' XmlRoot gives this type its own element name and namespace, because it is serialized as a
    ''' standalone SOAP header element rather than as part of the body.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlRootAttribute("ResponseHeader", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=false),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Class ResponseHeaderInfo
        Inherits SoapHeaderBase
        
        ''' <summary>
        ''' Carries the status the service reports for the call; see StatusInfo for its parts.
        ''' </summary>
        Private statusField As StatusInfo
        
        ''' <summary>
        ''' The operation name as reported back in the reply header.
        ''' </summary>
        Private operationNameField As String
        
        Public Property Status() As StatusInfo
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property OperationName() As String
            Get
                Return Me.operationNameField
            End Get
            Set
                Me.operationNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Combines a status code with the system errors that accompany it. SystemErrors is Nothing
    ''' when the reply contains no such elements, so check for Nothing before looping over it.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StatusInfo
        
        Private codeField As StatusCode
        
        ''' <summary>
        ''' Array backing SystemErrors; it stays Nothing unless the reply carries error entries or
        ''' the property is assigned.
        ''' </summary>
        Private systemErrorsField() As SystemErrorInfo
        
        Public Property Code() As StatusCode
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        Public Property SystemErrors() As SystemErrorInfo()
            Get
                Return Me.systemErrorsField
            End Get
            Set
                Me.systemErrorsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds an error type to the severity, message and description that every error inherits from
    ''' BaseErrorInfo.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    Public Class SystemErrorInfo
        Inherits BaseErrorInfo
        
        Private errorTypeField As SystemErrorTypeInfo
        
        Public Property ErrorType() As SystemErrorTypeInfo
            Get
                Return Me.errorTypeField
            End Get
            Set
                Me.errorTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' MustInherit, so it is never created directly. The XmlInclude attributes let the serializer
    ''' turn an xsi:type in a reply into SystemErrorInfo or BusinessErrorInfo. A new derived error
    ''' type would need another XmlInclude here to be deserialized.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SystemErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BusinessErrorInfo)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    Public MustInherit Class BaseErrorInfo
        
        ''' <summary>
        ''' Severity, message and description are shared by both derived error types.
        ''' </summary>
        Private severityField As ErrorSeverity
        
        Private messageField As String
        
        Private descriptionField As String
        
        Public Property Severity() As ErrorSeverity
            Get
                Return Me.severityField
            End Get
            Set
                Me.severityField = value
            End Set
        End Property
        
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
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
    ''' Pairs an identifier with a role value, and is used to name each course offering in
    ''' GetUsersByCourseOfferingsIndexRequest.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OrgUnitIdentifier
        
        ''' <summary>
        ''' The identifier is serialized as a nested Identifier element holding Id and Source.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private orgUnitRoleField As OrgUnitSemanticRole
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property OrgUnitRole() As OrgUnitSemanticRole
            Get
                Return Me.orgUnitRoleField
            End Get
            Set
                Me.orgUnitRoleField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A two-part key: Id is the value and Source is a separate string alongside it. Both are plain
    ''' strings, and neither is checked here before sending.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Identifier
        
        Private idField As String
        
        Private sourceField As String
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The request body for GetUsersByCourseOfferingsIndex.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersByCourseOfferingsIndexRequest
        
        Private courseOfferingsField() As OrgUnitIdentifier
        
        ''' <summary>
        ''' Nullable, so Nothing can be told apart from a value of zero. The serializer honours that
        ''' difference through the IsNullable setting on the property.
        ''' </summary>
        Private minIndexField As System.Nullable(Of Integer)
        
        Private maxIndexField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The array wrapper element stays in the request's namespace, while each item element is
        ''' written in the org-units namespace named here.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property CourseOfferings() As OrgUnitIdentifier()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With IsNullable set to True, Nothing is written as an element marked xsi:nil rather than
        ''' being left out. For example, MinIndex = Nothing with MaxIndex = 50 sends a nil minimum
        ''' and a maximum of 50.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property MinIndex() As System.Nullable(Of Integer)
            Get
                Return Me.minIndexField
            End Get
            Set
                Me.minIndexField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property MaxIndex() As System.Nullable(Of Integer)
            Get
                Return Me.maxIndexField
            End Get
            Set
                Me.maxIndexField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries only the organizational unit identifier of the section whose users are requested.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersBySectionRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as GetUsersBySectionRequest, but serialized under its own type name for the group
    ''' operation.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersByGroupRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names the user to change and supplies the new profile data. Both parts travel in one request
    ''' body to UpdateProfile.
    ''' </summary>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateProfileRequest
        
        ''' <summary>
        ''' Identifies the target user with the same Id and Source pair used elsewhere in this
        ''' namespace.
        ''' </summary>
        Private userIdField As Identifier
        
        Private userProfileField As UserProfileType
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property UserProfile() As UserProfileType
            Get
                Return Me.userProfileField
            End Get
            Set
                Me.userProfileField = value
            End Set
        End Property
    End Class
End Namespace
