' Calls the organization-unit management SOAP service to add or remove a child org unit and to
' list the child or parent units of a unit, by type, group, section, course offering, course
' template or department. Each operation has up to three members. A blocking function sends the
' request through the inherited Invoke and casts the reply. An async overload starts the same
' operation with InvokeAsync. A private handler turns the base-class completion into a typed
' event. Every operation reads the RequestHeader member and writes the ResponseHeader member of
' the instance, so calls on one instance share that header state.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    Partial Public Class OrgUnitManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' These attributes bind AddChildOrgUnit to the wire format. The action string goes out as
        ''' the SOAPAction header. Literal use with Bare style makes the request object itself the
        ''' single child of the SOAP body, named by its XmlElementAttribute, rather than a wrapper
        ''' element. RequestHeader is sent with the call, and ResponseHeader is filled from the
        ''' reply. The action URI and the element namespace differ in their version segment, and
        ''' each must stay exactly as the service expects.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/AddChildOrgUn"& _ 
            "it", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function AddChildOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal AddChildOrgUnitRequest As AddChildOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("AddChildOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> AddChildOrgUnitResponse
            ' Invoke finds this method by the name string, so the string must match the method
            ' name if either is renamed. It reads the attributes above, serializes the request,
            ' blocks until the reply arrives, and raises SoapException when the service returns a
            ' fault.
            Dim results() As Object = Me.Invoke("AddChildOrgUnit", New Object() {AddChildOrgUnitRequest})
            ' Bare style with one return value and no ByRef parameters gives a one-element array,
            ' so index 0 holds the deserialized response, or Nothing when the body carried no
            ' matching element.
            Return CType(results(0),AddChildOrgUnitResponse)
        End Function
        
        ''' <summary>
        ''' Starts the call without a caller token; the completion event then reports Nothing as its
        ''' UserState.
        ''' </summary>
        Public Overloads Sub AddChildOrgUnitAsync(ByVal AddChildOrgUnitRequest As AddChildOrgUnitRequest)
            Me.AddChildOrgUnitAsync(AddChildOrgUnitRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The call returns at once. userState comes back unchanged in the completion event's
        ''' UserState, so passing 7 lets a handler match the reply to request 7. It must differ from
        ''' that of any other call still pending on this instance, because the base class keys
        ''' pending calls by it and CancelAsync uses it to pick one.
        ''' </summary>
        Public Overloads Sub AddChildOrgUnitAsync(ByVal AddChildOrgUnitRequest As AddChildOrgUnitRequest, ByVal userState As Object)
            ' The callback delegate is built on first use and then reused by every later async
            ' call of this operation, so no new delegate is allocated per request.
            If (Me.AddChildOrgUnitOperationCompleted Is Nothing) Then
                Me.AddChildOrgUnitOperationCompleted = AddressOf Me.OnAddChildOrgUnitOperationCompleted
            End If
            ' The synchronous method's name is passed, so the async path uses that method's SOAP
            ' attributes and headers. The base class posts the callback through the
            ' synchronization context that was current when this line ran, which is the UI thread
            ' in a forms application.
            Me.InvokeAsync("AddChildOrgUnit", New Object() {AddChildOrgUnitRequest}, Me.AddChildOrgUnitOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class passes an InvokeCompletedEventArgs typed as Object. It holds the results
        ''' array, any exception, the cancel flag and the caller's token.
        ''' </summary>
        Private Sub OnAddChildOrgUnitOperationCompleted(ByVal arg As Object)
            ' AddChildOrgUnitCompletedEvent is the backing field of the AddChildOrgUnitCompleted
            ' event. When nobody has subscribed it is Nothing, and both the reply and any error
            ' from the call are dropped without notice.
            If (Not (Me.AddChildOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array, error, cancel flag and token are copied into the operation's
                ' own event args type, so handlers can read a typed response.
                RaiseEvent AddChildOrgUnitCompleted(Me, New AddChildOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding as AddChildOrgUnit, for the removal operation. The two SoapHeader
        ''' attributes are listed in the other order, which has no effect on which headers travel in
        ''' each direction.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/RemoveChildOr"& _ 
            "gUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function RemoveChildOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal RemoveChildOrgUnitRequest As RemoveChildOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("RemoveChildOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> RemoveChildOrgUnitResponse
            ' Blocks the calling thread for the full round trip. A fault from the service surfaces
            ' here as an exception rather than as a response object.
            Dim results() As Object = Me.Invoke("RemoveChildOrgUnit", New Object() {RemoveChildOrgUnitRequest})
            ' The reply element must be RemoveChildOrgUnitResponse in the service namespace, or
            ' deserialization yields Nothing and so does this cast.
            Return CType(results(0),RemoveChildOrgUnitResponse)
        End Function
        
        Public Overloads Sub RemoveChildOrgUnitAsync(ByVal RemoveChildOrgUnitRequest As RemoveChildOrgUnitRequest)
            Me.RemoveChildOrgUnitAsync(RemoveChildOrgUnitRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the removal in the background. A call still pending on this instance needs a
        ''' different userState from this one.
        ''' </summary>
        Public Overloads Sub RemoveChildOrgUnitAsync(ByVal RemoveChildOrgUnitRequest As RemoveChildOrgUnitRequest, ByVal userState As Object)
            ' Created once on first use; later async removals reuse the same delegate.
            If (Me.RemoveChildOrgUnitOperationCompleted Is Nothing) Then
                Me.RemoveChildOrgUnitOperationCompleted = AddressOf Me.OnRemoveChildOrgUnitOperationCompleted
            End If
            Me.InvokeAsync("RemoveChildOrgUnit", New Object() {RemoveChildOrgUnitRequest}, Me.RemoveChildOrgUnitOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per completed, failed or cancelled async removal, on the context that started
        ''' it.
        ''' </summary>
        Private Sub OnRemoveChildOrgUnitOperationCompleted(ByVal arg As Object)
            ' With no handler attached, a failed removal goes unreported, so subscribe to
            ' RemoveChildOrgUnitCompleted before calling the async overload.
            If (Not (Me.RemoveChildOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveChildOrgUnitCompleted(Me, New RemoveChildOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Binds the lookup of the type ids of a unit's children. Header use matches every other
        ''' operation in the class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildOrgU"& _ 
            "nitTypeIds", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildOrgUnitTypeIds(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildOrgUnitTypeIdsRequest As GetChildOrgUnitTypeIdsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetChildOrgUnitTypeIdsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetChildOrgUnitTypeIdsResponse
            ' The operation name must match this method's name exactly for Invoke to find its
            ' metadata.
            Dim results() As Object = Me.Invoke("GetChildOrgUnitTypeIds", New Object() {GetChildOrgUnitTypeIdsRequest})
            ' Returns the typed reply from the first and only slot of the results array.
            Return CType(results(0),GetChildOrgUnitTypeIdsResponse)
        End Function
        
        Public Overloads Sub GetChildOrgUnitTypeIdsAsync(ByVal GetChildOrgUnitTypeIdsRequest As GetChildOrgUnitTypeIdsRequest)
            Me.GetChildOrgUnitTypeIdsAsync(GetChildOrgUnitTypeIdsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The same lazily built callback pattern applies, keyed to this operation's own delegate
        ''' field, so completions of different operations never share a handler.
        ''' </summary>
        Public Overloads Sub GetChildOrgUnitTypeIdsAsync(ByVal GetChildOrgUnitTypeIdsRequest As GetChildOrgUnitTypeIdsRequest, ByVal userState As Object)
            If (Me.GetChildOrgUnitTypeIdsOperationCompleted Is Nothing) Then
                Me.GetChildOrgUnitTypeIdsOperationCompleted = AddressOf Me.OnGetChildOrgUnitTypeIdsOperationCompleted
            End If
            Me.InvokeAsync("GetChildOrgUnitTypeIds", New Object() {GetChildOrgUnitTypeIdsRequest}, Me.GetChildOrgUnitTypeIdsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Copies the base-class completion data into a GetChildOrgUnitTypeIdsCompletedEventArgs,
        ''' but only when GetChildOrgUnitTypeIdsCompleted has subscribers.
        ''' </summary>
        Private Sub OnGetChildOrgUnitTypeIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildOrgUnitTypeIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildOrgUnitTypeIdsCompleted(Me, New GetChildOrgUnitTypeIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Lists the ids of a unit's children. The reply element is GetOrgUnitIdsResponse, the same
        ''' type GetParentOrgUnitIds returns, so code reading ids can treat both directions alike.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildOrgU"& _ 
            "nitIds", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildOrgUnitIds(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildOrgUnitIdsRequest As GetChildOrgUnitIdsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetOrgUnitIdsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetOrgUnitIdsResponse
            ' The request is sent as the whole SOAP body because of the Bare style above.
            Dim results() As Object = Me.Invoke("GetChildOrgUnitIds", New Object() {GetChildOrgUnitIdsRequest})
            ' The cast targets the shared GetOrgUnitIdsResponse type, not an operation-specific
            ' one.
            Return CType(results(0),GetOrgUnitIdsResponse)
        End Function
        
        Public Overloads Sub GetChildOrgUnitIdsAsync(ByVal GetChildOrgUnitIdsRequest As GetChildOrgUnitIdsRequest)
            Me.GetChildOrgUnitIdsAsync(GetChildOrgUnitIdsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Async variant of the child id lookup. Its result reaches callers only through
        ''' GetChildOrgUnitIdsCompleted.
        ''' </summary>
        Public Overloads Sub GetChildOrgUnitIdsAsync(ByVal GetChildOrgUnitIdsRequest As GetChildOrgUnitIdsRequest, ByVal userState As Object)
            If (Me.GetChildOrgUnitIdsOperationCompleted Is Nothing) Then
                Me.GetChildOrgUnitIdsOperationCompleted = AddressOf Me.OnGetChildOrgUnitIdsOperationCompleted
            End If
            Me.InvokeAsync("GetChildOrgUnitIds", New Object() {GetChildOrgUnitIdsRequest}, Me.GetChildOrgUnitIdsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Gives an event args type specific to this operation, even though the sync reply type is
        ''' shared with the parent lookup.
        ''' </summary>
        Private Sub OnGetChildOrgUnitIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildOrgUnitIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildOrgUnitIdsCompleted(Me, New GetChildOrgUnitIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Lists the ids of a unit's parents. Apart from the operation name and request type it
        ''' uses the same headers, encoding and reply type as GetChildOrgUnitIds.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetParentOrgU"& _ 
            "nitIds", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetParentOrgUnitIds(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetParentOrgUnitIdsRequest As GetParentOrgUnitIdsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetOrgUnitIdsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetOrgUnitIdsResponse
            ' Sends GetParentOrgUnitIds as the operation name. Invoke resolves it to this method's
            ' attributes, not to the child lookup's.
            Dim results() As Object = Me.Invoke("GetParentOrgUnitIds", New Object() {GetParentOrgUnitIdsRequest})
            Return CType(results(0),GetOrgUnitIdsResponse)
        End Function
        
        Public Overloads Sub GetParentOrgUnitIdsAsync(ByVal GetParentOrgUnitIdsRequest As GetParentOrgUnitIdsRequest)
            Me.GetParentOrgUnitIdsAsync(GetParentOrgUnitIdsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the cached callback after the first call. A call still pending on this instance
        ''' must not carry the same userState.
        ''' </summary>
        Public Overloads Sub GetParentOrgUnitIdsAsync(ByVal GetParentOrgUnitIdsRequest As GetParentOrgUnitIdsRequest, ByVal userState As Object)
            If (Me.GetParentOrgUnitIdsOperationCompleted Is Nothing) Then
                Me.GetParentOrgUnitIdsOperationCompleted = AddressOf Me.OnGetParentOrgUnitIdsOperationCompleted
            End If
            Me.InvokeAsync("GetParentOrgUnitIds", New Object() {GetParentOrgUnitIdsRequest}, Me.GetParentOrgUnitIdsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The event args' UserState is whatever token was passed to the async overload, or Nothing
        ''' from the one-argument form.
        ''' </summary>
        Private Sub OnGetParentOrgUnitIdsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetParentOrgUnitIdsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetParentOrgUnitIdsCompleted(Me, New GetParentOrgUnitIdsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches the groups under a unit. The reply element GetGroupsResponse is shared with
        ''' GetChildGroupsByType, so both return the same response type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildGroups"& _ 
            "", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildGroups(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildGroupsRequest As GetChildGroupsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupsResponse
            ' Blocks until the group list arrives or the service returns a fault.
            Dim results() As Object = Me.Invoke("GetChildGroups", New Object() {GetChildGroupsRequest})
            Return CType(results(0),GetGroupsResponse)
        End Function
        
        Public Overloads Sub GetChildGroupsAsync(ByVal GetChildGroupsRequest As GetChildGroupsRequest)
            Me.GetChildGroupsAsync(GetChildGroupsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the group lookup in the background. The result and any error reach callers only
        ''' through GetChildGroupsCompleted.
        ''' </summary>
        Public Overloads Sub GetChildGroupsAsync(ByVal GetChildGroupsRequest As GetChildGroupsRequest, ByVal userState As Object)
            If (Me.GetChildGroupsOperationCompleted Is Nothing) Then
                Me.GetChildGroupsOperationCompleted = AddressOf Me.OnGetChildGroupsOperationCompleted
            End If
            Me.InvokeAsync("GetChildGroups", New Object() {GetChildGroupsRequest}, Me.GetChildGroupsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Skips all work when no handler is attached to GetChildGroupsCompleted.
        ''' </summary>
        Private Sub OnGetChildGroupsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildGroupsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildGroupsCompleted(Me, New GetChildGroupsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same as GetChildGroups but the request also carries a group type filter. The request
        ''' element differs while the reply element is the same GetGroupsResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildGroups"& _ 
            "ByType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildGroupsByType(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildGroupsByTypeRequest As GetChildGroupsByTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupsResponse
            ' The operation string differs from GetChildGroups, so the service receives the
            ' by-type action even though the reply type is shared.
            Dim results() As Object = Me.Invoke("GetChildGroupsByType", New Object() {GetChildGroupsByTypeRequest})
            Return CType(results(0),GetGroupsResponse)
        End Function
        
        Public Overloads Sub GetChildGroupsByTypeAsync(ByVal GetChildGroupsByTypeRequest As GetChildGroupsByTypeRequest)
            Me.GetChildGroupsByTypeAsync(GetChildGroupsByTypeRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is distinct from the one GetChildGroups uses, so completions of the
        ''' two lookups raise their own events.
        ''' </summary>
        Public Overloads Sub GetChildGroupsByTypeAsync(ByVal GetChildGroupsByTypeRequest As GetChildGroupsByTypeRequest, ByVal userState As Object)
            If (Me.GetChildGroupsByTypeOperationCompleted Is Nothing) Then
                Me.GetChildGroupsByTypeOperationCompleted = AddressOf Me.OnGetChildGroupsByTypeOperationCompleted
            End If
            Me.InvokeAsync("GetChildGroupsByType", New Object() {GetChildGroupsByTypeRequest}, Me.GetChildGroupsByTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetChildGroupsByTypeCompleted with the shared group reply wrapped in this
        ''' operation's event args.
        ''' </summary>
        Private Sub OnGetChildGroupsByTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildGroupsByTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildGroupsByTypeCompleted(Me, New GetChildGroupsByTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches the sections under a unit. The reply element is GetSectionsResponse in the
        ''' service namespace.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildSecti"& _ 
            "ons", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildSections(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildSectionsRequest As GetChildSectionsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSectionsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSectionsResponse
            ' Invoke serializes the request with the namespace set on the parameter's
            ' XmlElementAttribute.
            Dim results() As Object = Me.Invoke("GetChildSections", New Object() {GetChildSectionsRequest})
            Return CType(results(0),GetSectionsResponse)
        End Function
        
        Public Overloads Sub GetChildSectionsAsync(ByVal GetChildSectionsRequest As GetChildSectionsRequest)
            Me.GetChildSectionsAsync(GetChildSectionsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Non-blocking section lookup. userState travels through unchanged, so callers can match
        ''' results to requests.
        ''' </summary>
        Public Overloads Sub GetChildSectionsAsync(ByVal GetChildSectionsRequest As GetChildSectionsRequest, ByVal userState As Object)
            If (Me.GetChildSectionsOperationCompleted Is Nothing) Then
                Me.GetChildSectionsOperationCompleted = AddressOf Me.OnGetChildSectionsOperationCompleted
            End If
            Me.InvokeAsync("GetChildSections", New Object() {GetChildSectionsRequest}, Me.GetChildSectionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class once the section request ends, whether it succeeded, failed or
        ''' was cancelled.
        ''' </summary>
        Private Sub OnGetChildSectionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildSectionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildSectionsCompleted(Me, New GetChildSectionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches the course offerings under a unit, replying with the GetCourseOfferingsResponse
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildCours"& _ 
            "eOfferings", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildCourseOfferings(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildCourseOfferingsRequest As GetChildCourseOfferingsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseOfferingsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseOfferingsResponse
            ' A null request still goes through serialization. Whether the service accepts the
            ' result is decided remotely, and a rejection comes back as a fault exception.
            Dim results() As Object = Me.Invoke("GetChildCourseOfferings", New Object() {GetChildCourseOfferingsRequest})
            Return CType(results(0),GetCourseOfferingsResponse)
        End Function
        
        Public Overloads Sub GetChildCourseOfferingsAsync(ByVal GetChildCourseOfferingsRequest As GetChildCourseOfferingsRequest)
            Me.GetChildCourseOfferingsAsync(GetChildCourseOfferingsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' First use caches the completion delegate; the cached one serves every later call.
        ''' </summary>
        Public Overloads Sub GetChildCourseOfferingsAsync(ByVal GetChildCourseOfferingsRequest As GetChildCourseOfferingsRequest, ByVal userState As Object)
            If (Me.GetChildCourseOfferingsOperationCompleted Is Nothing) Then
                Me.GetChildCourseOfferingsOperationCompleted = AddressOf Me.OnGetChildCourseOfferingsOperationCompleted
            End If
            Me.InvokeAsync("GetChildCourseOfferings", New Object() {GetChildCourseOfferingsRequest}, Me.GetChildCourseOfferingsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Hands the offering result to subscribers of GetChildCourseOfferingsCompleted, or drops
        ''' it when there are none.
        ''' </summary>
        Private Sub OnGetChildCourseOfferingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildCourseOfferingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildCourseOfferingsCompleted(Me, New GetChildCourseOfferingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches the course templates under a unit, replying with the GetCourseTemplatesResponse
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildCours"& _ 
            "eTemplates", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildCourseTemplates(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildCourseTemplatesRequest As GetChildCourseTemplatesRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseTemplatesResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseTemplatesResponse
            ' The name string must stay in step with the method name, because Invoke looks up the
            ' SOAP metadata by it.
            Dim results() As Object = Me.Invoke("GetChildCourseTemplates", New Object() {GetChildCourseTemplatesRequest})
            Return CType(results(0),GetCourseTemplatesResponse)
        End Function
        
        Public Overloads Sub GetChildCourseTemplatesAsync(ByVal GetChildCourseTemplatesRequest As GetChildCourseTemplatesRequest)
            Me.GetChildCourseTemplatesAsync(GetChildCourseTemplatesRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the template lookup asynchronously on the instance's shared header state.
        ''' </summary>
        Public Overloads Sub GetChildCourseTemplatesAsync(ByVal GetChildCourseTemplatesRequest As GetChildCourseTemplatesRequest, ByVal userState As Object)
            If (Me.GetChildCourseTemplatesOperationCompleted Is Nothing) Then
                Me.GetChildCourseTemplatesOperationCompleted = AddressOf Me.OnGetChildCourseTemplatesOperationCompleted
            End If
            Me.InvokeAsync("GetChildCourseTemplates", New Object() {GetChildCourseTemplatesRequest}, Me.GetChildCourseTemplatesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the untyped completion argument before building
        ''' GetChildCourseTemplatesCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetChildCourseTemplatesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetChildCourseTemplatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildCourseTemplatesCompleted(Me, New GetChildCourseTemplatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Fetches the departments under a unit, replying with the GetDepartmentsResponse element.
        ''' Headers are handled as for the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChildDepar"& _ 
            "tments", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildDepartments(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildDepartmentsRequest As GetChildDepartmentsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetDepartmentsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetDepartmentsResponse
            ' Sends GetChildDepartments and blocks the calling thread until the reply or a fault
            ' arrives.
            Dim results() As Object = Me.Invoke("GetChildDepartments", New Object() {GetChildDepartmentsRequest})
            ' Returns Nothing if the reply body had no GetDepartmentsResponse element.
            Return CType(results(0),GetDepartmentsResponse)
        End Function
        
        ''' <summary>
        ''' Convenience form of the async department lookup, for callers that need no token to match
        ''' the reply.
        ''' </summary>
        Public Overloads Sub GetChildDepartmentsAsync(ByVal GetChildDepartmentsRequest As GetChildDepartmentsRequest)
            ' Passes Nothing as userState, so the completion event's UserState is Nothing.
            Me.GetChildDepartmentsAsync(GetChildDepartmentsRequest, Nothing)
        End Sub
        
    End Class
    
End Namespace
