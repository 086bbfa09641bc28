' Adds the course template, course offering and group type operations to the SOAP client class,
' and every operation follows the same three-part pattern. The blocking function passes its single
' request object to Invoke. Invoke serializes that object as the bare document-literal body and
' sends the RequestHeader member with it. It then fills the ResponseHeader member from the reply
' and returns the deserialized body element as the first array slot. The one-argument Async
' overload passes a null user state to the two-argument overload, which caches a completion
' callback once and starts InvokeAsync. When the reply arrives, the private On…Completed handler
' wraps the library's completion arguments in the operation's typed event arguments and raises its
' Completed event, but only if a handler is attached.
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
        ''' Completion callback for the asynchronous template-by-code lookup. InvokeAsync delivers
        ''' its outcome here typed as Object, so the handler has to cast it back before forwarding
        ''' it.
        ''' </summary>
        Private Sub OnGetCourseTemplateByCodeOperationCompleted(ByVal arg As Object)
            ' The hidden event backing field is Nothing while no handler is subscribed. Testing it
            ' first skips the cast and the allocation of event arguments when nobody is listening;
            ' RaiseEvent by itself would also do nothing in that case.
            If (Not (Me.GetCourseTemplateByCodeCompletedEvent) Is Nothing) Then
                ' The cast throws InvalidCastException if the argument is anything other than the
                ' InvokeCompletedEventArgs that InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied across unchanged. A failed or
                ' cancelled lookup therefore reaches subscribers through the same event as a
                ' successful one, and the caller's state object comes back with it.
                RaiseEvent GetCourseTemplateByCodeCompleted(Me, New GetCourseTemplateByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Upd"& _ 
            "ateCourseTemplate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function UpdateCourseTemplate(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateCourseTemplateRequest As UpdateCourseTemplateRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' Invoke finds this function's SOAP attributes through the method name string. That
            ' string must stay equal to the function's own name, or the call fails at run time.
            ' The call blocks until the reply arrives and raises a SoapException when the server
            ' answers with a fault.
            Dim results() As Object = Me.Invoke("UpdateCourseTemplate", New Object() {UpdateCourseTemplateRequest})
            ' Slot 0 holds the deserialized body. The return attribute expects an
            ' UpdateOrgUnitResponse element, the same element the course offering update reads, so
            ' one response type serves both.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateCourseTemplateAsync(ByVal UpdateCourseTemplateRequest As UpdateCourseTemplateRequest)
            ' Passes Nothing as the user state. Completed events from this overload carry no token
            ' for telling overlapping template updates apart or for cancelling one by state.
            Me.UpdateCourseTemplateAsync(UpdateCourseTemplateRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateCourseTemplateAsync(ByVal UpdateCourseTemplateRequest As UpdateCourseTemplateRequest, ByVal userState As Object)
            ' The callback delegate is built on the first asynchronous template update and reused
            ' by every later one, so repeated calls do not allocate a new delegate.
            If (Me.UpdateCourseTemplateOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so the completion is raised on the same client
                ' object that started the request.
                Me.UpdateCourseTemplateOperationCompleted = AddressOf Me.OnUpdateCourseTemplateOperationCompleted
            End If
            ' Returns at once. The library posts the reply to the cached callback through the
            ' synchronization context current at this call, so in a UI application the Completed
            ' event runs on the calling thread.
            Me.InvokeAsync("UpdateCourseTemplate", New Object() {UpdateCourseTemplateRequest}, Me.UpdateCourseTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the reply of an asynchronous template update and turns the library's generic
        ''' completion data into UpdateCourseTemplateCompletedEventArgs.
        ''' </summary>
        Private Sub OnUpdateCourseTemplateOperationCompleted(ByVal arg As Object)
            ' With no subscriber, the reply is discarded here, including any error it carries, so
            ' a template update started without a handler reports nothing back.
            If (Not (Me.UpdateCourseTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The new event arguments carry the raw results array; the update response itself
                ' sits at index 0 of invokeArgs.Results.
                RaiseEvent UpdateCourseTemplateCompleted(Me, New UpdateCourseTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Del"& _ 
            "eteCourseTemplate", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function DeleteCourseTemplate(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteCourseTemplateRequest As DeleteCourseTemplateRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' The name string selects this function's attributes, including the SOAP action that
            ' ends in DeleteCourseTemplate. The request object becomes the whole message body
            ' because the parameter style is Bare.
            Dim results() As Object = Me.Invoke("DeleteCourseTemplate", New Object() {DeleteCourseTemplateRequest})
            ' Template and offering deletions both read a DeleteOrgUnitResponse element. A reply
            ' whose body is some other type makes this CType throw InvalidCastException.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteCourseTemplateAsync(ByVal DeleteCourseTemplateRequest As DeleteCourseTemplateRequest)
            ' Convenience overload. It passes Nothing as the state, so its completion cannot be
            ' matched to a particular caller token.
            Me.DeleteCourseTemplateAsync(DeleteCourseTemplateRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteCourseTemplateAsync(ByVal DeleteCourseTemplateRequest As DeleteCourseTemplateRequest, ByVal userState As Object)
            ' The delegate is cached on first use. Later deletions reuse it, and every one of them
            ' therefore routes to the same handler.
            If (Me.DeleteCourseTemplateOperationCompleted Is Nothing) Then
                Me.DeleteCourseTemplateOperationCompleted = AddressOf Me.OnDeleteCourseTemplateOperationCompleted
            End If
            ' The userState passed here is what the caller gets back in the Completed event. It is
            ' also the key CancelAsync uses to pick out this pending deletion.
            Me.InvokeAsync("DeleteCourseTemplate", New Object() {DeleteCourseTemplateRequest}, Me.DeleteCourseTemplateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an asynchronous template deletion finishes, whether it succeeded, failed or
        ''' was cancelled.
        ''' </summary>
        Private Sub OnDeleteCourseTemplateOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteCourseTemplateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled travel with the results array, so a subscriber decides from
                ' these arguments whether the deletion went through.
                RaiseEvent DeleteCourseTemplateCompleted(Me, New DeleteCourseTemplateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Cre"& _ 
            "ateCourseOffering", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function CreateCourseOffering(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateCourseOfferingRequest As CreateCourseOfferingRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateCourseOfferingResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateCourseOfferingResponse
            ' Sends the offering request as the bare body element. The element is named after the
            ' parameter and placed in the v1_0 namespace declared on it. The SOAP action uses a
            ' separate path string that ends in CreateCourseOffering.
            Dim results() As Object = Me.Invoke("CreateCourseOffering", New Object() {CreateCourseOfferingRequest})
            ' Creation has its own CreateCourseOfferingResponse element, unlike the update and
            ' delete calls, which share response types across templates and offerings.
            Return CType(results(0),CreateCourseOfferingResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateCourseOfferingAsync(ByVal CreateCourseOfferingRequest As CreateCourseOfferingRequest)
            ' Same as the two-argument form with a null state. Use the other overload when several
            ' offerings are created concurrently and their results must be told apart.
            Me.CreateCourseOfferingAsync(CreateCourseOfferingRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateCourseOfferingAsync(ByVal CreateCourseOfferingRequest As CreateCourseOfferingRequest, ByVal userState As Object)
            ' Lazy initialisation keeps one callback per operation on this client. Creation,
            ' lookup, update and deletion of offerings each cache a separate delegate.
            If (Me.CreateCourseOfferingOperationCompleted Is Nothing) Then
                Me.CreateCourseOfferingOperationCompleted = AddressOf Me.OnCreateCourseOfferingOperationCompleted
            End If
            ' Example: CreateCourseOfferingAsync(req, "batch-7") returns immediately. When the
            ' reply arrives, CreateCourseOfferingCompleted fires with UserState "batch-7" and the
            ' response in Results(0).
            Me.InvokeAsync("CreateCourseOffering", New Object() {CreateCourseOfferingRequest}, Me.CreateCourseOfferingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for asynchronous offering creation; arg is always the completion object built
        ''' by InvokeAsync for this request.
        ''' </summary>
        Private Sub OnCreateCourseOfferingOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateCourseOfferingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the generic completion in the creation-specific event arguments before
                ' raising the public event, so handlers see a dedicated event for this operation.
                RaiseEvent CreateCourseOfferingCompleted(Me, New CreateCourseOfferingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Get"& _ 
            "CourseOffering", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetCourseOffering(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCourseOfferingRequest As GetCourseOfferingRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseOfferingResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseOfferingResponse
            ' Fetches a single offering by the criteria inside the request object. The call blocks
            ' and throws on a SOAP fault instead of returning Nothing.
            Dim results() As Object = Me.Invoke("GetCourseOffering", New Object() {GetCourseOfferingRequest})
            ' Reads a GetCourseOfferingResponse element, the same element type
            ' GetCourseOfferingByCode returns, so callers handle both lookups with one type.
            Return CType(results(0),GetCourseOfferingResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCourseOfferingAsync(ByVal GetCourseOfferingRequest As GetCourseOfferingRequest)
            ' Starts the lookup with no state object, so the Completed handler cannot identify
            ' which of several concurrent lookups finished.
            Me.GetCourseOfferingAsync(GetCourseOfferingRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCourseOfferingAsync(ByVal GetCourseOfferingRequest As GetCourseOfferingRequest, ByVal userState As Object)
            ' Checked on every call, but the field is assigned only once; it stays set for the
            ' lifetime of this client.
            If (Me.GetCourseOfferingOperationCompleted Is Nothing) Then
                Me.GetCourseOfferingOperationCompleted = AddressOf Me.OnGetCourseOfferingOperationCompleted
            End If
            ' The request array holds exactly one element because Bare style allows a single body
            ' part; Invoke and InvokeAsync take parameters as an Object array.
            Me.InvokeAsync("GetCourseOffering", New Object() {GetCourseOfferingRequest}, Me.GetCourseOfferingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the lookup reply on the synchronization context captured when
        ''' GetCourseOfferingAsync was called.
        ''' </summary>
        Private Sub OnGetCourseOfferingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCourseOfferingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed arguments keep the raw results array, with the response object at
                ' index 0.
                RaiseEvent GetCourseOfferingCompleted(Me, New GetCourseOfferingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Get"& _ 
            "CourseOfferingByCode", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetCourseOfferingByCode(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCourseOfferingByCodeRequest As GetCourseOfferingByCodeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCourseOfferingResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCourseOfferingResponse
            ' Looks up an offering by code rather than by the criteria GetCourseOffering takes.
            ' The two operations differ only in request type and SOAP action.
            Dim results() As Object = Me.Invoke("GetCourseOfferingByCode", New Object() {GetCourseOfferingByCodeRequest})
            ' The reply is read through the same GetCourseOfferingResponse type as the plain
            ' lookup, so a by-code result looks like any other offering result.
            Return CType(results(0),GetCourseOfferingResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCourseOfferingByCodeAsync(ByVal GetCourseOfferingByCodeRequest As GetCourseOfferingByCodeRequest)
            ' Forwards to the two-argument overload with a null user state.
            Me.GetCourseOfferingByCodeAsync(GetCourseOfferingByCodeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCourseOfferingByCodeAsync(ByVal GetCourseOfferingByCodeRequest As GetCourseOfferingByCodeRequest, ByVal userState As Object)
            ' Has its own cached delegate, separate from GetCourseOffering's, so the two lookups
            ' raise different Completed events.
            If (Me.GetCourseOfferingByCodeOperationCompleted Is Nothing) Then
                Me.GetCourseOfferingByCodeOperationCompleted = AddressOf Me.OnGetCourseOfferingByCodeOperationCompleted
            End If
            ' The operation name string here must match the synchronous function's name, because
            ' InvokeAsync resolves its SOAP attributes the same way Invoke does.
            Me.InvokeAsync("GetCourseOfferingByCode", New Object() {GetCourseOfferingByCodeRequest}, Me.GetCourseOfferingByCodeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for the by-code lookup; it never raises GetCourseOfferingCompleted, only
        ''' its own event.
        ''' </summary>
        Private Sub OnGetCourseOfferingByCodeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCourseOfferingByCodeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' An attached handler receives the response, any error, the cancellation flag and
                ' the original user state together.
                RaiseEvent GetCourseOfferingByCodeCompleted(Me, New GetCourseOfferingByCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Upd"& _ 
            "ateCourseOffering", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateCourseOffering(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateCourseOfferingRequest As UpdateCourseOfferingRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateOrgUnitResponse
            ' Updates an offering and blocks until the reply arrives. Transport errors surface as
            ' exceptions from Invoke, not as a response object.
            Dim results() As Object = Me.Invoke("UpdateCourseOffering", New Object() {UpdateCourseOfferingRequest})
            ' Reads the shared UpdateOrgUnitResponse element, the same one the template update
            ' reads.
            Return CType(results(0),UpdateOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateCourseOfferingAsync(ByVal UpdateCourseOfferingRequest As UpdateCourseOfferingRequest)
            ' Forwards with Nothing as state; cancelling by state is then not possible for this
            ' update.
            Me.UpdateCourseOfferingAsync(UpdateCourseOfferingRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateCourseOfferingAsync(ByVal UpdateCourseOfferingRequest As UpdateCourseOfferingRequest, ByVal userState As Object)
            ' Creates the offering-update delegate once; a second asynchronous update reuses it
            ' without reassigning the field.
            If (Me.UpdateCourseOfferingOperationCompleted Is Nothing) Then
                Me.UpdateCourseOfferingOperationCompleted = AddressOf Me.OnUpdateCourseOfferingOperationCompleted
            End If
            ' Starts the update and returns without waiting; completion arrives later on the
            ' captured context.
            Me.InvokeAsync("UpdateCourseOffering", New Object() {UpdateCourseOfferingRequest}, Me.UpdateCourseOfferingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the reply for asynchronous offering updates.
        ''' </summary>
        Private Sub OnUpdateCourseOfferingOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateCourseOfferingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event is raised on this client object as sender, so one handler shared by
                ' several clients can tell which client finished.
                RaiseEvent UpdateCourseOfferingCompleted(Me, New UpdateCourseOfferingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Del"& _ 
            "eteCourseOffering", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function DeleteCourseOffering(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal DeleteCourseOfferingRequest As DeleteCourseOfferingRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteOrgUnitResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> DeleteOrgUnitResponse
            ' Deletes an offering; the SOAP action ends in DeleteCourseOffering while the body
            ' element namespace keeps the v1_0 suffix.
            Dim results() As Object = Me.Invoke("DeleteCourseOffering", New Object() {DeleteCourseOfferingRequest})
            ' Returns the same DeleteOrgUnitResponse type as the template deletion.
            Return CType(results(0),DeleteOrgUnitResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteCourseOfferingAsync(ByVal DeleteCourseOfferingRequest As DeleteCourseOfferingRequest)
            ' Convenience overload with a null state object.
            Me.DeleteCourseOfferingAsync(DeleteCourseOfferingRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteCourseOfferingAsync(ByVal DeleteCourseOfferingRequest As DeleteCourseOfferingRequest, ByVal userState As Object)
            ' The delegate field is assigned here on the first asynchronous deletion only.
            If (Me.DeleteCourseOfferingOperationCompleted Is Nothing) Then
                Me.DeleteCourseOfferingOperationCompleted = AddressOf Me.OnDeleteCourseOfferingOperationCompleted
            End If
            ' The userState supplied here comes back in DeleteCourseOfferingCompletedEventArgs;
            ' CancelAsync uses the same object to find this call.
            Me.InvokeAsync("DeleteCourseOffering", New Object() {DeleteCourseOfferingRequest}, Me.DeleteCourseOfferingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion callback for asynchronous offering deletion.
        ''' </summary>
        Private Sub OnDeleteCourseOfferingOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteCourseOfferingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the deletion event with the library's results, error, cancelled flag and
                ' state passed through as they arrived.
                RaiseEvent DeleteCourseOfferingCompleted(Me, New DeleteCourseOfferingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Get"& _ 
            "GroupTypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetGroupTypes(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetGroupTypesRequest As GetGroupTypesRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupTypesResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupTypesResponse
            ' Fetches the list of group types. The name differs from the single-item GetGroupType
            ' by one letter, so the string must be copied exactly.
            Dim results() As Object = Me.Invoke("GetGroupTypes", New Object() {GetGroupTypesRequest})
            ' Reads a GetGroupTypesResponse element, distinct from the singular
            ' GetGroupTypeResponse.
            Return CType(results(0),GetGroupTypesResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetGroupTypesAsync(ByVal GetGroupTypesRequest As GetGroupTypesRequest)
            ' Starts the list request with no state object.
            Me.GetGroupTypesAsync(GetGroupTypesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetGroupTypesAsync(ByVal GetGroupTypesRequest As GetGroupTypesRequest, ByVal userState As Object)
            ' The list and single-item group type operations cache separate delegates.
            If (Me.GetGroupTypesOperationCompleted Is Nothing) Then
                Me.GetGroupTypesOperationCompleted = AddressOf Me.OnGetGroupTypesOperationCompleted
            End If
            ' Returns immediately; results arrive through GetGroupTypesCompleted.
            Me.InvokeAsync("GetGroupTypes", New Object() {GetGroupTypesRequest}, Me.GetGroupTypesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the reply of the asynchronous group type list request.
        ''' </summary>
        Private Sub OnGetGroupTypesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGroupTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the list response through in the results array together with the error
                ' and cancellation status.
                RaiseEvent GetGroupTypesCompleted(Me, New GetGroupTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Get"& _ 
            "GroupType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetGroupType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetGroupTypeRequest As GetGroupTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGroupTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetGroupTypeResponse
            ' Fetches one group type. Its attributes name the RequestHeader as sent and the
            ' ResponseHeader as filled from the reply, and their order in the attribute list does
            ' not matter.
            Dim results() As Object = Me.Invoke("GetGroupType", New Object() {GetGroupTypeRequest})
            ' The body is cast to GetGroupTypeResponse; a body of any other type throws
            ' InvalidCastException here.
            Return CType(results(0),GetGroupTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetGroupTypeAsync(ByVal GetGroupTypeRequest As GetGroupTypeRequest)
            ' Passes a null state to the full overload.
            Me.GetGroupTypeAsync(GetGroupTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetGroupTypeAsync(ByVal GetGroupTypeRequest As GetGroupTypeRequest, ByVal userState As Object)
            ' Assigns the cached single-item callback once, on the first asynchronous call.
            If (Me.GetGroupTypeOperationCompleted Is Nothing) Then
                Me.GetGroupTypeOperationCompleted = AddressOf Me.OnGetGroupTypeOperationCompleted
            End If
            ' Sends the request without blocking, and the callback cached above receives the
            ' completion.
            Me.InvokeAsync("GetGroupType", New Object() {GetGroupTypeRequest}, Me.GetGroupTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for the asynchronous single group type lookup.
        ''' </summary>
        Private Sub OnGetGroupTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGroupTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetGroupTypeCompleted only, never the list event, so handlers for the two
                ' are kept apart.
                RaiseEvent GetGroupTypeCompleted(Me, New GetGroupTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Cre"& _ 
            "ateGroupType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function CreateGroupType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateGroupTypeRequest As CreateGroupTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateGroupTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateGroupTypeResponse
            ' Creates a group type and blocks for the reply; the ResponseHeader member is
            ' overwritten from this reply.
            Dim results() As Object = Me.Invoke("CreateGroupType", New Object() {CreateGroupTypeRequest})
            ' Reads the creation-specific CreateGroupTypeResponse element.
            Return CType(results(0),CreateGroupTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateGroupTypeAsync(ByVal CreateGroupTypeRequest As CreateGroupTypeRequest)
            ' Forwards with Nothing as the state object.
            Me.CreateGroupTypeAsync(CreateGroupTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateGroupTypeAsync(ByVal CreateGroupTypeRequest As CreateGroupTypeRequest, ByVal userState As Object)
            ' The creation delegate is created on demand and kept for later calls.
            If (Me.CreateGroupTypeOperationCompleted Is Nothing) Then
                Me.CreateGroupTypeOperationCompleted = AddressOf Me.OnCreateGroupTypeOperationCompleted
            End If
            ' Example: two CreateGroupTypeAsync calls made with states "a" and "b" raise
            ' CreateGroupTypeCompleted twice, and UserState tells the replies apart.
            Me.InvokeAsync("CreateGroupType", New Object() {CreateGroupTypeRequest}, Me.CreateGroupTypeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the reply of an asynchronous group type creation.
        ''' </summary>
        Private Sub OnCreateGroupTypeOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateGroupTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A handler for this event receives the creation response in the results array, or
                ' the error that prevented it.
                RaiseEvent CreateGroupTypeCompleted(Me, New CreateGroupTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Upd"& _ 
            "ateGroupType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function UpdateGroupType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateGroupTypeRequest As UpdateGroupTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("UpdateGroupTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateGroupTypeResponse
            ' Updates a group type. Unlike the org unit updates, it reads its own
            ' UpdateGroupTypeResponse element.
            Dim results() As Object = Me.Invoke("UpdateGroupType", New Object() {UpdateGroupTypeRequest})
            ' Slot 0 of the results holds the deserialized UpdateGroupTypeResponse.
            Return CType(results(0),UpdateGroupTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateGroupTypeAsync(ByVal UpdateGroupTypeRequest As UpdateGroupTypeRequest)
            ' Forwards to the two-argument UpdateGroupTypeAsync overload with a null user state.
            Me.UpdateGroupTypeAsync(UpdateGroupTypeRequest, Nothing)
        End Sub
        
    End Class
    
End Namespace
