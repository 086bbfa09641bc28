' Provides an HTTP SOAP client for four auditor-relationship operations: creating, removing, and
' listing auditors and auditees. Each operation has a blocking method that calls Invoke and casts
' the single returned object to the response type. It also has two Async overloads that start
' InvokeAsync with a callback created on first use, and that callback raises the matching
' Completed event. Every call sends RequestHeader and refills ResponseHeader from the reply. The
' constructor, the Url setter and the UseDefaultCredentials setter share one flag, so default
' credentials are switched on automatically only for a localhost endpoint on a port of 1024 or
' higher, and never after the caller has chosen a value.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS
    
    ''' <summary>
    ''' XmlInclude registers the base and header types with the serializer so derived instances
    ''' inside requests and responses can be written and read; the binding attribute fixes the WSDL
    ''' binding name and namespace every operation below is matched against.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_4", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_4
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sent as a SOAP header on every operation because each one carries
        ''' SoapHeader("RequestHeader"); leaving it Nothing sends no header.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Overwritten after each operation from the reply header (Direction Out), so it describes
        ''' only the most recent call.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Created on the first async call and reused afterwards, so each operation keeps one
        ''' callback delegate for the client's lifetime.
        ''' </summary>
        Private CreateAuditorRelationshipOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RemoveAuditorRelationshipOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAuditorsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAuditeesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has chosen UseDefaultCredentials; while False, the Url setter may
        ''' turn default credentials off again when the endpoint leaves localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' This goes through the shadowing Url setter; the base URL is not yet local at this
            ' point, so the setter only stores the configured address.
            Me.Url = Global.TorleVia.My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing property also marks the value as explicit, so
                ' the next line must run after it to restore the flag to False.
                Me.UseDefaultCredentials = true
                ' Keeps the automatic choice revocable: a later Url change to a remote host will
                ' switch default credentials back off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The request header object is held by reference and read when each call is made, so
        ''' changes to it affect later calls without reassigning.
        ''' </summary>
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
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored after the check because the test must compare the old base URL with the
                ' new value.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the choice came from the caller; reading
        ''' it returns the base value unchanged.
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
        
        '''<remarks/>
        Public Event CreateAuditorRelationshipCompleted As CreateAuditorRelationshipCompletedEventHandler
        
        '''<remarks/>
        Public Event RemoveAuditorRelationshipCompleted As RemoveAuditorRelationshipCompletedEventHandler
        
        '''<remarks/>
        Public Event GetAuditorsCompleted As GetAuditorsCompletedEventHandler
        
        '''<remarks/>
        Public Event GetAuditeesCompleted As GetAuditeesCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/CreateAudi"& _ 
            "torRelationship", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function CreateAuditorRelationship(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> ByVal CreateAuditorRelationshipRequest As CreateAuditorRelationshipRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateAuditorRelationshipResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> CreateAuditorRelationshipResponse
            ' Invoke serializes the request as the bare literal body element and returns the
            ' deserialized reply in slot 0; a SOAP fault surfaces as an exception here rather than
            ' as a response object.
            Dim results() As Object = Me.Invoke("CreateAuditorRelationship", New Object() {CreateAuditorRelationshipRequest})
            Return CType(results(0),CreateAuditorRelationshipResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CreateAuditorRelationshipAsync(ByVal CreateAuditorRelationshipRequest As CreateAuditorRelationshipRequest)
            ' Passes Nothing as userState, so this call cannot be singled out later by
            ' CancelAsync.
            Me.CreateAuditorRelationshipAsync(CreateAuditorRelationshipRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CreateAuditorRelationshipAsync(ByVal CreateAuditorRelationshipRequest As CreateAuditorRelationshipRequest, ByVal userState As Object)
            ' The delegate is built once; repeated calls reuse the same instance instead of
            ' allocating a new one.
            If (Me.CreateAuditorRelationshipOperationCompleted Is Nothing) Then
                Me.CreateAuditorRelationshipOperationCompleted = AddressOf Me.OnCreateAuditorRelationshipOperationCompleted
            End If
            ' The base class calls back on the context that started the call; the callback
            ' receives an InvokeCompletedEventArgs.
            Me.InvokeAsync("CreateAuditorRelationship", New Object() {CreateAuditorRelationshipRequest}, Me.CreateAuditorRelationshipOperationCompleted, userState)
        End Sub
        
        Private Sub OnCreateAuditorRelationshipOperationCompleted(ByVal arg As Object)
            ' CreateAuditorRelationshipCompletedEvent is the hidden backing field of the event;
            ' when no handler is attached, the completion is dropped and no event args are built.
            If (Not (Me.CreateAuditorRelationshipCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are copied straight through, so handlers
                ' should check Error and Cancelled before using the result.
                RaiseEvent CreateAuditorRelationshipCompleted(Me, New CreateAuditorRelationshipCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/RemoveAudito"& _ 
            "rRelationship", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function RemoveAuditorRelationship(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> ByVal RemoveAuditorRelationshipRequest As RemoveAuditorRelationshipRequest) As <System.Xml.Serialization.XmlElementAttribute("RemoveAuditorRelationshipResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> RemoveAuditorRelationshipResponse
            ' Uses the same shape as the other operations: one request object in, the first
            ' element of the results array cast to the typed response.
            Dim results() As Object = Me.Invoke("RemoveAuditorRelationship", New Object() {RemoveAuditorRelationshipRequest})
            Return CType(results(0),RemoveAuditorRelationshipResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub RemoveAuditorRelationshipAsync(ByVal RemoveAuditorRelationshipRequest As RemoveAuditorRelationshipRequest)
            Me.RemoveAuditorRelationshipAsync(RemoveAuditorRelationshipRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RemoveAuditorRelationshipAsync(ByVal RemoveAuditorRelationshipRequest As RemoveAuditorRelationshipRequest, ByVal userState As Object)
            If (Me.RemoveAuditorRelationshipOperationCompleted Is Nothing) Then
                Me.RemoveAuditorRelationshipOperationCompleted = AddressOf Me.OnRemoveAuditorRelationshipOperationCompleted
            End If
            ' Supplying a distinct non-Nothing userState lets this call be cancelled by
            ' CancelAsync without touching other pending calls.
            Me.InvokeAsync("RemoveAuditorRelationship", New Object() {RemoveAuditorRelationshipRequest}, Me.RemoveAuditorRelationshipOperationCompleted, userState)
        End Sub
        
        Private Sub OnRemoveAuditorRelationshipOperationCompleted(ByVal arg As Object)
            ' Raising happens only when a handler is subscribed; an error from an unobserved call
            ' is not reported anywhere else.
            If (Not (Me.RemoveAuditorRelationshipCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveAuditorRelationshipCompleted(Me, New RemoveAuditorRelationshipCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetAuditors"& _ 
            "", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetAuditors(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> ByVal GetAuditorsRequest As GetAuditorsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetAuditorsResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> GetAuditorsResponse
            ' The operation name passed to Invoke must match this method's name, because the base
            ' class finds the SOAP action and header attributes through it.
            Dim results() As Object = Me.Invoke("GetAuditors", New Object() {GetAuditorsRequest})
            Return CType(results(0),GetAuditorsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAuditorsAsync(ByVal GetAuditorsRequest As GetAuditorsRequest)
            Me.GetAuditorsAsync(GetAuditorsRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAuditorsAsync(ByVal GetAuditorsRequest As GetAuditorsRequest, ByVal userState As Object)
            If (Me.GetAuditorsOperationCompleted Is Nothing) Then
                Me.GetAuditorsOperationCompleted = AddressOf Me.OnGetAuditorsOperationCompleted
            End If
            ' Shares the base client's pending-call tracking with the other Async methods, so one
            ' client can have several operations in flight.
            Me.InvokeAsync("GetAuditors", New Object() {GetAuditorsRequest}, Me.GetAuditorsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAuditorsOperationCompleted(ByVal arg As Object)
            ' The cast below depends on the base class always passing InvokeCompletedEventArgs to
            ' callbacks started with InvokeAsync.
            If (Not (Me.GetAuditorsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAuditorsCompleted(Me, New GetAuditorsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetAuditees"& _ 
            "", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out)>  _
        Public Function GetAuditees(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> ByVal GetAuditeesRequest As GetAuditeesRequest) As <System.Xml.Serialization.XmlElementAttribute("GetAuditeesResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")> GetAuditeesResponse
            ' The reply header is read during this call, so ResponseHeader reflects this
            ' GetAuditees reply only after Invoke returns.
            Dim results() As Object = Me.Invoke("GetAuditees", New Object() {GetAuditeesRequest})
            Return CType(results(0),GetAuditeesResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAuditeesAsync(ByVal GetAuditeesRequest As GetAuditeesRequest)
            Me.GetAuditeesAsync(GetAuditeesRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAuditeesAsync(ByVal GetAuditeesRequest As GetAuditeesRequest, ByVal userState As Object)
            If (Me.GetAuditeesOperationCompleted Is Nothing) Then
                Me.GetAuditeesOperationCompleted = AddressOf Me.OnGetAuditeesOperationCompleted
            End If
            ' The RequestHeader value is captured when the request is sent, not when the call
            ' completes.
            Me.InvokeAsync("GetAuditees", New Object() {GetAuditeesRequest}, Me.GetAuditeesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAuditeesOperationCompleted(ByVal arg As Object)
            ' Handlers run for every completion of this operation, so userState is the only way to
            ' match a result to its request.
            If (Not (Me.GetAuditeesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAuditeesCompleted(Me, New GetAuditeesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels only the pending call started with an equal userState; its Completed event
            ' then arrives with Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an endpoint as local only when its host is localhost, compared without case, and
        ''' its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL counts as not local, which lets the Url setter test an unset base URL
            ' without building a Uri.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw, so the Url setter
            ' and constructor fail on such values.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
