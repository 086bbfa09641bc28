' Client proxy that calls a remote SOAP web service over HTTP, with five operations:
' authenticateUser, getParticipantList, getInstitutionList, getCourseList and exportGrade. Each of
' the five takes the user id and password as its first two arguments, so no login state is kept
' between calls. Each operation can be called in three ways: a blocking call through Invoke, a
' Begin/End pair built on IAsyncResult, or an Async method that later raises a matching Completed
' event. For the Async methods, a private callback field is wired on first use, and the raw
' InvokeCompletedEventArgs are repackaged into one of the typed *CompletedEventArgs classes at the
' bottom. Those classes hold the raw result array and only expose the string result once the call
' is known to have succeeded.
Option Strict Off
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace LMS.Services.Sakai
    
    ''' <summary>
    ''' Every operation below uses document/literal, wrapped parameters, and the same request and
    ''' response namespace as this binding, with an empty SOAPAction. If the service changes its
    ''' namespace, the binding and all five method attributes have to change together.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PhoenixWSPortBinding", [Namespace]:="http://ws.lorvoniatool.garbeno.com/phoenix")>  _
    Public Class SakaiWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' The five callback fields stay Nothing until the first Async call of their operation,
        ''' which points them at the matching On...OperationCompleted handler. Later calls reuse the
        ''' same delegate.
        ''' </summary>
        Private authenticateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getParticipantListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getInstitutionListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCourseListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private exportGradeOperationCompleted As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Sub New(ByVal url As String)
            ' The endpoint is taken only from the caller, and there is no other constructor. Every
            ' request made by this instance goes to this URL unless Url is set again later.
            MyBase.New
            Me.Url = url
        End Sub
        
        '''<remarks/>
        Public Event authenticateUserCompleted As authenticateUserCompletedEventHandler
        
        '''<remarks/>
        Public Event getParticipantListCompleted As getParticipantListCompletedEventHandler
        
        '''<remarks/>
        Public Event getInstitutionListCompleted As getInstitutionListCompletedEventHandler
        
        '''<remarks/>
        Public Event getCourseListCompleted As getCourseListCompletedEventHandler
        
        '''<remarks/>
        Public Event exportGradeCompleted As exportGradeCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function authenticateUser(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Invoke serializes the array in order as unqualified child elements of an
            ' authenticateUser wrapper element, then blocks until the response arrives. The array
            ' order must match the method's parameter order. A SOAP fault from the server surfaces
            ' here as an exception, not as a return value.
            Dim results() As Object = Me.Invoke("authenticateUser", New Object() {userId, password})
            ' results(0) holds the deserialized "return" element. If the response carries no
            ' value, the caller gets Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginauthenticateUser(ByVal userId As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts the same request without blocking. The caller must pass the returned
            ' IAsyncResult to EndauthenticateUser to get the answer or any fault.
            Return Me.BeginInvoke("authenticateUser", New Object() {userId, password}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndauthenticateUser(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the call has not finished yet, and rethrows any transport or SOAP
            ' error from the request that was started.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub authenticateUserAsync(ByVal userId As String, ByVal password As String)
            ' Passes a Nothing user state, so the caller cannot pick out this call later through
            ' CancelAsync or in the Completed event.
            Me.authenticateUserAsync(userId, password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub authenticateUserAsync(ByVal userId As String, ByVal password As String, ByVal userState As Object)
            ' The delegate is created once and kept, so repeated Async calls allocate no new
            ' callback.
            If (Me.authenticateUserOperationCompleted Is Nothing) Then
                Me.authenticateUserOperationCompleted = AddressOf Me.OnauthenticateUserOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call finishes,
            ' OnauthenticateUserOperationCompleted runs through the synchronization context that
            ' was current when the call started (for example, a UI thread). userState is handed
            ' back unchanged in the event arguments.
            Me.InvokeAsync("authenticateUser", New Object() {userId, password}, Me.authenticateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnauthenticateUserOperationCompleted(ByVal arg As Object)
            ' authenticateUserCompletedEvent is the backing delegate VB creates for the event.
            ' When no handler is attached, the finished call's result and any error are silently
            ' dropped.
            If (Not (Me.authenticateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, error, cancellation flag and user state are copied as they are. Any
                ' failure is reported through the event arguments instead of being thrown here.
                RaiseEvent authenticateUserCompleted(Me, New authenticateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getParticipantList(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal courseId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Same blocking pattern as authenticateUser, with courseId as the third wrapped
            ' element. The answer comes back as one string, which this proxy does not parse.
            Dim results() As Object = Me.Invoke("getParticipantList", New Object() {userId, password, courseId})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetParticipantList(ByVal userId As String, ByVal password As String, ByVal courseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Must be paired with EndgetParticipantList on the returned IAsyncResult to collect
            ' the string or the error.
            Return Me.BeginInvoke("getParticipantList", New Object() {userId, password, courseId}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetParticipantList(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks until the matching BegingetParticipantList call completes, and rethrows its
            ' failure.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getParticipantListAsync(ByVal userId As String, ByVal password As String, ByVal courseId As String)
            ' Uses Nothing as the user state, so this call has no token of its own.
            Me.getParticipantListAsync(userId, password, courseId, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getParticipantListAsync(ByVal userId As String, ByVal password As String, ByVal courseId As String, ByVal userState As Object)
            ' The handler delegate is built only on the first call and then reused.
            If (Me.getParticipantListOperationCompleted Is Nothing) Then
                Me.getParticipantListOperationCompleted = AddressOf Me.OngetParticipantListOperationCompleted
            End If
            ' Completion is routed to OngetParticipantListOperationCompleted on the caller's
            ' synchronization context.
            Me.InvokeAsync("getParticipantList", New Object() {userId, password, courseId}, Me.getParticipantListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetParticipantListOperationCompleted(ByVal arg As Object)
            ' Skips raising the event when nobody has subscribed.
            If (Not (Me.getParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getParticipantListCompleted(Me, New getParticipantListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getInstitutionList(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Sends only the credentials. The whole answer is the single "return" string.
            Dim results() As Object = Me.Invoke("getInstitutionList", New Object() {userId, password})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetInstitutionList(ByVal userId As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The caller owns the IAsyncResult and must finish the call with
            ' EndgetInstitutionList.
            Return Me.BeginInvoke("getInstitutionList", New Object() {userId, password}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetInstitutionList(ByVal asyncResult As System.IAsyncResult) As String
            ' Waits for and unwraps the result of the matching Begin call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getInstitutionListAsync(ByVal userId As String, ByVal password As String)
            ' Convenience overload with a Nothing user state.
            Me.getInstitutionListAsync(userId, password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getInstitutionListAsync(ByVal userId As String, ByVal password As String, ByVal userState As Object)
            ' The completion delegate is cached in its field after the first use.
            If (Me.getInstitutionListOperationCompleted Is Nothing) Then
                Me.getInstitutionListOperationCompleted = AddressOf Me.OngetInstitutionListOperationCompleted
            End If
            ' Returns immediately. The result arrives later through getInstitutionListCompleted.
            Me.InvokeAsync("getInstitutionList", New Object() {userId, password}, Me.getInstitutionListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetInstitutionListOperationCompleted(ByVal arg As Object)
            ' Only builds the typed arguments when at least one handler is attached.
            If (Not (Me.getInstitutionListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getInstitutionListCompleted(Me, New getInstitutionListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getCourseList(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' Blocking request carrying only the credentials. results(0) is the service's string
            ' answer.
            Dim results() As Object = Me.Invoke("getCourseList", New Object() {userId, password})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BegingetCourseList(ByVal userId As String, ByVal password As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Starts getCourseList in the background. EndgetCourseList must be called with the
            ' returned IAsyncResult.
            Return Me.BeginInvoke("getCourseList", New Object() {userId, password}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndgetCourseList(ByVal asyncResult As System.IAsyncResult) As String
            ' Blocks if the call is still running, and rethrows any error.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getCourseListAsync(ByVal userId As String, ByVal password As String)
            ' Delegates to the overload below, with no user state.
            Me.getCourseListAsync(userId, password, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getCourseListAsync(ByVal userId As String, ByVal password As String, ByVal userState As Object)
            ' Wires the completion callback once per proxy instance.
            If (Me.getCourseListOperationCompleted Is Nothing) Then
                Me.getCourseListOperationCompleted = AddressOf Me.OngetCourseListOperationCompleted
            End If
            ' The result is delivered through getCourseListCompleted on the synchronization
            ' context captured here.
            Me.InvokeAsync("getCourseList", New Object() {userId, password}, Me.getCourseListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetCourseListOperationCompleted(ByVal arg As Object)
            ' A call that finishes with no subscriber raises nothing.
            If (Not (Me.getCourseListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCourseListCompleted(Me, New getCourseListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", ResponseNamespace:="http://ws.lorvoniatool.garbeno.com/phoenix", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function exportGrade(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal userId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal xml As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' The xml argument is sent as the text of a string element, so any markup in it is
            ' escaped rather than embedded as child elements. For example, "<a/>" goes over the
            ' wire as "&lt;a/&gt;".
            Dim results() As Object = Me.Invoke("exportGrade", New Object() {userId, password, xml})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Function BeginexportGrade(ByVal userId As String, ByVal password As String, ByVal xml As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Background form of exportGrade. It must be finished with EndexportGrade.
            Return Me.BeginInvoke("exportGrade", New Object() {userId, password, xml}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndexportGrade(ByVal asyncResult As System.IAsyncResult) As String
            ' Returns the service's string reply, or throws the failure of the matching Begin
            ' call.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub exportGradeAsync(ByVal userId As String, ByVal password As String, ByVal xml As String)
            ' Forwards to the overload below with a Nothing user state.
            Me.exportGradeAsync(userId, password, xml, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub exportGradeAsync(ByVal userId As String, ByVal password As String, ByVal xml As String, ByVal userState As Object)
            ' The callback field is filled on first use, like the other four operations.
            If (Me.exportGradeOperationCompleted Is Nothing) Then
                Me.exportGradeOperationCompleted = AddressOf Me.OnexportGradeOperationCompleted
            End If
            ' Credentials and xml are serialized in parameter order. Completion comes back through
            ' OnexportGradeOperationCompleted.
            Me.InvokeAsync("exportGrade", New Object() {userId, password, xml}, Me.exportGradeOperationCompleted, userState)
        End Sub
        
        Private Sub OnexportGradeOperationCompleted(ByVal arg As Object)
            ' The outcome is discarded when exportGradeCompleted has no handlers.
            If (Not (Me.exportGradeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent exportGradeCompleted(Me, New exportGradeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Exposes the base class's cancellation publicly. It cancels the pending Async call
            ' whose userState matches, and that call's Completed event then reports Cancelled
            ' instead of a result.
            MyBase.CancelAsync(userState)
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class authenticateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw result array from the finished call. It is only read after a check that the call
        ''' succeeded.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly (the proxy's completion handler) can construct
        ''' these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws when the call failed or was cancelled, so the array is indexed only after
                ' a successful call.
                Me.RaiseExceptionIfNecessary
                ' Index 0 is the single "return" value of authenticateUser.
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
        
        ''' <summary>
        ''' Result array of a finished getParticipantList call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, cancellation and user state go to the base class, which
            ' RaiseExceptionIfNecessary reads later.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Reading Result after an error or a cancellation throws instead of returning
                ' stale or missing data.
                Me.RaiseExceptionIfNecessary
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
        
        ''' <summary>
        ''' Result array of a finished getInstitutionList call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the error, cancellation flag and user state for the checks in
            ' Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Guards the index below. A failed call never reaches results(0).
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
        
        ''' <summary>
        ''' Result array of a finished getCourseList call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Only the result array is kept here. Everything else goes to AsyncCompletedEventArgs.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Rethrows the recorded error or reports cancellation before reading the array.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class exportGradeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result array of a finished exportGrade call.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the outcome details to the base class for later checking.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Checks success first, then returns the service's reply to the exported xml.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
