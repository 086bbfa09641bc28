' Client proxies that call a remote SOAP org-unit management service over HTTP through
' SoapHttpClientProtocol, with one class per service binding version. Each operation has a
' blocking form and asynchronous forms. The blocking form calls Invoke and casts the single
' result. The asynchronous forms call InvokeAsync with a per-operation SendOrPostCallback that is
' created on first use. That callback repackages the InvokeCompletedEventArgs into typed arguments
' and raises the matching Completed event, but only when a handler is attached. In the v1_1 class,
' the constructor and the Url and UseDefaultCredentials properties share one flag, which decides
' whether default credentials are switched off when the endpoint moves away from a local high
' port.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    Partial Public Class OrgUnitManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for asynchronous GetChildDepartments calls. It stays Nothing until
        ''' the first Async call assigns it, and is then reused for every later call on this
        ''' instance.
        ''' </summary>
        Private GetChildDepartmentsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for GetChildSemesters. Like the others, it is bound once and shared
        ''' by all async calls of that operation.
        ''' </summary>
        Private GetChildSemestersOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for GetChildCustomOrgUnits, assigned lazily by its Async method.
        ''' </summary>
        Private GetChildCustomOrgUnitsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for GetChildCustomOrgUnitsByType, assigned lazily by its Async
        ''' method.
        ''' </summary>
        Private GetChildCustomOrgUnitsByTypeOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Overloads Sub GetChildDepartmentsAsync(ByVal GetChildDepartmentsRequest As GetChildDepartmentsRequest, ByVal userState As Object)
            ' Bind the completion delegate only once, so repeated async calls reuse a single
            ' delegate instead of creating a new one each time.
            If (Me.GetChildDepartmentsOperationCompleted Is Nothing) Then
                Me.GetChildDepartmentsOperationCompleted = AddressOf Me.OnGetChildDepartmentsOperationCompleted
            End If
            ' InvokeAsync serializes the request as the only SOAP body element and returns at
            ' once. The callback runs when the response or a failure arrives, and userState is
            ' passed through so the handler can identify the call.
            Me.InvokeAsync("GetChildDepartments", New Object() {GetChildDepartmentsRequest}, Me.GetChildDepartmentsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an async call ends. The arg comes from InvokeAsync and is cast to
        ''' InvokeCompletedEventArgs.
        ''' </summary>
        Private Sub OnGetChildDepartmentsOperationCompleted(ByVal arg As Object)
            ' When no handler is subscribed, nothing is raised, so the outcome of the call
            ' (result, error or cancellation) is dropped without notice.
            If (Not (Me.GetChildDepartmentsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied into operation-specific
                ' arguments, so the handler sees the full outcome and can match it to its
                ' originating call.
                RaiseEvent GetChildDepartmentsCompleted(Me, New GetChildDepartmentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCh"& _ 
            "ildSemesters", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildSemesters(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildSemestersRequest As GetChildSemestersRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSemestersResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetSemestersResponse
            ' Invoke sends the request and blocks until the reply is read. A SOAP fault surfaces
            ' as a SoapException thrown here, not as a return value. The response body is element
            ' zero of the results array.
            Dim results() As Object = Me.Invoke("GetChildSemesters", New Object() {GetChildSemestersRequest})
            Return CType(results(0),GetSemestersResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetChildSemestersAsync(ByVal GetChildSemestersRequest As GetChildSemestersRequest)
            ' This convenience overload forwards with a Nothing userState, so a handler cannot
            ' tell concurrent calls of this operation apart.
            Me.GetChildSemestersAsync(GetChildSemestersRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetChildSemestersAsync(ByVal GetChildSemestersRequest As GetChildSemestersRequest, ByVal userState As Object)
            ' Same lazy binding as the other operations; the delegate survives for the lifetime of
            ' the proxy.
            If (Me.GetChildSemestersOperationCompleted Is Nothing) Then
                Me.GetChildSemestersOperationCompleted = AddressOf Me.OnGetChildSemestersOperationCompleted
            End If
            ' The operation name passed here must match the method carrying the SoapDocumentMethod
            ' attribute, because the base class looks up serialization metadata by that name.
            Me.InvokeAsync("GetChildSemesters", New Object() {GetChildSemestersRequest}, Me.GetChildSemestersOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetChildSemestersOperationCompleted(ByVal arg As Object)
            ' Only raise the event when someone listens; otherwise the completion is ignored.
            If (Not (Me.GetChildSemestersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildSemestersCompleted(Me, New GetChildSemestersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChi"& _ 
            "ldCustomOrgUnits", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildCustomOrgUnits(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildCustomOrgUnitsRequest As GetChildCustomOrgUnitsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitsResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitsResponse
            ' GetChildCustomOrgUnits and GetChildCustomOrgUnitsByType both deserialize into
            ' GetCustomOrgUnitsResponse, so callers can share handling of the two replies.
            Dim results() As Object = Me.Invoke("GetChildCustomOrgUnits", New Object() {GetChildCustomOrgUnitsRequest})
            Return CType(results(0),GetCustomOrgUnitsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetChildCustomOrgUnitsAsync(ByVal GetChildCustomOrgUnitsRequest As GetChildCustomOrgUnitsRequest)
            ' Forwards with no userState, which leaves only the event sender to distinguish this
            ' call.
            Me.GetChildCustomOrgUnitsAsync(GetChildCustomOrgUnitsRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetChildCustomOrgUnitsAsync(ByVal GetChildCustomOrgUnitsRequest As GetChildCustomOrgUnitsRequest, ByVal userState As Object)
            If (Me.GetChildCustomOrgUnitsOperationCompleted Is Nothing) Then
                Me.GetChildCustomOrgUnitsOperationCompleted = AddressOf Me.OnGetChildCustomOrgUnitsOperationCompleted
            End If
            ' Returns before the server answers; any result arrives only through
            ' GetChildCustomOrgUnitsCompleted.
            Me.InvokeAsync("GetChildCustomOrgUnits", New Object() {GetChildCustomOrgUnitsRequest}, Me.GetChildCustomOrgUnitsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetChildCustomOrgUnitsOperationCompleted(ByVal arg As Object)
            ' The event is raised only for attached handlers; the typed arguments wrap the base
            ' outcome unchanged.
            If (Not (Me.GetChildCustomOrgUnitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildCustomOrgUnitsCompleted(Me, New GetChildCustomOrgUnitsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetChi"& _ 
            "ldCustomOrgUnitsByType", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildCustomOrgUnitsByType(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> ByVal GetChildCustomOrgUnitsByTypeRequest As GetChildCustomOrgUnitsByTypeRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCustomOrgUnitsResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")> GetCustomOrgUnitsResponse
            ' The by-type variant shares the response type with GetChildCustomOrgUnits but is sent
            ' under its own SOAP action and operation name.
            Dim results() As Object = Me.Invoke("GetChildCustomOrgUnitsByType", New Object() {GetChildCustomOrgUnitsByTypeRequest})
            Return CType(results(0),GetCustomOrgUnitsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetChildCustomOrgUnitsByTypeAsync(ByVal GetChildCustomOrgUnitsByTypeRequest As GetChildCustomOrgUnitsByTypeRequest)
            ' Convenience overload with a Nothing userState.
            Me.GetChildCustomOrgUnitsByTypeAsync(GetChildCustomOrgUnitsByTypeRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetChildCustomOrgUnitsByTypeAsync(ByVal GetChildCustomOrgUnitsByTypeRequest As GetChildCustomOrgUnitsByTypeRequest, ByVal userState As Object)
            If (Me.GetChildCustomOrgUnitsByTypeOperationCompleted Is Nothing) Then
                Me.GetChildCustomOrgUnitsByTypeOperationCompleted = AddressOf Me.OnGetChildCustomOrgUnitsByTypeOperationCompleted
            End If
            ' Starts the by-type request in the background, with its own lazily bound completion
            ' callback.
            Me.InvokeAsync("GetChildCustomOrgUnitsByType", New Object() {GetChildCustomOrgUnitsByTypeRequest}, Me.GetChildCustomOrgUnitsByTypeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetChildCustomOrgUnitsByTypeOperationCompleted(ByVal arg As Object)
            ' The event is skipped when it has no subscribers, as in the other completion
            ' handlers.
            If (Not (Me.GetChildCustomOrgUnitsByTypeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetChildCustomOrgUnitsByTypeCompleted(Me, New GetChildCustomOrgUnitsByTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending async call registered under this userState. Its completion event
            ' then reports Cancelled rather than a result.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at a server on this machine on a non-privileged port. A
        ''' Nothing URL returns False before any parsing. Otherwise the string must be an absolute
        ''' URI, or the Uri constructor throws UriFormatException.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="OrgUnitManagementService-v1_1", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase))>  _
    Public Class OrgUnitManagementServicev1_1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Header sent with each call. The SoapHeader attribute on GetChildOrgUnits reads this
        ''' property when serializing, so it must be set before calling.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Filled from the reply after each GetChildOrgUnits call, because its SoapHeader direction
        ''' is Out. Each later call overwrites it.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        Private GetChildOrgUnitsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials reflects a deliberate choice. It is False only
        ''' after the constructor enabled credentials automatically for a local endpoint.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings. Assigning through Me.Url runs the
            ' shadowing setter, but the base Url is not yet local, so the setter only stores the
            ' value.
            Me.Url = My.MySettings.Default.TorleVia_D2LCourseWS_OrgUnitManagementService
            ' Local endpoints automatically get the default credentials of the current identity.
            ' Leaving the flag False lets the Url setter undo this if the endpoint later moves off
            ' the machine.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For remote endpoints, credentials stay at the base default but are treated as
                ' chosen, so later Url changes never alter them.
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
        
        <System.ComponentModel.BrowsableAttribute(false),  _
         System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writing through MyBase keeps this automatic change from marking the flag as
                    ' explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        <System.ComponentModel.BrowsableAttribute(true),  _
         System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, counts as explicit, so from then on
                ' the Url setter stops adjusting credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetChildOrgUnitsCompleted As GetChildOrgUnitsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/GetCh"& _ 
            "ildOrgUnits", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetChildOrgUnits(<System.Xml.Serialization.XmlElementAttribute(Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_1")> ByVal GetChildOrgUnitsRequest As GetChildOrgUnitsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetChildOrgUnitsResponse", Namespace:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_1")> GetChildOrgUnitsResponse
            ' The call blocks, and the RequestHeader is serialized with it. On return,
            ' ResponseHeader holds the header from the reply and results(0) holds the body.
            Dim results() As Object = Me.Invoke("GetChildOrgUnits", New Object() {GetChildOrgUnitsRequest})
            Return CType(results(0),GetChildOrgUnitsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetChildOrgUnitsAsync(ByVal GetChildOrgUnitsRequest As GetChildOrgUnitsRequest)
            ' Forwards with a Nothing userState, so concurrent calls are not distinguishable in
            ' the handler.
            Me.GetChildOrgUnitsAsync(GetChildOrgUnitsRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetChildOrgUnitsAsync(ByVal GetChildOrgUnitsRequest As GetChildOrgUnitsRequest, ByVal userState As Object)
            ' Bound once per instance and reused by all later async calls of GetChildOrgUnits.
            If (Me.GetChildOrgUnitsOperationCompleted Is Nothing) Then
                Me.GetChildOrgUnitsOperationCompleted = AddressOf Me.OnGetChildOrgUnitsOperationCompleted
            End If
            ' Returns immediately; the outcome is delivered through GetChildOrgUnitsCompleted on
            ' the callback.
            Me.InvokeAsync("GetChildOrgUnits", New Object() {GetChildOrgUnitsRequest}, Me.GetChildOrgUnitsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetChildOrgUnitsOperationCompleted(ByVal arg As Object)
            ' Nothing is raised without subscribers, so an error from an unobserved call is lost.
            If (Not (Me.GetChildOrgUnitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The base completion data is wrapped in GetChildOrgUnitsCompletedEventArgs
                ' without change.
                RaiseEvent GetChildOrgUnitsCompleted(Me, New GetChildOrgUnitsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call with this userState; its completion reports Cancelled.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Same rule as in the v1_0 class: only an absolute URI whose host is localhost and whose
        ''' port is at least 1024 counts as local.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
