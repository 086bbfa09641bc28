' Client-side SOAP plumbing for two services. RequestUpdate derives from SoapHttpClientProtocol
' and offers two operations, an update lookup and version notes, each as a blocking call and as an
' event-based async call. Blocking calls go through Invoke and cast the first element of the
' returned results array. Async calls go through InvokeAsync with a cached SendOrPostCallback that
' wraps the raw InvokeCompletedEventArgs in a typed args class and raises the matching public
' event. A private flag links the Url and UseDefaultCredentials setters. The remaining classes are
' XmlSerializer data shapes and typed completion args whose Result rethrows any stored error
' before casting.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace IxlaLio
    
    ''' <summary>
    ''' The binding attribute gives the SOAP binding name and the XML namespace used for every
    ''' request and response element of this proxy. DebuggerStepThrough makes the debugger step over
    ''' these members rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RequestUpdateSoap", [Namespace]:="http://updates.alvatra.com/")>  _
    Public Class RequestUpdate
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Delegate created lazily on the first CallRequestUpdateAsync call and then reused for
        ''' every later async call, so each call does not allocate a new delegate.
        ''' </summary>
        Private CallRequestUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same lazy, reused completion delegate as above, for the VersionNotes operation.
        ''' </summary>
        Private VersionNotesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials was set by a caller (True) or switched on
        ''' automatically by the constructor for a localhost endpoint (False). The Url setter only
        ''' undoes the automatic case, so a caller's explicit choice is never overwritten by a later
        ''' URL change.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings, then decides whether the current user's
        ''' Windows credentials are sent. They are sent when the endpoint is a localhost URL on port
        ''' 1024 or higher.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigns through the overloaded Url property, not the base one. The base URL is still
            ' unset here, so the setter's local-to-remote check sees no local old URL and leaves
            ' credentials alone.
            Me.Url = My.MySettings.Default.SyraTix_IxlaLio_RequestUpdate
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through this class's own UseDefaultCredentials setter, which marks the flag
                ' as explicit. The next line must run afterwards to reset the flag to False, so
                ' the automatic setting stays undoable. Swapping the two lines would leave the
                ' flag True.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local endpoint counts as explicit, so later Url changes never turn default
                ' credentials off on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Overloads hides the base Url so that every assignment made through this type passes the
        ''' credential check below before the URL is stored.
        ''' </summary>
        Public Overloads Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Reads MyBase.Url before the assignment further down, so it tests the old URL
                ' against the new value. Example: constructed on localhost port 8080 (credentials
                ' True, flag False), then set to a remote host. All three tests pass and default
                ' credentials are switched off. If a caller had set UseDefaultCredentials in
                ' between, the flag is True and nothing changes.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                ' Stored unconditionally. The credential adjustment above is a side effect only
                ' and never blocks the URL change.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Hides the base property so that any caller assignment is remembered as explicit in the
        ''' flag that the Url setter consults.
        ''' </summary>
        Public Overloads Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Set even when the value assigned equals the current one, so any assignment at
                ' all pins the credential choice.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised from the completion callback on the context that InvokeAsync captured, which is
        ''' usually the thread that started the call.
        ''' </summary>
        Public Event CallRequestUpdateCompleted As CallRequestUpdateCompletedEventHandler
        
        Public Event VersionNotesCompleted As VersionNotesCompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and the wrapped element names map this method to the service's
        ''' RequestUpdate operation. The result is read from the RequestUpdateResult element per the
        ''' return-value attribute. Literal use with wrapped parameters means the five arguments
        ''' become child elements of one RequestUpdate element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.alvatra.com/RequestUpdate", RequestElementName:="RequestUpdate", RequestNamespace:="http://updates.alvatra.com/", ResponseElementName:="RequestUpdateResponse", ResponseNamespace:="http://updates.alvatra.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallRequestUpdate(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String) As <System.Xml.Serialization.XmlElementAttribute("RequestUpdateResult")> UpdateInfo
            ' Invoke finds the SOAP metadata by this method name, so the string must match the
            ' method's own name, not the wire operation name. The argument array order must match
            ' the parameter order of the signature.
            Dim results() As Object = Me.Invoke("CallRequestUpdate", New Object() {ProductName, ProductVersion, OSVersion, Language, OtherInfo})
            ' Element 0 of the results holds the deserialized return value. An absent result
            ' element yields Nothing. SOAP faults and HTTP errors surface as exceptions from
            ' Invoke rather than as a return value.
            Return CType(results(0),UpdateInfo)
        End Function
        
        ''' <summary>
        ''' Convenience overload with no user state. The completion event then reports Nothing as
        ''' UserState, so concurrent calls cannot be told apart by state.
        ''' </summary>
        Public Overloads Sub CallRequestUpdateAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String)
            Me.CallRequestUpdateAsync(ProductName, ProductVersion, OSVersion, Language, OtherInfo, Nothing)
        End Sub
        
        Public Overloads Sub CallRequestUpdateAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String, ByVal userState As Object)
            ' Binds the completion delegate only once. Every later call shares it, and it stays
            ' attached for the object's lifetime.
            If (Me.CallRequestUpdateOperationCompleted Is Nothing) Then
                Me.CallRequestUpdateOperationCompleted = AddressOf Me.OnCallRequestUpdateOperationCompleted
            End If
            ' Returns immediately. The base class queues the request, and when it finishes it
            ' posts the stored callback with an InvokeCompletedEventArgs carrying results, error,
            ' cancellation and userState.
            Me.InvokeAsync("CallRequestUpdate", New Object() {ProductName, ProductVersion, OSVersion, Language, OtherInfo}, Me.CallRequestUpdateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the captured synchronization context after the async request ends, whether it
        ''' succeeded, failed or was cancelled.
        ''' </summary>
        Private Sub OnCallRequestUpdateOperationCompleted(ByVal arg As Object)
            ' CallRequestUpdateCompletedEvent is the hidden delegate field that Visual Basic
            ' creates for the event. Testing it skips the cast and the args allocation when nobody
            ' has subscribed.
            If (Not (Me.CallRequestUpdateCompletedEvent) Is Nothing) Then
                ' The base protocol always passes InvokeCompletedEventArgs to this callback, so
                ' the cast holds for every completion it delivers.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors are not thrown here. They travel inside the args and only surface when a
                ' handler reads Result.
                RaiseEvent CallRequestUpdateCompleted(Me, New CallRequestUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' No RequestElementName is given, so the wrapper element defaults to the method name,
        ''' VersionNotes. The response element defaults to VersionNotesResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.alvatra.com/VersionNotes", RequestNamespace:="http://updates.alvatra.com/", ResponseNamespace:="http://updates.alvatra.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionNotes(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String) As String
            ' Three arguments, in signature order. The string passed must match this method's name
            ' for Invoke to find the attribute above.
            Dim results() As Object = Me.Invoke("VersionNotes", New Object() {ProductName, ProductVersion, Language})
            ' Returns the notes text as sent, or Nothing when the response carries no result
            ' element.
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub VersionNotesAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String)
            ' Delegates to the stateful overload with Nothing, as in the update call above.
            Me.VersionNotesAsync(ProductName, ProductVersion, Language, Nothing)
        End Sub
        
        Public Overloads Sub VersionNotesAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String, ByVal userState As Object)
            ' Created once per proxy instance, the same pattern as the update operation's
            ' delegate.
            If (Me.VersionNotesOperationCompleted Is Nothing) Then
                Me.VersionNotesOperationCompleted = AddressOf Me.OnVersionNotesOperationCompleted
            End If
            ' The completion arrives on OnVersionNotesOperationCompleted via the cached delegate,
            ' with userState passed through unchanged.
            Me.InvokeAsync("VersionNotes", New Object() {ProductName, ProductVersion, Language}, Me.VersionNotesOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionNotesOperationCompleted(ByVal arg As Object)
            ' Skips wrapping the args when no handler is attached to VersionNotesCompleted.
            If (Not (Me.VersionNotesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the raw results array to the typed args. The cast to String is deferred
                ' until a handler reads Result.
                RaiseEvent VersionNotesCompleted(Me, New VersionNotesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method only to expose it on this type. It cancels the pending async
        ''' call started with the same userState object, so calls started with no state can only be
        ''' matched by passing Nothing.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing is caught here before the Uri constructor, which would throw on it. This
            ' matters because the constructor's first Url assignment passes the still-unset base
            ' URL through this check.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Throws UriFormatException for text that is not an absolute URI, so a malformed
            ' settings value fails during construction or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Uri fills in the scheme default when no port is written, so an http URL without a
            ' port reports 80 and is never treated as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    ''' <summary>
    ''' XmlSerializer shape of the update lookup result, bound to the service's XML namespace. Each
    ''' property maps to a child element of the same name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://updates.alvatra.com/")>  _
    Public Class UpdateInfo
        
        ''' <summary>
        ''' All four fields are plain strings with no validation. Any element missing from the
        ''' response leaves its field Nothing.
        ''' </summary>
        Private productField As String
        
        Private versionField As String
        
        Private downloadLinkField As String
        
        Private otherInfoField As String
        
        Public Property Product() As String
            Get
                Return Me.productField
            End Get
            Set
                Me.productField = value
            End Set
        End Property
        
        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Holds the text exactly as the service sent it. Nothing here checks that it is a
        ''' well-formed URI.
        ''' </summary>
        Public Property DownloadLink() As String
            Get
                Return Me.downloadLinkField
            End Get
            Set
                Me.downloadLinkField = value
            End Set
        End Property
        
        Public Property OtherInfo() As String
            Get
                Return Me.otherInfoField
            End Get
            Set
                Me.otherInfoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed args for CallRequestUpdateCompleted. They keep the raw results array and cast element
    ''' 0 only when Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CallRequestUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The array reference is stored as received from the base protocol. It may be empty or
        ''' Nothing when the call failed or was cancelled, which is why Result checks for errors
        ''' first.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend so only code in this assembly, here the proxy's completion callback, can build
        ''' these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateInfo
            Get
                ' Throws InvalidOperationException if the call was cancelled, or
                ' TargetInvocationException wrapping Error if it failed, so the results array is
                ' never indexed after a failure.
                Me.RaiseExceptionIfNecessary
                ' Safe to index only after the check above. A successful call always produces a
                ' results array with the return value at position 0.
                Return CType(Me.results(0),UpdateInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Typed args for VersionNotesCompleted. The pattern is the same as the update args, but Result
    ''' is the notes string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VersionNotesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows a stored failure or cancellation before the cast, so handlers should
                ' read Error or Cancelled first if they want to avoid exceptions.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace

Namespace RWWHostService
    
    ''' <summary>
    ''' XmlSerializer data shape in the second service's namespace. It carries a result string,
    ''' encryption settings, response and feedback lists, device add/update/remove lists and a
    ''' capacity number.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class WebPadData
        
        ''' <summary>
        ''' Strings and arrays default to Nothing and the numeric and Boolean fields to 0 and False
        ''' when the matching element is absent from the XML.
        ''' </summary>
        Private resultField As String
        
        Private encryptedField As Boolean
        
        ''' <summary>
        ''' Stored as received. Nothing here interprets it or relates it to the Encrypted flag.
        ''' </summary>
        Private encryptionIndexField As Integer
        
        ''' <summary>
        ''' Arrays are replaced whole by the setter, not copied. Callers share the instance they
        ''' assign or read.
        ''' </summary>
        Private responsesField() As ResponseStruct
        
        Private feedbackField() As ResponseStruct
        
        Private newDevicesField() As DeviceData
        
        Private updateDevicesField() As DeviceData
        
        Private removedDevicesField() As String
        
        Private webBasedCapacityField As Integer
        
        Public Property Result() As String
            Get
                Return Me.resultField
            End Get
            Set
                Me.resultField = value
            End Set
        End Property
        
        Public Property Encrypted() As Boolean
            Get
                Return Me.encryptedField
            End Get
            Set
                Me.encryptedField = value
            End Set
        End Property
        
        Public Property EncryptionIndex() As Integer
            Get
                Return Me.encryptionIndexField
            End Get
            Set
                Me.encryptionIndexField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable False makes the serializer write no nil markers for array items. Items are
        ''' expected to be present objects rather than nil entries.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Responses() As ResponseStruct()
            Get
                Return Me.responsesField
            End Get
            Set
                Me.responsesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Feedback() As ResponseStruct()
            Get
                Return Me.feedbackField
            End Get
            Set
                Me.feedbackField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same item rule as Responses. Each DeviceData item carries an ID and an opaque data
        ''' string.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property NewDevices() As DeviceData()
            Get
                Return Me.newDevicesField
            End Get
            Set
                Me.newDevicesField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property UpdateDevices() As DeviceData()
            Get
                Return Me.updateDevicesField
            End Get
            Set
                Me.updateDevicesField = value
            End Set
        End Property
        
        ''' <summary>
        ''' No XmlArrayItem attribute here, so the string items use the serializer's default element
        ''' naming and nullability.
        ''' </summary>
        Public Property RemovedDevices() As String()
            Get
                Return Me.removedDevicesField
            End Get
            Set
                Me.removedDevicesField = value
            End Set
        End Property
        
        Public Property WebBasedCapacity() As Integer
            Get
                Return Me.webBasedCapacityField
            End Get
            Set
                Me.webBasedCapacityField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry of the Responses or Feedback list, holding a device ID, a response string and an
    ''' integer time value. The time value's unit is not defined here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class ResponseStruct
        
        ''' <summary>
        ''' Plain serializable fields. Missing elements leave the strings Nothing and Time 0.
        ''' </summary>
        Private deviceIDField As String
        
        Private responseField As String
        
        Private timeField As Integer
        
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        Public Property Response() As String
            Get
                Return Me.responseField
            End Get
            Set
                Me.responseField = value
            End Set
        End Property
        
        Public Property Time() As Integer
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Serializable record pairing a device ID with first and last name. Nothing in this file's
    ''' members refers to it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class PartStruc
        
        ''' <summary>
        ''' All three fields are strings taken verbatim from XML, with no trimming or validation.
        ''' </summary>
        Private deviceIDField As String
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shape of the result returned by ConnectSession and GenerateSession, per the args classes
    ''' below: a failure string plus session identifiers, flags and a URL.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class SessionStruct
        
        ''' <summary>
        ''' Failure and the session fields are independent strings. Callers decide success by
        ''' inspecting them, since nothing here enforces that only one is set.
        ''' </summary>
        Private failureField As String
        
        Private sessionIDField As String
        
        Private sessionTicketField As String
        
        ''' <summary>
        ''' A 64-bit Long, so the matching XML value must fit that range or deserialization fails.
        ''' </summary>
        Private sessionFlagsField As Long
        
        Private uRLField As String
        
        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property
        
        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property
        
        Public Property SessionTicket() As String
            Get
                Return Me.sessionTicketField
            End Get
            Set
                Me.sessionTicketField = value
            End Set
        End Property
        
        Public Property SessionFlags() As Long
            Get
                Return Me.sessionFlagsField
            End Get
            Set
                Me.sessionFlagsField = value
            End Set
        End Property
        
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set
                Me.uRLField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shape of the Login result: name fields, several Boolean options, ticket and session strings,
    ''' and three separate failure strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class LoginInfo
        
        Private firstNameField As String
        
        Private lastNameField As String
        
        ''' <summary>
        ''' The Boolean fields default to False when their elements are absent, which is
        ''' indistinguishable from an explicit False.
        ''' </summary>
        Private labEnabledField As Boolean
        
        Private allowOveragesField As Boolean
        
        Private onlyBasicModeField As Boolean
        
        Private userTicketField As String
        
        Private sessionIDField As String
        
        Private eventAccountField As Boolean
        
        ''' <summary>
        ''' Failure, Failure2 and FailureDetail are separate elements, and each is Nothing when the
        ''' service omits it.
        ''' </summary>
        Private failureField As String
        
        Private failure2Field As String
        
        Private failureDetailField As String
        
        Public Property FirstName() As String
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        Public Property LabEnabled() As Boolean
            Get
                Return Me.labEnabledField
            End Get
            Set
                Me.labEnabledField = value
            End Set
        End Property
        
        Public Property AllowOverages() As Boolean
            Get
                Return Me.allowOveragesField
            End Get
            Set
                Me.allowOveragesField = value
            End Set
        End Property
        
        Public Property OnlyBasicMode() As Boolean
            Get
                Return Me.onlyBasicModeField
            End Get
            Set
                Me.onlyBasicModeField = value
            End Set
        End Property
        
        Public Property UserTicket() As String
            Get
                Return Me.userTicketField
            End Get
            Set
                Me.userTicketField = value
            End Set
        End Property
        
        Public Property SessionID() As String
            Get
                Return Me.sessionIDField
            End Get
            Set
                Me.sessionIDField = value
            End Set
        End Property
        
        Public Property EventAccount() As Boolean
            Get
                Return Me.eventAccountField
            End Get
            Set
                Me.eventAccountField = value
            End Set
        End Property
        
        Public Property Failure() As String
            Get
                Return Me.failureField
            End Get
            Set
                Me.failureField = value
            End Set
        End Property
        
        Public Property Failure2() As String
            Get
                Return Me.failure2Field
            End Get
            Set
                Me.failure2Field = value
            End Set
        End Property
        
        Public Property FailureDetail() As String
            Get
                Return Me.failureDetailField
            End Get
            Set
                Me.failureDetailField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Device entry used in the NewDevices and UpdateDevices lists: an ID and a data string that is
    ''' carried opaquely and never decoded here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Class DeviceData
        
        Private deviceIDField As String
        
        ''' <summary>
        ''' Kept as text exactly as serialized. Any decoding happens elsewhere.
        ''' </summary>
        Private encryptedDataField As String
        
        Public Property DeviceID() As String
            Get
                Return Me.deviceIDField
            End Get
            Set
                Me.deviceIDField = value
            End Set
        End Property
        
        Public Property EncryptedData() As String
            Get
                Return Me.encryptedDataField
            End Get
            Set
                Me.encryptedDataField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Typed completion args for a RejectDevice call, holding the raw results and exposing the
    ''' string result after the error check.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RejectDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Friend constructor, so only code in this assembly can create these args from the raw
        ''' async completion values.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws on a stored error or cancellation before the results are touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for AcceptDevice, with a string result. Same deferred-cast pattern as the
    ''' other args classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AcceptDeviceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' The error and cancellation check must precede the cast, because failed calls may
                ' carry no usable results.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for GetData, whose result is a WebPadData instance deserialized by the base
    ''' protocol.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As WebPadData
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the same object held in the results array, not a copy, so changes made
                ' by one handler are seen by other readers.
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for EndSession, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows the stored failure wrapped in TargetInvocationException, whose
                ' InnerException holds the original error.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ResetSession, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ResetSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for Login, with the LoginInfo result described above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As LoginInfo
            Get
                ' A successful transport does not mean a successful login. The returned LoginInfo
                ' may still carry failure strings.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),LoginInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ConnectSession, returning a SessionStruct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ConnectSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for GenerateSession, which also return a SessionStruct.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GenerateSessionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SessionStruct
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SessionStruct)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ShowMessage, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ShowClosed, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowClosedCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for ShowResults, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ShowResultsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for SetQuestionData, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetQuestionDataCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for StartPolling, with a string result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StartPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion args for EndPolling, which return a WebPadData like GetData.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EndPollingCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As WebPadData
            Get
                ' Reading Result after a cancelled call throws InvalidOperationException, so check
                ' Cancelled first when cancellation is expected.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),WebPadData)
            End Get
        End Property
    End Class
End Namespace
