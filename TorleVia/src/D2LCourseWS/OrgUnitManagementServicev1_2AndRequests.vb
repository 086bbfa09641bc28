' Wraps a remote SOAP org-unit management endpoint for four course-offering operations: linking to
' a navbar, linking to a homepage, setting colors, and configuring appearance in one request. Each
' operation has a blocking call that goes through Invoke and casts the first result to its
' response type, and an async pair that goes through InvokeAsync and then raises a typed Completed
' event from a private callback. RequestHeader is attached to every outgoing call, and
' ResponseHeader is overwritten from every reply, so both are state shared by all calls on one
' instance. The endpoint URL comes from application settings, and the shadowed Url and
' UseDefaultCredentials properties track whether credentials were chosen explicitly. The remaining
' classes are the XML-serializable header, status, error, identifier, color and request shapes
' these calls carry.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    ''' <summary>
    ''' Client over SoapHttpClientProtocol bound to one WSDL binding; the XmlInclude attributes
    ''' register ResponseBase, BaseErrorInfo and SoapHeaderBase so the serializer can read and write
    ''' their derived types as xsi:type elements in headers and bodies.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="OrgUnitManagementService-v1_2", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase))>  _
    Public Class OrgUnitManagementServicev1_2
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Sent as an inbound SOAP header on all four operations, because each method names
        ''' "RequestHeader" in a SoapHeaderAttribute; set it before calling, since one value is
        ''' reused for every later call on this instance.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo
        
        ''' <summary>
        ''' Filled in by the framework from the reply's header after each call, because of the Out
        ''' direction on each method; it holds the header of whichever call completed most recently.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo
        
        ''' <summary>
        ''' Completion callbacks for the async calls; each stays Nothing until its first ...Async
        ''' call creates it, and is then reused for every later call.
        ''' </summary>
        Private LinkCourseOfferingToNavbarOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LinkCourseOfferingToHomepageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCourseOfferingColorsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConfigureCourseOfferingAppearanceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller has set UseDefaultCredentials, or when the instance was built against
        ''' a non-local URL; the Url setter reads it to decide whether it may switch default
        ''' credentials off by itself.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LCourseWS_OrgUnitManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which marks the flag true, so
                ' the next line must come after it to reset the flag to false; swapping them would
                ' leave the credentials marked as explicit.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote endpoint the credentials are treated as already decided, so later
                ' Url changes never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' The property name must stay "RequestHeader" because the SoapHeaderAttribute on each
        ''' method finds the header member by that string.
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
        ''' Likewise bound by name to the "ResponseHeader" attribute argument; renaming it breaks
        ''' header binding on every call.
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
        ''' Shadows the base Url so that moving from a local endpoint to a remote one can clear
        ''' default credentials the constructor turned on by itself.
        ''' </summary>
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
                ' Stored after the check, because the check has to read the old MyBase.Url; a
                ' malformed value makes the Uri constructor throw before this line runs, so the
                ' old URL is kept.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only so that any assignment, even one that keeps the same
        ''' value, records the choice as explicit.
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
        ''' The four Completed events are raised only from their matching On...OperationCompleted
        ''' callbacks, after InvokeAsync has finished.
        ''' </summary>
        Public Event LinkCourseOfferingToNavbarCompleted As LinkCourseOfferingToNavbarCompletedEventHandler
        
        Public Event LinkCourseOfferingToHomepageCompleted As LinkCourseOfferingToHomepageCompletedEventHandler
        
        Public Event SetCourseOfferingColorsCompleted As SetCourseOfferingColorsCompletedEventHandler
        
        Public Event ConfigureCourseOfferingAppearanceCompleted As ConfigureCourseOfferingAppearanceCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/LinkCo"& _ 
            "urseOfferingToNavbar", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function LinkCourseOfferingToNavbar(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> ByVal LinkCourseOfferingToNavbarRequest As LinkCourseOfferingToNavbarRequest) As <System.Xml.Serialization.XmlElementAttribute("LinkCourseOfferingToNavbarResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> LinkCourseOfferingToNavbarResponse
            ' Invoke looks up the method by name, and the name must equal this method's own name.
            ' With bare parameter style the request object is the whole body element; a SOAP fault
            ' comes back from Invoke as a SoapException and not as a response.
            Dim results() As Object = Me.Invoke("LinkCourseOfferingToNavbar", New Object() {LinkCourseOfferingToNavbarRequest})
            ' The single body element of the reply is results(0), and CType fails if it was not
            ' read as this response type.
            Return CType(results(0),LinkCourseOfferingToNavbarResponse)
        End Function
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as the user state, so such a call cannot be
        ''' told apart from another in CancelAsync or in the event args.
        ''' </summary>
        Public Overloads Sub LinkCourseOfferingToNavbarAsync(ByVal LinkCourseOfferingToNavbarRequest As LinkCourseOfferingToNavbarRequest)
            Me.LinkCourseOfferingToNavbarAsync(LinkCourseOfferingToNavbarRequest, Nothing)
        End Sub
        
        Public Overloads Sub LinkCourseOfferingToNavbarAsync(ByVal LinkCourseOfferingToNavbarRequest As LinkCourseOfferingToNavbarRequest, ByVal userState As Object)
            ' The delegate is created only once per instance and then reused for every later async
            ' call of this operation.
            If (Me.LinkCourseOfferingToNavbarOperationCompleted Is Nothing) Then
                Me.LinkCourseOfferingToNavbarOperationCompleted = AddressOf Me.OnLinkCourseOfferingToNavbarOperationCompleted
            End If
            ' Returns at once; when the call ends, InvokeAsync invokes the callback with
            ' InvokeCompletedEventArgs carrying results, error, cancel flag and userState.
            Me.InvokeAsync("LinkCourseOfferingToNavbar", New Object() {LinkCourseOfferingToNavbarRequest}, Me.LinkCourseOfferingToNavbarOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when an async navbar call finishes, and maps the framework's generic completion
        ''' args onto the operation's typed event.
        ''' </summary>
        Private Sub OnLinkCourseOfferingToNavbarOperationCompleted(ByVal arg As Object)
            ' Tests the hidden backing field of the event; with no handler attached the outcome,
            ' including any error, is dropped without notice.
            If (Not (Me.LinkCourseOfferingToNavbarCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed through unchanged, so a
                ' handler must check Error and Cancelled before reading a result.
                RaiseEvent LinkCourseOfferingToNavbarCompleted(Me, New LinkCourseOfferingToNavbarCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same blocking pattern as the navbar call, for the homepage link; the order of the
        ''' attributes has no effect on the binding.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/LinkCo"& _ 
            "urseOfferingToHomepage", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function LinkCourseOfferingToHomepage(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> ByVal LinkCourseOfferingToHomepageRequest As LinkCourseOfferingToHomepageRequest) As <System.Xml.Serialization.XmlElementAttribute("LinkCourseOfferingToHomepageResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> LinkCourseOfferingToHomepageResponse
            ' The string must match the method name, as Invoke resolves the method's SOAP metadata
            ' from it.
            Dim results() As Object = Me.Invoke("LinkCourseOfferingToHomepage", New Object() {LinkCourseOfferingToHomepageRequest})
            Return CType(results(0),LinkCourseOfferingToHomepageResponse)
        End Function
        
        Public Overloads Sub LinkCourseOfferingToHomepageAsync(ByVal LinkCourseOfferingToHomepageRequest As LinkCourseOfferingToHomepageRequest)
            Me.LinkCourseOfferingToHomepageAsync(LinkCourseOfferingToHomepageRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates and caches the homepage callback, then starts the call with the caller's
        ''' userState.
        ''' </summary>
        Public Overloads Sub LinkCourseOfferingToHomepageAsync(ByVal LinkCourseOfferingToHomepageRequest As LinkCourseOfferingToHomepageRequest, ByVal userState As Object)
            If (Me.LinkCourseOfferingToHomepageOperationCompleted Is Nothing) Then
                Me.LinkCourseOfferingToHomepageOperationCompleted = AddressOf Me.OnLinkCourseOfferingToHomepageOperationCompleted
            End If
            Me.InvokeAsync("LinkCourseOfferingToHomepage", New Object() {LinkCourseOfferingToHomepageRequest}, Me.LinkCourseOfferingToHomepageOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LinkCourseOfferingToHomepageCompleted only when a handler is attached, with the
        ''' same pass-through of completion fields.
        ''' </summary>
        Private Sub OnLinkCourseOfferingToHomepageOperationCompleted(ByVal arg As Object)
            If (Not (Me.LinkCourseOfferingToHomepageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LinkCourseOfferingToHomepageCompleted(Me, New LinkCourseOfferingToHomepageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends a SetCourseOfferingColorsRequest, an org unit id plus a ColorSettingsInfo, with
        ''' the same headers as the other operations.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/SetCour"& _ 
            "seOfferingColors", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function SetCourseOfferingColors(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> ByVal SetCourseOfferingColorsRequest As SetCourseOfferingColorsRequest) As <System.Xml.Serialization.XmlElementAttribute("SetCourseOfferingColorsResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> SetCourseOfferingColorsResponse
            ' The reply body is cast to SetCourseOfferingColorsResponse exactly as in the other
            ' blocking calls.
            Dim results() As Object = Me.Invoke("SetCourseOfferingColors", New Object() {SetCourseOfferingColorsRequest})
            Return CType(results(0),SetCourseOfferingColorsResponse)
        End Function
        
        Public Overloads Sub SetCourseOfferingColorsAsync(ByVal SetCourseOfferingColorsRequest As SetCourseOfferingColorsRequest)
            Me.SetCourseOfferingColorsAsync(SetCourseOfferingColorsRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-callback and InvokeAsync sequence, keyed to the SetCourseOfferingColors
        ''' operation name.
        ''' </summary>
        Public Overloads Sub SetCourseOfferingColorsAsync(ByVal SetCourseOfferingColorsRequest As SetCourseOfferingColorsRequest, ByVal userState As Object)
            If (Me.SetCourseOfferingColorsOperationCompleted Is Nothing) Then
                Me.SetCourseOfferingColorsOperationCompleted = AddressOf Me.OnSetCourseOfferingColorsOperationCompleted
            End If
            Me.InvokeAsync("SetCourseOfferingColors", New Object() {SetCourseOfferingColorsRequest}, Me.SetCourseOfferingColorsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Converts the completion args to SetCourseOfferingColorsCompletedEventArgs when someone
        ''' listens.
        ''' </summary>
        Private Sub OnSetCourseOfferingColorsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCourseOfferingColorsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetCourseOfferingColorsCompleted(Me, New SetCourseOfferingColorsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends one request carrying the org unit, navbar id, homepage id and colors, which
        ''' together cover the other three operations in a single round trip.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1/Confi"& _ 
            "gureCourseOfferingAppearance", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function ConfigureCourseOfferingAppearance(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> ByVal ConfigureCourseOfferingAppearanceRequest As ConfigureCourseOfferingAppearanceRequest) As <System.Xml.Serialization.XmlElementAttribute("ConfigureCourseOfferingAppearanceResponse", [Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")> ConfigureCourseOfferingAppearanceResponse
            ' Blocking form; a fault or transport failure throws here instead of giving back a
            ' response.
            Dim results() As Object = Me.Invoke("ConfigureCourseOfferingAppearance", New Object() {ConfigureCourseOfferingAppearanceRequest})
            Return CType(results(0),ConfigureCourseOfferingAppearanceResponse)
        End Function
        
        Public Overloads Sub ConfigureCourseOfferingAppearanceAsync(ByVal ConfigureCourseOfferingAppearanceRequest As ConfigureCourseOfferingAppearanceRequest)
            Me.ConfigureCourseOfferingAppearanceAsync(ConfigureCourseOfferingAppearanceRequest, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the combined appearance call asynchronously, creating its callback on first use.
        ''' </summary>
        Public Overloads Sub ConfigureCourseOfferingAppearanceAsync(ByVal ConfigureCourseOfferingAppearanceRequest As ConfigureCourseOfferingAppearanceRequest, ByVal userState As Object)
            If (Me.ConfigureCourseOfferingAppearanceOperationCompleted Is Nothing) Then
                Me.ConfigureCourseOfferingAppearanceOperationCompleted = AddressOf Me.OnConfigureCourseOfferingAppearanceOperationCompleted
            End If
            Me.InvokeAsync("ConfigureCourseOfferingAppearance", New Object() {ConfigureCourseOfferingAppearanceRequest}, Me.ConfigureCourseOfferingAppearanceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the combined call's outcome to ConfigureCourseOfferingAppearanceCompleted
        ''' subscribers.
        ''' </summary>
        Private Sub OnConfigureCourseOfferingAppearanceOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConfigureCourseOfferingAppearanceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConfigureCourseOfferingAppearanceCompleted(Me, New ConfigureCourseOfferingAppearanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call started with this same userState object; a cancelled call
        ''' still reaches its Completed event with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL, or the empty-string reference, counts as not local, which lets the
            ' Url setter run this check when no URL has been set yet.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which passes up to the constructor or to the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' Reply header read into ResponseHeader after each call; its root element name and common
    ''' namespace must match what the service writes, or it will not be bound.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlRootAttribute("ResponseHeader", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=false)>  _
    Public Class ResponseHeaderInfo
        Inherits SoapHeaderBase
        
        ''' <summary>
        ''' Outcome of the operation as reported by the service, with a code and any system errors.
        ''' </summary>
        Private statusField As StatusInfo
        
        ''' <summary>
        ''' Name of the operation the service says it ran, as reported in the reply.
        ''' </summary>
        Private operationNameField As String
        
        Public Property Status() As StatusInfo
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property OperationName() As String
            Get
                Return Me.operationNameField
            End Get
            Set
                Me.operationNameField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Class StatusInfo
        
        Private codeField As StatusCode
        
        ''' <summary>
        ''' Array of error entries from the reply; check it for Nothing before looping over it.
        ''' </summary>
        Private systemErrorsField() As SystemErrorInfo
        
        Public Property Code() As StatusCode
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        Public Property SystemErrors() As SystemErrorInfo()
            Get
                Return Me.systemErrorsField
            End Get
            Set
                Me.systemErrorsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Concrete error entry for system failures, adding an error type to the shared severity,
    ''' message and description.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Class SystemErrorInfo
        Inherits BaseErrorInfo
        
        Private errorTypeField As SystemErrorTypeInfo
        
        Public Property ErrorType() As SystemErrorTypeInfo
            Get
                Return Me.errorTypeField
            End Get
            Set
                Me.errorTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract base of the error entries; its XmlInclude list is what lets the serializer produce
    ''' SystemErrorInfo or BusinessErrorInfo from an xsi:type attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SystemErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BusinessErrorInfo))>  _
    Public MustInherit Class BaseErrorInfo
        
        ''' <summary>
        ''' Severity the service assigned to the error.
        ''' </summary>
        Private severityField As ErrorSeverity
        
        ''' <summary>
        ''' Error message text as sent by the service.
        ''' </summary>
        Private messageField As String
        
        ''' <summary>
        ''' Longer error description as sent by the service.
        ''' </summary>
        Private descriptionField As String
        
        Public Property Severity() As ErrorSeverity
            Get
                Return Me.severityField
            End Get
            Set
                Me.severityField = value
            End Set
        End Property
        
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Public Class ConfigureCourseOfferingAppearanceRequest
        
        ''' <summary>
        ''' Org unit whose appearance is being configured.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private navbarIdField As Identifier
        
        Private homepageIdField As Identifier
        
        ''' <summary>
        ''' Colors to apply, in the orgunits-v1_2 schema namespace, not the WSDL one.
        ''' </summary>
        Private colorsField As ColorSettingsInfo
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property NavbarId() As Identifier
            Get
                Return Me.navbarIdField
            End Get
            Set
                Me.navbarIdField = value
            End Set
        End Property
        
        Public Property HomepageId() As Identifier
            Get
                Return Me.homepageIdField
            End Get
            Set
                Me.homepageIdField = value
            End Set
        End Property
        
        Public Property Colors() As ColorSettingsInfo
            Get
                Return Me.colorsField
            End Get
            Set
                Me.colorsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identifier pair used for org units, navbars, homepages and custom org unit types; both parts
    ''' are plain strings with no checks made here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Class Identifier
        
        ''' <summary>
        ''' The identifier value, kept as a string whatever its kind.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' The Source part of the identifier, sent next to Id without any interpretation here.
        ''' </summary>
        Private sourceField As String
        
        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property
        
        Public Property Source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_2")>  _
    Public Class ColorSettingsInfo
        
        Private darkColorField As String
        
        Private lightColorField As String
        
        Private softColorField As String
        
        Public Property DarkColor() As String
            Get
                Return Me.darkColorField
            End Get
            Set
                Me.darkColorField = value
            End Set
        End Property
        
        Public Property LightColor() As String
            Get
                Return Me.lightColorField
            End Get
            Set
                Me.lightColorField = value
            End Set
        End Property
        
        Public Property SoftColor() As String
            Get
                Return Me.softColorField
            End Get
            Set
                Me.softColorField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Public Class SetCourseOfferingColorsRequest
        
        Private orgUnitIdField As Identifier
        
        Private colorSettingsInfoField As ColorSettingsInfo
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property ColorSettingsInfo() As ColorSettingsInfo
            Get
                Return Me.colorSettingsInfoField
            End Get
            Set
                Me.colorSettingsInfoField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Public Class LinkCourseOfferingToHomepageRequest
        
        Private orgUnitIdField As Identifier
        
        Private homepageIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property HomepageId() As Identifier
            Get
                Return Me.homepageIdField
            End Get
            Set
                Me.homepageIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Public Class LinkCourseOfferingToNavbarRequest
        
        Private orgUnitIdField As Identifier
        
        Private navbarIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property NavbarId() As Identifier
            Get
                Return Me.navbarIdField
            End Get
            Set
                Me.navbarIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_1")>  _
    Public Class GetChildOrgUnitsRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildCustomOrgUnitsByTypeRequest
        
        Private orgUnitIdField As Identifier
        
        Private customOrgUnitTypeIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property CustomOrgUnitTypeId() As Identifier
            Get
                Return Me.customOrgUnitTypeIdField
            End Get
            Set
                Me.customOrgUnitTypeIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildCustomOrgUnitsRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildSemestersRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildDepartmentsRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildCourseTemplatesRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetChildCourseOfferingsRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
End Namespace
