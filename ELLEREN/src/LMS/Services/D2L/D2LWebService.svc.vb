' Client-side proxy for a remote SOAP service that exports grades, authenticates users, and looks
' up institutions, participants, courses and LDAP details. Each operation can be reached three
' ways: a blocking call, a Begin/End pair, or an event-based Async call. Every path passes the
' operation name and a positional argument array to the SoapHttpClientProtocol base, which finds
' the blocking method of that name and uses its SOAP and XML attributes to build the request and
' parse the reply. Async completions go through a lazily created callback field into a private
' handler, which wraps the outcome in a per-operation event-args class and raises the matching
' event. Most replies are one string; getLdapDetails returns a small wrapper object.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols


Namespace LMS.Services.D2L

    ''' <summary>
    ''' One instance holds the endpoint URL and tracks its own pending Async calls, so CancelAsync
    ''' only reaches calls started on the same instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Web.Services.WebServiceBindingAttribute(Name:="d2LSyncSoap11Binding", [Namespace]:="http://service.garbeno.com")> _
    Public Class D2LWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Filled on the first exportGradeAsync call and reused after that, so every async
        ''' exportGrade completes through the same delegate; the five fields below follow the same
        ''' rule for their operations.
        ''' </summary>
        Private exportGradeOperationCompleted As System.Threading.SendOrPostCallback

        Private authenticateUserOperationCompleted As System.Threading.SendOrPostCallback

        Private getInstitutionListOperationCompleted As System.Threading.SendOrPostCallback

        Private getParticipantListOperationCompleted As System.Threading.SendOrPostCallback

        Private getLdapDetailsOperationCompleted As System.Threading.SendOrPostCallback

        Private getCourseListOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' The base protocol sends every request to this address; it can be changed later through
        ''' Url before a call.
        ''' </summary>
        Public Sub New(ByVal url As String)
            MyBase.New()
            Me.Url = url
        End Sub

        ''' <summary>
        ''' Raised on the synchronization context that was current when exportGradeAsync was called,
        ''' because the base InvokeAsync posts completion through an AsyncOperation.
        ''' </summary>
        Public Event exportGradeCompleted As exportGradeCompletedEventHandler

        Public Event authenticateUserCompleted As authenticateUserCompletedEventHandler

        Public Event getInstitutionListCompleted As getInstitutionListCompletedEventHandler

        Public Event getParticipantListCompleted As getParticipantListCompletedEventHandler

        Public Event getLdapDetailsCompleted As getLdapDetailsCompletedEventHandler

        Public Event getCourseListCompleted As getCourseListCompletedEventHandler

        ''' <summary>
        ''' These attribute values set the wire format for all three exportGrade paths, since
        ''' BeginInvoke and InvokeAsync look up this method by the name "exportGrade"; renaming it
        ''' or changing that string breaks them. Wrapped style puts the arguments inside one request
        ''' element, and IsNullable sends a Nothing string as an xsi:nil element instead of leaving
        ''' it out.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:exportGrade", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function exportGrade(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserKey As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal input As String, ByVal isLdap As Boolean) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=True)> String
            ' The array order must match this method's parameter order, because the base
            ' serializer pairs array slots with parameters by position.
            Dim results() As Object = Me.Invoke("exportGrade", New Object() {ldapUserId, ldapUserKey, input, isLdap})
            ' Slot 0 holds the reply's "return" element and is the only slot, since there are no
            ' out parameters; a nil reply comes back as Nothing.
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts the same request without blocking; the returned IAsyncResult must be handed to
        ''' EndexportGrade on this instance to get the reply or the failure.
        ''' </summary>
        Public Function BeginexportGrade(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal input As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("exportGrade", New Object() {ldapUserId, ldapUserKey, input, isLdap}, callback, asyncState)
        End Function

        Public Function EndexportGrade(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits if the call has not finished yet and rethrows any transport error or SOAP
            ' fault raised during it.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts the call with Nothing as userState, so CancelAsync cannot single this call out
        ''' later.
        ''' </summary>
        Public Overloads Sub exportGradeAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal input As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean)
            Me.exportGradeAsync(ldapUserId, ldapUserKey, input, isLdap, False, Nothing)
        End Sub

        ''' <summary>
        ''' The delegate is created only when the field is empty, so repeated calls share one
        ''' completion handler.
        ''' </summary>
        Public Overloads Sub exportGradeAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal input As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal userState As Object)
            If (Me.exportGradeOperationCompleted Is Nothing) Then
                Me.exportGradeOperationCompleted = AddressOf Me.OnexportGradeOperationCompleted
            End If
            ' userState tags this call for CancelAsync and comes back unchanged in the event args.
            Me.InvokeAsync("exportGrade", New Object() {ldapUserId, ldapUserKey, input, isLdap}, Me.exportGradeOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs posted by the base class; when no handler is
        ''' subscribed, the outcome, including any error, is silently dropped.
        ''' </summary>
        Private Sub OnexportGradeOperationCompleted(ByVal arg As Object)
            ' Reads the hidden backing field that VB creates for the exportGradeCompleted event,
            ' so the args object is built only when someone is listening.
            If (Not (Me.exportGradeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, error, cancellation flag and userState pass through unchanged; the
                ' string is extracted only when a subscriber reads Result.
                RaiseEvent exportGradeCompleted(Me, New exportGradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Two-string wrapped request with no Boolean flag; either string is sent as nil when it is
        ''' Nothing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:authenticateUser", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function authenticateUser(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal password As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=True)> String
            ' userId goes first and password second, matching the parameter order the serializer
            ' expects.
            Dim results() As Object = Me.Invoke("authenticateUser", New Object() {userId, password})
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' The Begin signature carries exactly the two request values plus the callback and state.
        ''' </summary>
        Public Function BeginauthenticateUser(ByVal userId As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("authenticateUser", New Object() {userId, password}, callback, asyncState)
        End Function

        ''' <summary>
        ''' Must receive an IAsyncResult from BeginauthenticateUser on this same instance; it blocks
        ''' until the reply is parsed.
        ''' </summary>
        Public Function EndauthenticateUser(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' No userState is given, but the result is still delivered through
        ''' authenticateUserCompleted.
        ''' </summary>
        Public Overloads Sub authenticateUserAsync(ByVal userId As String, ByVal password As String)
            Me.authenticateUserAsync(userId, password, Nothing)
        End Sub

        ''' <summary>
        ''' Uses the same lazy callback setup as exportGradeAsync, with its own field.
        ''' </summary>
        Public Overloads Sub authenticateUserAsync(ByVal userId As String, ByVal password As String, ByVal userState As Object)
            If (Me.authenticateUserOperationCompleted Is Nothing) Then
                Me.authenticateUserOperationCompleted = AddressOf Me.OnauthenticateUserOperationCompleted
            End If
            Me.InvokeAsync("authenticateUser", New Object() {userId, password}, Me.authenticateUserOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Same dispatch as the exportGrade handler, producing authenticateUserCompletedEventArgs.
        ''' </summary>
        Private Sub OnauthenticateUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.authenticateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent authenticateUserCompleted(Me, New authenticateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' isLdap is a plain Boolean with no IsNullable setting, so it is always written as true or
        ''' false while the two strings may be nil.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getInstitutionList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function getInstitutionList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal password As String, ByVal isLdap As Boolean) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=True)> String
            ' The order userId, password, isLdap must match the parameters above.
            Dim results() As Object = Me.Invoke("getInstitutionList", New Object() {userId, password, isLdap})
            Return CType(results(0), String)
        End Function

        Public Function BegingetInstitutionList(ByVal userId As String, ByVal password As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same three values as the blocking call, so the request body is the same
            ' whichever path starts it.
            Return Me.BeginInvoke("getInstitutionList", New Object() {userId, password, isLdap}, callback, asyncState)
        End Function

        Public Function EndgetInstitutionList(ByVal asyncResult As System.IAsyncResult) As String
            ' Parses the reply only after the call completes; faults surface here as exceptions.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts the call with Nothing as userState; completion arrives through
        ''' getInstitutionListCompleted.
        ''' </summary>
        Public Overloads Sub getInstitutionListAsync(ByVal userId As String, ByVal password As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean)
            Me.getInstitutionListAsync(userId, password, isLdap, False, Nothing)
        End Sub

        ''' <summary>
        ''' Full form of the event-based call; the userState object comes back in the event args.
        ''' </summary>
        Public Overloads Sub getInstitutionListAsync(ByVal userId As String, ByVal password As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal userState As Object)
            If (Me.getInstitutionListOperationCompleted Is Nothing) Then
                Me.getInstitutionListOperationCompleted = AddressOf Me.OngetInstitutionListOperationCompleted
            End If
            Me.InvokeAsync("getInstitutionList", New Object() {userId, password, isLdap}, Me.getInstitutionListOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Builds getInstitutionListCompletedEventArgs only when a handler is attached.
        ''' </summary>
        Private Sub OngetInstitutionListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getInstitutionListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getInstitutionListCompleted(Me, New getInstitutionListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Wrapped request of four elements with courseId third; the reply is one nullable string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getParticipantList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function getParticipantList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserKey As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal courseId As String, ByVal isLdap As Boolean) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=True)> String
            ' Slot positions follow the parameter list, so courseId must stay in the third
            ' position.
            Dim results() As Object = Me.Invoke("getParticipantList", New Object() {ldapUserId, ldapUserKey, courseId, isLdap})
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Sends the same four values as the blocking call.
        ''' </summary>
        Public Function BegingetParticipantList(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal courseId As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getParticipantList", New Object() {ldapUserId, ldapUserKey, courseId, isLdap}, callback, asyncState)
        End Function

        Public Function EndgetParticipantList(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke rethrows any fault from the call, so callers handle errors here rather
            ' than in the Begin method.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts the call with no userState to tag it.
        ''' </summary>
        Public Overloads Sub getParticipantListAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal courseId As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean)
            Me.getParticipantListAsync(ldapUserId, ldapUserKey, courseId, isLdap, False, Nothing)
        End Sub

        ''' <summary>
        ''' Callback field is set once, then reused for every later getParticipantList call.
        ''' </summary>
        Public Overloads Sub getParticipantListAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal courseId As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal userState As Object)
            If (Me.getParticipantListOperationCompleted Is Nothing) Then
                Me.getParticipantListOperationCompleted = AddressOf Me.OngetParticipantListOperationCompleted
            End If
            Me.InvokeAsync("getParticipantList", New Object() {ldapUserId, ldapUserKey, courseId, isLdap}, Me.getParticipantListOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Dispatches the result to getParticipantListCompleted subscribers, if there are any.
        ''' </summary>
        Private Sub OngetParticipantListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getParticipantListCompleted(Me, New getParticipantListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Unlike the other operations, this one uses Bare style with no request or response
        ''' namespace on the method, so no wrapper element is sent for the empty argument list; the
        ''' reply element getLdapDetailsResponse, in the service namespace, is deserialized whole
        ''' into the getLdapDetailsResponse class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getLdapDetails", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)> _
        Public Function getLdapDetails() As <System.Xml.Serialization.XmlElementAttribute("getLdapDetailsResponse", [Namespace]:="http://service.garbeno.com")> getLdapDetailsResponse
            ' An upper bound of -1 gives a zero-length array, matching a method with no
            ' parameters.
            Dim results() As Object = Me.Invoke("getLdapDetails", New Object(-1) {})
            ' Slot 0 is the deserialized wrapper object rather than a string; the text is in its
            ' return property.
            Return CType(results(0), getLdapDetailsResponse)
        End Function

        ''' <summary>
        ''' Only callback and state are needed, since the request carries no values.
        ''' </summary>
        Public Function BegingetLdapDetails(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getLdapDetails", New Object(-1) {}, callback, asyncState)
        End Function

        Public Function EndgetLdapDetails(ByVal asyncResult As System.IAsyncResult) As getLdapDetailsResponse
            ' Returns the wrapper object; read its return property for the text.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), getLdapDetailsResponse)
        End Function

        ''' <summary>
        ''' Starts the call with Nothing as userState.
        ''' </summary>
        Public Overloads Sub getLdapDetailsAsync()
            Me.getLdapDetailsAsync(Nothing)
        End Sub

        ''' <summary>
        ''' The same empty argument array as the blocking call is sent.
        ''' </summary>
        Public Overloads Sub getLdapDetailsAsync(ByVal userState As Object)
            If (Me.getLdapDetailsOperationCompleted Is Nothing) Then
                Me.getLdapDetailsOperationCompleted = AddressOf Me.OngetLdapDetailsOperationCompleted
            End If
            Me.InvokeAsync("getLdapDetails", New Object(-1) {}, Me.getLdapDetailsOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Wraps the outcome in getLdapDetailsCompletedEventArgs, whose Result is the wrapper type.
        ''' </summary>
        Private Sub OngetLdapDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLdapDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLdapDetailsCompleted(Me, New getLdapDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Three-value wrapped request: two nullable strings followed by the isLdap flag.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getCourseList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function getCourseList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> ByVal ldapUserKey As String, ByVal isLdap As Boolean) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=True)> String
            ' The order ldapUserId, ldapUserKey, isLdap must match the parameters.
            Dim results() As Object = Me.Invoke("getCourseList", New Object() {ldapUserId, ldapUserKey, isLdap})
            Return CType(results(0), String)
        End Function

        Public Function BegingetCourseList(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Sends the same three values as the blocking call.
            Return Me.BeginInvoke("getCourseList", New Object() {ldapUserId, ldapUserKey, isLdap}, callback, asyncState)
        End Function

        Public Function EndgetCourseList(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until getCourseList finishes and rethrows any fault.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0), String)
        End Function

        ''' <summary>
        ''' Starts the call without userState; getCourseListCompleted still fires.
        ''' </summary>
        Public Overloads Sub getCourseListAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean)
            Me.getCourseListAsync(ldapUserId, ldapUserKey, isLdap, False, Nothing)
        End Sub

        ''' <summary>
        ''' Same lazy callback pattern, using the getCourseList field.
        ''' </summary>
        Public Overloads Sub getCourseListAsync(ByVal ldapUserId As String, ByVal ldapUserKey As String, ByVal isLdap As Boolean, ByVal isLdapSpecified As Boolean, ByVal userState As Object)
            If (Me.getCourseListOperationCompleted Is Nothing) Then
                Me.getCourseListOperationCompleted = AddressOf Me.OngetCourseListOperationCompleted
            End If
            Me.InvokeAsync("getCourseList", New Object() {ldapUserId, ldapUserKey, isLdap}, Me.getCourseListOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises getCourseListCompleted with the untouched results, error and state.
        ''' </summary>
        Private Sub OngetCourseListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCourseListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCourseListCompleted(Me, New getCourseListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Hides the base CancelAsync with a direct forwarder; it cancels the pending Async call
        ''' started with the same userState object, whose Completed event then reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class

    ''' <summary>
    ''' Plain holder for the getLdapDetails reply; the XML serializer creates it and fills it
    ''' through the public property, so it needs a parameterless constructor and a settable
    ''' property.
    ''' </summary>
    <System.Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://service.garbeno.com")> _
    Public Class getLdapDetailsResponse

        ''' <summary>
        ''' Stays Nothing when the reply element is nil.
        ''' </summary>
        Private returnField As String

        ''' <summary>
        ''' Brackets are needed because return is a VB keyword; the XML element name is still
        ''' "return", and IsNullable maps a nil element to Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True)> _
        Public Property [return]() As String
            Get
                Return Me.returnField
            End Get
            Set(ByVal value As String)
                Me.returnField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' sender is the proxy instance whose completion handler raised the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub exportGradeCompletedEventHandler(ByVal sender As Object, ByVal e As exportGradeCompletedEventArgs)

    ''' <summary>
    ''' Carries one exportGrade outcome from the completion handler to subscribers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class exportGradeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Raw result array from the base invoke; slot 0 holds the reply string when the call
        ''' succeeded.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly can build it; in the shown code only the
        ''' exportGrade completion handler does.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws before reading: a TargetInvocationException wrapping Error if the call
                ' failed, or InvalidOperationException if it was cancelled. Check Error and
                ' Cancelled first to avoid this.
                Me.RaiseExceptionIfNecessary()
                ' Reached only on success, so results holds the reply here.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for authenticateUserCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub authenticateUserCompletedEventHandler(ByVal sender As Object, ByVal e As authenticateUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class authenticateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the authenticateUser result array; slot 0 is the reply string.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the other Result properties, so a failed or cancelled call never
                ' yields a value.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for getInstitutionListCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub getInstitutionListCompletedEventHandler(ByVal sender As Object, ByVal e As getInstitutionListCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class getInstitutionListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the getInstitutionList result array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation before touching the array.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for getParticipantListCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub getParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As getParticipantListCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class getParticipantListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the getParticipantList result array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Guards against reading an array from a failed or cancelled call.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for getLdapDetailsCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub getLdapDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As getLdapDetailsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class getLdapDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Slot 0 here is a getLdapDetailsResponse object rather than a string.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As getLdapDetailsResponse
            Get
                ' Throws first when the call failed or was cancelled.
                Me.RaiseExceptionIfNecessary()
                ' The returned wrapper's return property may itself be Nothing if the reply was
                ' nil.
                Return CType(Me.results(0), getLdapDetailsResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Handler signature for getCourseListCompleted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")> _
    Public Delegate Sub getCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As getCourseListCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class getCourseListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the getCourseList result array.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                ' Throws on error or cancellation; otherwise returns slot 0 as a string.
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

End Namespace
