' Client proxy for a SOAP grades service. Each operation is offered two ways: as a blocking method
' that hands one request object to the base SoapHttpClientProtocol and casts back the single
' reply, and as an event-based asynchronous pair that starts the same call in the background and
' later raises a matching Completed event. All operations share this instance's RequestHeader,
' which is sent with every call, and its ResponseHeader, which is filled from replies, so
' concurrent calls on one instance share both headers. The endpoint comes from application
' settings, and a localhost endpoint on port 1024 or above switches on default credentials
' implicitly. The Url and UseDefaultCredentials properties work together so that this implicit
' choice is undone when the endpoint moves elsewhere, while a caller's explicit choice is kept.
' The operation name strings passed to Invoke and InvokeAsync must match the method names, because
' the base class finds each method's SOAP metadata by that name.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LGradeWS
    
    ''' <summary>
    ''' Proxy class bound to the GradesManagementService-v1_0 binding. DebuggerStepThrough makes the
    ''' debugger step over its members, and DesignerCategory code keeps the IDE from opening it in a
    ''' designer. The XmlInclude entries register SoapHeaderBase, BaseErrorInfo, OrgUnitInfo and
    ''' ResponseBase with the XML serializer built for this proxy. That lets members typed with them
    ''' be written and read even though no operation signature names them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradesManagementService-v1_0", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase))>  _
    Public Class GradesManagementServicev1_0
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Header object serialized into the SOAP header of every outgoing request, through the
        ''' SoapHeader attributes that name the RequestHeader property. Set it before calling; it
        ''' stays in place for all later calls on this instance until replaced.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Receives the SOAP header returned by the service. The Out-direction SoapHeader attribute
        ''' on each operation makes the base class store the incoming header here after a call, so
        ''' it reflects the latest reply rather than any particular call.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Cached completion callback for asynchronous RecalculateCalculatedFinalGrade calls. It is
        ''' created on first use and then reused, so repeated calls do not build new delegates. The
        ''' fields that follow keep the same rule, one per operation, each pointing at its own
        ''' On...OperationCompleted method.
        ''' </summary>
        Private RecalculateCalculatedFinalGradeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateTextGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreateNumericGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreatePassFailGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeObjectsByOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetNumericGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPassFailGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTextGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCalculatedFinalGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAdjustedFinalGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteGradeItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetTextGradeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetNumericGradeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPassFailGradeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetAdjustedFinalGradeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeValueByGradeObjectUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeValuesByOrgUnitUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeValuesByGradeObjectOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeValuesByUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeValuesByOrgUnitOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller sets UseDefaultCredentials through this class. It is false only when
        ''' the constructor turned default credentials on because the endpoint was local. The Url
        ''' setter reads it so that only that implicit setting is undone when the endpoint moves off
        ''' localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The endpoint comes from the application settings entry
        ''' TorleVia_D2LGradeWS_GradesManagementService. If that value is non-empty but cannot be
        ''' parsed as an absolute URI, the constructor throws, because IsLocalFileSystemWebService
        ''' passes it to System.Uri.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url property. At this point the base URL holds no
            ' address, so the setter's first test returns False and the settings value is stored
            ' without being parsed there.
            Me.Url = My.MySettings.Default.TorleVia_D2LGradeWS_GradesManagementService
            ' A localhost endpoint on port 1024 or above gets default credentials. The
            ' UseDefaultCredentials setter marks every assignment as explicit, so the flag must be
            ' reset to false after it; reversing the two lines would let a later Url change keep
            ' default credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' Any other endpoint counts as an explicit choice. Later Url changes then leave
                ' UseDefaultCredentials alone, including a move onto localhost, because the setter
                ' only ever clears the value, never sets it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Header sent with every operation. The string RequestHeader in each SoapHeader attribute
        ''' refers to this property by name, so renaming it breaks every call at run time, not at
        ''' build time.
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
        ''' Filled by the base class from the reply's SOAP header after each call. The same by-name
        ''' link applies as for RequestHeader, and the Out direction means its value is only read
        ''' from replies, never sent.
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
        ''' Shadows the base Url so that implicit default credentials do not follow the endpoint off
        ''' localhost. Worked case: constructed with localhost on port 8080, UseDefaultCredentials
        ''' is True and the flag is False; setting a URL with another host then clears
        ''' UseDefaultCredentials. If the caller had set UseDefaultCredentials itself, or the old
        ''' endpoint was localhost on port 80, nothing changes.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' AndAlso evaluates left to right and stops at the first False, so the new value
                ' is parsed as a Uri only when the old endpoint was local and the flag is false.
                ' Only in that case can a malformed value throw here, before anything is assigned.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property rather than Me.UseDefaultCredentials, so the
                    ' explicit flag stays false. Going through the shadowing property would record
                    ' this automatic change as a caller's choice.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that the caller chose the value. Once set this
        ''' way, the Url setter never clears it.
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
        ''' Raised when an asynchronous RecalculateCalculatedFinalGrade call finishes; the arguments
        ''' carry Error and Cancelled along with the result. Visual Basic backs each event with a
        ''' hidden field, RecalculateCalculatedFinalGradeCompletedEvent, which the completion
        ''' handler tests for Nothing.
        ''' </summary>
        Public Event RecalculateCalculatedFinalGradeCompleted As RecalculateCalculatedFinalGradeCompletedEventHandler
        
        ''' <summary>
        ''' Each Completed event pairs with one Async method and is raised from its
        ''' On...OperationCompleted handler. That raise happens on the synchronization context
        ''' captured when the Async method was called, so a UI caller receives it on its own thread.
        ''' </summary>
        Public Event CreateTextGradeItemCompleted As CreateTextGradeItemCompletedEventHandler
        
        Public Event CreateNumericGradeItemCompleted As CreateNumericGradeItemCompletedEventHandler
        
        Public Event CreatePassFailGradeItemCompleted As CreatePassFailGradeItemCompletedEventHandler
        
        Public Event GetGradeObjectsByOrgUnitCompleted As GetGradeObjectsByOrgUnitCompletedEventHandler
        
        Public Event GetNumericGradeItemCompleted As GetNumericGradeItemCompletedEventHandler
        
        Public Event GetPassFailGradeItemCompleted As GetPassFailGradeItemCompletedEventHandler
        
        Public Event GetTextGradeItemCompleted As GetTextGradeItemCompletedEventHandler
        
        Public Event GetCalculatedFinalGradeItemCompleted As GetCalculatedFinalGradeItemCompletedEventHandler
        
        Public Event GetAdjustedFinalGradeItemCompleted As GetAdjustedFinalGradeItemCompletedEventHandler
        
        Public Event DeleteGradeItemCompleted As DeleteGradeItemCompletedEventHandler
        
        Public Event SetTextGradeValueCompleted As SetTextGradeValueCompletedEventHandler
        
        Public Event SetNumericGradeValueCompleted As SetNumericGradeValueCompletedEventHandler
        
        Public Event SetPassFailGradeValueCompleted As SetPassFailGradeValueCompletedEventHandler
        
        Public Event SetAdjustedFinalGradeValueCompleted As SetAdjustedFinalGradeValueCompletedEventHandler
        
        Public Event GetGradeValueByGradeObjectUserCompleted As GetGradeValueByGradeObjectUserCompletedEventHandler
        
        Public Event GetGradeValuesByOrgUnitUserCompleted As GetGradeValuesByOrgUnitUserCompletedEventHandler
        
        Public Event GetGradeValuesByGradeObjectCompleted As GetGradeValuesByGradeObjectCompletedEventHandler
        
        Public Event GetGradeValuesByUserCompleted As GetGradeValuesByUserCompletedEventHandler
        
        Public Event GetGradeValuesByOrgUnitCompleted As GetGradeValuesByOrgUnitCompletedEventHandler
        
        ''' <summary>
        ''' Blocking call. The request object becomes the whole SOAP body (Bare, Literal),
        ''' RequestHeader goes into the header, and the thread waits for the reply. The SOAPAction
        ''' string and the element namespace differ in their last segment; both are sent exactly as
        ''' written here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/Recalcula"& _ 
            "teCalculatedFinalGrade", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function RecalculateCalculatedFinalGrade(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal RecalculateCalculatedFinalGradeRequest As RecalculateCalculatedFinalGradeRequest) As <System.Xml.Serialization.XmlElementAttribute("RecalculateCalculatedFinalGradeResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> RecalculateCalculatedFinalGradeResponse
            ' Invoke finds this method's SOAP metadata by the name string, serializes the argument
            ' array, posts it to Url and deserializes the reply. A service fault surfaces as a
            ' SoapException and a transport failure as a WebException; neither is caught in this
            ' class.
            Dim results() As Object = Me.Invoke("RecalculateCalculatedFinalGrade", New Object() {RecalculateCalculatedFinalGradeRequest})
            ' Index 0 holds the deserialized return value, read as the element named in the return
            ' attribute. The cast restores the declared type.
            Return CType(results(0),RecalculateCalculatedFinalGradeResponse)
        End Function
        
        ''' <summary>
        ''' Starts the call with no userState, so the Completed event reports Nothing as its
        ''' UserState.
        ''' </summary>
        Public Overloads Sub RecalculateCalculatedFinalGradeAsync(ByVal RecalculateCalculatedFinalGradeRequest As RecalculateCalculatedFinalGradeRequest)
            Me.RecalculateCalculatedFinalGradeAsync(RecalculateCalculatedFinalGradeRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once: the request runs in the background and completion is signalled through
        ''' RecalculateCalculatedFinalGradeCompleted. userState comes back in the event arguments
        ''' and is the key CancelAsync uses, so each pending call on this instance needs a distinct
        ''' value.
        ''' </summary>
        Public Overloads Sub RecalculateCalculatedFinalGradeAsync(ByVal RecalculateCalculatedFinalGradeRequest As RecalculateCalculatedFinalGradeRequest, ByVal userState As Object)
            ' Lazy creation of the shared callback. The check is not locked, but a second creation
            ' would only produce an equal delegate to the same method.
            If (Me.RecalculateCalculatedFinalGradeOperationCompleted Is Nothing) Then
                Me.RecalculateCalculatedFinalGradeOperationCompleted = AddressOf Me.OnRecalculateCalculatedFinalGradeOperationCompleted
            End If
            ' The operation name and request array match the blocking call; the base class ties
            ' them to the callback and userState for this one call.
            Me.InvokeAsync("RecalculateCalculatedFinalGrade", New Object() {RecalculateCalculatedFinalGradeRequest}, Me.RecalculateCalculatedFinalGradeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the base class's untyped callback to the typed event. arg is the
        ''' InvokeCompletedEventArgs the base class built for this call.
        ''' </summary>
        Private Sub OnRecalculateCalculatedFinalGradeOperationCompleted(ByVal arg As Object)
            ' Skips building event arguments when nobody has subscribed; the result, including any
            ' error, is then dropped.
            If (Not (Me.RecalculateCalculatedFinalGradeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes Results, Error, Cancelled and UserState through unchanged. A failed call
                ' is not thrown here but reported through Error, so handlers should check Error
                ' and Cancelled before using the result.
                RaiseEvent RecalculateCalculatedFinalGradeCompleted(Me, New RecalculateCalculatedFinalGradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking CreateTextGradeItem call, built like RecalculateCalculatedFinalGrade: one
        ''' request object as the bare body, RequestHeader attached, and ResponseHeader refreshed
        ''' from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/CreateTex"& _ 
            "tGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateTextGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal CreateTextGradeItemRequest As CreateTextGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateTextGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> CreateTextGradeItemResponse
            ' The name string must stay identical to this method's name for Invoke to find the
            ' SOAP mapping.
            Dim results() As Object = Me.Invoke("CreateTextGradeItem", New Object() {CreateTextGradeItemRequest})
            ' The single reply element arrives as results(0).
            Return CType(results(0),CreateTextGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState; it forwards Nothing.
        ''' </summary>
        Public Overloads Sub CreateTextGradeItemAsync(ByVal CreateTextGradeItemRequest As CreateTextGradeItemRequest)
            Me.CreateTextGradeItemAsync(CreateTextGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the cached CreateTextGradeItemOperationCompleted callback, creating it on first
        ''' use, then queues the call keyed by userState.
        ''' </summary>
        Public Overloads Sub CreateTextGradeItemAsync(ByVal CreateTextGradeItemRequest As CreateTextGradeItemRequest, ByVal userState As Object)
            If (Me.CreateTextGradeItemOperationCompleted Is Nothing) Then
                Me.CreateTextGradeItemOperationCompleted = AddressOf Me.OnCreateTextGradeItemOperationCompleted
            End If
            ' Completion later runs OnCreateTextGradeItemOperationCompleted on the caller's
            ' captured context.
            Me.InvokeAsync("CreateTextGradeItem", New Object() {CreateTextGradeItemRequest}, Me.CreateTextGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the base class's completion into CreateTextGradeItemCompleted.
        ''' </summary>
        Private Sub OnCreateTextGradeItemOperationCompleted(ByVal arg As Object)
            ' Only raises when at least one handler is attached.
            If (Not (Me.CreateTextGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled travel with the result instead of being thrown.
                RaiseEvent CreateTextGradeItemCompleted(Me, New CreateTextGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking CreateNumericGradeItem call. Its request and response types are separate from
        ''' the text and pass/fail variants, so each kind of item has its own element on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/CreateNum"& _ 
            "ericGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreateNumericGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal CreateNumericGradeItemRequest As CreateNumericGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("CreateNumericGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> CreateNumericGradeItemResponse
            ' Faults and transport errors propagate from Invoke to the caller.
            Dim results() As Object = Me.Invoke("CreateNumericGradeItem", New Object() {CreateNumericGradeItemRequest})
            ' Bare style carries the whole reply in one element, read from index 0.
            Return CType(results(0),CreateNumericGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState; the event's UserState will be Nothing.
        ''' </summary>
        Public Overloads Sub CreateNumericGradeItemAsync(ByVal CreateNumericGradeItemRequest As CreateNumericGradeItemRequest)
            Me.CreateNumericGradeItemAsync(CreateNumericGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached after the first asynchronous call and shared by later ones.
        ''' </summary>
        Public Overloads Sub CreateNumericGradeItemAsync(ByVal CreateNumericGradeItemRequest As CreateNumericGradeItemRequest, ByVal userState As Object)
            If (Me.CreateNumericGradeItemOperationCompleted Is Nothing) Then
                Me.CreateNumericGradeItemOperationCompleted = AddressOf Me.OnCreateNumericGradeItemOperationCompleted
            End If
            ' The request is serialized on the background path, so changing the request object
            ' before completion can affect what is sent.
            Me.InvokeAsync("CreateNumericGradeItem", New Object() {CreateNumericGradeItemRequest}, Me.CreateNumericGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for CreateNumericGradeItem.
        ''' </summary>
        Private Sub OnCreateNumericGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreateNumericGradeItemCompletedEvent) Is Nothing) Then
                ' The cast relies on InvokeAsync handing this callback an
                ' InvokeCompletedEventArgs.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreateNumericGradeItemCompleted(Me, New CreateNumericGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking CreatePassFailGradeItem call with the same header handling as the other
        ''' operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/CreatePas"& _ 
            "sFailGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function CreatePassFailGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal CreatePassFailGradeItemRequest As CreatePassFailGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("CreatePassFailGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> CreatePassFailGradeItemResponse
            ' The base class looks up the SOAP mapping of CreatePassFailGradeItem by this string.
            Dim results() As Object = Me.Invoke("CreatePassFailGradeItem", New Object() {CreatePassFailGradeItemRequest})
            ' Casts the single result to CreatePassFailGradeItemResponse.
            Return CType(results(0),CreatePassFailGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub CreatePassFailGradeItemAsync(ByVal CreatePassFailGradeItemRequest As CreatePassFailGradeItemRequest)
            Me.CreatePassFailGradeItemAsync(CreatePassFailGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts CreatePassFailGradeItem in the background; userState must differ from any call
        ''' still pending on this instance.
        ''' </summary>
        Public Overloads Sub CreatePassFailGradeItemAsync(ByVal CreatePassFailGradeItemRequest As CreatePassFailGradeItemRequest, ByVal userState As Object)
            If (Me.CreatePassFailGradeItemOperationCompleted Is Nothing) Then
                Me.CreatePassFailGradeItemOperationCompleted = AddressOf Me.OnCreatePassFailGradeItemOperationCompleted
            End If
            ' Returns before the reply arrives; the outcome comes only through
            ' CreatePassFailGradeItemCompleted.
            Me.InvokeAsync("CreatePassFailGradeItem", New Object() {CreatePassFailGradeItemRequest}, Me.CreatePassFailGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for CreatePassFailGradeItem.
        ''' </summary>
        Private Sub OnCreatePassFailGradeItemOperationCompleted(ByVal arg As Object)
            ' With no subscriber the reply is discarded silently.
            If (Not (Me.CreatePassFailGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Result, error, cancellation and userState are forwarded as received.
                RaiseEvent CreatePassFailGradeItemCompleted(Me, New CreatePassFailGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeObjectsByOrgUnit call; the request object is the whole body element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeO"& _ 
            "bjectsByOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeObjectsByOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeObjectsByOrgUnitRequest As GetGradeObjectsByOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeObjectsByOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeObjectsByOrgUnitResponse
            ' Blocks the calling thread until the reply arrives or the base class's timeout ends
            ' the call.
            Dim results() As Object = Me.Invoke("GetGradeObjectsByOrgUnit", New Object() {GetGradeObjectsByOrgUnitRequest})
            ' The reply is read from index 0 and cast to GetGradeObjectsByOrgUnitResponse.
            Return CType(results(0),GetGradeObjectsByOrgUnitResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState; it passes Nothing.
        ''' </summary>
        Public Overloads Sub GetGradeObjectsByOrgUnitAsync(ByVal GetGradeObjectsByOrgUnitRequest As GetGradeObjectsByOrgUnitRequest)
            Me.GetGradeObjectsByOrgUnitAsync(GetGradeObjectsByOrgUnitRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily builds the GetGradeObjectsByOrgUnit callback, then queues the call.
        ''' </summary>
        Public Overloads Sub GetGradeObjectsByOrgUnitAsync(ByVal GetGradeObjectsByOrgUnitRequest As GetGradeObjectsByOrgUnitRequest, ByVal userState As Object)
            If (Me.GetGradeObjectsByOrgUnitOperationCompleted Is Nothing) Then
                Me.GetGradeObjectsByOrgUnitOperationCompleted = AddressOf Me.OnGetGradeObjectsByOrgUnitOperationCompleted
            End If
            ' The name string pairs with the blocking method's SOAP metadata.
            Me.InvokeAsync("GetGradeObjectsByOrgUnit", New Object() {GetGradeObjectsByOrgUnitRequest}, Me.GetGradeObjectsByOrgUnitOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeObjectsByOrgUnit.
        ''' </summary>
        Private Sub OnGetGradeObjectsByOrgUnitOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeObjectsByOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Arguments are copied from the base class's InvokeCompletedEventArgs without
                ' inspection.
                RaiseEvent GetGradeObjectsByOrgUnitCompleted(Me, New GetGradeObjectsByOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetNumericGradeItem call; RequestHeader is sent and ResponseHeader replaced
        ''' from the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetNumer"& _ 
            "icGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetNumericGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetNumericGradeItemRequest As GetNumericGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("GetNumericGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetNumericGradeItemResponse
            ' The operation name must match this method's name exactly.
            Dim results() As Object = Me.Invoke("GetNumericGradeItem", New Object() {GetNumericGradeItemRequest})
            ' Returns the reply cast to GetNumericGradeItemResponse.
            Return CType(results(0),GetNumericGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetNumericGradeItemAsync(ByVal GetNumericGradeItemRequest As GetNumericGradeItemRequest)
            Me.GetNumericGradeItemAsync(GetNumericGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetNumericGradeItem asynchronously; CancelAsync with the same userState aborts
        ''' it.
        ''' </summary>
        Public Overloads Sub GetNumericGradeItemAsync(ByVal GetNumericGradeItemRequest As GetNumericGradeItemRequest, ByVal userState As Object)
            If (Me.GetNumericGradeItemOperationCompleted Is Nothing) Then
                Me.GetNumericGradeItemOperationCompleted = AddressOf Me.OnGetNumericGradeItemOperationCompleted
            End If
            ' The callback cached on the previous lines is handed to the base class for this call.
            Me.InvokeAsync("GetNumericGradeItem", New Object() {GetNumericGradeItemRequest}, Me.GetNumericGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetNumericGradeItem.
        ''' </summary>
        Private Sub OnGetNumericGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetNumericGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers see Error set when the call failed and Cancelled when it was cancelled.
                RaiseEvent GetNumericGradeItemCompleted(Me, New GetNumericGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetPassFailGradeItem call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetPassFa"& _ 
            "ilGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetPassFailGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetPassFailGradeItemRequest As GetPassFailGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("GetPassFailGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetPassFailGradeItemResponse
            ' Serialization, HTTP post and deserialization all happen inside Invoke.
            Dim results() As Object = Me.Invoke("GetPassFailGradeItem", New Object() {GetPassFailGradeItemRequest})
            ' Casts the first result to GetPassFailGradeItemResponse.
            Return CType(results(0),GetPassFailGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetPassFailGradeItemAsync(ByVal GetPassFailGradeItemRequest As GetPassFailGradeItemRequest)
            Me.GetPassFailGradeItemAsync(GetPassFailGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetPassFailGradeItem in the background, keyed by userState.
        ''' </summary>
        Public Overloads Sub GetPassFailGradeItemAsync(ByVal GetPassFailGradeItemRequest As GetPassFailGradeItemRequest, ByVal userState As Object)
            If (Me.GetPassFailGradeItemOperationCompleted Is Nothing) Then
                Me.GetPassFailGradeItemOperationCompleted = AddressOf Me.OnGetPassFailGradeItemOperationCompleted
            End If
            ' The reply is reported through GetPassFailGradeItemCompleted on the captured context.
            Me.InvokeAsync("GetPassFailGradeItem", New Object() {GetPassFailGradeItemRequest}, Me.GetPassFailGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetPassFailGradeItem.
        ''' </summary>
        Private Sub OnGetPassFailGradeItemOperationCompleted(ByVal arg As Object)
            ' Tests the hidden event field so no argument object is built without a listener.
            If (Not (Me.GetPassFailGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetPassFailGradeItemCompleted(Me, New GetPassFailGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetTextGradeItem call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetTextGr"& _ 
            "adeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetTextGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetTextGradeItemRequest As GetTextGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("GetTextGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetTextGradeItemResponse
            ' Passes the request as the only element of the argument array, matching the single
            ' Bare parameter.
            Dim results() As Object = Me.Invoke("GetTextGradeItem", New Object() {GetTextGradeItemRequest})
            ' Casts the single result to GetTextGradeItemResponse.
            Return CType(results(0),GetTextGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetTextGradeItemAsync(ByVal GetTextGradeItemRequest As GetTextGradeItemRequest)
            Me.GetTextGradeItemAsync(GetTextGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetTextGradeItem asynchronously, creating the shared callback on first use.
        ''' </summary>
        Public Overloads Sub GetTextGradeItemAsync(ByVal GetTextGradeItemRequest As GetTextGradeItemRequest, ByVal userState As Object)
            If (Me.GetTextGradeItemOperationCompleted Is Nothing) Then
                Me.GetTextGradeItemOperationCompleted = AddressOf Me.OnGetTextGradeItemOperationCompleted
            End If
            ' userState also comes back in the event arguments to match replies to requests.
            Me.InvokeAsync("GetTextGradeItem", New Object() {GetTextGradeItemRequest}, Me.GetTextGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetTextGradeItem.
        ''' </summary>
        Private Sub OnGetTextGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTextGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No exception is thrown here; failures arrive in Error.
                RaiseEvent GetTextGradeItemCompleted(Me, New GetTextGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetCalculatedFinalGradeItem call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetCalcula"& _ 
            "tedFinalGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetCalculatedFinalGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetCalculatedFinalGradeItemRequest As GetCalculatedFinalGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("GetCalculatedFinalGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetCalculatedFinalGradeItemResponse
            ' The string names the method whose SOAP metadata Invoke uses.
            Dim results() As Object = Me.Invoke("GetCalculatedFinalGradeItem", New Object() {GetCalculatedFinalGradeItemRequest})
            ' Casts the reply to GetCalculatedFinalGradeItemResponse.
            Return CType(results(0),GetCalculatedFinalGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetCalculatedFinalGradeItemAsync(ByVal GetCalculatedFinalGradeItemRequest As GetCalculatedFinalGradeItemRequest)
            Me.GetCalculatedFinalGradeItemAsync(GetCalculatedFinalGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetCalculatedFinalGradeItem asynchronously.
        ''' </summary>
        Public Overloads Sub GetCalculatedFinalGradeItemAsync(ByVal GetCalculatedFinalGradeItemRequest As GetCalculatedFinalGradeItemRequest, ByVal userState As Object)
            If (Me.GetCalculatedFinalGradeItemOperationCompleted Is Nothing) Then
                Me.GetCalculatedFinalGradeItemOperationCompleted = AddressOf Me.OnGetCalculatedFinalGradeItemOperationCompleted
            End If
            ' Each pending call needs its own userState, since the base class tracks pending calls
            ' by it.
            Me.InvokeAsync("GetCalculatedFinalGradeItem", New Object() {GetCalculatedFinalGradeItemRequest}, Me.GetCalculatedFinalGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetCalculatedFinalGradeItem.
        ''' </summary>
        Private Sub OnGetCalculatedFinalGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCalculatedFinalGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Arguments pass through unchanged to the typed event.
                RaiseEvent GetCalculatedFinalGradeItemCompleted(Me, New GetCalculatedFinalGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetAdjustedFinalGradeItem call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetAdjust"& _ 
            "edFinalGradeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetAdjustedFinalGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetAdjustedFinalGradeItemRequest As GetAdjustedFinalGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("GetAdjustedFinalGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetAdjustedFinalGradeItemResponse
            ' Faults from the service surface here as SoapException.
            Dim results() As Object = Me.Invoke("GetAdjustedFinalGradeItem", New Object() {GetAdjustedFinalGradeItemRequest})
            ' Casts the reply to GetAdjustedFinalGradeItemResponse.
            Return CType(results(0),GetAdjustedFinalGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetAdjustedFinalGradeItemAsync(ByVal GetAdjustedFinalGradeItemRequest As GetAdjustedFinalGradeItemRequest)
            Me.GetAdjustedFinalGradeItemAsync(GetAdjustedFinalGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetAdjustedFinalGradeItem asynchronously.
        ''' </summary>
        Public Overloads Sub GetAdjustedFinalGradeItemAsync(ByVal GetAdjustedFinalGradeItemRequest As GetAdjustedFinalGradeItemRequest, ByVal userState As Object)
            If (Me.GetAdjustedFinalGradeItemOperationCompleted Is Nothing) Then
                Me.GetAdjustedFinalGradeItemOperationCompleted = AddressOf Me.OnGetAdjustedFinalGradeItemOperationCompleted
            End If
            ' The call is handed to the base class with the cached callback and userState.
            Me.InvokeAsync("GetAdjustedFinalGradeItem", New Object() {GetAdjustedFinalGradeItemRequest}, Me.GetAdjustedFinalGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetAdjustedFinalGradeItem.
        ''' </summary>
        Private Sub OnGetAdjustedFinalGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAdjustedFinalGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers receive Results unchanged and the userState given to the Async method.
                RaiseEvent GetAdjustedFinalGradeItemCompleted(Me, New GetAdjustedFinalGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking DeleteGradeItem call; like every operation it returns a typed response rather
        ''' than nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/DeleteGr"& _ 
            "adeItem", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function DeleteGradeItem(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal DeleteGradeItemRequest As DeleteGradeItemRequest) As <System.Xml.Serialization.XmlElementAttribute("DeleteGradeItemResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> DeleteGradeItemResponse
            ' Blocks until the service replies to the delete request.
            Dim results() As Object = Me.Invoke("DeleteGradeItem", New Object() {DeleteGradeItemRequest})
            ' Casts the reply to DeleteGradeItemResponse.
            Return CType(results(0),DeleteGradeItemResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub DeleteGradeItemAsync(ByVal DeleteGradeItemRequest As DeleteGradeItemRequest)
            Me.DeleteGradeItemAsync(DeleteGradeItemRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts DeleteGradeItem asynchronously.
        ''' </summary>
        Public Overloads Sub DeleteGradeItemAsync(ByVal DeleteGradeItemRequest As DeleteGradeItemRequest, ByVal userState As Object)
            If (Me.DeleteGradeItemOperationCompleted Is Nothing) Then
                Me.DeleteGradeItemOperationCompleted = AddressOf Me.OnDeleteGradeItemOperationCompleted
            End If
            ' Cancelling with CancelAsync after this point aborts the client side of the request
            ' only; what the service already did is not shown here.
            Me.InvokeAsync("DeleteGradeItem", New Object() {DeleteGradeItemRequest}, Me.DeleteGradeItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for DeleteGradeItem.
        ''' </summary>
        Private Sub OnDeleteGradeItemOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteGradeItemCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled reach handlers through the event arguments.
                RaiseEvent DeleteGradeItemCompleted(Me, New DeleteGradeItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking SetTextGradeValue call. Its reply element is SetGradeValueResponse, the same
        ''' type the numeric, pass/fail and adjusted-final setters return.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/SetTextGr"& _ 
            "adeValue", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SetTextGradeValue(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal SetTextGradeValueRequest As SetTextGradeValueRequest) As <System.Xml.Serialization.XmlElementAttribute("SetGradeValueResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> SetGradeValueResponse
            ' The name string selects SetTextGradeValue's metadata even though the response type
            ' is shared.
            Dim results() As Object = Me.Invoke("SetTextGradeValue", New Object() {SetTextGradeValueRequest})
            ' Cast to the shared SetGradeValueResponse type.
            Return CType(results(0),SetGradeValueResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub SetTextGradeValueAsync(ByVal SetTextGradeValueRequest As SetTextGradeValueRequest)
            Me.SetTextGradeValueAsync(SetTextGradeValueRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts SetTextGradeValue asynchronously.
        ''' </summary>
        Public Overloads Sub SetTextGradeValueAsync(ByVal SetTextGradeValueRequest As SetTextGradeValueRequest, ByVal userState As Object)
            If (Me.SetTextGradeValueOperationCompleted Is Nothing) Then
                Me.SetTextGradeValueOperationCompleted = AddressOf Me.OnSetTextGradeValueOperationCompleted
            End If
            ' The completion path runs OnSetTextGradeValueOperationCompleted.
            Me.InvokeAsync("SetTextGradeValue", New Object() {SetTextGradeValueRequest}, Me.SetTextGradeValueOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for SetTextGradeValue.
        ''' </summary>
        Private Sub OnSetTextGradeValueOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetTextGradeValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raised even when the call failed; Error carries the exception.
                RaiseEvent SetTextGradeValueCompleted(Me, New SetTextGradeValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking SetNumericGradeValue call, returning the shared SetGradeValueResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/SetNumer"& _ 
            "icGradeValue", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SetNumericGradeValue(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal SetNumericGradeValueRequest As SetNumericGradeValueRequest) As <System.Xml.Serialization.XmlElementAttribute("SetGradeValueResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> SetGradeValueResponse
            ' The operation name here differs from the reply's element name, which is shared among
            ' the setters.
            Dim results() As Object = Me.Invoke("SetNumericGradeValue", New Object() {SetNumericGradeValueRequest})
            ' Cast to SetGradeValueResponse.
            Return CType(results(0),SetGradeValueResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub SetNumericGradeValueAsync(ByVal SetNumericGradeValueRequest As SetNumericGradeValueRequest)
            Me.SetNumericGradeValueAsync(SetNumericGradeValueRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts SetNumericGradeValue asynchronously.
        ''' </summary>
        Public Overloads Sub SetNumericGradeValueAsync(ByVal SetNumericGradeValueRequest As SetNumericGradeValueRequest, ByVal userState As Object)
            If (Me.SetNumericGradeValueOperationCompleted Is Nothing) Then
                Me.SetNumericGradeValueOperationCompleted = AddressOf Me.OnSetNumericGradeValueOperationCompleted
            End If
            ' The call is keyed by userState for tracking and cancellation.
            Me.InvokeAsync("SetNumericGradeValue", New Object() {SetNumericGradeValueRequest}, Me.SetNumericGradeValueOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for SetNumericGradeValue.
        ''' </summary>
        Private Sub OnSetNumericGradeValueOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetNumericGradeValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Arguments are forwarded without change.
                RaiseEvent SetNumericGradeValueCompleted(Me, New SetNumericGradeValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking SetPassFailGradeValue call, returning the shared SetGradeValueResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/SetPassFa"& _ 
            "ilGradeValue", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SetPassFailGradeValue(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal SetPassFailGradeValueRequest As SetPassFailGradeValueRequest) As <System.Xml.Serialization.XmlElementAttribute("SetGradeValueResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> SetGradeValueResponse
            ' Invoke uses the name to find the method's SOAP metadata.
            Dim results() As Object = Me.Invoke("SetPassFailGradeValue", New Object() {SetPassFailGradeValueRequest})
            ' Cast to SetGradeValueResponse.
            Return CType(results(0),SetGradeValueResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub SetPassFailGradeValueAsync(ByVal SetPassFailGradeValueRequest As SetPassFailGradeValueRequest)
            Me.SetPassFailGradeValueAsync(SetPassFailGradeValueRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts SetPassFailGradeValue asynchronously.
        ''' </summary>
        Public Overloads Sub SetPassFailGradeValueAsync(ByVal SetPassFailGradeValueRequest As SetPassFailGradeValueRequest, ByVal userState As Object)
            If (Me.SetPassFailGradeValueOperationCompleted Is Nothing) Then
                Me.SetPassFailGradeValueOperationCompleted = AddressOf Me.OnSetPassFailGradeValueOperationCompleted
            End If
            ' Returns before any reply; the result comes through SetPassFailGradeValueCompleted.
            Me.InvokeAsync("SetPassFailGradeValue", New Object() {SetPassFailGradeValueRequest}, Me.SetPassFailGradeValueOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for SetPassFailGradeValue.
        ''' </summary>
        Private Sub OnSetPassFailGradeValueOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetPassFailGradeValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers should check Error before reading the result.
                RaiseEvent SetPassFailGradeValueCompleted(Me, New SetPassFailGradeValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking SetAdjustedFinalGradeValue call, returning the shared SetGradeValueResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/SetAdjust"& _ 
            "edFinalGradeValue", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function SetAdjustedFinalGradeValue(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal SetAdjustedFinalGradeValueRequest As SetAdjustedFinalGradeValueRequest) As <System.Xml.Serialization.XmlElementAttribute("SetGradeValueResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> SetGradeValueResponse
            ' Blocks until the service answers or the call fails.
            Dim results() As Object = Me.Invoke("SetAdjustedFinalGradeValue", New Object() {SetAdjustedFinalGradeValueRequest})
            ' Cast to SetGradeValueResponse.
            Return CType(results(0),SetGradeValueResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub SetAdjustedFinalGradeValueAsync(ByVal SetAdjustedFinalGradeValueRequest As SetAdjustedFinalGradeValueRequest)
            Me.SetAdjustedFinalGradeValueAsync(SetAdjustedFinalGradeValueRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts SetAdjustedFinalGradeValue asynchronously.
        ''' </summary>
        Public Overloads Sub SetAdjustedFinalGradeValueAsync(ByVal SetAdjustedFinalGradeValueRequest As SetAdjustedFinalGradeValueRequest, ByVal userState As Object)
            If (Me.SetAdjustedFinalGradeValueOperationCompleted Is Nothing) Then
                Me.SetAdjustedFinalGradeValueOperationCompleted = AddressOf Me.OnSetAdjustedFinalGradeValueOperationCompleted
            End If
            ' The request object is serialized after this method returns, on the background path.
            Me.InvokeAsync("SetAdjustedFinalGradeValue", New Object() {SetAdjustedFinalGradeValueRequest}, Me.SetAdjustedFinalGradeValueOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for SetAdjustedFinalGradeValue.
        ''' </summary>
        Private Sub OnSetAdjustedFinalGradeValueOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetAdjustedFinalGradeValueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The UserState in the event arguments is the value passed to the Async method.
                RaiseEvent SetAdjustedFinalGradeValueCompleted(Me, New SetAdjustedFinalGradeValueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeValueByGradeObjectUser call, the single-value lookup among the
        ''' grade-value queries.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeV"& _ 
            "alueByGradeObjectUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeValueByGradeObjectUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeValueByGradeObjectUserRequest As GetGradeValueByGradeObjectUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeValueByGradeObjectUserResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeValueByGradeObjectUserResponse
            ' Name string and method name must stay in step.
            Dim results() As Object = Me.Invoke("GetGradeValueByGradeObjectUser", New Object() {GetGradeValueByGradeObjectUserRequest})
            ' Casts the reply to GetGradeValueByGradeObjectUserResponse.
            Return CType(results(0),GetGradeValueByGradeObjectUserResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetGradeValueByGradeObjectUserAsync(ByVal GetGradeValueByGradeObjectUserRequest As GetGradeValueByGradeObjectUserRequest)
            Me.GetGradeValueByGradeObjectUserAsync(GetGradeValueByGradeObjectUserRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetGradeValueByGradeObjectUser asynchronously.
        ''' </summary>
        Public Overloads Sub GetGradeValueByGradeObjectUserAsync(ByVal GetGradeValueByGradeObjectUserRequest As GetGradeValueByGradeObjectUserRequest, ByVal userState As Object)
            If (Me.GetGradeValueByGradeObjectUserOperationCompleted Is Nothing) Then
                Me.GetGradeValueByGradeObjectUserOperationCompleted = AddressOf Me.OnGetGradeValueByGradeObjectUserOperationCompleted
            End If
            ' The cached callback is reused for every call of this operation.
            Me.InvokeAsync("GetGradeValueByGradeObjectUser", New Object() {GetGradeValueByGradeObjectUserRequest}, Me.GetGradeValueByGradeObjectUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeValueByGradeObjectUser.
        ''' </summary>
        Private Sub OnGetGradeValueByGradeObjectUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeValueByGradeObjectUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged.
                RaiseEvent GetGradeValueByGradeObjectUserCompleted(Me, New GetGradeValueByGradeObjectUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeValuesByOrgUnitUser call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeV"& _ 
            "aluesByOrgUnitUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeValuesByOrgUnitUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeValuesByOrgUnitUserRequest As GetGradeValuesByOrgUnitUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeValuesByOrgUnitUserResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeValuesByOrgUnitUserResponse
            ' Invoke serializes the request, posts it and reads the reply.
            Dim results() As Object = Me.Invoke("GetGradeValuesByOrgUnitUser", New Object() {GetGradeValuesByOrgUnitUserRequest})
            ' Casts the reply to GetGradeValuesByOrgUnitUserResponse.
            Return CType(results(0),GetGradeValuesByOrgUnitUserResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByOrgUnitUserAsync(ByVal GetGradeValuesByOrgUnitUserRequest As GetGradeValuesByOrgUnitUserRequest)
            Me.GetGradeValuesByOrgUnitUserAsync(GetGradeValuesByOrgUnitUserRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetGradeValuesByOrgUnitUser asynchronously.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByOrgUnitUserAsync(ByVal GetGradeValuesByOrgUnitUserRequest As GetGradeValuesByOrgUnitUserRequest, ByVal userState As Object)
            If (Me.GetGradeValuesByOrgUnitUserOperationCompleted Is Nothing) Then
                Me.GetGradeValuesByOrgUnitUserOperationCompleted = AddressOf Me.OnGetGradeValuesByOrgUnitUserOperationCompleted
            End If
            ' userState must be distinct among pending calls on this instance.
            Me.InvokeAsync("GetGradeValuesByOrgUnitUser", New Object() {GetGradeValuesByOrgUnitUserRequest}, Me.GetGradeValuesByOrgUnitUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeValuesByOrgUnitUser.
        ''' </summary>
        Private Sub OnGetGradeValuesByOrgUnitUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeValuesByOrgUnitUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Failures arrive in Error rather than as exceptions.
                RaiseEvent GetGradeValuesByOrgUnitUserCompleted(Me, New GetGradeValuesByOrgUnitUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeValuesByGradeObject call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeV"& _ 
            "aluesByGradeObject", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeValuesByGradeObject(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeValuesByGradeObjectRequest As GetGradeValuesByGradeObjectRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeValuesByGradeObjectResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeValuesByGradeObjectResponse
            ' The operation name locates the SOAP mapping for this method.
            Dim results() As Object = Me.Invoke("GetGradeValuesByGradeObject", New Object() {GetGradeValuesByGradeObjectRequest})
            ' Casts the reply to GetGradeValuesByGradeObjectResponse.
            Return CType(results(0),GetGradeValuesByGradeObjectResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByGradeObjectAsync(ByVal GetGradeValuesByGradeObjectRequest As GetGradeValuesByGradeObjectRequest)
            Me.GetGradeValuesByGradeObjectAsync(GetGradeValuesByGradeObjectRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetGradeValuesByGradeObject asynchronously.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByGradeObjectAsync(ByVal GetGradeValuesByGradeObjectRequest As GetGradeValuesByGradeObjectRequest, ByVal userState As Object)
            If (Me.GetGradeValuesByGradeObjectOperationCompleted Is Nothing) Then
                Me.GetGradeValuesByGradeObjectOperationCompleted = AddressOf Me.OnGetGradeValuesByGradeObjectOperationCompleted
            End If
            ' Completion is reported through GetGradeValuesByGradeObjectCompleted.
            Me.InvokeAsync("GetGradeValuesByGradeObject", New Object() {GetGradeValuesByGradeObjectRequest}, Me.GetGradeValuesByGradeObjectOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeValuesByGradeObject.
        ''' </summary>
        Private Sub OnGetGradeValuesByGradeObjectOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeValuesByGradeObjectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Arguments are forwarded as received from the base class.
                RaiseEvent GetGradeValuesByGradeObjectCompleted(Me, New GetGradeValuesByGradeObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeValuesByUser call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeV"& _ 
            "aluesByUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeValuesByUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeValuesByUserRequest As GetGradeValuesByUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeValuesByUserResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeValuesByUserResponse
            ' Blocks the calling thread for the round trip.
            Dim results() As Object = Me.Invoke("GetGradeValuesByUser", New Object() {GetGradeValuesByUserRequest})
            ' Casts the reply to GetGradeValuesByUserResponse.
            Return CType(results(0),GetGradeValuesByUserResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByUserAsync(ByVal GetGradeValuesByUserRequest As GetGradeValuesByUserRequest)
            Me.GetGradeValuesByUserAsync(GetGradeValuesByUserRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetGradeValuesByUser asynchronously.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByUserAsync(ByVal GetGradeValuesByUserRequest As GetGradeValuesByUserRequest, ByVal userState As Object)
            If (Me.GetGradeValuesByUserOperationCompleted Is Nothing) Then
                Me.GetGradeValuesByUserOperationCompleted = AddressOf Me.OnGetGradeValuesByUserOperationCompleted
            End If
            ' The call is tracked by userState until it completes or is cancelled.
            Me.InvokeAsync("GetGradeValuesByUser", New Object() {GetGradeValuesByUserRequest}, Me.GetGradeValuesByUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeValuesByUser.
        ''' </summary>
        Private Sub OnGetGradeValuesByUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeValuesByUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers must check Cancelled and Error before using the result.
                RaiseEvent GetGradeValuesByUserCompleted(Me, New GetGradeValuesByUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Blocking GetGradeValuesByOrgUnit call, the last operation; it shares the header handling
        ''' of all the others.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeV"& _ 
            "aluesByOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetGradeValuesByOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> ByVal GetGradeValuesByOrgUnitRequest As GetGradeValuesByOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeValuesByOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0")> GetGradeValuesByOrgUnitResponse
            ' The name string must match this method's name.
            Dim results() As Object = Me.Invoke("GetGradeValuesByOrgUnit", New Object() {GetGradeValuesByOrgUnitRequest})
            ' Casts the reply to GetGradeValuesByOrgUnitResponse.
            Return CType(results(0),GetGradeValuesByOrgUnitResponse)
        End Function
        
        ''' <summary>
        ''' Overload without userState.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByOrgUnitAsync(ByVal GetGradeValuesByOrgUnitRequest As GetGradeValuesByOrgUnitRequest)
            Me.GetGradeValuesByOrgUnitAsync(GetGradeValuesByOrgUnitRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts GetGradeValuesByOrgUnit asynchronously.
        ''' </summary>
        Public Overloads Sub GetGradeValuesByOrgUnitAsync(ByVal GetGradeValuesByOrgUnitRequest As GetGradeValuesByOrgUnitRequest, ByVal userState As Object)
            If (Me.GetGradeValuesByOrgUnitOperationCompleted Is Nothing) Then
                Me.GetGradeValuesByOrgUnitOperationCompleted = AddressOf Me.OnGetGradeValuesByOrgUnitOperationCompleted
            End If
            ' Completion runs OnGetGradeValuesByOrgUnitOperationCompleted on the captured context.
            Me.InvokeAsync("GetGradeValuesByOrgUnit", New Object() {GetGradeValuesByOrgUnitRequest}, Me.GetGradeValuesByOrgUnitOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion bridge for GetGradeValuesByOrgUnit.
        ''' </summary>
        Private Sub OnGetGradeValuesByOrgUnitOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeValuesByOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Arguments pass through unchanged.
                RaiseEvent GetGradeValuesByOrgUnitCompleted(Me, New GetGradeValuesByOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base CancelAsync and forwards to it unchanged. It targets the pending
        ''' asynchronous call whose userState matches the argument, so calls started with distinct
        ''' userState values can be cancelled one by one.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local: the host must be localhost, compared
        ''' ordinally without case, and the port 1024 or above. Examples: localhost on port 8080
        ''' gives True; localhost with no port gives False because Uri reports 80 for http; a
        ''' loopback IP address on port 8080 gives False because only the host name is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and the String.Empty instance return False before any parsing. This is how
            ' an unset endpoint passes through the constructor and the Url setter.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI; a relative or malformed value throws
            ' UriFormatException out of this method and so out of the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions must hold; a high port on another host, or localhost on a low port,
            ' falls through to False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
