' Calls remote org-unit operations over SOAP for departments, semesters and course templates,
' giving each operation a blocking form and an event-based asynchronous form. A blocking method
' hands its single request object to the inherited Invoke. Invoke serializes that object as the
' bare literal message body, sends the RequestHeader member as a SOAP header, fills ResponseHeader
' from the reply, and returns the first result cast to the response type. The asynchronous pair
' forwards to InvokeAsync with a per-operation callback delegate that is created lazily. That
' callback turns the framework's InvokeCompletedEventArgs into an operation-specific completed
' event, so handlers must be attached before a call completes to see its outcome.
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
        ''' Runs when a GetDepartmentByCode call started through InvokeAsync finishes, whether it
        ''' succeeded, failed or was cancelled. The framework hands it the completion data typed
        ''' only as Object.
        ''' </summary>
        Private Sub OnGetDepartmentByCodeOperationCompleted(ByVal arg As Object)
            ' GetDepartmentByCodeCompletedEvent is the backing field VB generates for the
            ' GetDepartmentByCodeCompleted event. Testing it for Nothing skips building the event
            ' args when no handler is attached.
            If (Not (Me.GetDepartmentByCodeCompletedEvent) Is Nothing) Then
                ' The cast relies on InvokeAsync passing an InvokeCompletedEventArgs to its
                ' callback; any other argument type would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are carried over unchanged, so a handler
                ' sees the same outcome the framework recorded, together with the userState given
                ' to the Async call.
                RaiseEvent GetDepartmentByCodeCompleted(Me, New GetDepartmentByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/UpdateDepa"& _ 
            "rtment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateDepartment(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateDepartmentRequest As UpdateDepartmentRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' Invoke blocks until the reply arrives and uses the method name to find this method's
            ' SOAP attributes, so the string must stay equal to the method's own name. A SOAP
            ' fault from the server surfaces as a SoapException, and a transport failure surfaces
            ' as a WebException.
            Dim results() As Object = Me.Invoke("UpdateDepartment", New Object() {UpdateDepartmentRequest})
            ' With the bare parameter style, the single element of the reply body becomes
            ' results(0). UpdateSemester returns the same UpdateOrgUnitResponse type, so a caller
            ' cannot tell from the type alone which kind of org unit was updated.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateDepartmentAsync(ByVal UpdateDepartmentRequest As UpdateDepartmentRequest)
            ' Passing Nothing as userState gives an untracked call: it cannot be singled out
            ' later, and its completed event reports UserState as Nothing.
            Me.UpdateDepartmentAsync(UpdateDepartmentRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateDepartmentAsync(ByVal UpdateDepartmentRequest As UpdateDepartmentRequest, ByVal userState As Object)
            ' The callback delegate is built on the first asynchronous call and kept in this
            ' field, so later UpdateDepartmentAsync calls reuse the same delegate instead of
            ' allocating a new one each time.
            If (Me.UpdateDepartmentOperationCompleted Is Nothing) Then
                Me.UpdateDepartmentOperationCompleted = AddressOf Me.OnUpdateDepartmentOperationCompleted
            End If
            ' InvokeAsync returns at once. A non-Nothing userState that is still in use by a
            ' pending call on this proxy raises ArgumentException. The completion callback is
            ' delivered through the AsyncOperation captured here, which normally posts it to the
            ' caller's synchronization context.
            Me.InvokeAsync("UpdateDepartment", New Object() {UpdateDepartmentRequest}, Me.UpdateDepartmentOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion target registered in UpdateDepartmentAsync. It maps the generic completion
        ''' data onto UpdateDepartmentCompleted so handlers receive a typed args object.
        ''' </summary>
        Private Sub OnUpdateDepartmentOperationCompleted(ByVal arg As Object)
            ' When no handler has been attached by the time the reply arrives, the outcome of this
            ' call, including any error, is dropped without notice.
            If (Not (Me.UpdateDepartmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are passed on rather than thrown, so a failed or cancelled
                ' update reaches handlers only through the event args.
                RaiseEvent UpdateDepartmentCompleted(Me, New UpdateDepartmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/DeleteDepa"& _ 
            "rtment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteDepartment(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteDepartmentRequest As DeleteDepartmentRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' Synchronous delete. The request object is sent as the whole message body, and any
            ' failure is thrown here instead of being returned in the response.
            Dim results() As Object = Me.Invoke("DeleteDepartment", New Object() {DeleteDepartmentRequest})
            ' DeleteOrgUnitResponse is the same response type that DeleteSemester returns, so both
            ' delete paths share one result shape.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteDepartmentAsync(ByVal DeleteDepartmentRequest As DeleteDepartmentRequest)
            ' Convenience overload that omits userState. Several such calls may be pending at once
            ' because Nothing is not checked for uniqueness.
            Me.DeleteDepartmentAsync(DeleteDepartmentRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteDepartmentAsync(ByVal DeleteDepartmentRequest As DeleteDepartmentRequest, ByVal userState As Object)
            ' The delegate for delete completions is created once per proxy instance and reused on
            ' every later DeleteDepartmentAsync call.
            If (Me.DeleteDepartmentOperationCompleted Is Nothing) Then
                Me.DeleteDepartmentOperationCompleted = AddressOf Me.OnDeleteDepartmentOperationCompleted
            End If
            ' The request is wrapped in a one-element array because the operation is bare and
            ' takes exactly one body element.
            Me.InvokeAsync("DeleteDepartment", New Object() {DeleteDepartmentRequest}, Me.DeleteDepartmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteDepartmentOperationCompleted(ByVal arg As Object)
            ' Only subscribers attached before completion are notified; a handler added after the
            ' reply arrives never sees this result.
            If (Not (Me.DeleteDepartmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The userState echoed here is the same object given to DeleteDepartmentAsync,
                ' which lets one handler tell several overlapping deletes apart.
                RaiseEvent DeleteDepartmentCompleted(Me, New DeleteDepartmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetSemeste"& _ 
            "rOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSemesterOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetSemesterOrgUnitTypeRequest As GetSemesterOrgUnitTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSemesterOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSemesterOrgUnitTypeResponse
            ' Sends the request that asks the server for the semester org-unit type. The call
            ' blocks, and errors are thrown instead of being returned.
            Dim results() As Object = Me.Invoke("GetSemesterOrgUnitType", New Object() {GetSemesterOrgUnitTypeRequest})
            ' The reply element is GetSemesterOrgUnitTypeResponse, and results(0) is cast directly
            ' to it; if the server sends no body element, the cast yields Nothing.
            Return CType(results(0),GetSemesterOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSemesterOrgUnitTypeAsync(ByVal GetSemesterOrgUnitTypeRequest As GetSemesterOrgUnitTypeRequest)
            ' Forwards with a Nothing userState, so this call cannot be told apart from other
            ' untracked calls in the completed event.
            Me.GetSemesterOrgUnitTypeAsync(GetSemesterOrgUnitTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSemesterOrgUnitTypeAsync(ByVal GetSemesterOrgUnitTypeRequest As GetSemesterOrgUnitTypeRequest, ByVal userState As Object)
            ' The callback field for this operation is set lazily, exactly as for the other
            ' operations, and stays set for the life of the proxy.
            If (Me.GetSemesterOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.GetSemesterOrgUnitTypeOperationCompleted = AddressOf Me.OnGetSemesterOrgUnitTypeOperationCompleted
            End If
            ' The operation name string must match both the synchronous method's name and the name
            ' the completion args are raised for, or Invoke will not find the method's metadata.
            Me.InvokeAsync("GetSemesterOrgUnitType", New Object() {GetSemesterOrgUnitTypeRequest}, Me.GetSemesterOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSemesterOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no handler is attached to
            ' GetSemesterOrgUnitTypeCompleted.
            If (Not (Me.GetSemesterOrgUnitTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is handed over unchanged; reading the typed response from
                ' it is left to GetSemesterOrgUnitTypeCompletedEventArgs.
                RaiseEvent GetSemesterOrgUnitTypeCompleted(Me, New GetSemesterOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/CreateSemes"& _ 
            "ter", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateSemester(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateSemesterRequest As CreateSemesterRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateSemesterResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateSemesterResponse
            ' Creates a semester through a blocking call. The reply is CreateSemesterResponse,
            ' which is distinct from the shared update and delete response types.
            Dim results() As Object = Me.Invoke("CreateSemester", New Object() {CreateSemesterRequest})
            Return CType(results(0),CreateSemesterResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateSemesterAsync(ByVal CreateSemesterRequest As CreateSemesterRequest)
            Me.CreateSemesterAsync(CreateSemesterRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateSemesterAsync(ByVal CreateSemesterRequest As CreateSemesterRequest, ByVal userState As Object)
            ' The delegate is cached so that repeated CreateSemesterAsync calls share one callback
            ' instance.
            If (Me.CreateSemesterOperationCompleted Is Nothing) Then
                Me.CreateSemesterOperationCompleted = AddressOf Me.OnCreateSemesterOperationCompleted
            End If
            ' Each pending call is tracked by its userState, so two concurrent creates with the
            ' same non-Nothing state object are rejected by InvokeAsync.
            Me.InvokeAsync("CreateSemester", New Object() {CreateSemesterRequest}, Me.CreateSemesterOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateSemesterOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateSemesterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is true only when the call was cancelled before it completed; a create
                ' that already reached the server may still have taken effect.
                RaiseEvent CreateSemesterCompleted(Me, New CreateSemesterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetSemeste"& _ 
            "r", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSemester(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetSemesterRequest As GetSemesterRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSemesterResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSemesterResponse
            ' Looks up a semester with a blocking call. The reply element GetSemesterResponse is
            ' also what GetSemesterByCode returns.
            Dim results() As Object = Me.Invoke("GetSemester", New Object() {GetSemesterRequest})
            ' A single cast of results(0) gives the typed response; no other element of the
            ' results array is used.
            Return CType(results(0),GetSemesterResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSemesterAsync(ByVal GetSemesterRequest As GetSemesterRequest)
            Me.GetSemesterAsync(GetSemesterRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSemesterAsync(ByVal GetSemesterRequest As GetSemesterRequest, ByVal userState As Object)
            ' Lazy creation of the GetSemester callback, reused on every later asynchronous
            ' lookup.
            If (Me.GetSemesterOperationCompleted Is Nothing) Then
                Me.GetSemesterOperationCompleted = AddressOf Me.OnGetSemesterOperationCompleted
            End If
            Me.InvokeAsync("GetSemester", New Object() {GetSemesterRequest}, Me.GetSemesterOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSemesterOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSemesterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetSemesterCompleted with the userState the caller supplied, so
                ' overlapping lookups can be matched to their requests.
                RaiseEvent GetSemesterCompleted(Me, New GetSemesterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetSemeste"& _ 
            "rByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetSemesterByCode(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetSemesterByCodeRequest As GetSemesterByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSemesterResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSemesterResponse
            ' Looks up a semester by code instead of by id. It expects the same
            ' GetSemesterResponse element as GetSemester, so callers can process both replies the
            ' same way.
            Dim results() As Object = Me.Invoke("GetSemesterByCode", New Object() {GetSemesterByCodeRequest})
            Return CType(results(0),GetSemesterResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSemesterByCodeAsync(ByVal GetSemesterByCodeRequest As GetSemesterByCodeRequest)
            Me.GetSemesterByCodeAsync(GetSemesterByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSemesterByCodeAsync(ByVal GetSemesterByCodeRequest As GetSemesterByCodeRequest, ByVal userState As Object)
            ' This delegate field is separate from GetSemester's, so each lookup style raises its
            ' own completed event.
            If (Me.GetSemesterByCodeOperationCompleted Is Nothing) Then
                Me.GetSemesterByCodeOperationCompleted = AddressOf Me.OnGetSemesterByCodeOperationCompleted
            End If
            ' The operation name here selects the by-code request mapping; sending it under the
            ' GetSemester name would use the wrong SOAP action.
            Me.InvokeAsync("GetSemesterByCode", New Object() {GetSemesterByCodeRequest}, Me.GetSemesterByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSemesterByCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSemesterByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Builds GetSemesterByCodeCompletedEventArgs, not the GetSemester args type, even
                ' though the underlying response type is the same.
                RaiseEvent GetSemesterByCodeCompleted(Me, New GetSemesterByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/UpdateSemes"& _ 
            "ter", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateSemester(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateSemesterRequest As UpdateSemesterRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' Updates a semester through a blocking call. Like UpdateDepartment, it expects an
            ' UpdateOrgUnitResponse element in the reply.
            Dim results() As Object = Me.Invoke("UpdateSemester", New Object() {UpdateSemesterRequest})
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateSemesterAsync(ByVal UpdateSemesterRequest As UpdateSemesterRequest)
            Me.UpdateSemesterAsync(UpdateSemesterRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateSemesterAsync(ByVal UpdateSemesterRequest As UpdateSemesterRequest, ByVal userState As Object)
            ' The callback for semester updates is cached in its own field and is independent of
            ' the department update callback.
            If (Me.UpdateSemesterOperationCompleted Is Nothing) Then
                Me.UpdateSemesterOperationCompleted = AddressOf Me.OnUpdateSemesterOperationCompleted
            End If
            ' InvokeAsync queues the request and returns; the outcome arrives only through
            ' UpdateSemesterCompleted.
            Me.InvokeAsync("UpdateSemester", New Object() {UpdateSemesterRequest}, Me.UpdateSemesterOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateSemesterOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateSemesterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors from the update travel in the Error property of the raised args and are
                ' not thrown on the completion thread.
                RaiseEvent UpdateSemesterCompleted(Me, New UpdateSemesterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/DeleteSeme"& _ 
            "ster", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteSemester(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteSemesterRequest As DeleteSemesterRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' Deletes a semester through a blocking call, receiving the DeleteOrgUnitResponse type
            ' shared with DeleteDepartment.
            Dim results() As Object = Me.Invoke("DeleteSemester", New Object() {DeleteSemesterRequest})
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteSemesterAsync(ByVal DeleteSemesterRequest As DeleteSemesterRequest)
            Me.DeleteSemesterAsync(DeleteSemesterRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteSemesterAsync(ByVal DeleteSemesterRequest As DeleteSemesterRequest, ByVal userState As Object)
            ' Lazily creates the semester delete callback once; later calls pass the same delegate
            ' to InvokeAsync.
            If (Me.DeleteSemesterOperationCompleted Is Nothing) Then
                Me.DeleteSemesterOperationCompleted = AddressOf Me.OnDeleteSemesterOperationCompleted
            End If
            ' The single request object becomes the whole message body because the parameter style
            ' is bare.
            Me.InvokeAsync("DeleteSemester", New Object() {DeleteSemesterRequest}, Me.DeleteSemesterOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteSemesterOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteSemesterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The userState supplied to DeleteSemesterAsync is handed back here, which lets
                ' callers match each deletion to its request.
                RaiseEvent DeleteSemesterCompleted(Me, New DeleteSemesterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/CreateCours"& _ 
            "eTemplate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateCourseTemplate(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateCourseTemplateRequest As CreateCourseTemplateRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateCourseTemplateResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateCourseTemplateResponse
            ' Creates a course template through a blocking call. The reply element is
            ' CreateCourseTemplateResponse, and any SOAP fault is thrown as SoapException.
            Dim results() As Object = Me.Invoke("CreateCourseTemplate", New Object() {CreateCourseTemplateRequest})
            Return CType(results(0),CreateCourseTemplateResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateCourseTemplateAsync(ByVal CreateCourseTemplateRequest As CreateCourseTemplateRequest)
            Me.CreateCourseTemplateAsync(CreateCourseTemplateRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateCourseTemplateAsync(ByVal CreateCourseTemplateRequest As CreateCourseTemplateRequest, ByVal userState As Object)
            ' The course template create callback is built on first use and kept in this field for
            ' the life of the proxy.
            If (Me.CreateCourseTemplateOperationCompleted Is Nothing) Then
                Me.CreateCourseTemplateOperationCompleted = AddressOf Me.OnCreateCourseTemplateOperationCompleted
            End If
            ' As with every Async method here, a repeated non-Nothing userState on a still-pending
            ' call makes InvokeAsync throw instead of queuing.
            Me.InvokeAsync("CreateCourseTemplate", New Object() {CreateCourseTemplateRequest}, Me.CreateCourseTemplateOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateCourseTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateCourseTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the four completion values into CreateCourseTemplateCompletedEventArgs
                ' before raising the event for subscribers.
                RaiseEvent CreateCourseTemplateCompleted(Me, New CreateCourseTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCourseT"& _ 
            "emplate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetCourseTemplate(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCourseTemplateRequest As GetCourseTemplateRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseTemplateResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseTemplateResponse
            ' Fetches a course template through a blocking call. GetCourseTemplateResponse is also
            ' the reply type of GetCourseTemplateByCode.
            Dim results() As Object = Me.Invoke("GetCourseTemplate", New Object() {GetCourseTemplateRequest})
            Return CType(results(0),GetCourseTemplateResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCourseTemplateAsync(ByVal GetCourseTemplateRequest As GetCourseTemplateRequest)
            Me.GetCourseTemplateAsync(GetCourseTemplateRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCourseTemplateAsync(ByVal GetCourseTemplateRequest As GetCourseTemplateRequest, ByVal userState As Object)
            ' The callback field for GetCourseTemplate is independent of the by-code variant's
            ' field, so each variant raises its own completed event.
            If (Me.GetCourseTemplateOperationCompleted Is Nothing) Then
                Me.GetCourseTemplateOperationCompleted = AddressOf Me.OnGetCourseTemplateOperationCompleted
            End If
            Me.InvokeAsync("GetCourseTemplate", New Object() {GetCourseTemplateRequest}, Me.GetCourseTemplateOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCourseTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCourseTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive the raw results wrapped in GetCourseTemplateCompletedEventArgs,
                ' along with the error, cancellation flag and userState.
                RaiseEvent GetCourseTemplateCompleted(Me, New GetCourseTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCourseT"& _ 
            "emplateByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetCourseTemplateByCode(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCourseTemplateByCodeRequest As GetCourseTemplateByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseTemplateResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseTemplateResponse
            ' Fetches a course template by code and expects the same GetCourseTemplateResponse
            ' element as the fetch by id.
            Dim results() As Object = Me.Invoke("GetCourseTemplateByCode", New Object() {GetCourseTemplateByCodeRequest})
            ' Because both lookup forms return the same type, code that consumes the response does
            ' not need to know which lookup produced it.
            Return CType(results(0),GetCourseTemplateResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCourseTemplateByCodeAsync(ByVal GetCourseTemplateByCodeRequest As GetCourseTemplateByCodeRequest)
            ' Forwards with a Nothing userState, so this call cannot be cancelled or matched on
            ' its own.
            Me.GetCourseTemplateByCodeAsync(GetCourseTemplateByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCourseTemplateByCodeAsync(ByVal GetCourseTemplateByCodeRequest As GetCourseTemplateByCodeRequest, ByVal userState As Object)
            ' The delegate is created on the first asynchronous call and refers to
            ' OnGetCourseTemplateByCodeOperationCompleted as its completion target.
            If (Me.GetCourseTemplateByCodeOperationCompleted Is Nothing) Then
                Me.GetCourseTemplateByCodeOperationCompleted = AddressOf Me.OnGetCourseTemplateByCodeOperationCompleted
            End If
            ' The operation name must stay equal to the synchronous method's name so that
            ' InvokeAsync resolves the by-code SOAP action and the body element mapping.
            Me.InvokeAsync("GetCourseTemplateByCode", New Object() {GetCourseTemplateByCodeRequest}, Me.GetCourseTemplateByCodeOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
