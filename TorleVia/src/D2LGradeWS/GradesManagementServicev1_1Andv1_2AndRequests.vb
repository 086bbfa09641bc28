' Client-side SOAP proxies for a grades management web service, plus the XML-serializable message
' types they send and receive. Each synchronous call sends the caller's RequestHeader as a SOAP
' header and posts the request object as the bare literal body. It then stores the reply's header
' in ResponseHeader and casts the first result to the typed response. Async variants go through
' InvokeAsync and a lazily created callback that raises a per-operation Completed event. Both
' proxies read their endpoint from one settings key and share one rule: default credentials are
' turned on implicitly for a local endpoint and switched off again when Url moves to a non-local
' one.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LGradeWS

    ''' <summary>
    ''' Proxy for the v1_1 binding, with a single operation that fetches final grade values for a
    ''' user. The XmlInclude list registers base and header types with the serializer so derived
    ''' types inside messages can be read and written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo)), _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradesManagementService-v1_1", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1")> _
    Public Class GradesManagementServicev1_1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Backing store for the header sent with each call; the SoapHeader attribute finds it
        ''' through the RequestHeader member name, so renaming that property breaks header
        ''' serialization.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo

        ''' <summary>
        ''' Filled in after each call because its SoapHeader attribute is Out-only; as one field, it
        ''' holds only the latest reply's header, so concurrent calls on one instance overwrite each
        ''' other's value.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo

        ''' <summary>
        ''' Completion delegate shared by every async call of this operation, created on the first
        ''' async call and reused afterwards.
        ''' </summary>
        Private GetFinalGradeValuesByUserOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only when default credentials were switched on implicitly for a local endpoint;
        ''' while False, the Url setter may switch them off again.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Reads the endpoint from application settings. For a local endpoint it turns default
        ''' credentials on but marks that choice as implicit. For any other endpoint it marks the
        ''' setting as explicit, so later Url changes leave credentials alone.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LGradeWS_GradesManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = True) Then
                Me.UseDefaultCredentials = True
                ' Must follow the line above: the shadowed UseDefaultCredentials setter has just
                ' set the flag to True, and resetting it here is what lets a later move to a
                ' remote Url undo the choice.
                Me.useDefaultCredentialsSetExplicitly = False
            Else
                ' After construction nothing sets the flag back to False, so for an instance that
                ' starts non-local, the Url setter never changes credentials.
                Me.useDefaultCredentialsSetExplicitly = True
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

        ''' <summary>
        ''' Shadows the base Url so that credentials follow endpoint changes. Example: built against
        ''' localhost port 8080, the instance has UseDefaultCredentials True with the flag False.
        ''' Setting Url to a remote host then sets base UseDefaultCredentials to False, while
        ''' setting it to localhost port 9000 keeps it True.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old endpoint is local, the credentials were
                ' not chosen by the caller, and the new endpoint is not local.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = True) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = False)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = False)) Then
                    ' Writes the base property directly rather than through the shadowed one, so
                    ' the flag stays False and the choice still counts as implicit.
                    MyBase.UseDefaultCredentials = False
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment through this property, even of the current value, marks the choice as
        ''' explicit and stops the Url setter from overriding it later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = True
            End Set
        End Property

        ''' <summary>
        ''' Raised when a GetFinalGradeValuesByUserAsync call finishes, fails or is cancelled, with
        ''' the error, cancel flag and user state carried in its args.
        ''' </summary>
        Public Event GetFinalGradeValuesByUserCompleted As GetFinalGradeValuesByUserCompletedEventHandler

        ''' <summary>
        ''' Sends RequestHeader and receives ResponseHeader. Literal use with Bare parameters makes
        ''' the request object itself the SOAP body element, qualified by the namespace on the
        ''' parameter. The reply is expected under the element named in the return attribute.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"), _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetFinalGradeValuesByUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetFinalGradeValuesByUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_1")> ByVal GetFinalGradeValuesByUserRequest As GetFinalGradeValuesByUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetFinalGradeValuesByUserResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_1")> GetFinalGradeValuesByUserResponse
            ' Invoke finds this method's SOAP attributes by the name passed, serializes the
            ' request, posts it and throws a SoapException when the service returns a fault; the
            ' single response element comes back as the first array entry.
            Dim results() As Object = Me.Invoke("GetFinalGradeValuesByUser", New Object() {GetFinalGradeValuesByUserRequest})
            ' The cast assumes the reply element matched the declared return type; any other
            ' object would raise InvalidCastException here.
            Return CType(results(0), GetFinalGradeValuesByUserResponse)
        End Function

        ''' <summary>
        ''' Uses Nothing as user state. The framework needs a distinct state object for each
        ''' simultaneous call, so a second call started before the first completes must use the
        ''' two-argument overload.
        ''' </summary>
        Public Overloads Sub GetFinalGradeValuesByUserAsync(ByVal GetFinalGradeValuesByUserRequest As GetFinalGradeValuesByUserRequest)
            Me.GetFinalGradeValuesByUserAsync(GetFinalGradeValuesByUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' userState identifies this call in the Completed event args and is the key CancelAsync
        ''' uses to find it.
        ''' </summary>
        Public Overloads Sub GetFinalGradeValuesByUserAsync(ByVal GetFinalGradeValuesByUserRequest As GetFinalGradeValuesByUserRequest, ByVal userState As Object)
            If (Me.GetFinalGradeValuesByUserOperationCompleted Is Nothing) Then
                Me.GetFinalGradeValuesByUserOperationCompleted = AddressOf Me.OnGetFinalGradeValuesByUserOperationCompleted
            End If
            ' Returns at once; the request is sent in the background, and the cached callback
            ' later receives InvokeCompletedEventArgs.
            Me.InvokeAsync("GetFinalGradeValuesByUser", New Object() {GetFinalGradeValuesByUserRequest}, Me.GetFinalGradeValuesByUserOperationCompleted, userState)
        End Sub

        Private Sub OnGetFinalGradeValuesByUserOperationCompleted(ByVal arg As Object)
            ' GetFinalGradeValuesByUserCompletedEvent is the hidden backing field that VB declares
            ' for the event. It is Nothing when no handler is attached, and then the outcome is
            ' dropped without building event args.
            If (Not (Me.GetFinalGradeValuesByUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw Results array with the error, cancel flag and user state; turning
                ' Results into a typed value is left to the event args class.
                RaiseEvent GetFinalGradeValuesByUserCompleted(Me, New GetFinalGradeValuesByUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Forwards to the base, which cancels the pending async call started with the same
        ''' userState; that call's Completed event then reports it as cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing and empty input return False before any parsing.
            If ((url Is Nothing) _
                        OrElse (url Is String.Empty)) Then
                Return False
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException,
            ' which escapes from the proxy constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024) _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return True
            End If
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Proxy for the v1_2 binding, with three operations returning grade symbols: final symbols for
    ''' a user, symbols for a user within an org unit, and symbols for a grade object. It reads the
    ''' same settings key as the v1_1 proxy, so both target one endpoint unless Url is changed on
    ''' one of them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo)), _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradesManagementService-v1_2", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1")> _
    Public Class GradesManagementServicev1_2
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' One header object serves all three operations, each of which names RequestHeader in its
        ''' SoapHeader attributes.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo

        ''' <summary>
        ''' Every operation here writes the reply header into this field, so read it right after the
        ''' call of interest, before another call replaces it.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo

        ''' <summary>
        ''' Completion delegates, one per operation, each created on that operation's first async
        ''' call so the three callbacks stay separate.
        ''' </summary>
        Private GetFinalGradeSymbolsByUserOperationCompleted As System.Threading.SendOrPostCallback

        Private GetGradeSymbolsByUserOrgUnitOperationCompleted As System.Threading.SendOrPostCallback

        Private GetGradeSymbolsByGradeObjectOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' Same meaning as the flag on the v1_1 proxy, but kept per instance, so changing Url on
        ''' one proxy never touches credentials on the other.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Follows the same construction rule as the v1_1 proxy: local endpoints get default
        ''' credentials switched on implicitly, and any other endpoint is marked explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_D2LGradeWS_GradesManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = True) Then
                Me.UseDefaultCredentials = True
                ' Undoes the True that the UseDefaultCredentials setter on the line above has just
                ' stored.
                Me.useDefaultCredentialsSetExplicitly = False
            Else
                Me.useDefaultCredentialsSetExplicitly = True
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

        ''' <summary>
        ''' Example: with the flag False and base Url at localhost port 5000, setting Url to a
        ''' remote host turns default credentials off. Setting it to localhost port 6000 changes
        ''' nothing, since the new value is still local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Checks the old base value before it is overwritten below; swapping the order
                ' would compare the new endpoint with itself.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = True) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = False)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = False)) Then
                    MyBase.UseDefaultCredentials = False
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' After construction this is the only place that changes the flag, and it always sets
        ''' True.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = True
            End Set
        End Property

        ''' <summary>
        ''' Each of the three events fires only for its own operation's async calls; a handler on
        ''' one never sees completions of the others.
        ''' </summary>
        Public Event GetFinalGradeSymbolsByUserCompleted As GetFinalGradeSymbolsByUserCompletedEventHandler

        Public Event GetGradeSymbolsByUserOrgUnitCompleted As GetGradeSymbolsByUserOrgUnitCompletedEventHandler

        Public Event GetGradeSymbolsByGradeObjectCompleted As GetGradeSymbolsByGradeObjectCompletedEventHandler

        ''' <summary>
        ''' Same header and Bare literal layout as the v1_1 call, but the body element is qualified
        ''' with the v1_2 namespace, which the request type's XmlType namespace must match.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"), _
         System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetFinalGradeSymbolsByUser", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetFinalGradeSymbolsByUser(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> ByVal GetFinalGradeSymbolsByUserRequest As GetFinalGradeSymbolsByUserRequest) As <System.Xml.Serialization.XmlElementAttribute("GetFinalGradeSymbolsByUserResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> GetFinalGradeSymbolsByUserResponse
            ' The string passed to Invoke must equal this method's name, because Invoke uses it to
            ' look up the method's SOAP attributes.
            Dim results() As Object = Me.Invoke("GetFinalGradeSymbolsByUser", New Object() {GetFinalGradeSymbolsByUserRequest})
            Return CType(results(0), GetFinalGradeSymbolsByUserResponse)
        End Function

        Public Overloads Sub GetFinalGradeSymbolsByUserAsync(ByVal GetFinalGradeSymbolsByUserRequest As GetFinalGradeSymbolsByUserRequest)
            Me.GetFinalGradeSymbolsByUserAsync(GetFinalGradeSymbolsByUserRequest, Nothing)
        End Sub

        ''' <summary>
        ''' Does the same as the v1_1 async call, but uses its own cached delegate and raises its
        ''' own event.
        ''' </summary>
        Public Overloads Sub GetFinalGradeSymbolsByUserAsync(ByVal GetFinalGradeSymbolsByUserRequest As GetFinalGradeSymbolsByUserRequest, ByVal userState As Object)
            If (Me.GetFinalGradeSymbolsByUserOperationCompleted Is Nothing) Then
                Me.GetFinalGradeSymbolsByUserOperationCompleted = AddressOf Me.OnGetFinalGradeSymbolsByUserOperationCompleted
            End If
            Me.InvokeAsync("GetFinalGradeSymbolsByUser", New Object() {GetFinalGradeSymbolsByUserRequest}, Me.GetFinalGradeSymbolsByUserOperationCompleted, userState)
        End Sub

        Private Sub OnGetFinalGradeSymbolsByUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFinalGradeSymbolsByUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFinalGradeSymbolsByUserCompleted(Me, New GetFinalGradeSymbolsByUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The attributes are listed in a different order than on the other operations, which has
        ''' no effect: both headers still apply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeSymbolsByUserOrgUnit", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare), _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")> _
        Public Function GetGradeSymbolsByUserOrgUnit(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> ByVal GetGradeSymbolsByUserOrgUnitRequest As GetGradeSymbolsByUserOrgUnitRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeSymbolsByUserOrgUnitResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> GetGradeSymbolsByUserOrgUnitResponse
            ' A service fault surfaces here as a SoapException, before any cast takes place.
            Dim results() As Object = Me.Invoke("GetGradeSymbolsByUserOrgUnit", New Object() {GetGradeSymbolsByUserOrgUnitRequest})
            Return CType(results(0), GetGradeSymbolsByUserOrgUnitResponse)
        End Function

        Public Overloads Sub GetGradeSymbolsByUserOrgUnitAsync(ByVal GetGradeSymbolsByUserOrgUnitRequest As GetGradeSymbolsByUserOrgUnitRequest)
            Me.GetGradeSymbolsByUserOrgUnitAsync(GetGradeSymbolsByUserOrgUnitRequest, Nothing)
        End Sub

        ''' <summary>
        ''' The callback is stored on first use, so later calls reuse the same delegate instance.
        ''' </summary>
        Public Overloads Sub GetGradeSymbolsByUserOrgUnitAsync(ByVal GetGradeSymbolsByUserOrgUnitRequest As GetGradeSymbolsByUserOrgUnitRequest, ByVal userState As Object)
            If (Me.GetGradeSymbolsByUserOrgUnitOperationCompleted Is Nothing) Then
                Me.GetGradeSymbolsByUserOrgUnitOperationCompleted = AddressOf Me.OnGetGradeSymbolsByUserOrgUnitOperationCompleted
            End If
            Me.InvokeAsync("GetGradeSymbolsByUserOrgUnit", New Object() {GetGradeSymbolsByUserOrgUnitRequest}, Me.GetGradeSymbolsByUserOrgUnitOperationCompleted, userState)
        End Sub

        Private Sub OnGetGradeSymbolsByUserOrgUnitOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no handler is attached to
            ' GetGradeSymbolsByUserOrgUnitCompleted.
            If (Not (Me.GetGradeSymbolsByUserOrgUnitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetGradeSymbolsByUserOrgUnitCompleted(Me, New GetGradeSymbolsByUserOrgUnitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes an org unit and a grade object identifier, where the other two operations here are
        ''' keyed by user.
        ''' </summary>
        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out), _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"), _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1/GetGradeSymbolsByGradeObject", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function GetGradeSymbolsByGradeObject(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> ByVal GetGradeSymbolsByGradeObjectRequest As GetGradeSymbolsByGradeObjectRequest) As <System.Xml.Serialization.XmlElementAttribute("GetGradeSymbolsByGradeObjectResponse", [Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2")> GetGradeSymbolsByGradeObjectResponse
            ' The single bare response element is returned as the only entry of the results array.
            Dim results() As Object = Me.Invoke("GetGradeSymbolsByGradeObject", New Object() {GetGradeSymbolsByGradeObjectRequest})
            Return CType(results(0), GetGradeSymbolsByGradeObjectResponse)
        End Function

        Public Overloads Sub GetGradeSymbolsByGradeObjectAsync(ByVal GetGradeSymbolsByGradeObjectRequest As GetGradeSymbolsByGradeObjectRequest)
            Me.GetGradeSymbolsByGradeObjectAsync(GetGradeSymbolsByGradeObjectRequest, Nothing)
        End Sub

        Public Overloads Sub GetGradeSymbolsByGradeObjectAsync(ByVal GetGradeSymbolsByGradeObjectRequest As GetGradeSymbolsByGradeObjectRequest, ByVal userState As Object)
            If (Me.GetGradeSymbolsByGradeObjectOperationCompleted Is Nothing) Then
                Me.GetGradeSymbolsByGradeObjectOperationCompleted = AddressOf Me.OnGetGradeSymbolsByGradeObjectOperationCompleted
            End If
            ' As with the other async methods, reusing a userState while its earlier call is still
            ' pending is rejected by the framework.
            Me.InvokeAsync("GetGradeSymbolsByGradeObject", New Object() {GetGradeSymbolsByGradeObjectRequest}, Me.GetGradeSymbolsByGradeObjectOperationCompleted, userState)
        End Sub

        Private Sub OnGetGradeSymbolsByGradeObjectOperationCompleted(ByVal arg As Object)
            ' Raises nothing when no handler is attached to GetGradeSymbolsByGradeObjectCompleted.
            If (Not (Me.GetGradeSymbolsByGradeObjectCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetGradeSymbolsByGradeObjectCompleted(Me, New GetGradeSymbolsByGradeObjectCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels only the pending call, of whichever operation, that was started with this
        ''' userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Same check as in the v1_1 proxy: port 1024 or above and host localhost in any letter
        ''' case.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing) _
                        OrElse (url Is String.Empty)) Then
                Return False
            End If
            ' Throws on relative or malformed input, so a bad settings value makes construction of
            ' this proxy fail.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024) _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return True
            End If
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Typed form of the response SOAP header. The XmlRoot name ResponseHeader lets the framework
    ''' match the incoming header element to this class when it fills the proxies' ResponseHeader
    ''' member.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"), _
     System.Xml.Serialization.XmlRootAttribute("ResponseHeader", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=False), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class ResponseHeaderInfo
        Inherits SoapHeaderBase

        ''' <summary>
        ''' Status code plus any system errors for the call; stays Nothing when the header carried
        ''' no Status element.
        ''' </summary>
        Private statusField As StatusInfo

        ''' <summary>
        ''' Operation name as stated in the header, kept as a plain string with no check against the
        ''' method that was called.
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

    ''' <summary>
    ''' Pairs a StatusCode value with an optional array of SystemErrorInfo entries.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class StatusInfo

        Private codeField As StatusCode

        ''' <summary>
        ''' Stays Nothing until assigned, so a Nothing check must come before iterating; an empty
        ''' array and Nothing are distinct states.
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
    ''' Concrete system error that adds an error type to the severity, message and description from
    ''' BaseErrorInfo.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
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
    ''' Abstract error shape. The XmlInclude attributes naming SystemErrorInfo and BusinessErrorInfo
    ''' let the serializer create the right subclass from an xsi:type marker, since this class
    ''' itself cannot be instantiated.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SystemErrorInfo)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BusinessErrorInfo)), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public MustInherit Class BaseErrorInfo

        ''' <summary>
        ''' Severity is a value-typed field, so it holds its default value rather than Nothing when
        ''' the XML omits it.
        ''' </summary>
        Private severityField As ErrorSeverity

        ''' <summary>
        ''' Message and Description are plain strings with no length or content checks, and either
        ''' may be Nothing.
        ''' </summary>
        Private messageField As String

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

    ''' <summary>
    ''' Request body for GetGradeSymbolsByGradeObject, serialized under the v1_2 namespace to match
    ''' the parameter attribute on that call.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeSymbolsByGradeObjectRequest

        ''' <summary>
        ''' Both identifier fields are Nothing until set, and the serializer leaves a Nothing
        ''' property out of the XML.
        ''' </summary>
        Private orgUnitIdField As Identifier

        Private gradeObjectIdField As Identifier

        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property

        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Refers to an entity by an Id string together with a Source string. It serializes under the
    ''' common namespace, so the same type fills the user, org unit and grade object fields of every
    ''' request class.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class Identifier

        Private idField As String

        Private sourceField As String

        Public Property Id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
            End Set
        End Property

        ''' <summary>
        ''' Neither Id nor Source is checked or normalized here; whatever strings are set are sent
        ''' as they are.
        ''' </summary>
        Public Property Source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request body for GetGradeSymbolsByUserOrgUnit, carrying an org unit identifier and a user
    ''' identifier under the v1_2 namespace.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeSymbolsByUserOrgUnitRequest

        Private orgUnitIdField As Identifier

        Private userIdField As Identifier

        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property

        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request body for GetFinalGradeSymbolsByUser, carrying only a user identifier.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_2"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetFinalGradeSymbolsByUserRequest

        Private userIdField As Identifier

        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Uses the v1_1 namespace, which matches the parameter attribute on GetFinalGradeValuesByUser;
    ''' a different namespace would make the body element fail to match.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_1"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetFinalGradeValuesByUserRequest

        Private userIdField As Identifier

        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request shape under the v1_0 namespace that holds only an org unit identifier.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeValuesByOrgUnitRequest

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

    ''' <summary>
    ''' Request shape under the v1_0 namespace that holds only a user identifier.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeValuesByUserRequest

        Private userIdField As Identifier

        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request shape under the v1_0 namespace that pairs an org unit identifier with a grade object
    ''' identifier, the same fields as its v1_2 counterpart but in a different namespace.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeValuesByGradeObjectRequest

        Private orgUnitIdField As Identifier

        Private gradeObjectIdField As Identifier

        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property

        Public Property GradeObjectId() As Identifier
            Get
                Return Me.gradeObjectIdField
            End Get
            Set
                Me.gradeObjectIdField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Request shape under the v1_0 namespace that pairs an org unit identifier with a user
    ''' identifier; a Nothing field is left out when the object is serialized.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/gms/wsdl/GradesManagementService-v1_0"), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class GetGradeValuesByOrgUnitUserRequest

        Private orgUnitIdField As Identifier

        Private userIdField As Identifier

        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property

        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class

End Namespace
