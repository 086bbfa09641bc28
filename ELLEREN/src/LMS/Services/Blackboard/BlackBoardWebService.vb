' Wraps a remote SOAP service behind one client class, so each remote operation is called like a
' local method. Every operation comes in three forms that share the same wire message. The plain
' method blocks until the reply arrives. The Begin/End pair follows the IAsyncResult pattern. The
' Async overloads report back through a matching Completed event. All forms pass the operation
' name to the base protocol, which finds the attributes of the plain method with that name and
' uses them to build the RPC-encoded request to the address set in the constructor.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Blackboard
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding and the urn:bbtp namespace that each
    ''' operation's SoapRpcMethod attribute refers to. DebuggerStepThrough makes the debugger step
    ''' over these members, and the "code" designer category stops the designer from opening the
    ''' class as a component surface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="bbtpSoapBinding", [Namespace]:="urn:bbtp")>  _
    Public Class BlackBoardWebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for the getInstitutionsList Async calls. It stays Nothing
        ''' until the first such call creates it, and later calls reuse the same delegate; each
        ''' fields below does the same for its own operation.
        ''' </summary>
        Private getInstitutionsListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private validateUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getCourseListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private importParticipantListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private exportGradesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getGradeBookDescriptorsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getGradeBookListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private makeGradeBookEntryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private migrateDeviceIdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Each operation needs its own callback field, because each callback raises a different
        ''' event with a different EventArgs type.
        ''' </summary>
        Private importParticipantListExtOperationCompleted As System.Threading.SendOrPostCallback
        
        Private exportGradesExtOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' There is no parameterless constructor, so every instance needs an endpoint address
        ''' before any call is made.
        ''' </summary>
        Public Sub New(ByVal url As String)
            MyBase.New
            ' The base protocol reads Url on every call, so setting it again later sends later
            ' requests to the new address while calls already running keep the old one.
            Me.Url = url
        End Sub
        
        ''' <summary>
        ''' The Completed events are raised only for the Async overloads. The synchronous methods
        ''' and the Begin/End pairs never raise them.
        ''' </summary>
        Public Event getInstitutionsListCompleted As getInstitutionsListCompletedEventHandler
        
        Public Event validateUserCompleted As validateUserCompletedEventHandler
        
        Public Event getCourseListCompleted As getCourseListCompletedEventHandler
        
        Public Event importParticipantListCompleted As importParticipantListCompletedEventHandler
        
        Public Event exportGradesCompleted As exportGradesCompletedEventHandler
        
        Public Event getGradeBookDescriptorsCompleted As getGradeBookDescriptorsCompletedEventHandler
        
        Public Event getGradeBookListCompleted As getGradeBookListCompletedEventHandler
        
        Public Event makeGradeBookEntryCompleted As makeGradeBookEntryCompletedEventHandler
        
        Public Event migrateDeviceIdCompleted As migrateDeviceIdCompletedEventHandler
        
        Public Event importParticipantListExtCompleted As importParticipantListExtCompletedEventHandler
        
        Public Event exportGradesExtCompleted As exportGradesExtCompletedEventHandler
        
        ''' <summary>
        ''' An empty SOAPAction is sent, and the request and response wrapper elements are qualified
        ''' with urn:bbtp. In RPC style, the method name and the parameter names in0, in1 and so on
        ''' become element names on the wire, so renaming them changes the message the server
        ''' receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getInstitutionsList(ByVal in0 As String) As <System.Xml.Serialization.SoapElementAttribute("getInstitutionsListReturn")> String
            ' Invoke serializes the arguments in array order, sends the request and blocks until
            ' the response is parsed. A SOAP fault or transport failure surfaces as an exception
            ' thrown from here. The name string must match this method's name, because the base
            ' class uses it to find the attributes above.
            Dim results() As Object = Me.Invoke("getInstitutionsList", New Object() {in0})
            ' Element 0 of the results array is the value mapped from the
            ' getInstitutionsListReturn element. A missing or null return element comes back as
            ' Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the same request without blocking and returns at once. The caller must later pass
        ''' the returned IAsyncResult to EndgetInstitutionsList to get the value. The callback, if
        ''' given, runs when the response is ready, and asyncState is handed back through the
        ''' IAsyncResult.
        ''' </summary>
        Public Function BegingetInstitutionsList(ByVal in0 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getInstitutionsList", New Object() {in0}, callback, asyncState)
        End Function
        
        Public Function EndgetInstitutionsList(ByVal asyncResult As System.IAsyncResult) As String
            ' EndInvoke waits if the call has not finished yet and rethrows any fault or transport
            ' error here rather than in BegingetInstitutionsList.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so this call cannot later be singled out for CancelAsync.
        ''' </summary>
        Public Overloads Sub getInstitutionsListAsync(ByVal in0 As String)
            Me.getInstitutionsListAsync(in0, Nothing)
        End Sub
        
        Public Overloads Sub getInstitutionsListAsync(ByVal in0 As String, ByVal userState As Object)
            ' The delegate is created on the first Async call and cached, so later calls do not
            ' allocate a new one.
            If (Me.getInstitutionsListOperationCompleted Is Nothing) Then
                Me.getInstitutionsListOperationCompleted = AddressOf Me.OngetInstitutionsListOperationCompleted
            End If
            ' InvokeAsync returns at once. The completion is posted back through the
            ' synchronization context current at this call, so in a UI app the Completed event
            ' fires on the calling UI thread, not on a worker thread.
            Me.InvokeAsync("getInstitutionsList", New Object() {in0}, Me.getInstitutionsListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetInstitutionsListOperationCompleted(ByVal arg As Object)
            ' The event's backing field is Nothing when no handler is attached. In that case the
            ' result, including any error, is dropped without notice, so handlers must be attached
            ' before the Async call is made.
            If (Not (Me.getInstitutionsListCompletedEvent) Is Nothing) Then
                ' The base class always passes its InvokeCompletedEventArgs through the object
                ' parameter of the callback delegate, so this cast recovers the results array, the
                ' error, the cancelled flag and the caller's userState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The four values are forwarded unchanged into the operation-specific EventArgs
                ' type, which handlers receive together with this instance as sender.
                RaiseEvent getInstitutionsListCompleted(Me, New getInstitutionsListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes four strings, sent as in0 to in3 in that order. Swapping two arguments at a call
        ''' site still compiles but sends the values under the wrong element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function validateUser(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3 As String) As <System.Xml.Serialization.SoapElementAttribute("validateUserReturn")> String
            ' For example, validateUser("a", "b", "c", "d") builds the array {"a", "b", "c", "d"},
            ' and Invoke writes them as in0="a", in1="b", in2="c" and in3="d" inside a
            ' validateUser element.
            Dim results() As Object = Me.Invoke("validateUser", New Object() {in0, in1, in2, in3})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The four operation arguments come first, followed by the callback and the asyncState
        ''' that the pattern requires.
        ''' </summary>
        Public Function BeginvalidateUser(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("validateUser", New Object() {in0, in1, in2, in3}, callback, asyncState)
        End Function
        
        Public Function EndvalidateUser(ByVal asyncResult As System.IAsyncResult) As String
            ' The result is read the same way as in the synchronous form: element 0, cast to
            ' String.
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub validateUserAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3 As String)
            Me.validateUserAsync(in0, in1, in2, in3, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload shares the lazily created validateUser callback with every other
        ''' validateUser Async call on this instance. Each call is told apart only by its userState.
        ''' </summary>
        Public Overloads Sub validateUserAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3 As String, ByVal userState As Object)
            If (Me.validateUserOperationCompleted Is Nothing) Then
                Me.validateUserOperationCompleted = AddressOf Me.OnvalidateUserOperationCompleted
            End If
            Me.InvokeAsync("validateUser", New Object() {in0, in1, in2, in3}, Me.validateUserOperationCompleted, userState)
        End Sub
        
        Private Sub OnvalidateUserOperationCompleted(ByVal arg As Object)
            ' Same guard as for getInstitutionsList: with no handler attached, the finished call
            ' is ignored.
            If (Not (Me.validateUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent validateUserCompleted(Me, New validateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes three string arguments in a fixed order and returns a single string taken from the
        ''' getCourseListReturn element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getCourseList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String) As <System.Xml.Serialization.SoapElementAttribute("getCourseListReturn")> String
            Dim results() As Object = Me.Invoke("getCourseList", New Object() {in0, in1, in2})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Like every Begin method here, it must be paired with its own End method. Passing this
        ''' result to another operation's End method would still end the call, but the value would
        ''' be read under the wrong operation's assumptions.
        ''' </summary>
        Public Function BegingetCourseList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getCourseList", New Object() {in0, in1, in2}, callback, asyncState)
        End Function
        
        Public Function EndgetCourseList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getCourseListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String)
            Me.getCourseListAsync(in0, in1, in2, Nothing)
        End Sub
        
        ''' <summary>
        ''' A userState given here is returned in the Completed event arguments, which lets one
        ''' handler tell several overlapping course-list requests apart.
        ''' </summary>
        Public Overloads Sub getCourseListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal userState As Object)
            If (Me.getCourseListOperationCompleted Is Nothing) Then
                Me.getCourseListOperationCompleted = AddressOf Me.OngetCourseListOperationCompleted
            End If
            Me.InvokeAsync("getCourseList", New Object() {in0, in1, in2}, Me.getCourseListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per completed getCourseList Async call and forwards the outcome to
        ''' getCourseListCompleted.
        ''' </summary>
        Private Sub OngetCourseListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getCourseListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getCourseListCompleted(Me, New getCourseListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The fourth argument is a string array. It is serialized as one encoded SOAP array
        ''' argument, not spread into separate parameters.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function importParticipantList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String) As <System.Xml.Serialization.SoapElementAttribute("importParticipantListReturn")> String
            ' in3 is put into the argument array as a single element, so the server receives four
            ' parameters whatever the array's length. An empty array is sent as an empty encoded
            ' array.
            Dim results() As Object = Me.Invoke("importParticipantList", New Object() {in0, in1, in2, in3})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The array reference is stored for the send. Changing its contents after this returns but
        ''' before serialization may change what is sent.
        ''' </summary>
        Public Function BeginimportParticipantList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("importParticipantList", New Object() {in0, in1, in2, in3}, callback, asyncState)
        End Function
        
        Public Function EndimportParticipantList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub importParticipantListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String)
            Me.importParticipantListAsync(in0, in1, in2, in3, Nothing)
        End Sub
        
        ''' <summary>
        ''' Passes the same four-argument array as the synchronous form, so Async and synchronous
        ''' calls produce the same request body.
        ''' </summary>
        Public Overloads Sub importParticipantListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String, ByVal userState As Object)
            If (Me.importParticipantListOperationCompleted Is Nothing) Then
                Me.importParticipantListOperationCompleted = AddressOf Me.OnimportParticipantListOperationCompleted
            End If
            Me.InvokeAsync("importParticipantList", New Object() {in0, in1, in2, in3}, Me.importParticipantListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises importParticipantListCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnimportParticipantListOperationCompleted(ByVal arg As Object)
            If (Not (Me.importParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent importParticipantListCompleted(Me, New importParticipantListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes one string and returns the string found in exportGradesReturn.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function exportGrades(ByVal in0 As String) As <System.Xml.Serialization.SoapElementAttribute("exportGradesReturn")> String
            Dim results() As Object = Me.Invoke("exportGrades", New Object() {in0})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' This pair takes the same single argument as getInstitutionsList but targets the
        ''' exportGrades operation, chosen by the name string.
        ''' </summary>
        Public Function BeginexportGrades(ByVal in0 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("exportGrades", New Object() {in0}, callback, asyncState)
        End Function
        
        Public Function EndexportGrades(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub exportGradesAsync(ByVal in0 As String)
            Me.exportGradesAsync(in0, Nothing)
        End Sub
        
        ''' <summary>
        ''' The exportGrades callback is cached separately from the others, so starting this
        ''' operation does not affect pending calls of other operations.
        ''' </summary>
        Public Overloads Sub exportGradesAsync(ByVal in0 As String, ByVal userState As Object)
            If (Me.exportGradesOperationCompleted Is Nothing) Then
                Me.exportGradesOperationCompleted = AddressOf Me.OnexportGradesOperationCompleted
            End If
            Me.InvokeAsync("exportGrades", New Object() {in0}, Me.exportGradesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' An error or cancellation reaches handlers through the Error and Cancelled values of the
        ''' event arguments, not as an exception thrown here.
        ''' </summary>
        Private Sub OnexportGradesOperationCompleted(ByVal arg As Object)
            If (Not (Me.exportGradesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent exportGradesCompleted(Me, New exportGradesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three string arguments, with the same shape as getCourseList and getGradeBookList, but a
        ''' separate operation with its own return element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getGradeBookDescriptors(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String) As <System.Xml.Serialization.SoapElementAttribute("getGradeBookDescriptorsReturn")> String
            Dim results() As Object = Me.Invoke("getGradeBookDescriptors", New Object() {in0, in1, in2})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Begin/End form for the grade book descriptors request. The callback, if any, runs once
        ''' the response has been received or has failed.
        ''' </summary>
        Public Function BegingetGradeBookDescriptors(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getGradeBookDescriptors", New Object() {in0, in1, in2}, callback, asyncState)
        End Function
        
        Public Function EndgetGradeBookDescriptors(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getGradeBookDescriptorsAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String)
            Me.getGradeBookDescriptorsAsync(in0, in1, in2, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own cached callback and event, so handlers for getGradeBookDescriptors never
        ''' see results from getGradeBookList.
        ''' </summary>
        Public Overloads Sub getGradeBookDescriptorsAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal userState As Object)
            If (Me.getGradeBookDescriptorsOperationCompleted Is Nothing) Then
                Me.getGradeBookDescriptorsOperationCompleted = AddressOf Me.OngetGradeBookDescriptorsOperationCompleted
            End If
            Me.InvokeAsync("getGradeBookDescriptors", New Object() {in0, in1, in2}, Me.getGradeBookDescriptorsOperationCompleted, userState)
        End Sub
        
        Private Sub OngetGradeBookDescriptorsOperationCompleted(ByVal arg As Object)
            If (Not (Me.getGradeBookDescriptorsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getGradeBookDescriptorsCompleted(Me, New getGradeBookDescriptorsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three strings in, one string out, read from the getGradeBookListReturn element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function getGradeBookList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String) As <System.Xml.Serialization.SoapElementAttribute("getGradeBookListReturn")> String
            Dim results() As Object = Me.Invoke("getGradeBookList", New Object() {in0, in1, in2})
            Return CType(results(0),String)
        End Function
        
        Public Function BegingetGradeBookList(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("getGradeBookList", New Object() {in0, in1, in2}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Throws the same errors here that the synchronous getGradeBookList would throw.
        ''' </summary>
        Public Function EndgetGradeBookList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub getGradeBookListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String)
            Me.getGradeBookListAsync(in0, in1, in2, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is routed through the context captured here, as in the other Async overloads.
        ''' </summary>
        Public Overloads Sub getGradeBookListAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal userState As Object)
            If (Me.getGradeBookListOperationCompleted Is Nothing) Then
                Me.getGradeBookListOperationCompleted = AddressOf Me.OngetGradeBookListOperationCompleted
            End If
            Me.InvokeAsync("getGradeBookList", New Object() {in0, in1, in2}, Me.getGradeBookListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetGradeBookListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getGradeBookListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getGradeBookListCompleted(Me, New getGradeBookListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends three strings and returns the string in makeGradeBookEntryReturn. Each call issues
        ''' a new request; nothing is batched or retried here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function makeGradeBookEntry(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String) As <System.Xml.Serialization.SoapElementAttribute("makeGradeBookEntryReturn")> String
            Dim results() As Object = Me.Invoke("makeGradeBookEntry", New Object() {in0, in1, in2})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' No retry is attempted: if the request fails, EndmakeGradeBookEntry throws and the caller
        ''' must decide whether to call again.
        ''' </summary>
        Public Function BeginmakeGradeBookEntry(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("makeGradeBookEntry", New Object() {in0, in1, in2}, callback, asyncState)
        End Function
        
        Public Function EndmakeGradeBookEntry(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub makeGradeBookEntryAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String)
            Me.makeGradeBookEntryAsync(in0, in1, in2, Nothing)
        End Sub
        
        ''' <summary>
        ''' Calls made with the same userState cannot be told apart in the event handler or chosen
        ''' separately for cancellation.
        ''' </summary>
        Public Overloads Sub makeGradeBookEntryAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal userState As Object)
            If (Me.makeGradeBookEntryOperationCompleted Is Nothing) Then
                Me.makeGradeBookEntryOperationCompleted = AddressOf Me.OnmakeGradeBookEntryOperationCompleted
            End If
            Me.InvokeAsync("makeGradeBookEntry", New Object() {in0, in1, in2}, Me.makeGradeBookEntryOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises makeGradeBookEntryCompleted with the outcome of one makeGradeBookEntry Async
        ''' call.
        ''' </summary>
        Private Sub OnmakeGradeBookEntryOperationCompleted(ByVal arg As Object)
            If (Not (Me.makeGradeBookEntryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent makeGradeBookEntryCompleted(Me, New makeGradeBookEntryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation here that returns an array. Both the argument and the result are
        ''' string arrays carried as encoded SOAP arrays.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function migrateDeviceId(ByVal in0() As String) As <System.Xml.Serialization.SoapElementAttribute("migrateDeviceIdReturn")> String()
            Dim results() As Object = Me.Invoke("migrateDeviceId", New Object() {in0})
            ' The result is cast to String(), so the response must deserialize to a string array.
            ' A missing return element yields Nothing rather than an empty array.
            Return CType(results(0),String())
        End Function
        
        Public Function BeginmigrateDeviceId(ByVal in0() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("migrateDeviceId", New Object() {in0}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Returns the same String() as the synchronous form, so callers must check for Nothing
        ''' before using the length.
        ''' </summary>
        Public Function EndmigrateDeviceId(ByVal asyncResult As System.IAsyncResult) As String()
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String())
        End Function
        
        Public Overloads Sub migrateDeviceIdAsync(ByVal in0() As String)
            Me.migrateDeviceIdAsync(in0, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array argument is wrapped as one element, exactly as in the synchronous call.
        ''' </summary>
        Public Overloads Sub migrateDeviceIdAsync(ByVal in0() As String, ByVal userState As Object)
            If (Me.migrateDeviceIdOperationCompleted Is Nothing) Then
                Me.migrateDeviceIdOperationCompleted = AddressOf Me.OnmigrateDeviceIdOperationCompleted
            End If
            Me.InvokeAsync("migrateDeviceId", New Object() {in0}, Me.migrateDeviceIdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handlers for migrateDeviceIdCompleted receive the array result through their own
        ''' EventArgs type.
        ''' </summary>
        Private Sub OnmigrateDeviceIdOperationCompleted(ByVal arg As Object)
            If (Not (Me.migrateDeviceIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent migrateDeviceIdCompleted(Me, New migrateDeviceIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same signature as importParticipantList but calls the separate
        ''' importParticipantListExt operation. The two are not interchangeable on the server side
        ''' even though both take three strings and a string array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function importParticipantListExt(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String) As <System.Xml.Serialization.SoapElementAttribute("importParticipantListExtReturn")> String
            ' As with importParticipantList, the array is the fourth element of the argument
            ' array.
            Dim results() As Object = Me.Invoke("importParticipantListExt", New Object() {in0, in1, in2, in3})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginimportParticipantListExt(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("importParticipantListExt", New Object() {in0, in1, in2, in3}, callback, asyncState)
        End Function
        
        Public Function EndimportParticipantListExt(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub importParticipantListExtAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String)
            Me.importParticipantListExtAsync(in0, in1, in2, in3, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses its own callback field and event, separate from importParticipantList, so both
        ''' operations can run at once without mixing their results.
        ''' </summary>
        Public Overloads Sub importParticipantListExtAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal in3() As String, ByVal userState As Object)
            If (Me.importParticipantListExtOperationCompleted Is Nothing) Then
                Me.importParticipantListExtOperationCompleted = AddressOf Me.OnimportParticipantListExtOperationCompleted
            End If
            Me.InvokeAsync("importParticipantListExt", New Object() {in0, in1, in2, in3}, Me.importParticipantListExtOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the outcome to importParticipantListExtCompleted when a handler is attached.
        ''' </summary>
        Private Sub OnimportParticipantListExtOperationCompleted(ByVal arg As Object)
            If (Not (Me.importParticipantListExtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent importParticipantListExtCompleted(Me, New importParticipantListExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Differs from exportGrades by taking three string arguments instead of one, and calls its
        ''' own exportGradesExt operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="urn:bbtp", ResponseNamespace:="urn:bbtp")>  _
        Public Function exportGradesExt(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String) As <System.Xml.Serialization.SoapElementAttribute("exportGradesExtReturn")> String
            Dim results() As Object = Me.Invoke("exportGradesExt", New Object() {in0, in1, in2})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin form takes the same three arguments in the same order as the synchronous form.
        ''' </summary>
        Public Function BeginexportGradesExt(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("exportGradesExt", New Object() {in0, in1, in2}, callback, asyncState)
        End Function
        
        Public Function EndexportGradesExt(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub exportGradesExtAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String)
            Me.exportGradesExtAsync(in0, in1, in2, Nothing)
        End Sub
        
        ''' <summary>
        ''' Sends the three-argument request without blocking and reports through
        ''' exportGradesExtCompleted.
        ''' </summary>
        Public Overloads Sub exportGradesExtAsync(ByVal in0 As String, ByVal in1 As String, ByVal in2 As String, ByVal userState As Object)
            If (Me.exportGradesExtOperationCompleted Is Nothing) Then
                Me.exportGradesExtOperationCompleted = AddressOf Me.OnexportGradesExtOperationCompleted
            End If
            Me.InvokeAsync("exportGradesExt", New Object() {in0, in1, in2}, Me.exportGradesExtOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Ends the callback sequence shared by all Async overloads: cast the base arguments, then
        ''' raise the matching event if it has handlers.
        ''' </summary>
        Private Sub OnexportGradesExtOperationCompleted(ByVal arg As Object)
            If (Not (Me.exportGradesExtCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent exportGradesExtCompleted(Me, New exportGradesExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Makes the base class's protected CancelAsync public so callers can cancel a pending
        ''' Async call by the userState they passed in. Calls made without a userState cannot be
        ''' chosen here, and the Begin/End and synchronous forms are not affected.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class
    
End Namespace
