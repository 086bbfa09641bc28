' Client-side proxy calls for a SOAP organizational-unit management service, covering custom
' org-unit types, custom org units and departments. Each operation pairs a blocking function,
' which hands its single request object to Invoke and casts the first result, with two
' asynchronous overloads that go through InvokeAsync. Each asynchronous path registers a
' completion delegate once; when the reply arrives, a private handler repackages the library's
' InvokeCompletedEventArgs into operation-specific event args and raises the matching Completed
' event. Every synchronous operation shown sends the client's RequestHeader member with the
' request and fills ResponseHeader from the reply, so calls on one instance share both headers.
' Option Strict Off allows implicit narrowing and late binding here, while Option Explicit On
' still forces every variable to be declared.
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
        Public Overloads Sub UpdateCustomOrgUnitTypeAsync(ByVal UpdateCustomOrgUnitTypeRequest As UpdateCustomOrgUnitTypeRequest, ByVal userState As Object)
            ' The completion delegate is built on the first asynchronous call and then kept in the
            ' field, so later calls reuse the same delegate instead of allocating a new one each
            ' time; without the Nothing check the field would simply be replaced on every call.
            If (Me.UpdateCustomOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.UpdateCustomOrgUnitTypeOperationCompleted = AddressOf Me.OnUpdateCustomOrgUnitTypeOperationCompleted
            End If
            ' InvokeAsync looks up the operation by the name string, so it must match the
            ' synchronous method's name exactly; userState travels untouched into the completion
            ' event's UserState so a caller can tell overlapping calls apart.
            Me.InvokeAsync("UpdateCustomOrgUnitType", New Object() {UpdateCustomOrgUnitTypeRequest}, Me.UpdateCustomOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs as the InvokeAsync callback when the reply, a failure or a cancellation ends the
        ''' call; its argument is the library's InvokeCompletedEventArgs typed only as Object.
        ''' </summary>
        Private Sub OnUpdateCustomOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' UpdateCustomOrgUnitTypeCompletedEvent is the hidden delegate field Visual Basic
            ' creates for the UpdateCustomOrgUnitTypeCompleted event, and Not binds more loosely
            ' than Is, so this test means that at least one handler is attached; with none, no
            ' event args are built.
            If (Not (Me.UpdateCustomOrgUnitTypeCompletedEvent) Is Nothing) Then
                ' The cast cannot fail for calls started by the method above, because InvokeAsync
                ' always hands its callback an InvokeCompletedEventArgs; a different object passed
                ' here would raise InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied unchanged into the typed
                ' args, so a failed call reaches handlers through Error rather than as a thrown
                ' exception.
                RaiseEvent UpdateCustomOrgUnitTypeCompleted(Me, New UpdateCustomOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Delet"& _ 
            "eCustomOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteCustomOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteCustomOrgUnitTypeRequest As DeleteCustomOrgUnitTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteCustomOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteCustomOrgUnitTypeResponse
            ' Invoke serializes the request under the SOAP action given in the attribute and
            ' blocks until the reply arrives; the action literal is split across two lines only by
            ' string concatenation, so "Delet" joined with "eCustomOrgUnitType" forms one action
            ' name. A SOAP fault comes back as a SoapException and a transport failure as a
            ' WebException, both thrown from this line.
            Dim results() As Object = Me.Invoke("DeleteCustomOrgUnitType", New Object() {DeleteCustomOrgUnitTypeRequest})
            ' Invoke returns one array entry per returned value; with a single Bare return element
            ' that is index 0, and CType of a reply that deserialized to Nothing yields Nothing.
            Return CType(results(0),DeleteCustomOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteCustomOrgUnitTypeAsync(ByVal DeleteCustomOrgUnitTypeRequest As DeleteCustomOrgUnitTypeRequest)
            ' Passing Nothing as userState means completion handlers cannot distinguish this call
            ' from other stateless ones.
            Me.DeleteCustomOrgUnitTypeAsync(DeleteCustomOrgUnitTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteCustomOrgUnitTypeAsync(ByVal DeleteCustomOrgUnitTypeRequest As DeleteCustomOrgUnitTypeRequest, ByVal userState As Object)
            ' Same once-only delegate setup as the other asynchronous operations; the delegate
            ' targets this instance's own handler.
            If (Me.DeleteCustomOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.DeleteCustomOrgUnitTypeOperationCompleted = AddressOf Me.OnDeleteCustomOrgUnitTypeOperationCompleted
            End If
            ' The request is wrapped in a one-element array because Bare parameter style maps the
            ' single request object directly to the SOAP body element.
            Me.InvokeAsync("DeleteCustomOrgUnitType", New Object() {DeleteCustomOrgUnitTypeRequest}, Me.DeleteCustomOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteCustomOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no one listens to DeleteCustomOrgUnitTypeCompleted,
            ' so the reply or error is silently dropped in that case.
            If (Not (Me.DeleteCustomOrgUnitTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers run wherever InvokeAsync posts its callback, which is the
                ' synchronization context captured when the call started, so a UI caller sees them
                ' on its own thread.
                RaiseEvent DeleteCustomOrgUnitTypeCompleted(Me, New DeleteCustomOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Creat"& _ 
            "eCustomOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function CreateCustomOrgUnit(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateCustomOrgUnitRequest As CreateCustomOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateCustomOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_"& _ 
            "0")> CreateCustomOrgUnitResponse
            ' The order of the attributes on this function does not matter; the request header
            ' goes out, the response header comes back, and the reply is read from the
            ' CreateCustomOrgUnitResponse element named on the return type.
            Dim results() As Object = Me.Invoke("CreateCustomOrgUnit", New Object() {CreateCustomOrgUnitRequest})
            ' A reply element that deserializes to a type other than CreateCustomOrgUnitResponse
            ' makes this cast throw InvalidCastException.
            Return CType(results(0),CreateCustomOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateCustomOrgUnitAsync(ByVal CreateCustomOrgUnitRequest As CreateCustomOrgUnitRequest)
            ' Convenience overload; completion arrives through CreateCustomOrgUnitCompleted with a
            ' UserState of Nothing.
            Me.CreateCustomOrgUnitAsync(CreateCustomOrgUnitRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateCustomOrgUnitAsync(ByVal CreateCustomOrgUnitRequest As CreateCustomOrgUnitRequest, ByVal userState As Object)
            ' Lazy registration keeps one delegate per operation for the lifetime of this client
            ' instance.
            If (Me.CreateCustomOrgUnitOperationCompleted Is Nothing) Then
                Me.CreateCustomOrgUnitOperationCompleted = AddressOf Me.OnCreateCustomOrgUnitOperationCompleted
            End If
            ' Returns immediately; the outcome is delivered only through the
            ' CreateCustomOrgUnitCompleted event.
            Me.InvokeAsync("CreateCustomOrgUnit", New Object() {CreateCustomOrgUnitRequest}, Me.CreateCustomOrgUnitOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateCustomOrgUnitOperationCompleted(ByVal arg As Object)
            ' Same subscriber test as the other handlers, using the hidden backing field of
            ' CreateCustomOrgUnitCompleted.
            If (Not (Me.CreateCustomOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Cancelled is true when the call was stopped before it finished, in which case
                ' Results should not be relied on.
                RaiseEvent CreateCustomOrgUnitCompleted(Me, New CreateCustomOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCu"& _ 
            "stomOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetCustomOrgUnit(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCustomOrgUnitRequest As GetCustomOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitResponse
            ' Sends GetCustomOrgUnitRequest as the whole SOAP body and waits for a
            ' GetCustomOrgUnitResponse element in reply.
            Dim results() As Object = Me.Invoke("GetCustomOrgUnit", New Object() {GetCustomOrgUnitRequest})
            ' The same response type is also produced by GetCustomOrgUnitByCode, so code reading
            ' the result can be shared between lookup by identifier and lookup by code.
            Return CType(results(0),GetCustomOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitAsync(ByVal GetCustomOrgUnitRequest As GetCustomOrgUnitRequest)
            ' Delegates to the two-argument overload with no caller state.
            Me.GetCustomOrgUnitAsync(GetCustomOrgUnitRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitAsync(ByVal GetCustomOrgUnitRequest As GetCustomOrgUnitRequest, ByVal userState As Object)
            ' Creates the delegate for OnGetCustomOrgUnitOperationCompleted only on first use.
            If (Me.GetCustomOrgUnitOperationCompleted Is Nothing) Then
                Me.GetCustomOrgUnitOperationCompleted = AddressOf Me.OnGetCustomOrgUnitOperationCompleted
            End If
            ' The operation name string here must stay identical to the synchronous
            ' GetCustomOrgUnit method, or InvokeAsync cannot find its SOAP attributes.
            Me.InvokeAsync("GetCustomOrgUnit", New Object() {GetCustomOrgUnitRequest}, Me.GetCustomOrgUnitOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomOrgUnitOperationCompleted(ByVal arg As Object)
            ' Handlers are optional; without any, this completion is ignored.
            If (Not (Me.GetCustomOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed through, leaving the typed event args to expose
                ' the first entry.
                RaiseEvent GetCustomOrgUnitCompleted(Me, New GetCustomOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCu"& _ 
            "stomOrgUnitByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetCustomOrgUnitByCode(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCustomOrgUnitByCodeRequest As GetCustomOrgUnitByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitResponse
            ' Although this operation has its own request type, its reply is read from the
            ' GetCustomOrgUnitResponse element, the same one used by GetCustomOrgUnit.
            Dim results() As Object = Me.Invoke("GetCustomOrgUnitByCode", New Object() {GetCustomOrgUnitByCodeRequest})
            ' Cast to the shared GetCustomOrgUnitResponse type rather than a by-code specific one,
            ' matching the return element declared above.
            Return CType(results(0),GetCustomOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitByCodeAsync(ByVal GetCustomOrgUnitByCodeRequest As GetCustomOrgUnitByCodeRequest)
            ' Stateless overload; passes Nothing on to the overload that takes userState.
            Me.GetCustomOrgUnitByCodeAsync(GetCustomOrgUnitByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitByCodeAsync(ByVal GetCustomOrgUnitByCodeRequest As GetCustomOrgUnitByCodeRequest, ByVal userState As Object)
            ' The delegate field is set only once, so the handler it points to stays fixed for
            ' later by-code calls.
            If (Me.GetCustomOrgUnitByCodeOperationCompleted Is Nothing) Then
                Me.GetCustomOrgUnitByCodeOperationCompleted = AddressOf Me.OnGetCustomOrgUnitByCodeOperationCompleted
            End If
            ' Starts the by-code lookup without blocking; the answer comes back through
            ' GetCustomOrgUnitByCodeCompleted.
            Me.InvokeAsync("GetCustomOrgUnitByCode", New Object() {GetCustomOrgUnitByCodeRequest}, Me.GetCustomOrgUnitByCodeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomOrgUnitByCodeOperationCompleted(ByVal arg As Object)
            ' Tests the hidden field behind GetCustomOrgUnitByCodeCompleted, so no work is done
            ' when nothing is subscribed.
            If (Not (Me.GetCustomOrgUnitByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState pass through unchanged alongside the results.
                RaiseEvent GetCustomOrgUnitByCodeCompleted(Me, New GetCustomOrgUnitByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Updat"& _ 
            "eCustomOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function UpdateCustomOrgUnit(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateCustomOrgUnitRequest As UpdateCustomOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' The reply element is UpdateOrgUnitResponse rather than one named after this custom
            ' operation, so the return type and the name in the attribute must be changed together
            ' if the service contract changes.
            Dim results() As Object = Me.Invoke("UpdateCustomOrgUnit", New Object() {UpdateCustomOrgUnitRequest})
            ' First result cast to UpdateOrgUnitResponse, the type declared for the reply element.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateCustomOrgUnitAsync(ByVal UpdateCustomOrgUnitRequest As UpdateCustomOrgUnitRequest)
            ' Calls the two-argument overload with Nothing as caller state.
            Me.UpdateCustomOrgUnitAsync(UpdateCustomOrgUnitRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateCustomOrgUnitAsync(ByVal UpdateCustomOrgUnitRequest As UpdateCustomOrgUnitRequest, ByVal userState As Object)
            ' One completion delegate is created and then reused for every asynchronous update.
            If (Me.UpdateCustomOrgUnitOperationCompleted Is Nothing) Then
                Me.UpdateCustomOrgUnitOperationCompleted = AddressOf Me.OnUpdateCustomOrgUnitOperationCompleted
            End If
            ' Returns at once; failures surface later through the Error property of the completion
            ' event.
            Me.InvokeAsync("UpdateCustomOrgUnit", New Object() {UpdateCustomOrgUnitRequest}, Me.UpdateCustomOrgUnitOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateCustomOrgUnitOperationCompleted(ByVal arg As Object)
            ' Raises nothing when UpdateCustomOrgUnitCompleted has no handlers.
            If (Not (Me.UpdateCustomOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The library's completion data is rewrapped in the operation-specific event args
                ' for typed access.
                RaiseEvent UpdateCustomOrgUnitCompleted(Me, New UpdateCustomOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Delet"& _ 
            "eCustomOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function DeleteCustomOrgUnit(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteCustomOrgUnitRequest As DeleteCustomOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' The reply is read from the DeleteOrgUnitResponse element and typed as
            ' DeleteOrgUnitResponse, not a custom-specific type.
            Dim results() As Object = Me.Invoke("DeleteCustomOrgUnit", New Object() {DeleteCustomOrgUnitRequest})
            ' Index 0 holds the single deserialized reply; CType turns it into the declared
            ' response type.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteCustomOrgUnitAsync(ByVal DeleteCustomOrgUnitRequest As DeleteCustomOrgUnitRequest)
            ' Overload without caller state, so UserState in the completion event is Nothing.
            Me.DeleteCustomOrgUnitAsync(DeleteCustomOrgUnitRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteCustomOrgUnitAsync(ByVal DeleteCustomOrgUnitRequest As DeleteCustomOrgUnitRequest, ByVal userState As Object)
            ' The completion delegate for deletes is created once and kept for all later calls.
            If (Me.DeleteCustomOrgUnitOperationCompleted Is Nothing) Then
                Me.DeleteCustomOrgUnitOperationCompleted = AddressOf Me.OnDeleteCustomOrgUnitOperationCompleted
            End If
            ' Non-blocking; the delete result or failure arrives through
            ' DeleteCustomOrgUnitCompleted.
            Me.InvokeAsync("DeleteCustomOrgUnit", New Object() {DeleteCustomOrgUnitRequest}, Me.DeleteCustomOrgUnitOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteCustomOrgUnitOperationCompleted(ByVal arg As Object)
            ' Uses the backing field of DeleteCustomOrgUnitCompleted to skip work when no one
            ' listens.
            If (Not (Me.DeleteCustomOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event is raised with this client as sender so handlers can tell which
                ' instance finished.
                RaiseEvent DeleteCustomOrgUnitCompleted(Me, New DeleteCustomOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetDe"& _ 
            "partmentOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetDepartmentOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetDepartmentOrgUnitTypeRequest As GetDepartmentOrgUnitTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetDepartmentOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"& _ 
            "")> GetDepartmentOrgUnitTypeResponse
            ' Fetches the department org-unit type description; request and reply both use the
            ' service namespace given in the XmlElement attributes.
            Dim results() As Object = Me.Invoke("GetDepartmentOrgUnitType", New Object() {GetDepartmentOrgUnitTypeRequest})
            ' Casts the first and only result to GetDepartmentOrgUnitTypeResponse.
            Return CType(results(0),GetDepartmentOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentOrgUnitTypeAsync(ByVal GetDepartmentOrgUnitTypeRequest As GetDepartmentOrgUnitTypeRequest)
            ' Forwards to the state-taking overload with Nothing.
            Me.GetDepartmentOrgUnitTypeAsync(GetDepartmentOrgUnitTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentOrgUnitTypeAsync(ByVal GetDepartmentOrgUnitTypeRequest As GetDepartmentOrgUnitTypeRequest, ByVal userState As Object)
            ' Registers OnGetDepartmentOrgUnitTypeOperationCompleted once per client instance.
            If (Me.GetDepartmentOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.GetDepartmentOrgUnitTypeOperationCompleted = AddressOf Me.OnGetDepartmentOrgUnitTypeOperationCompleted
            End If
            ' The name string, not the delegate, tells InvokeAsync which SOAP operation and
            ' headers to use.
            Me.InvokeAsync("GetDepartmentOrgUnitType", New Object() {GetDepartmentOrgUnitTypeRequest}, Me.GetDepartmentOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDepartmentOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' Completion is ignored when GetDepartmentOrgUnitTypeCompleted has no subscribers.
            If (Not (Me.GetDepartmentOrgUnitTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps results, error, cancellation flag and state into the typed args and raises
                ' the event.
                RaiseEvent GetDepartmentOrgUnitTypeCompleted(Me, New GetDepartmentOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Creat"& _ 
            "eDepartment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateDepartment(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateDepartmentRequest As CreateDepartmentRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateDepartmentResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_"& _ 
            "0")> CreateDepartmentResponse
            ' Sends CreateDepartmentRequest as the SOAP body and blocks until
            ' CreateDepartmentResponse arrives or an exception is thrown.
            Dim results() As Object = Me.Invoke("CreateDepartment", New Object() {CreateDepartmentRequest})
            ' The single reply object sits at index 0 of the returned array.
            Return CType(results(0),CreateDepartmentResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateDepartmentAsync(ByVal CreateDepartmentRequest As CreateDepartmentRequest)
            ' Overload with no caller state; handlers see UserState as Nothing.
            Me.CreateDepartmentAsync(CreateDepartmentRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateDepartmentAsync(ByVal CreateDepartmentRequest As CreateDepartmentRequest, ByVal userState As Object)
            ' Delegate created on first asynchronous create and reused afterwards.
            If (Me.CreateDepartmentOperationCompleted Is Nothing) Then
                Me.CreateDepartmentOperationCompleted = AddressOf Me.OnCreateDepartmentOperationCompleted
            End If
            ' Returns before the server answers; completion is reported through
            ' CreateDepartmentCompleted.
            Me.InvokeAsync("CreateDepartment", New Object() {CreateDepartmentRequest}, Me.CreateDepartmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateDepartmentOperationCompleted(ByVal arg As Object)
            ' Checks the hidden backing field so args are only built when a handler exists.
            If (Not (Me.CreateDepartmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Failures are delivered through Error in these args instead of being thrown here.
                RaiseEvent CreateDepartmentCompleted(Me, New CreateDepartmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetDe"& _ 
            "partment", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetDepartment(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetDepartmentRequest As GetDepartmentRequest) As <System.Xml.Serialization.XmlElementAttribute("GetDepartmentResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetDepartmentResponse
            ' Looks up one department; the reply element GetDepartmentResponse is also used by
            ' GetDepartmentByCode.
            Dim results() As Object = Me.Invoke("GetDepartment", New Object() {GetDepartmentRequest})
            ' Cast to GetDepartmentResponse, the shared reply type for both department lookups.
            Return CType(results(0),GetDepartmentResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentAsync(ByVal GetDepartmentRequest As GetDepartmentRequest)
            ' Stateless overload that passes Nothing as userState.
            Me.GetDepartmentAsync(GetDepartmentRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentAsync(ByVal GetDepartmentRequest As GetDepartmentRequest, ByVal userState As Object)
            ' Creates the completion delegate only when the field is still Nothing.
            If (Me.GetDepartmentOperationCompleted Is Nothing) Then
                Me.GetDepartmentOperationCompleted = AddressOf Me.OnGetDepartmentOperationCompleted
            End If
            ' Starts the department lookup asynchronously; its result arrives via
            ' GetDepartmentCompleted.
            Me.InvokeAsync("GetDepartment", New Object() {GetDepartmentRequest}, Me.GetDepartmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDepartmentOperationCompleted(ByVal arg As Object)
            ' No handlers on GetDepartmentCompleted means the completion is dropped.
            If (Not (Me.GetDepartmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args carry the raw results so handlers can read the department reply.
                RaiseEvent GetDepartmentCompleted(Me, New GetDepartmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetDe"& _ 
            "partmentByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetDepartmentByCode(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetDepartmentByCodeRequest As GetDepartmentByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetDepartmentResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetDepartmentResponse
            ' Looks a department up by code but reads the reply from the GetDepartmentResponse
            ' element, the same one GetDepartment returns.
            Dim results() As Object = Me.Invoke("GetDepartmentByCode", New Object() {GetDepartmentByCodeRequest})
            ' Returns the shared GetDepartmentResponse type, so by-code and by-identifier results
            ' can be handled by the same code.
            Return CType(results(0),GetDepartmentResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentByCodeAsync(ByVal GetDepartmentByCodeRequest As GetDepartmentByCodeRequest)
            ' Forwards to the overload that accepts userState, passing Nothing.
            Me.GetDepartmentByCodeAsync(GetDepartmentByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDepartmentByCodeAsync(ByVal GetDepartmentByCodeRequest As GetDepartmentByCodeRequest, ByVal userState As Object)
            ' Lazily stores the completion delegate for by-code department lookups, as the other
            ' operations do.
            If (Me.GetDepartmentByCodeOperationCompleted Is Nothing) Then
                Me.GetDepartmentByCodeOperationCompleted = AddressOf Me.OnGetDepartmentByCodeOperationCompleted
            End If
            ' InvokeAsync uses the operation name to apply the same SOAP action and headers as the
            ' synchronous GetDepartmentByCode.
            Me.InvokeAsync("GetDepartmentByCode", New Object() {GetDepartmentByCodeRequest}, Me.GetDepartmentByCodeOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
