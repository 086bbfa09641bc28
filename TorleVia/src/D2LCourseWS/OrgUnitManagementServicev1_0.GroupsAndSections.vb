' A SOAP client for group-type, group and section operations on org units. Each operation has a
' blocking method that sends one request object and casts the first reply value to its response
' type. It also has asynchronous overloads that queue the same call and report back through a
' completed event for that operation. Async calls reuse one lazily built callback delegate per
' operation, which repackages the base class's InvokeCompletedEventArgs as an operation-specific
' argument. Every blocking method puts the class's RequestHeader member into the outgoing envelope
' and fills its ResponseHeader member from the reply, so all calls on one instance share those two
' members.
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
        
        '''<remarks/>
        Public Overloads Sub UpdateGroupTypeAsync(ByVal UpdateGroupTypeRequest As UpdateGroupTypeRequest, ByVal userState As Object)
            ' The callback delegate is built on the first async UpdateGroupType call and kept in
            ' this field, so later calls reuse it instead of allocating a new one.
            If (Me.UpdateGroupTypeOperationCompleted Is Nothing) Then
                Me.UpdateGroupTypeOperationCompleted = AddressOf Me.OnUpdateGroupTypeOperationCompleted
            End If
            ' InvokeAsync returns at once and the base class later hands the callback an
            ' InvokeCompletedEventArgs. A non-Nothing userState must differ from the state of
            ' every call still pending, or the base class throws. For example, two calls given the
            ' same object back to back fail on the second. CancelAsync takes that same object to
            ' cancel this call.
            Me.InvokeAsync("UpdateGroupType", New Object() {UpdateGroupTypeRequest}, Me.UpdateGroupTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per queued call when it ends, whether it succeeded, failed or was cancelled,
        ''' on the synchronization context captured when the call was queued.
        ''' </summary>
        Private Sub OnUpdateGroupTypeOperationCompleted(ByVal arg As Object)
            ' UpdateGroupTypeCompletedEvent is the hidden delegate field behind the
            ' UpdateGroupTypeCompleted event. With no handler attached, the outcome is dropped
            ' without notice, including any error.
            If (Not (Me.UpdateGroupTypeCompletedEvent) Is Nothing) Then
                ' The cast holds because the base class always passes its callbacks an argument of
                ' this type.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. A failed call
                ' does not throw here but arrives with Error set, so handlers must check Error and
                ' Cancelled before reading any result.
                RaiseEvent UpdateGroupTypeCompleted(Me, New UpdateGroupTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/DeleteGroupType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteGroupType(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteGroupTypeRequest As DeleteGroupTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteGroupTypeResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteGroupTypeResponse
            ' Invoke serializes the request as the bare body element in the namespace named on the
            ' parameter and sends it with the SOAPAction from the method attribute. It blocks
            ' until the reply arrives and throws a SoapException if the server answers with a
            ' fault. The name string must equal this method's name, because the base class looks
            ' up the method's SOAP metadata by it.
            Dim results() As Object = Me.Invoke("DeleteGroupType", New Object() {DeleteGroupTypeRequest})
            ' The return value sits at index 0 of the reply array. With a bare reply element named
            ' DeleteGroupTypeResponse, that value is the whole response object. If it is Nothing,
            ' CType yields Nothing rather than throwing.
            Return CType(results(0),DeleteGroupTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteGroupTypeAsync(ByVal DeleteGroupTypeRequest As DeleteGroupTypeRequest)
            ' Passing Nothing as the state lets many of these calls be pending at once, but leaves
            ' no object to single out one of them for CancelAsync.
            Me.DeleteGroupTypeAsync(DeleteGroupTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteGroupTypeAsync(ByVal DeleteGroupTypeRequest As DeleteGroupTypeRequest, ByVal userState As Object)
            ' Created on the first async DeleteGroupType call and reused afterwards.
            If (Me.DeleteGroupTypeOperationCompleted Is Nothing) Then
                Me.DeleteGroupTypeOperationCompleted = AddressOf Me.OnDeleteGroupTypeOperationCompleted
            End If
            ' Queues the same request the blocking DeleteGroupType sends. Faults and transport
            ' errors come back through the callback's Error instead of being thrown to the caller.
            Me.InvokeAsync("DeleteGroupType", New Object() {DeleteGroupTypeRequest}, Me.DeleteGroupTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for DeleteGroupType. It turns the base-class argument into
        ''' DeleteGroupTypeCompletedEventArgs.
        ''' </summary>
        Private Sub OnDeleteGroupTypeOperationCompleted(ByVal arg As Object)
            ' If nobody has subscribed to DeleteGroupTypeCompleted, nothing is raised, and the
            ' caller has no way to learn whether the delete succeeded.
            If (Not (Me.DeleteGroupTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run on the captured context. For a Windows Forms caller that is the UI
                ' thread, so a handler there may touch controls directly.
                RaiseEvent DeleteGroupTypeCompleted(Me, New DeleteGroupTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/CreateGroup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateGroup(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateGroupRequest As CreateGroupRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateGroupResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateGroupResponse
            ' CreateGroup sends one request element and reads one reply element. The RequestHeader
            ' member goes out with the call and the reply's header replaces ResponseHeader, so
            ' read ResponseHeader before making another call on this instance.
            Dim results() As Object = Me.Invoke("CreateGroup", New Object() {CreateGroupRequest})
            ' A reply without a return value yields Nothing here, so callers should test the
            ' response before using it.
            Return CType(results(0),CreateGroupResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateGroupAsync(ByVal CreateGroupRequest As CreateGroupRequest)
            ' Forwards with Nothing as the state, so pending CreateGroup calls are not told apart
            ' by state.
            Me.CreateGroupAsync(CreateGroupRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateGroupAsync(ByVal CreateGroupRequest As CreateGroupRequest, ByVal userState As Object)
            ' The delegate is assigned only while the field is still Nothing, so every later
            ' CreateGroup async call passes the same callback.
            If (Me.CreateGroupOperationCompleted Is Nothing) Then
                Me.CreateGroupOperationCompleted = AddressOf Me.OnCreateGroupOperationCompleted
            End If
            ' Returns before the server answers. The outcome reaches subscribers only through
            ' CreateGroupCompleted.
            Me.InvokeAsync("CreateGroup", New Object() {CreateGroupRequest}, Me.CreateGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateGroupOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion is discarded, including a server fault.
            If (Not (Me.CreateGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The state object given to CreateGroupAsync comes back unchanged in UserState,
                ' which lets a handler match the completion to the request that started it.
                RaiseEvent CreateGroupCompleted(Me, New CreateGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetGroup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetGroup(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetGroupRequest As GetGroupRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupResponse
            ' The attributes here are listed in a different order from CreateGroup, but attribute
            ' order has no effect. The call still carries both headers and uses the bare literal
            ' body.
            Dim results() As Object = Me.Invoke("GetGroup", New Object() {GetGroupRequest})
            ' The reply element named GetGroupResponse is deserialized and returned from index 0.
            Return CType(results(0),GetGroupResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetGroupAsync(ByVal GetGroupRequest As GetGroupRequest)
            ' Single-argument form; no state object is attached to the GetGroup call.
            Me.GetGroupAsync(GetGroupRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetGroupAsync(ByVal GetGroupRequest As GetGroupRequest, ByVal userState As Object)
            ' Lazy one-time creation of the GetGroup callback delegate.
            If (Me.GetGroupOperationCompleted Is Nothing) Then
                Me.GetGroupOperationCompleted = AddressOf Me.OnGetGroupOperationCompleted
            End If
            ' The request array holds exactly one element, matching the single bare body parameter
            ' of GetGroup.
            Me.InvokeAsync("GetGroup", New Object() {GetGroupRequest}, Me.GetGroupOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives every GetGroup completion and repackages it for subscribers.
        ''' </summary>
        Private Sub OnGetGroupOperationCompleted(ByVal arg As Object)
            ' Raising is skipped when the event has no handlers.
            If (Not (Me.GetGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' GetGroupCompletedEventArgs gets the raw Results array, in which the response
                ' object is the first entry.
                RaiseEvent GetGroupCompleted(Me, New GetGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetGroupByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetGroupByCode(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetGroupByCodeRequest As GetGroupByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupResponse
            ' The lookup by code deserializes into GetGroupResponse, the same type GetGroup
            ' returns. A caller can therefore handle both lookups with one code path.
            Dim results() As Object = Me.Invoke("GetGroupByCode", New Object() {GetGroupByCodeRequest})
            ' Same cast as GetGroup, since both methods declare the GetGroupResponse reply
            ' element.
            Return CType(results(0),GetGroupResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetGroupByCodeAsync(ByVal GetGroupByCodeRequest As GetGroupByCodeRequest)
            ' Delegates with Nothing as the state.
            Me.GetGroupByCodeAsync(GetGroupByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetGroupByCodeAsync(ByVal GetGroupByCodeRequest As GetGroupByCodeRequest, ByVal userState As Object)
            ' Built once, on first use, for GetGroupByCode.
            If (Me.GetGroupByCodeOperationCompleted Is Nothing) Then
                Me.GetGroupByCodeOperationCompleted = AddressOf Me.OnGetGroupByCodeOperationCompleted
            End If
            ' The operation name passed here must match the method name, so the base class applies
            ' GetGroupByCode's SOAP metadata to the queued call.
            Me.InvokeAsync("GetGroupByCode", New Object() {GetGroupByCodeRequest}, Me.GetGroupByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetGroupByCodeOperationCompleted(ByVal arg As Object)
            ' No handlers means the result of the lookup is never seen.
            If (Not (Me.GetGroupByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error is set instead of an exception being thrown when the lookup fails.
                RaiseEvent GetGroupByCodeCompleted(Me, New GetGroupByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/UpdateGroup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateGroup(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateGroupRequest As UpdateGroupRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' UpdateGroup replies with UpdateOrgUnitResponse, the type UpdateSection also returns.
            ' The reply is not group-specific.
            Dim results() As Object = Me.Invoke("UpdateGroup", New Object() {UpdateGroupRequest})
            ' The shared update response is taken from index 0.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateGroupAsync(ByVal UpdateGroupRequest As UpdateGroupRequest)
            ' Nothing is passed as the state for UpdateGroup.
            Me.UpdateGroupAsync(UpdateGroupRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateGroupAsync(ByVal UpdateGroupRequest As UpdateGroupRequest, ByVal userState As Object)
            ' The UpdateGroup callback field is filled the first time and never replaced.
            If (Me.UpdateGroupOperationCompleted Is Nothing) Then
                Me.UpdateGroupOperationCompleted = AddressOf Me.OnUpdateGroupOperationCompleted
            End If
            ' Queued call; the result surfaces only through UpdateGroupCompleted.
            Me.InvokeAsync("UpdateGroup", New Object() {UpdateGroupRequest}, Me.UpdateGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateGroupOperationCompleted(ByVal arg As Object)
            ' Skips raising when UpdateGroupCompleted has no subscribers.
            If (Not (Me.UpdateGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The operation-specific argument wraps the same four values the base class
                ' reported.
                RaiseEvent UpdateGroupCompleted(Me, New UpdateGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/DeleteGroup", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function DeleteGroup(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteGroupRequest As DeleteGroupRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' DeleteGroup replies with DeleteOrgUnitResponse, the same type DeleteSection returns.
            Dim results() As Object = Me.Invoke("DeleteGroup", New Object() {DeleteGroupRequest})
            ' The first reply value is cast to the shared delete response.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteGroupAsync(ByVal DeleteGroupRequest As DeleteGroupRequest)
            ' Forwards with no state object.
            Me.DeleteGroupAsync(DeleteGroupRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteGroupAsync(ByVal DeleteGroupRequest As DeleteGroupRequest, ByVal userState As Object)
            ' One callback delegate per instance serves every DeleteGroup async call.
            If (Me.DeleteGroupOperationCompleted Is Nothing) Then
                Me.DeleteGroupOperationCompleted = AddressOf Me.OnDeleteGroupOperationCompleted
            End If
            ' A fault during the delete is delivered through Error in the completed event, not
            ' thrown here.
            Me.InvokeAsync("DeleteGroup", New Object() {DeleteGroupRequest}, Me.DeleteGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteGroupOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the delete's outcome is discarded.
            If (Not (Me.DeleteGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context captured when DeleteGroupAsync was called.
                RaiseEvent DeleteGroupCompleted(Me, New DeleteGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/CreateSection", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateSection(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateSectionRequest As CreateSectionRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateSectionResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateSectionResponse
            ' CreateSection has the same shape as CreateGroup, with its own request, response and
            ' SOAPAction.
            Dim results() As Object = Me.Invoke("CreateSection", New Object() {CreateSectionRequest})
            ' The reply element CreateSectionResponse is returned from index 0.
            Return CType(results(0),CreateSectionResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateSectionAsync(ByVal CreateSectionRequest As CreateSectionRequest)
            ' Uses Nothing as the state, so several section creations may be pending at once.
            Me.CreateSectionAsync(CreateSectionRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateSectionAsync(ByVal CreateSectionRequest As CreateSectionRequest, ByVal userState As Object)
            ' The CreateSection callback is built lazily and kept.
            If (Me.CreateSectionOperationCompleted Is Nothing) Then
                Me.CreateSectionOperationCompleted = AddressOf Me.OnCreateSectionOperationCompleted
            End If
            ' The request array has one entry, matching the single bare parameter.
            Me.InvokeAsync("CreateSection", New Object() {CreateSectionRequest}, Me.CreateSectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateSectionOperationCompleted(ByVal arg As Object)
            ' No subscribers means no notification of the created section.
            If (Not (Me.CreateSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers must check Error and Cancelled before reading the result from these
                ' arguments.
                RaiseEvent CreateSectionCompleted(Me, New CreateSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetSection", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetSection(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetSectionRequest As GetSectionRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSectionResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSectionResponse
            ' The GetSection reply element is GetSectionResponse, which GetSectionByCode also
            ' uses.
            Dim results() As Object = Me.Invoke("GetSection", New Object() {GetSectionRequest})
            ' Cast of the single reply value to GetSectionResponse.
            Return CType(results(0),GetSectionResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSectionAsync(ByVal GetSectionRequest As GetSectionRequest)
            ' Forwards with Nothing as the state.
            Me.GetSectionAsync(GetSectionRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSectionAsync(ByVal GetSectionRequest As GetSectionRequest, ByVal userState As Object)
            ' One-time creation of the GetSection callback delegate.
            If (Me.GetSectionOperationCompleted Is Nothing) Then
                Me.GetSectionOperationCompleted = AddressOf Me.OnGetSectionOperationCompleted
            End If
            ' Returns immediately; GetSectionCompleted reports the outcome.
            Me.InvokeAsync("GetSection", New Object() {GetSectionRequest}, Me.GetSectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSectionOperationCompleted(ByVal arg As Object)
            ' Raising is skipped without handlers.
            If (Not (Me.GetSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into the section-specific
                ' argument.
                RaiseEvent GetSectionCompleted(Me, New GetSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetSectionByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetSectionByCode(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetSectionByCodeRequest As GetSectionByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSectionResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSectionResponse
            ' GetSectionByCode returns the same GetSectionResponse type as GetSection.
            Dim results() As Object = Me.Invoke("GetSectionByCode", New Object() {GetSectionByCodeRequest})
            ' Index 0 carries the deserialized section response.
            Return CType(results(0),GetSectionResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSectionByCodeAsync(ByVal GetSectionByCodeRequest As GetSectionByCodeRequest)
            ' No state is attached to this lookup.
            Me.GetSectionByCodeAsync(GetSectionByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSectionByCodeAsync(ByVal GetSectionByCodeRequest As GetSectionByCodeRequest, ByVal userState As Object)
            ' Built on the first lookup by code and reused.
            If (Me.GetSectionByCodeOperationCompleted Is Nothing) Then
                Me.GetSectionByCodeOperationCompleted = AddressOf Me.OnGetSectionByCodeOperationCompleted
            End If
            ' The operation name ties the queued call to GetSectionByCode's SOAP metadata.
            Me.InvokeAsync("GetSectionByCode", New Object() {GetSectionByCodeRequest}, Me.GetSectionByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSectionByCodeOperationCompleted(ByVal arg As Object)
            ' Results are dropped when no handler listens to GetSectionByCodeCompleted.
            If (Not (Me.GetSectionByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed lookup arrives here with Error set.
                RaiseEvent GetSectionByCodeCompleted(Me, New GetSectionByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/UpdateSection", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function UpdateSection(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateSectionRequest As UpdateSectionRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' UpdateSection returns UpdateOrgUnitResponse, shared with UpdateGroup. The
            ' ResponseHeader member is overwritten by this reply as with every other call.
            Dim results() As Object = Me.Invoke("UpdateSection", New Object() {UpdateSectionRequest})
            ' The shared update response is taken from the first reply value.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateSectionAsync(ByVal UpdateSectionRequest As UpdateSectionRequest)
            ' Forwards with Nothing as the state.
            Me.UpdateSectionAsync(UpdateSectionRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateSectionAsync(ByVal UpdateSectionRequest As UpdateSectionRequest, ByVal userState As Object)
            ' Lazy single creation of the UpdateSection callback delegate.
            If (Me.UpdateSectionOperationCompleted Is Nothing) Then
                Me.UpdateSectionOperationCompleted = AddressOf Me.OnUpdateSectionOperationCompleted
            End If
            ' The outcome is reported only through UpdateSectionCompleted.
            Me.InvokeAsync("UpdateSection", New Object() {UpdateSectionRequest}, Me.UpdateSectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateSectionOperationCompleted(ByVal arg As Object)
            ' Skipped when there are no subscribers.
            If (Not (Me.UpdateSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four completion values are wrapped unchanged.
                RaiseEvent UpdateSectionCompleted(Me, New UpdateSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/DeleteSection", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteSection(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteSectionRequest As DeleteSectionRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' DeleteSection returns DeleteOrgUnitResponse, the same type DeleteGroup returns.
            Dim results() As Object = Me.Invoke("DeleteSection", New Object() {DeleteSectionRequest})
            ' Cast of the first reply value to the shared delete response.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteSectionAsync(ByVal DeleteSectionRequest As DeleteSectionRequest)
            ' No state object is given, so this call cannot be cancelled by its own state.
            Me.DeleteSectionAsync(DeleteSectionRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteSectionAsync(ByVal DeleteSectionRequest As DeleteSectionRequest, ByVal userState As Object)
            ' The DeleteSection callback is created once and then reused.
            If (Me.DeleteSectionOperationCompleted Is Nothing) Then
                Me.DeleteSectionOperationCompleted = AddressOf Me.OnDeleteSectionOperationCompleted
            End If
            ' A fault is delivered through the completed event's Error rather than thrown.
            Me.InvokeAsync("DeleteSection", New Object() {DeleteSectionRequest}, Me.DeleteSectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteSectionOperationCompleted(ByVal arg As Object)
            ' Without handlers the section delete's outcome is lost.
            If (Not (Me.DeleteSectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised on the context that was current when DeleteSectionAsync queued the call.
                RaiseEvent DeleteSectionCompleted(Me, New DeleteSectionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
    End Class
End Namespace
