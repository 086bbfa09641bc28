' Wraps a SOAP user management service so the rest of the program can call four operations:
' activate users, deactivate users, read activation status and list available course offerings.
' Each operation has a blocking method and an event-based asynchronous pair. The blocking method
' hands its request object to the base Invoke, which sends RequestHeader as a SOAP header, stores
' the reply's header into ResponseHeader and returns the typed body. The async pair passes a
' lazily created callback to InvokeAsync, which raises the matching Completed event. Url and
' UseDefaultCredentials are shadowed so that credentials turned on automatically for a localhost
' endpoint are turned off again when the endpoint moves elsewhere.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS

    ''' <summary>
    ''' The XmlInclude attributes list these types for the XML serializer so it can handle them
    ''' wherever they appear in messages. The binding name and namespace tie the SoapDocumentMethod
    ''' actions below to one service binding.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="UserManagementService-v1_5", Namespace:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BaseErrorInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SoapHeaderBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseBase)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrgUnitInfo))>  _
    Public Class UserManagementServicev1_5
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Sent as a SOAP header with every one of the four operations, because each carries
        ''' SoapHeaderAttribute("RequestHeader"). Whatever is stored here when a call starts is what
        ''' goes out.
        ''' </summary>
        Private requestHeaderField As RequestHeaderInfo

        ''' <summary>
        ''' Filled from the reply on every call, because the header attribute uses Direction Out.
        ''' Each call overwrites it, so read it right after the call it belongs to, especially when
        ''' async calls overlap.
        ''' </summary>
        Private responseHeaderField As ResponseHeaderInfo

        ''' <summary>
        ''' Created on the first async call for its operation and then reused for every later one.
        ''' The three fields below follow the same pattern.
        ''' </summary>
        Private ActivateUsersOperationCompleted As System.Threading.SendOrPostCallback

        Private DeactivateUsersOperationCompleted As System.Threading.SendOrPostCallback

        Private GetUserActivationStatusOperationCompleted As System.Threading.SendOrPostCallback

        Private GetAvailableCourseOfferingsOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' False only while the constructor's automatic choice of default credentials is still in
        ''' force. Once it is True, Url changes leave credentials alone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New
            ' Assigns through the shadowed Url property, so the credential rule in its setter also
            ' applies to the configured endpoint.
            Me.Url = Global.TorleVia.My.MySettings.Default.TorleVia_D2LUserWS_UserManagementService
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Set this before calling an operation so the header goes out with the request.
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

        ''' <summary>
        ''' Shadows the base property so that endpoint changes can reset credentials that were
        ''' enabled automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. The current Url is local, the caller never set
                ' credentials, and the new Url is not local. Moving from localhost:8080 to a
                ' remote host turns default credentials off. Moving from one local Url to another
                ' keeps them on.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to MyBase so the explicit flag stays False. Going through the
                    ' shadowed property would mark the choice as the caller's.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Any assignment here counts as the caller's own decision, even if it restates the current
        ''' value, and stops the Url setter from changing it later.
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
        ''' Raised from the completion callback of ActivateUsersAsync. The other three events work
        ''' the same way for their own operations.
        ''' </summary>
        Public Event ActivateUsersCompleted As ActivateUsersCompletedEventHandler

        Public Event DeactivateUsersCompleted As DeactivateUsersCompletedEventHandler

        Public Event GetUserActivationStatusCompleted As GetUserActivationStatusCompletedEventHandler

        Public Event GetAvailableCourseOfferingsCompleted As GetAvailableCourseOfferingsCompletedEventHandler

        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/ActivateUsers", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function ActivateUsers(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> ByVal ActivateUsersRequest As ActivateUsersRequest) As <System.Xml.Serialization.XmlElementAttribute("SetUserActivationStatusResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> SetUserActivationStatusResponse
            ' The name passed to Invoke must match this method's name, because the base class
            ' reads this method's SOAP attributes by that name. With Bare style, the single
            ' request object is the whole body element. Element 0 of the result array is the
            ' return value. A SOAP fault surfaces as an exception from Invoke instead of a result.
            Dim results() As Object = Me.Invoke("ActivateUsers", New Object() {ActivateUsersRequest})
            Return CType(results(0),SetUserActivationStatusResponse)
        End Function

        Public Overloads Sub ActivateUsersAsync(ByVal ActivateUsersRequest As ActivateUsersRequest)
            ' Passes Nothing as the user state, so the completion event cannot tell this call
            ' apart by state, and CancelAsync has no distinct key to target it.
            Me.ActivateUsersAsync(ActivateUsersRequest, Nothing)
        End Sub

        Public Overloads Sub ActivateUsersAsync(ByVal ActivateUsersRequest As ActivateUsersRequest, ByVal userState As Object)
            ' Built once and cached, so repeated async calls do not allocate a new delegate each
            ' time.
            If (Me.ActivateUsersOperationCompleted Is Nothing) Then
                Me.ActivateUsersOperationCompleted = AddressOf Me.OnActivateUsersOperationCompleted
            End If
            ' Returns at once. The result, error or cancellation later arrives through
            ' OnActivateUsersOperationCompleted.
            Me.InvokeAsync("ActivateUsers", New Object() {ActivateUsersRequest}, Me.ActivateUsersOperationCompleted, userState)
        End Sub

        Private Sub OnActivateUsersOperationCompleted(ByVal arg As Object)
            ' ActivateUsersCompletedEvent is the hidden backing field Visual Basic creates for the
            ' event. It is Nothing when no handler is attached, and then the result is dropped
            ' without building event args.
            If (Not (Me.ActivateUsersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Copies the results, error, cancellation flag and user state from the base
                ' arguments into the typed event args, so handlers get the operation's response
                ' type.
                RaiseEvent ActivateUsersCompleted(Me, New ActivateUsersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/DeactivateUsers", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function DeactivateUsers(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> ByVal DeactivateUsersRequest As DeactivateUsersRequest) As <System.Xml.Serialization.XmlElementAttribute("SetUserActivationStatusResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> SetUserActivationStatusResponse
            ' Same flow as ActivateUsers. The reply uses the same SetUserActivationStatusResponse
            ' type, so callers tell the two operations apart only by which method they called.
            Dim results() As Object = Me.Invoke("DeactivateUsers", New Object() {DeactivateUsersRequest})
            Return CType(results(0),SetUserActivationStatusResponse)
        End Function

        Public Overloads Sub DeactivateUsersAsync(ByVal DeactivateUsersRequest As DeactivateUsersRequest)
            Me.DeactivateUsersAsync(DeactivateUsersRequest, Nothing)
        End Sub

        Public Overloads Sub DeactivateUsersAsync(ByVal DeactivateUsersRequest As DeactivateUsersRequest, ByVal userState As Object)
            If (Me.DeactivateUsersOperationCompleted Is Nothing) Then
                Me.DeactivateUsersOperationCompleted = AddressOf Me.OnDeactivateUsersOperationCompleted
            End If
            ' Shares no state with the activate path except the header fields, so activate and
            ' deactivate calls can be in flight together.
            Me.InvokeAsync("DeactivateUsers", New Object() {DeactivateUsersRequest}, Me.DeactivateUsersOperationCompleted, userState)
        End Sub

        Private Sub OnDeactivateUsersOperationCompleted(ByVal arg As Object)
            ' Skips the work when no handler is attached to DeactivateUsersCompleted.
            If (Not (Me.DeactivateUsersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeactivateUsersCompleted(Me, New DeactivateUsersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetUserActivationStatus", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader")>  _
        Public Function GetUserActivationStatus(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> ByVal GetUserActivationStatusRequest As GetUserActivationStatusRequest) As <System.Xml.Serialization.XmlElementAttribute("GetUserActivationStatusResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> GetUserActivationStatusResponse
            ' Returns the typed status response from element 0 of the result array. Faults come
            ' back as exceptions.
            Dim results() As Object = Me.Invoke("GetUserActivationStatus", New Object() {GetUserActivationStatusRequest})
            Return CType(results(0),GetUserActivationStatusResponse)
        End Function

        Public Overloads Sub GetUserActivationStatusAsync(ByVal GetUserActivationStatusRequest As GetUserActivationStatusRequest)
            Me.GetUserActivationStatusAsync(GetUserActivationStatusRequest, Nothing)
        End Sub

        Public Overloads Sub GetUserActivationStatusAsync(ByVal GetUserActivationStatusRequest As GetUserActivationStatusRequest, ByVal userState As Object)
            If (Me.GetUserActivationStatusOperationCompleted Is Nothing) Then
                Me.GetUserActivationStatusOperationCompleted = AddressOf Me.OnGetUserActivationStatusOperationCompleted
            End If
            ' Completion is delivered through OnGetUserActivationStatusOperationCompleted.
            Me.InvokeAsync("GetUserActivationStatus", New Object() {GetUserActivationStatusRequest}, Me.GetUserActivationStatusOperationCompleted, userState)
        End Sub

        Private Sub OnGetUserActivationStatusOperationCompleted(ByVal arg As Object)
            ' Does nothing unless a handler is attached to GetUserActivationStatusCompleted.
            If (Not (Me.GetUserActivationStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUserActivationStatusCompleted(Me, New GetUserActivationStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        <System.Web.Services.Protocols.SoapHeaderAttribute("ResponseHeader", Direction:=System.Web.Services.Protocols.SoapHeaderDirection.Out),  _
         System.Web.Services.Protocols.SoapHeaderAttribute("RequestHeader"),  _
         System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.desire2learn.com/services/ums/UserManagementService-v1/GetAvailableCourseOf"& _ 
            "ferings", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function GetAvailableCourseOfferings(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> ByVal GetAvailableCourseOfferingsRequest As GetAvailableCourseOfferingsRequest) As <System.Xml.Serialization.XmlElementAttribute("GetAvailableCourseOfferingsResponse", [Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")> GetAvailableCourseOfferingsResponse
            ' The action string in the attribute above is split across two lines and joined with
            ' the & operator. It must still equal the service's action exactly.
            Dim results() As Object = Me.Invoke("GetAvailableCourseOfferings", New Object() {GetAvailableCourseOfferingsRequest})
            Return CType(results(0),GetAvailableCourseOfferingsResponse)
        End Function

        Public Overloads Sub GetAvailableCourseOfferingsAsync(ByVal GetAvailableCourseOfferingsRequest As GetAvailableCourseOfferingsRequest)
            Me.GetAvailableCourseOfferingsAsync(GetAvailableCourseOfferingsRequest, Nothing)
        End Sub

        Public Overloads Sub GetAvailableCourseOfferingsAsync(ByVal GetAvailableCourseOfferingsRequest As GetAvailableCourseOfferingsRequest, ByVal userState As Object)
            If (Me.GetAvailableCourseOfferingsOperationCompleted Is Nothing) Then
                Me.GetAvailableCourseOfferingsOperationCompleted = AddressOf Me.OnGetAvailableCourseOfferingsOperationCompleted
            End If
            ' Completion is delivered through OnGetAvailableCourseOfferingsOperationCompleted.
            Me.InvokeAsync("GetAvailableCourseOfferings", New Object() {GetAvailableCourseOfferingsRequest}, Me.GetAvailableCourseOfferingsOperationCompleted, userState)
        End Sub

        Private Sub OnGetAvailableCourseOfferingsOperationCompleted(ByVal arg As Object)
            ' Does nothing unless a handler is attached to GetAvailableCourseOfferingsCompleted.
            If (Not (Me.GetAvailableCourseOfferingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetAvailableCourseOfferingsCompleted(Me, New GetAvailableCourseOfferingsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Cancels the pending async call that was started with this same user state. Its Completed
        ''' event then reports Cancelled as True.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing or an empty string returns False before parsing. Other text must be an
            ' absolute URI, or the Uri constructor throws.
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
