' Client-side proxy calls for an organisation-unit management SOAP service, with each operation
' offered both as a blocking call and as an event-based asynchronous call. The blocking function
' passes its request object to the base SoapHttpClientProtocol.Invoke under its own method name.
' Invoke reads that method's attributes to build a document-literal bare message, send the
' RequestHeader member, fill ResponseHeader and return the single response object. Each
' asynchronous pair forwards the call without user state to the overload that takes it. That
' overload lazily caches a callback in a per-operation field and passes it to InvokeAsync, and
' when the call finishes the private handler turns the base completion arguments into the
' operation's typed event arguments and raises its Completed event.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    Partial Public Class OrgUnitManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Event GetGroupTypeCompleted As GetGroupTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateGroupTypeCompleted As CreateGroupTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateGroupTypeCompleted As UpdateGroupTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteGroupTypeCompleted As DeleteGroupTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateGroupCompleted As CreateGroupCompletedEventHandler
        
        '''<remarks/>
        Public Event GetGroupCompleted As GetGroupCompletedEventHandler
        
        '''<remarks/>
        Public Event GetGroupByCodeCompleted As GetGroupByCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateGroupCompleted As UpdateGroupCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteGroupCompleted As DeleteGroupCompletedEventHandler
        
        '''<remarks/>
        Public Event CreateSectionCompleted As CreateSectionCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSectionCompleted As GetSectionCompletedEventHandler
        
        '''<remarks/>
        Public Event GetSectionByCodeCompleted As GetSectionByCodeCompletedEventHandler
        
        '''<remarks/>
        Public Event UpdateSectionCompleted As UpdateSectionCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteSectionCompleted As DeleteSectionCompletedEventHandler
        
        '''<remarks/>
        Public Event AddChildOrgUnitCompleted As AddChildOrgUnitCompletedEventHandler
        
        '''<remarks/>
        Public Event RemoveChildOrgUnitCompleted As RemoveChildOrgUnitCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildOrgUnitTypeIdsCompleted As GetChildOrgUnitTypeIdsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildOrgUnitIdsCompleted As GetChildOrgUnitIdsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetParentOrgUnitIdsCompleted As GetParentOrgUnitIdsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildGroupsCompleted As GetChildGroupsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildGroupsByTypeCompleted As GetChildGroupsByTypeCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildSectionsCompleted As GetChildSectionsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildCourseOfferingsCompleted As GetChildCourseOfferingsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildCourseTemplatesCompleted As GetChildCourseTemplatesCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildDepartmentsCompleted As GetChildDepartmentsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildSemestersCompleted As GetChildSemestersCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildCustomOrgUnitsCompleted As GetChildCustomOrgUnitsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetChildCustomOrgUnitsByTypeCompleted As GetChildCustomOrgUnitsByTypeCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetO"& _ 
            "rganization", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetOrganization(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetOrganizationRequest As GetOrganizationRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("GetOrganizationResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetOrganizationResponse
            ' The string must equal this function's own name, because Invoke uses it to find the
            ' method and read its SoapDocumentMethod and SoapHeader attributes, so renaming the
            ' function without the string breaks the call. A SOAP fault surfaces here as an
            ' exception thrown by Invoke, not as a returned value.
            Dim results() As Object = Me.Invoke("GetOrganization", New Object() {GetOrganizationRequest})
            ' Invoke returns the return value first, followed by any out parameters. With one bare
            ' response and no out parameters the array has one element, so index 0 is the whole
            ' response object.
            Return CType(results(0),GetOrganizationResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetOrganizationAsync(ByVal GetOrganizationRequest As GetOrganizationRequest)
            ' Forwards with a Nothing user state, so the Completed event reports UserState as
            ' Nothing and several overlapping calls cannot be told apart through it.
            Me.GetOrganizationAsync(GetOrganizationRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetOrganizationAsync(ByVal GetOrganizationRequest As GetOrganizationRequest, ByVal userState As Object)
            ' The callback is built on the first asynchronous call and kept in the field, so every
            ' later GetOrganization call on the same proxy reuses that one delegate.
            If (Me.GetOrganizationOperationCompleted Is Nothing) Then
                Me.GetOrganizationOperationCompleted = AddressOf Me.OnGetOrganizationOperationCompleted
            End If
            ' Returns at once. The base class sends the request in the background and later calls
            ' the cached handler with the results, error, cancellation flag and this userState.
            Me.InvokeAsync("GetOrganization", New Object() {GetOrganizationRequest}, Me.GetOrganizationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the untyped completion callback to the strongly typed GetOrganizationCompleted
        ''' event.
        ''' </summary>
        Private Sub OnGetOrganizationOperationCompleted(ByVal arg As Object)
            ' GetOrganizationCompletedEvent is the backing field Visual Basic generates for the
            ' event. When nobody has subscribed it is Nothing, and the outcome, including any
            ' error, is dropped without notice.
            If (Not (Me.GetOrganizationCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands its callback an InvokeCompletedEventArgs boxed as Object, so
                ' this cast matches what the base class supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied unchanged, and the raw Results array
                ' is passed whole, leaving extraction of the typed response to the event arguments
                ' class.
                RaiseEvent GetOrganizationCompleted(Me, New GetOrganizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetS"& _ 
            "ystemOrgUnitTypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetSystemOrgUnitTypes(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetStandardOrgUnitTypesRequest As GetSystemOrgUnitTypesRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("GetStandardOrgUnitTypesResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSystemOrgUnitTypesResponse
            ' Only the method name goes to Invoke, while the wire names come from the attributes
            ' and the parameter. That is why the operation is GetSystemOrgUnitTypes while the
            ' request element is GetStandardOrgUnitTypesRequest and the response element is
            ' GetStandardOrgUnitTypesResponse. Because the XmlElement attribute on the parameter
            ' sets only a namespace, renaming the parameter would rename the request element on
            ' the wire.
            Dim results() As Object = Me.Invoke("GetSystemOrgUnitTypes", New Object() {GetStandardOrgUnitTypesRequest})
            ' Element 0 holds the deserialized GetStandardOrgUnitTypesResponse body, typed here as
            ' GetSystemOrgUnitTypesResponse.
            Return CType(results(0),GetSystemOrgUnitTypesResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSystemOrgUnitTypesAsync(ByVal GetStandardOrgUnitTypesRequest As GetSystemOrgUnitTypesRequest)
            ' Same forwarding as the other single-argument overloads: user state becomes Nothing.
            Me.GetSystemOrgUnitTypesAsync(GetStandardOrgUnitTypesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSystemOrgUnitTypesAsync(ByVal GetStandardOrgUnitTypesRequest As GetSystemOrgUnitTypesRequest, ByVal userState As Object)
            ' The lazy assignment keeps one delegate per proxy instance for this operation.
            If (Me.GetSystemOrgUnitTypesOperationCompleted Is Nothing) Then
                Me.GetSystemOrgUnitTypesOperationCompleted = AddressOf Me.OnGetSystemOrgUnitTypesOperationCompleted
            End If
            ' The operation name passed here must match the blocking function's name for the same
            ' reason as in the synchronous call, since the asynchronous path reads the same method
            ' attributes.
            Me.InvokeAsync("GetSystemOrgUnitTypes", New Object() {GetStandardOrgUnitTypesRequest}, Me.GetSystemOrgUnitTypesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the background GetSystemOrgUnitTypes call ends, whether it succeeded, failed
        ''' or was cancelled.
        ''' </summary>
        Private Sub OnGetSystemOrgUnitTypesOperationCompleted(ByVal arg As Object)
            ' Without a subscriber the completion, including any exception in Error, is silently
            ' discarded.
            If (Not (Me.GetSystemOrgUnitTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The event arguments receive the Results array whose element 0 is the response,
                ' matching what the blocking call returns.
                RaiseEvent GetSystemOrgUnitTypesCompleted(Me, New GetSystemOrgUnitTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetC"& _ 
            "ustomOrgUnitTypes", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetCustomOrgUnitTypes(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCustomOrgUnitTypesRequest As GetCustomOrgUnitTypesRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitTypesResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitTypesResponse
            ' Both SoapHeader attributes apply here too, so RequestHeader is sent with the message
            ' and ResponseHeader is overwritten by the reply.
            Dim results() As Object = Me.Invoke("GetCustomOrgUnitTypes", New Object() {GetCustomOrgUnitTypesRequest})
            ' A failed call throws before this line, so the cast only runs on a successful reply.
            Return CType(results(0),GetCustomOrgUnitTypesResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitTypesAsync(ByVal GetCustomOrgUnitTypesRequest As GetCustomOrgUnitTypesRequest)
            ' Delegates to the two-argument overload so there is one place that starts the call.
            Me.GetCustomOrgUnitTypesAsync(GetCustomOrgUnitTypesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitTypesAsync(ByVal GetCustomOrgUnitTypesRequest As GetCustomOrgUnitTypesRequest, ByVal userState As Object)
            If (Me.GetCustomOrgUnitTypesOperationCompleted Is Nothing) Then
                ' The field stays set for the proxy's lifetime, so this branch runs only on the
                ' first asynchronous GetCustomOrgUnitTypes call.
                Me.GetCustomOrgUnitTypesOperationCompleted = AddressOf Me.OnGetCustomOrgUnitTypesOperationCompleted
            End If
            ' The request object is wrapped in a one-element array because the bare parameter
            ' style sends exactly this one body element.
            Me.InvokeAsync("GetCustomOrgUnitTypes", New Object() {GetCustomOrgUnitTypesRequest}, Me.GetCustomOrgUnitTypesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomOrgUnitTypesOperationCompleted(ByVal arg As Object)
            ' Checks the event's hidden backing field, so raising is skipped entirely when no
            ' handler is attached.
            If (Not (Me.GetCustomOrgUnitTypesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The sender passed to handlers is this proxy, which lets a handler read
                ' ResponseHeader from it after the call.
                RaiseEvent GetCustomOrgUnitTypesCompleted(Me, New GetCustomOrgUnitTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Creat"& _ 
            "eCustomOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function CreateCustomOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal CreateCustomOrgUnitTypeRequest As CreateCustomOrgUnitTypeRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("CreateCustomOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> CreateCustomOrgUnitTypeResponse
            ' Invoke sends the request once. Nothing here retries, so a caller that repeats a
            ' failed create sends a second, independent request.
            Dim results() As Object = Me.Invoke("CreateCustomOrgUnitType", New Object() {CreateCustomOrgUnitTypeRequest})
            ' Casts the first returned element to the create response.
            Return CType(results(0),CreateCustomOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateCustomOrgUnitTypeAsync(ByVal CreateCustomOrgUnitTypeRequest As CreateCustomOrgUnitTypeRequest)
            ' A caller using this overload gets a Nothing UserState back in
            ' CreateCustomOrgUnitTypeCompleted.
            Me.CreateCustomOrgUnitTypeAsync(CreateCustomOrgUnitTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateCustomOrgUnitTypeAsync(ByVal CreateCustomOrgUnitTypeRequest As CreateCustomOrgUnitTypeRequest, ByVal userState As Object)
            ' Caches the completion delegate so repeated create calls share it.
            If (Me.CreateCustomOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.CreateCustomOrgUnitTypeOperationCompleted = AddressOf Me.OnCreateCustomOrgUnitTypeOperationCompleted
            End If
            ' The userState object travels untouched to the completion event.
            Me.InvokeAsync("CreateCustomOrgUnitType", New Object() {CreateCustomOrgUnitTypeRequest}, Me.CreateCustomOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateCustomOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' No subscriber means the create's result and any error are never seen by the caller.
            If (Not (Me.CreateCustomOrgUnitTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the completion data in the create-specific event arguments.
                RaiseEvent CreateCustomOrgUnitTypeCompleted(Me, New CreateCustomOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetC"& _ 
            "ustomOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetCustomOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetCustomOrgUnitTypeRequest As GetCustomOrgUnitTypeRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitTypeResponse
            ' The attributes above are listed in a different order from the neighbouring
            ' operations. That has no effect on the message, because Invoke reads them by type,
            ' not by position.
            Dim results() As Object = Me.Invoke("GetCustomOrgUnitType", New Object() {GetCustomOrgUnitTypeRequest})
            ' Index 0 is the single bare response element, deserialized into
            ' GetCustomOrgUnitTypeResponse.
            Return CType(results(0),GetCustomOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitTypeAsync(ByVal GetCustomOrgUnitTypeRequest As GetCustomOrgUnitTypeRequest)
            ' Supplies Nothing as user state to the full overload.
            Me.GetCustomOrgUnitTypeAsync(GetCustomOrgUnitTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomOrgUnitTypeAsync(ByVal GetCustomOrgUnitTypeRequest As GetCustomOrgUnitTypeRequest, ByVal userState As Object)
            ' First use creates the callback, and later uses reuse it.
            If (Me.GetCustomOrgUnitTypeOperationCompleted Is Nothing) Then
                Me.GetCustomOrgUnitTypeOperationCompleted = AddressOf Me.OnGetCustomOrgUnitTypeOperationCompleted
            End If
            ' Starts the background call and returns before any reply arrives.
            Me.InvokeAsync("GetCustomOrgUnitType", New Object() {GetCustomOrgUnitTypeRequest}, Me.GetCustomOrgUnitTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCustomOrgUnitTypeOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when no handler is attached, discarding the result.
            If (Not (Me.GetCustomOrgUnitTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes Results, Error, Cancelled and UserState unchanged into the typed
                ' arguments.
                RaiseEvent GetCustomOrgUnitTypeCompleted(Me, New GetCustomOrgUnitTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Updat"& _ 
            "eCustomOrgUnitType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function UpdateCustomOrgUnitType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal UpdateCustomOrgUnitTypeRequest As UpdateCustomOrgUnitTypeRequest) _
                As <System.Xml.Serialization.XmlElementAttribute("UpdateCustomOrgUnitTypeResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> UpdateCustomOrgUnitTypeResponse
            ' Like the others, this relies on the string matching the function name so that Invoke
            ' picks up the UpdateCustomOrgUnitType action and headers.
            Dim results() As Object = Me.Invoke("UpdateCustomOrgUnitType", New Object() {UpdateCustomOrgUnitTypeRequest})
            ' Returns the update response taken from the first result element.
            Return CType(results(0),UpdateCustomOrgUnitTypeResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UpdateCustomOrgUnitTypeAsync(ByVal UpdateCustomOrgUnitTypeRequest As UpdateCustomOrgUnitTypeRequest)
            ' Forwards with a Nothing user state to the overload that takes one.
            Me.UpdateCustomOrgUnitTypeAsync(UpdateCustomOrgUnitTypeRequest, Nothing)
        End Sub
        
    End Class
    
End Namespace
