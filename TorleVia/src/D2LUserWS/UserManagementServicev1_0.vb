' Client proxy for a SOAP user-management service. It sends user, role, password and enrollment
' requests over HTTP to an endpoint URL read from application settings, and returns the typed
' response objects. Each operation has three parts that work together: a blocking method that
' calls the base Invoke, a pair of Async overloads that start InvokeAsync with a completion
' callback created on first use, and a private handler that turns the base completion data into a
' typed Completed event. Every call sends the RequestHeader value as a SOAP header and stores the
' returned header in ResponseHeader, so all operations on an instance share those two properties.
' Url and UseDefaultCredentials share a private flag, so default credentials switched on
' automatically for a localhost endpoint are switched off again when the URL moves elsewhere,
' unless the caller set them explicitly.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS

    ''' <summary>
    ''' The binding attribute names the SOAP binding and namespace this proxy speaks. The XmlInclude
    ''' entries make the XML serializer aware of the four listed types, so their instances can be
    ''' written and read where a more general declared type is expected. DebuggerStepThrough makes
    ''' the debugger step over these members. The designer category keeps the class opening as code
    ''' rather than in a visual designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_0", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Backing store for RequestHeader. The SoapHeader attribute on every operation points the
        ''' base protocol at this member, so whatever is stored here goes out with each later call
        ''' until it is replaced.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo

        ''' <summary>
        ''' Backing store for ResponseHeader. The base class writes it from the reply of each call.
        ''' Read it right after the call whose header you need, because overlapping async calls on
        ''' one instance share this single field.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo

        ''' <summary>
        ''' Completion callbacks handed to InvokeAsync, one per operation. Each stays Nothing until
        ''' the matching Async overload first runs, and is then reused for every later call of that
        ''' operation.
        ''' </summary>
        Private CreateUserOperationCompleted As System.Threading.SendOrPostCallback

        Private DeleteUserOperationCompleted As System.Threading.SendOrPostCallback

        Private GetUserOperationCompleted As System.Threading.SendOrPostCallback

        Private UpdateUserOperationCompleted As System.Threading.SendOrPostCallback

        Private DeleteUserByUserNameOperationCompleted As System.Threading.SendOrPostCallback

        Private DeleteUserByOrgDefinedIdOperationCompleted As System.Threading.SendOrPostCallback

        Private GetUserByUserNameOperationCompleted As System.Threading.SendOrPostCallback

        Private GetUserByOrgDefinedIdOperationCompleted As System.Threading.SendOrPostCallback

        Private GetRolesOperationCompleted As System.Threading.SendOrPostCallback

        Private GetRoleOperationCompleted As System.Threading.SendOrPostCallback

        Private ChangePasswordOperationCompleted As System.Threading.SendOrPostCallback

        Private EnrollUserOperationCompleted As System.Threading.SendOrPostCallback

        Private UnenrollUserOperationCompleted As System.Threading.SendOrPostCallback

        Private GetOrgUnitEnrollmentOperationCompleted As System.Threading.SendOrPostCallback

        Private GetEnrollmentsByOrgUnitOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Records whether UseDefaultCredentials was chosen by the caller (True) or switched on
        ''' automatically by the constructor for a localhost endpoint (False). The Url setter reads
        ''' it to decide whether it may undo that automatic choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Assigns the settings URL through the shadowing Url setter. The base URL is still empty
        ''' at that point, so the setter's local check on the old URL returns False and the setter
        ''' only stores the value. A malformed settings URL makes the Uri parse below throw, so
        ''' construction fails.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            ' Example: a setting of localhost on port 8080 takes this branch. The same host on
            ' port 80, or any other host, goes to Else. There the base default is left alone but
            ' marked as caller-owned.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' Order matters. The assignment above goes through the shadowing setter, which
                ' sets the flag to True, so the flag is reset afterwards to mark the credentials
                ' as automatic. Swapping the two lines would leave them marked explicit, and the
                ' Url setter would never turn them off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Marking a non-local start as explicit means the Url setter's reset branch can
                ' never fire for this instance, whatever URL is set later, because only the line
                ' above ever sets the flag to False.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Header object sent with every operation. Set it before calling a synchronous method or
        ''' starting an Async one. The same object is reused for all later calls until replaced.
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
        ''' Public so the base class can assign it by the name given in each SoapHeader attribute.
        ''' Callers read it after a call to see the header the service returned.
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
        ''' Hides the base Url so that changing the endpoint can also undo automatically enabled
        ''' credentials. Apart from that check, both getter and setter go straight to the base
        ''' value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' The reset needs all three conditions: the current endpoint is local, credentials
                ' were enabled by the constructor rather than the caller, and the new endpoint is
                ' not local. Example: built for localhost:8080 and then pointed at another host,
                ' credentials go off; pointed at localhost:9090 instead, nothing changes. AndAlso
                ' short-circuits, so the new value is parsed only when the first two hold; a
                ' malformed value then throws before anything is assigned.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property, not the shadowing one, so the flag stays False.
                    ' Moving back to localhost later does not switch the credentials on again.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned last so the check above still sees the old endpoint in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Hides the base property so that any assignment by a caller, even of the value already in
        ''' effect, marks the credentials as explicit. That protects them from the Url setter's
        ''' reset.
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
        ''' Completed events, one per operation. The private On...OperationCompleted handlers raise
        ''' them only for calls started through the Async overloads; the synchronous methods return
        ''' their result directly and raise nothing.
        ''' </summary>
        Public Event CreateUserCompleted As CreateUserCompletedEventHandler

        Public Event DeleteUserCompleted As DeleteUserCompletedEventHandler

        Public Event GetUserCompleted As GetUserCompletedEventHandler

        Public Event UpdateUserCompleted As UpdateUserCompletedEventHandler

        Public Event DeleteUserByUserNameCompleted As DeleteUserByUserNameCompletedEventHandler

        Public Event DeleteUserByOrgDefinedIdCompleted As DeleteUserByOrgDefinedIdCompletedEventHandler

        Public Event GetUserByUserNameCompleted As GetUserByUserNameCompletedEventHandler

        Public Event GetUserByOrgDefinedIdCompleted As GetUserByOrgDefinedIdCompletedEventHandler

        Public Event GetRolesCompleted As GetRolesCompletedEventHandler

        Public Event GetRoleCompleted As GetRoleCompletedEventHandler

        Public Event ChangePasswordCompleted As ChangePasswordCompletedEventHandler

        Public Event EnrollUserCompleted As EnrollUserCompletedEventHandler

        Public Event UnenrollUserCompleted As UnenrollUserCompletedEventHandler

        Public Event GetOrgUnitEnrollmentCompleted As GetOrgUnitEnrollmentCompletedEventHandler

        Public Event GetEnrollmentsByOrgUnitCompleted As GetEnrollmentsByOrgUnitCompletedEventHandler

        ''' <summary>
        ''' Sends CreateUserRequest as the whole SOAP body, because the parameter style is bare and
        ''' the use is literal, with the action string shown above. It attaches RequestHeader and
        ''' captures the reply header into ResponseHeader. The calling thread blocks until the reply
        ''' arrives, and a SOAP fault or transport failure comes out of Invoke as an exception
        ''' rather than as a return value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/CreateUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal CreateUserRequest As CreateUserRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> CreateUserResponse
            ' Invoke serializes the one-element argument array, posts it to Url and deserializes
            ' the reply. The returned array holds the response body at index 0, which the next
            ' line casts to the declared response type.
            Dim results() As Object = Me.Invoke("CreateUser", New Object() {CreateUserRequest})
            Return CType(results(0),CreateUserResponse)
        End Function

        ''' <summary>
        ''' Starts the call with no user state, so the Completed event carries Nothing as UserState
        ''' and gives no token to tell this call apart from others.
        ''' </summary>
        Public Overloads Sub CreateUserAsync(ByVal CreateUserRequest As CreateUserRequest)
            Me.CreateUserAsync(CreateUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' userState comes back unchanged in the Completed event args, and it is the key
        ''' CancelAsync uses to find this pending call. The method returns once the request has been
        ''' started.
        ''' </summary>
        Public Overloads Sub CreateUserAsync(ByVal CreateUserRequest As CreateUserRequest, ByVal userState As Object)
            ' Creating the delegate lazily and caching it in its field means repeated calls reuse
            ' one callback instead of allocating a new one each time.
            If (Me.CreateUserOperationCompleted Is Nothing) Then
                Me.CreateUserOperationCompleted = AddressOf Me.OnCreateUserOperationCompleted
            End If
            ' The operation name must match the method carrying the SoapDocumentMethod attribute.
            ' The base class uses that method's metadata to build the action, headers and body
            ' shape.
            Me.InvokeAsync("CreateUser", New Object() {CreateUserRequest}, Me.CreateUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Runs when the base class finishes the call and passes its completion data as Object.
        ''' Reading the event's hidden backing field skips all work when no handler is attached, so
        ''' an outcome nobody listens for is dropped.
        ''' </summary>
        Private Sub OnCreateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The cast relies on the base class passing InvokeCompletedEventArgs. Its results,
                ' error, cancellation flag and user state are forwarded unchanged to the typed
                ' event args.
                RaiseEvent CreateUserCompleted(Me, New CreateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The two header attributes appear here in the opposite order from CreateUser. Order has
        ''' no effect, because each attribute names its own member and direction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/DeleteUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal DeleteUserRequest As DeleteUserRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> DeleteUserResponse
            Dim results() As Object = Me.Invoke("DeleteUser", New Object() {DeleteUserRequest})
            Return CType(results(0),DeleteUserResponse)
        End Function

        Public Overloads Sub DeleteUserAsync(ByVal DeleteUserRequest As DeleteUserRequest)
            Me.DeleteUserAsync(DeleteUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Every DeleteUserAsync call reports through the same DeleteUserCompleted event, so a
        ''' distinct userState per pending call is what lets handlers tell the calls apart.
        ''' </summary>
        Public Overloads Sub DeleteUserAsync(ByVal DeleteUserRequest As DeleteUserRequest, ByVal userState As Object)
            If (Me.DeleteUserOperationCompleted Is Nothing) Then
                Me.DeleteUserOperationCompleted = AddressOf Me.OnDeleteUserOperationCompleted
            End If
            Me.InvokeAsync("DeleteUser", New Object() {DeleteUserRequest}, Me.DeleteUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The subscriber check happens only here, at completion time. A handler attached after
        ''' DeleteUserAsync started but before it finished still receives the outcome.
        ''' </summary>
        Private Sub OnDeleteUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteUserCompleted(Me, New DeleteUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Looks a user up from a GetUserRequest. GetUserByUserName and GetUserByOrgDefinedId
        ''' return the same GetUserResponse type, so code that reads the response can serve all
        ''' three lookups.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetUserRequest As GetUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetUserResponse
            Dim results() As Object = Me.Invoke("GetUser", New Object() {GetUserRequest})
            Return CType(results(0),GetUserResponse)
        End Function

        Public Overloads Sub GetUserAsync(ByVal GetUserRequest As GetUserRequest)
            Me.GetUserAsync(GetUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' userState travels untouched into GetUserCompletedEventArgs, letting the handler match
        ''' the event to the lookup that caused it.
        ''' </summary>
        Public Overloads Sub GetUserAsync(ByVal GetUserRequest As GetUserRequest, ByVal userState As Object)
            If (Me.GetUserOperationCompleted Is Nothing) Then
                Me.GetUserOperationCompleted = AddressOf Me.OnGetUserOperationCompleted
            End If
            Me.InvokeAsync("GetUser", New Object() {GetUserRequest}, Me.GetUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' With no GetUserCompleted handler attached, the outcome, including any error, is
        ''' discarded without notice.
        ''' </summary>
        Private Sub OnGetUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserCompleted(Me, New GetUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Like every operation here, the update sends RequestHeader and overwrites ResponseHeader,
        ''' so threads sharing one instance also share those two values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/UpdateUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal UpdateUserRequest As UpdateUserRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> UpdateUserResponse
            Dim results() As Object = Me.Invoke("UpdateUser", New Object() {UpdateUserRequest})
            Return CType(results(0),UpdateUserResponse)
        End Function

        Public Overloads Sub UpdateUserAsync(ByVal UpdateUserRequest As UpdateUserRequest)
            Me.UpdateUserAsync(UpdateUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' The request object is only referenced in the argument array. Changing it after this call
        ''' returns may or may not affect what is sent, so leave it alone until completion.
        ''' </summary>
        Public Overloads Sub UpdateUserAsync(ByVal UpdateUserRequest As UpdateUserRequest, ByVal userState As Object)
            If (Me.UpdateUserOperationCompleted Is Nothing) Then
                Me.UpdateUserOperationCompleted = AddressOf Me.OnUpdateUserOperationCompleted
            End If
            Me.InvokeAsync("UpdateUser", New Object() {UpdateUserRequest}, Me.UpdateUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' A failed update reaches the handler only through the error carried in the args; nothing
        ''' is thrown on this path.
        ''' </summary>
        Private Sub OnUpdateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UpdateUserCompleted(Me, New UpdateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Declared to return DeleteUserResponse, the same reply element as DeleteUser, so all
        ''' three delete variants can share one response handler.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/DeleteUserByUserName", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteUserByUserName(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal DeleteUserByUserNameRequest As DeleteUserByUserNameRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> DeleteUserResponse
            Dim results() As Object = Me.Invoke("DeleteUserByUserName", New Object() {DeleteUserByUserNameRequest})
            Return CType(results(0),DeleteUserResponse)
        End Function

        Public Overloads Sub DeleteUserByUserNameAsync(ByVal DeleteUserByUserNameRequest As DeleteUserByUserNameRequest)
            Me.DeleteUserByUserNameAsync(DeleteUserByUserNameRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Cached delegate and userState handling mirror DeleteUserAsync. The two paths differ only
        ''' in operation name, request type and event raised.
        ''' </summary>
        Public Overloads Sub DeleteUserByUserNameAsync(ByVal DeleteUserByUserNameRequest As DeleteUserByUserNameRequest, ByVal userState As Object)
            If (Me.DeleteUserByUserNameOperationCompleted Is Nothing) Then
                Me.DeleteUserByUserNameOperationCompleted = AddressOf Me.OnDeleteUserByUserNameOperationCompleted
            End If
            Me.InvokeAsync("DeleteUserByUserName", New Object() {DeleteUserByUserNameRequest}, Me.DeleteUserByUserNameOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raised as DeleteUserByUserNameCompleted, not DeleteUserCompleted, even though the reply
        ''' type matches. Listeners on one delete event do not hear the others.
        ''' </summary>
        Private Sub OnDeleteUserByUserNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteUserByUserNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteUserByUserNameCompleted(Me, New DeleteUserByUserNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The action string is split across two lines with &amp;, but the parts form one constant
        ''' string. Any edit must keep the joined text identical to the service's action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/DeleteUserByOrg" & _
            "DefinedId", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteUserByOrgDefinedId(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal DeleteUserByOrgDefinedIdRequest As DeleteUserByOrgDefinedIdRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> DeleteUserResponse
            Dim results() As Object = Me.Invoke("DeleteUserByOrgDefinedId", New Object() {DeleteUserByOrgDefinedIdRequest})
            Return CType(results(0),DeleteUserResponse)
        End Function

        Public Overloads Sub DeleteUserByOrgDefinedIdAsync(ByVal DeleteUserByOrgDefinedIdRequest As DeleteUserByOrgDefinedIdRequest)
            Me.DeleteUserByOrgDefinedIdAsync(DeleteUserByOrgDefinedIdRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Uses its own callback field and event, so calls through this overload never reach
        ''' handlers attached to the other delete operations.
        ''' </summary>
        Public Overloads Sub DeleteUserByOrgDefinedIdAsync(ByVal DeleteUserByOrgDefinedIdRequest As DeleteUserByOrgDefinedIdRequest, ByVal userState As Object)
            If (Me.DeleteUserByOrgDefinedIdOperationCompleted Is Nothing) Then
                Me.DeleteUserByOrgDefinedIdOperationCompleted = AddressOf Me.OnDeleteUserByOrgDefinedIdOperationCompleted
            End If
            Me.InvokeAsync("DeleteUserByOrgDefinedId", New Object() {DeleteUserByOrgDefinedIdRequest}, Me.DeleteUserByOrgDefinedIdOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Copies the base completion fields into DeleteUserByOrgDefinedIdCompletedEventArgs before
        ''' raising. The handler sees the same error and cancellation state the base class reported.
        ''' </summary>
        Private Sub OnDeleteUserByOrgDefinedIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteUserByOrgDefinedIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteUserByOrgDefinedIdCompleted(Me, New DeleteUserByOrgDefinedIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A username lookup that returns GetUserResponse. Its action string is also joined from
        ''' two literals.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetUserByUserNam" & _
            "e", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUserByUserName(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetUserByUserNameRequest As GetUserByUserNameRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetUserResponse
            Dim results() As Object = Me.Invoke("GetUserByUserName", New Object() {GetUserByUserNameRequest})
            Return CType(results(0),GetUserResponse)
        End Function

        Public Overloads Sub GetUserByUserNameAsync(ByVal GetUserByUserNameRequest As GetUserByUserNameRequest)
            Me.GetUserByUserNameAsync(GetUserByUserNameRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Starts the username lookup and returns at once; the result arrives only through
        ''' GetUserByUserNameCompleted.
        ''' </summary>
        Public Overloads Sub GetUserByUserNameAsync(ByVal GetUserByUserNameRequest As GetUserByUserNameRequest, ByVal userState As Object)
            If (Me.GetUserByUserNameOperationCompleted Is Nothing) Then
                Me.GetUserByUserNameOperationCompleted = AddressOf Me.OnGetUserByUserNameOperationCompleted
            End If
            Me.InvokeAsync("GetUserByUserName", New Object() {GetUserByUserNameRequest}, Me.GetUserByUserNameOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The Object argument is cast without a type check. Any other argument type would throw
        ''' InvalidCastException here, on the completion path.
        ''' </summary>
        Private Sub OnGetUserByUserNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUserByUserNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserByUserNameCompleted(Me, New GetUserByUserNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A lookup by org-defined id; the reply is the same GetUserResponse as the other two
        ''' lookups.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetUserByOrgDefine" & _
            "dId", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetUserByOrgDefinedId(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetUserByOrgDefinedIdRequest As GetUserByOrgDefinedIdRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetUserResponse
            Dim results() As Object = Me.Invoke("GetUserByOrgDefinedId", New Object() {GetUserByOrgDefinedIdRequest})
            Return CType(results(0),GetUserResponse)
        End Function

        Public Overloads Sub GetUserByOrgDefinedIdAsync(ByVal GetUserByOrgDefinedIdRequest As GetUserByOrgDefinedIdRequest)
            Me.GetUserByOrgDefinedIdAsync(GetUserByOrgDefinedIdRequest, Nothing)
        End Sub

        ''' <summary>
        ''' The first call assigns the callback field and later calls skip the assignment. The field
        ''' is never cleared, so the same delegate serves the instance's whole lifetime.
        ''' </summary>
        Public Overloads Sub GetUserByOrgDefinedIdAsync(ByVal GetUserByOrgDefinedIdRequest As GetUserByOrgDefinedIdRequest, ByVal userState As Object)
            If (Me.GetUserByOrgDefinedIdOperationCompleted Is Nothing) Then
                Me.GetUserByOrgDefinedIdOperationCompleted = AddressOf Me.OnGetUserByOrgDefinedIdOperationCompleted
            End If
            Me.InvokeAsync("GetUserByOrgDefinedId", New Object() {GetUserByOrgDefinedIdRequest}, Me.GetUserByOrgDefinedIdOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Events are raised with Me as sender, so one handler can serve several proxy instances
        ''' and tell them apart by the sender.
        ''' </summary>
        Private Sub OnGetUserByOrgDefinedIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUserByOrgDefinedIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserByOrgDefinedIdCompleted(Me, New GetUserByOrgDefinedIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Fetches roles with a GetRolesRequest and returns GetRolesResponse. Each call is a
        ''' separate HTTP request, because nothing here caches the result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetRoles", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetRoles(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetRolesRequest As GetRolesRequest) As <System.Xml.Serialization.XmlElementAttribute("GetRolesResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetRolesResponse
            Dim results() As Object = Me.Invoke("GetRoles", New Object() {GetRolesRequest})
            Return CType(results(0),GetRolesResponse)
        End Function

        Public Overloads Sub GetRolesAsync(ByVal GetRolesRequest As GetRolesRequest)
            Me.GetRolesAsync(GetRolesRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Because the result is not cached, repeated GetRolesAsync calls each go to the service.
        ''' </summary>
        Public Overloads Sub GetRolesAsync(ByVal GetRolesRequest As GetRolesRequest, ByVal userState As Object)
            If (Me.GetRolesOperationCompleted Is Nothing) Then
                Me.GetRolesOperationCompleted = AddressOf Me.OnGetRolesOperationCompleted
            End If
            Me.InvokeAsync("GetRoles", New Object() {GetRolesRequest}, Me.GetRolesOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Passes the base completion data straight through; there is no retry or fallback if the
        ''' roles request failed.
        ''' </summary>
        Private Sub OnGetRolesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRolesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRolesCompleted(Me, New GetRolesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The single-role variant. Its request and response types differ from GetRoles, so the two
        ''' are not interchangeable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetRole", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetRole(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetRoleRequest As GetRoleRequest) As <System.Xml.Serialization.XmlElementAttribute("GetRoleResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetRoleResponse
            Dim results() As Object = Me.Invoke("GetRole", New Object() {GetRoleRequest})
            Return CType(results(0),GetRoleResponse)
        End Function

        Public Overloads Sub GetRoleAsync(ByVal GetRoleRequest As GetRoleRequest)
            Me.GetRoleAsync(GetRoleRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Starting this call does not wait for or affect any other pending operation on the same
        ''' instance.
        ''' </summary>
        Public Overloads Sub GetRoleAsync(ByVal GetRoleRequest As GetRoleRequest, ByVal userState As Object)
            If (Me.GetRoleOperationCompleted Is Nothing) Then
                Me.GetRoleOperationCompleted = AddressOf Me.OnGetRoleOperationCompleted
            End If
            Me.InvokeAsync("GetRole", New Object() {GetRoleRequest}, Me.GetRoleOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raised on whatever context the base class uses for completion callbacks, so UI code
        ''' should check that before touching controls.
        ''' </summary>
        Private Sub OnGetRoleOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetRoleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetRoleCompleted(Me, New GetRoleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends a ChangePasswordRequest as the SOAP body. Whatever the request object holds goes
        ''' into the outgoing message as serialized XML.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/ChangePassword", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function ChangePassword(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal ChangePasswordRequest As ChangePasswordRequest) As <System.Xml.Serialization.XmlElementAttribute("ChangePasswordResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ChangePasswordResponse
            Dim results() As Object = Me.Invoke("ChangePassword", New Object() {ChangePasswordRequest})
            Return CType(results(0),ChangePasswordResponse)
        End Function

        Public Overloads Sub ChangePasswordAsync(ByVal ChangePasswordRequest As ChangePasswordRequest)
            Me.ChangePasswordAsync(ChangePasswordRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Like the other operations, the call can be cancelled through CancelAsync with this same
        ''' userState.
        ''' </summary>
        Public Overloads Sub ChangePasswordAsync(ByVal ChangePasswordRequest As ChangePasswordRequest, ByVal userState As Object)
            If (Me.ChangePasswordOperationCompleted Is Nothing) Then
                Me.ChangePasswordOperationCompleted = AddressOf Me.OnChangePasswordOperationCompleted
            End If
            Me.InvokeAsync("ChangePassword", New Object() {ChangePasswordRequest}, Me.ChangePasswordOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' If the call was cancelled, the cancellation flag in the forwarded args is set and the
        ''' handler should not read the result.
        ''' </summary>
        Private Sub OnChangePasswordOperationCompleted(ByVal arg As Object)
            If (Not (Me.ChangePasswordCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ChangePasswordCompleted(Me, New ChangePasswordCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Enrollment call. The request type carries whatever user and org unit identification the
        ''' service needs; this method forwards it without checks.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/EnrollUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function EnrollUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal EnrollUserRequest As EnrollUserRequest) As <System.Xml.Serialization.XmlElementAttribute("EnrollUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> EnrollUserResponse
            Dim results() As Object = Me.Invoke("EnrollUser", New Object() {EnrollUserRequest})
            Return CType(results(0),EnrollUserResponse)
        End Function

        Public Overloads Sub EnrollUserAsync(ByVal EnrollUserRequest As EnrollUserRequest)
            Me.EnrollUserAsync(EnrollUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Nothing here validates the request, so a Nothing request is passed to the base class as
        ''' it is.
        ''' </summary>
        Public Overloads Sub EnrollUserAsync(ByVal EnrollUserRequest As EnrollUserRequest, ByVal userState As Object)
            If (Me.EnrollUserOperationCompleted Is Nothing) Then
                Me.EnrollUserOperationCompleted = AddressOf Me.OnEnrollUserOperationCompleted
            End If
            Me.InvokeAsync("EnrollUser", New Object() {EnrollUserRequest}, Me.EnrollUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' The event is raised only if at least one handler is attached when the call finishes.
        ''' </summary>
        Private Sub OnEnrollUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.EnrollUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent EnrollUserCompleted(Me, New EnrollUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Mirror of EnrollUser with its own request, response and action string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/UnenrollUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UnenrollUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal UnenrollUserRequest As UnenrollUserRequest) As <System.Xml.Serialization.XmlElementAttribute("UnenrollUserResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> UnenrollUserResponse
            Dim results() As Object = Me.Invoke("UnenrollUser", New Object() {UnenrollUserRequest})
            Return CType(results(0),UnenrollUserResponse)
        End Function

        Public Overloads Sub UnenrollUserAsync(ByVal UnenrollUserRequest As UnenrollUserRequest)
            Me.UnenrollUserAsync(UnenrollUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Uses its own callback field, separate from EnrollUserAsync, so completions of the two
        ''' operations never cross.
        ''' </summary>
        Public Overloads Sub UnenrollUserAsync(ByVal UnenrollUserRequest As UnenrollUserRequest, ByVal userState As Object)
            If (Me.UnenrollUserOperationCompleted Is Nothing) Then
                Me.UnenrollUserOperationCompleted = AddressOf Me.OnUnenrollUserOperationCompleted
            End If
            Me.InvokeAsync("UnenrollUser", New Object() {UnenrollUserRequest}, Me.UnenrollUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Forwards the four base completion values, the same as every other handler in the class.
        ''' </summary>
        Private Sub OnUnenrollUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.UnenrollUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UnenrollUserCompleted(Me, New UnenrollUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Reads the enrollment for one org unit; the action string is joined from two literals.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetOrgUnitEnroll" & _
            "ment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetOrgUnitEnrollment(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetOrgUnitEnrollmentRequest As GetOrgUnitEnrollmentRequest) As <System.Xml.Serialization.XmlElementAttribute("GetOrgUnitEnrollmentResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetOrgUnitEnrollmentResponse
            Dim results() As Object = Me.Invoke("GetOrgUnitEnrollment", New Object() {GetOrgUnitEnrollmentRequest})
            Return CType(results(0),GetOrgUnitEnrollmentResponse)
        End Function

        Public Overloads Sub GetOrgUnitEnrollmentAsync(ByVal GetOrgUnitEnrollmentRequest As GetOrgUnitEnrollmentRequest)
            Me.GetOrgUnitEnrollmentAsync(GetOrgUnitEnrollmentRequest, Nothing)
        End Sub

        ''' <summary>
        ''' userState is optional context for matching the event and for cancelling the call.
        ''' </summary>
        Public Overloads Sub GetOrgUnitEnrollmentAsync(ByVal GetOrgUnitEnrollmentRequest As GetOrgUnitEnrollmentRequest, ByVal userState As Object)
            If (Me.GetOrgUnitEnrollmentOperationCompleted Is Nothing) Then
                Me.GetOrgUnitEnrollmentOperationCompleted = AddressOf Me.OnGetOrgUnitEnrollmentOperationCompleted
            End If
            Me.InvokeAsync("GetOrgUnitEnrollment", New Object() {GetOrgUnitEnrollmentRequest}, Me.GetOrgUnitEnrollmentOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' With no GetOrgUnitEnrollmentCompleted handler, the reply is deserialized by the base
        ''' class and then ignored.
        ''' </summary>
        Private Sub OnGetOrgUnitEnrollmentOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetOrgUnitEnrollmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetOrgUnitEnrollmentCompleted(Me, New GetOrgUnitEnrollmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Lists enrollments for an org unit in one reply object. The header attributes come in
        ''' RequestHeader-first order, which has no effect.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1/GetEnrollmentsB" & _
            "yOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetEnrollmentsByOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> ByVal GetEnrollmentsByOrgUnitRequest As GetEnrollmentsByOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("GetEnrollmentsByOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")> GetEnrollmentsByOrgUnitResponse
            Dim results() As Object = Me.Invoke("GetEnrollmentsByOrgUnit", New Object() {GetEnrollmentsByOrgUnitRequest})
            Return CType(results(0),GetEnrollmentsByOrgUnitResponse)
        End Function

        Public Overloads Sub GetEnrollmentsByOrgUnitAsync(ByVal GetEnrollmentsByOrgUnitRequest As GetEnrollmentsByOrgUnitRequest)
            Me.GetEnrollmentsByOrgUnitAsync(GetEnrollmentsByOrgUnitRequest, Nothing)
        End Sub

        ''' <summary>
        ''' The last operation; it follows the same start pattern as the others, with its own cached
        ''' callback.
        ''' </summary>
        Public Overloads Sub GetEnrollmentsByOrgUnitAsync(ByVal GetEnrollmentsByOrgUnitRequest As GetEnrollmentsByOrgUnitRequest, ByVal userState As Object)
            If (Me.GetEnrollmentsByOrgUnitOperationCompleted Is Nothing) Then
                Me.GetEnrollmentsByOrgUnitOperationCompleted = AddressOf Me.OnGetEnrollmentsByOrgUnitOperationCompleted
            End If
            Me.InvokeAsync("GetEnrollmentsByOrgUnit", New Object() {GetEnrollmentsByOrgUnitRequest}, Me.GetEnrollmentsByOrgUnitOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises GetEnrollmentsByOrgUnitCompleted with the typed args built from the base
        ''' completion data.
        ''' </summary>
        Private Sub OnGetEnrollmentsByOrgUnitOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEnrollmentsByOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetEnrollmentsByOrgUnitCompleted(Me, New GetEnrollmentsByOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base class, which cancels the pending async call registered under the
        ''' same userState; its handler then sees the cancellation flag set. Shadows only hides the
        ''' base member, so calls through a base-typed reference reach the same code.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Decides whether an endpoint counts as local. It returns True only for the host
        ''' localhost, in any letter case, on port 1024 or higher. Nothing or an empty string
        ''' returns False without parsing.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Parsing throws UriFormatException for a relative or malformed string, so callers get
            ' an exception instead of False.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When the URL names no port, Port holds the scheme default, so plain http on
            ' localhost gives 80 and returns False. The host test matches the literal name only,
            ' so a numeric loopback address does not count as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Both conditions must hold; a high port on any other host, or localhost on a low
                ' port, falls through to False.
                Return true
            End If
            Return false
        End Function
    End Class

End Namespace
