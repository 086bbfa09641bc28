' Wraps a remote SOAP 1.1 web service in a client class whose operations each return a string,
' except the authorization call, which returns a small response object holding one string. Every
' operation is offered three ways: a blocking call, a Begin/End pair built on IAsyncResult, and an
' event-based Async method. The Async method routes its completion through a per-operation
' SendOrPostCallback field to a private handler that raises the matching Completed event. Each
' event carries one of the EventArgs classes below, which keep the raw result array and hand out
' the typed value only after error and cancellation are checked. The endpoint address must be
' passed to the constructor before any call.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Canvas
    
    ''' <summary>
    ''' The binding attribute ties the SOAP methods below to one binding name and XML namespace.
    ''' Each operation's SoapDocumentMethod attribute then supplies the SOAPAction and the
    ''' namespaces of the wrapper elements used when the base class serializes a request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="canvasSyncSoap11Binding", [Namespace]:="http://service.garbeno.com")>  _
    Public Class Canvas
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the delegate given to InvokeAsync for exportGrade. It stays Nothing until the
        ''' first exportGradeAsync call and is then reused for every later call. The four fields
        ''' after it follow the same pattern for their own operations.
        ''' </summary>
        Private exportGradeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getInstitutionListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getParticipantListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCourseListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAuthorizationDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Sub New(ByVal url As String)
            ' The base constructor runs first so the protocol's defaults exist before the endpoint
            ' is set.
            MyBase.New
            ' Url is the only setting applied here. Timeout, credentials and proxy keep the
            ' base-class defaults unless the caller changes them after construction.
            Me.Url = url
        End Sub
        
        '''<remarks/>
        Public Event exportGradeCompleted As exportGradeCompletedEventHandler
        
        '''<remarks/>
        Public Event getInstitutionListCompleted As getInstitutionListCompletedEventHandler
        
        '''<remarks/>
        Public Event getParticipantListCompleted As getParticipantListCompletedEventHandler
        
        '''<remarks/>
        Public Event getCourseListCompleted As getCourseListCompletedEventHandler
        
        '''<remarks/>
        Public Event getAuthorizationDetailsCompleted As getAuthorizationDetailsCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:exportGrade", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function exportGrade(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal input As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal userId As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            ' Invoke finds this method by the given name to read its SOAP attributes, so the
            ' string must match the method's own name. The array must list the arguments in
            ' declared order, because the wrapped request writes one element per parameter in that
            ' order. A SOAP fault from the service surfaces here as an exception, not as a return
            ' value.
            Dim results() As Object = Me.Invoke("exportGrade", New Object() {token, input, userId})
            ' Slot 0 of the result array is the return element. Because that element is declared
            ' nillable, a nil reply comes back as Nothing instead of causing a failure.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginexportGrade(ByVal token As String, ByVal input As String, ByVal userId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Returns at once, and the callback runs on a worker thread when the reply arrives.
            ' The caller must pass the returned IAsyncResult to EndexportGrade to get the string
            ' or the error.
            Return Me.BeginInvoke("exportGrade", New Object() {token, input, userId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndexportGrade(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the call is still running and rethrows any transport error or
            ' SOAP fault, so the cast below runs only after success.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub exportGradeAsync(ByVal token As String, ByVal input As String, ByVal userId As String)
            ' A Nothing state gives the caller no handle to pass to CancelAsync for this call
            ' later.
            Me.exportGradeAsync(token, input, userId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub exportGradeAsync(ByVal token As String, ByVal input As String, ByVal userId As String, ByVal userState As Object)
            ' The delegate is created lazily, so a client that never uses the event-based path
            ' never allocates it.
            If (Me.exportGradeOperationCompleted Is Nothing) Then
                Me.exportGradeOperationCompleted = AddressOf Me.OnexportGradeOperationCompleted
            End If
            ' The base class captures the current synchronization context here. The completion
            ' handler below therefore runs on the thread that started the call, such as a UI
            ' thread, rather than on a pool thread.
            Me.InvokeAsync("exportGrade", New Object() {token, input, userId}, Me.exportGradeOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion as a plain Object, which InvokeAsync fills with
        ''' InvokeCompletedEventArgs holding the result array, any error, the cancelled flag and the
        ''' caller's state.
        ''' </summary>
        Private Sub OnexportGradeOperationCompleted(ByVal arg As Object)
            ' exportGradeCompletedEvent is the hidden backing field of the event. When nobody has
            ' subscribed it is Nothing, and the result is dropped without building an argument
            ' object.
            If (Not (Me.exportGradeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The error and the cancelled flag are passed along, not thrown. A failed call
                ' still raises the event, and the subscriber sees the failure only through Error
                ' or when it reads Result.
                RaiseEvent exportGradeCompleted(Me, New exportGradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getInstitutionList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getInstitutionList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal token As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            ' Same flow as exportGrade with a single argument. For example, a call with token "t"
            ' sends a wrapped getInstitutionList element that contains one token element, and the
            ' method returns the string in the reply's return element.
            Dim results() As Object = Me.Invoke("getInstitutionList", New Object() {token})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetInstitutionList(ByVal token As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Only the token travels in the array. The callback and asyncState belong to the
            ' asynchronous machinery and are never serialized.
            Return Me.BeginInvoke("getInstitutionList", New Object() {token}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetInstitutionList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getInstitutionListAsync(ByVal token As String)
            ' Forwards with no state, like the other one-argument Async overloads.
            Me.getInstitutionListAsync(token, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getInstitutionListAsync(ByVal token As String, ByVal userState As Object)
            ' Same lazy, one-time delegate setup as for exportGrade, kept in this operation's own
            ' field so the completions of different operations never share a handler.
            If (Me.getInstitutionListOperationCompleted Is Nothing) Then
                Me.getInstitutionListOperationCompleted = AddressOf Me.OngetInstitutionListOperationCompleted
            End If
            ' Concurrent calls need distinct userState values, because the base class tracks
            ' pending event-based calls by that state.
            Me.InvokeAsync("getInstitutionList", New Object() {token}, Me.getInstitutionListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetInstitutionListOperationCompleted(ByVal arg As Object)
            ' With no subscriber, a completed call leaves no trace, including any error it
            ' carried.
            If (Not (Me.getInstitutionListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getInstitutionListCompleted(Me, New getInstitutionListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getParticipantList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParticipantList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal courseId As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            ' The order here is token, userId, courseId. Element names come from the parameters
            ' and values from array positions, so swapping two entries would send each value under
            ' the other's element name.
            Dim results() As Object = Me.Invoke("getParticipantList", New Object() {token, userId, courseId})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetParticipantList(ByVal token As String, ByVal userId As String, ByVal courseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The array must match the synchronous call exactly, because BeginInvoke reads the
            ' same method attributes by name.
            Return Me.BeginInvoke("getParticipantList", New Object() {token, userId, courseId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetParticipantList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParticipantListAsync(ByVal token As String, ByVal userId As String, ByVal courseId As String)
            ' Forwards with Nothing as the state, so this call cannot be singled out for
            ' cancellation.
            Me.getParticipantListAsync(token, userId, courseId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParticipantListAsync(ByVal token As String, ByVal userId As String, ByVal courseId As String, ByVal userState As Object)
            If (Me.getParticipantListOperationCompleted Is Nothing) Then
                Me.getParticipantListOperationCompleted = AddressOf Me.OngetParticipantListOperationCompleted
            End If
            ' The completion posts back to the calling thread's context through
            ' OngetParticipantListOperationCompleted.
            Me.InvokeAsync("getParticipantList", New Object() {token, userId, courseId}, Me.getParticipantListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetParticipantListOperationCompleted(ByVal arg As Object)
            ' Skips building the argument object when the event has no handlers.
            If (Not (Me.getParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getParticipantListCompleted(Me, New getParticipantListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getCourseList", RequestNamespace:="http://service.garbeno.com", ResponseNamespace:="http://service.garbeno.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCourseList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal token As String, <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal userId As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
            ' Sends only token and userId. The reply is returned as one raw string, and nothing
            ' here parses it.
            Dim results() As Object = Me.Invoke("getCourseList", New Object() {token, userId})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetCourseList(ByVal token As String, ByVal userId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Pair with EndgetCourseList, and pass it the IAsyncResult returned here, not one from
            ' another operation.
            Return Me.BeginInvoke("getCourseList", New Object() {token, userId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetCourseList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getCourseListAsync(ByVal token As String, ByVal userId As String)
            ' Same shortcut with Nothing as the state.
            Me.getCourseListAsync(token, userId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getCourseListAsync(ByVal token As String, ByVal userId As String, ByVal userState As Object)
            If (Me.getCourseListOperationCompleted Is Nothing) Then
                Me.getCourseListOperationCompleted = AddressOf Me.OngetCourseListOperationCompleted
            End If
            ' Uses this operation's own callback field, so its completion raises only
            ' getCourseListCompleted.
            Me.InvokeAsync("getCourseList", New Object() {token, userId}, Me.getCourseListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCourseListOperationCompleted(ByVal arg As Object)
            ' The subscriber check uses the event's hidden backing field, as the other handlers
            ' do.
            If (Not (Me.getCourseListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCourseListCompleted(Me, New getCourseListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getAuthorizationDetails", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
        Public Function getAuthorizationDetails() As <System.Xml.Serialization.XmlElementAttribute("getAuthorizationDetailsResponse", [Namespace]:="http://service.garbeno.com")> getAuthorizationDetailsResponse
            ' This operation uses the bare parameter style with no arguments. The empty array (New
            ' Object(-1) {} has zero elements) yields a request body with no parameter elements.
            ' The whole reply element is then deserialized into getAuthorizationDetailsResponse
            ' instead of being unwrapped to a string.
            Dim results() As Object = Me.Invoke("getAuthorizationDetails", New Object(-1) {})
            ' Callers reach the string through the object's [return] property, one level deeper
            ' than with the other operations.
            Return CType(results(0),getAuthorizationDetailsResponse)
        End Function
        
        '''<remarks/>
        Public Function BegingetAuthorizationDetails(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The empty argument array must match the one in the blocking call, because
            ' BeginInvoke reads the same bare-style attributes.
            Return Me.BeginInvoke("getAuthorizationDetails", New Object(-1) {}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetAuthorizationDetails(ByVal asyncResult As System.IAsyncResult) As getAuthorizationDetailsResponse
            ' Returns the response object, not a string, unlike the other End methods.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),getAuthorizationDetailsResponse)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAuthorizationDetailsAsync()
            ' Forwards with Nothing as the state, like the other parameterless shortcuts.
            Me.getAuthorizationDetailsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAuthorizationDetailsAsync(ByVal userState As Object)
            ' Lazy delegate setup, as in the other Async methods.
            If (Me.getAuthorizationDetailsOperationCompleted Is Nothing) Then
                Me.getAuthorizationDetailsOperationCompleted = AddressOf Me.OngetAuthorizationDetailsOperationCompleted
            End If
            ' Even with no arguments, an empty array must be passed rather than Nothing.
            Me.InvokeAsync("getAuthorizationDetails", New Object(-1) {}, Me.getAuthorizationDetailsOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAuthorizationDetailsOperationCompleted(ByVal arg As Object)
            ' Raises getAuthorizationDetailsCompleted only when at least one handler is attached.
            If (Not (Me.getAuthorizationDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAuthorizationDetailsCompleted(Me, New getAuthorizationDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' The base CancelAsync is protected, and this Shadows method makes it callable from
            ' outside the class. Cancelling the call that was started with the given userState
            ' makes its Completed event arrive with Cancelled set, and reading Result then throws.
            MyBase.CancelAsync(userState)
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://service.garbeno.com")>  _
    Public Class getAuthorizationDetailsResponse
        
        ''' <summary>
        ''' Backing store for [return]. The brackets let the property use the reserved word, so the
        ''' serializer maps it to the response's return element, which is nillable and may
        ''' deserialize to Nothing.
        ''' </summary>
        Private returnField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property [return]() As String
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class exportGradeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the array from InvokeCompletedEventArgs.Results. Only slot 0 is read, and only
        ''' after the base class confirms there was no error or cancellation.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, because in the shown code only the client's completion handler creates these
        ''' arguments, passing the error, cancellation and state straight to
        ''' AsyncCompletedEventArgs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws InvalidOperationException when the call was
                ' cancelled and a TargetInvocationException wrapping Error when it failed, so the
                ' index below runs only after success.
                Me.RaiseExceptionIfNecessary
                ' The cast passes Nothing through for a nil return element.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getInstitutionListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The same guard as for exportGrade. To get a failure without catching an
                ' exception, check Error or Cancelled before reading Result.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getParticipantListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result after a failed participant-list call throws, even inside the
                ' Completed handler.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getCourseListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' The guard comes before the index, so a cancelled course-list call throws instead
                ' of returning a stale or missing value.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getAuthorizationDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As getAuthorizationDetailsResponse
            Get
                ' Applies the same cancellation and error check before exposing the response
                ' object.
                Me.RaiseExceptionIfNecessary
                ' Slot 0 holds the deserialized response object, so callers still need its
                ' [return] property to reach the string.
                Return CType(Me.results(0),getAuthorizationDetailsResponse)
            End Get
        End Property
    End Class
    
End Namespace
