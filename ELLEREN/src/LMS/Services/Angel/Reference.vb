' Turns a remote SOAP web service into typed VB calls. Each remote operation has three forms: a
' blocking call, a Begin/End pair and an event-based Async call. All three pass an ordered
' argument array to the SoapHttpClientProtocol base and cast the first returned value to String.
' On the event path, the base class posts the finished call to a per-operation delegate cached in
' a private field; the matching On...OperationCompleted handler wraps the outcome in a typed
' CompletedEventArgs and raises the public event. Those args classes expose the result only
' through Result, which throws first if the call failed or was cancelled.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Angel
    
    ''' <summary>
    ''' The binding name and namespace here, together with each method's
    ''' SoapDocumentMethodAttribute, fix the SOAPAction header and the XML namespaces sent on the
    ''' wire. Changing either breaks the match with the server's contract. DebuggerStepThrough makes
    ''' the debugger step over these members.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PhoenixSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Phoenix
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks for InvokeAsync, one per operation. Each stays Nothing until the
        ''' first Async call for that operation and is then reused by this instance for every later
        ''' call, so the delegate is allocated once rather than per call.
        ''' </summary>
        Private CheckServiceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCourseListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetInstituteListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetParticipantListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetGradeBooksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExportGradesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UserAuthenticationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SSOAuthenticationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The only constructor takes the endpoint address and stores it in the inherited Url.
        ''' Every call made through this instance goes to that address, and nothing here checks it
        ''' before a request is built.
        ''' </summary>
        Public Sub New(ByVal url As String)
            MyBase.New
            Me.Url = url
        End Sub
        
        ''' <summary>
        ''' Each of these events is raised only for calls started through the matching ...Async
        ''' method, never for the blocking or Begin/End forms. The base InvokeAsync posts completion
        ''' through the synchronization context that was current when the call started, so handlers
        ''' run there, for example on a UI thread.
        ''' </summary>
        Public Event CheckServiceCompleted As CheckServiceCompletedEventHandler
        
        Public Event GetCourseListCompleted As GetCourseListCompletedEventHandler
        
        Public Event GetInstituteListCompleted As GetInstituteListCompletedEventHandler
        
        Public Event GetParticipantListCompleted As GetParticipantListCompletedEventHandler
        
        Public Event GetGradeBooksCompleted As GetGradeBooksCompletedEventHandler
        
        Public Event ExportGradesCompleted As ExportGradesCompletedEventHandler
        
        Public Event UserAuthenticationCompleted As UserAuthenticationCompletedEventHandler
        
        Public Event SSOAuthenticationCompleted As SSOAuthenticationCompletedEventHandler
        
        ''' <summary>
        ''' Document/literal wrapped style: the arguments are serialized as child elements of a
        ''' CheckService wrapper, each named after its VB parameter. Renaming AnyString therefore
        ''' changes the XML the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckService", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckService(ByVal AnyString As String) As String
            ' Invoke finds the operation by this name string among the class's SOAP-attributed
            ' methods, so the string must equal the method name. The array is sent in parameter
            ' order, and the returned array holds the return value at index 0.
            Dim results() As Object = Me.Invoke("CheckService", New Object() {AnyString})
            ' CType passes a Nothing value through unchanged, so callers should expect Nothing as
            ' well as text.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' BeginInvoke starts the request and returns at once. The callback runs when the request
        ''' finishes, and asyncState comes back through IAsyncResult.AsyncState.
        ''' </summary>
        Public Function BeginCheckService(ByVal AnyString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("CheckService", New Object() {AnyString}, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Must receive the IAsyncResult returned by BeginCheckService. EndInvoke waits if the call
        ''' is still running, and any SOAP fault or transport error is thrown here rather than from
        ''' the Begin method.
        ''' </summary>
        Public Function EndCheckService(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState. The base class tracks outstanding async calls by userState,
        ''' so a second call with the same state started before the first finishes is rejected with
        ''' an ArgumentException.
        ''' </summary>
        Public Overloads Sub CheckServiceAsync(ByVal AnyString As String)
            Me.CheckServiceAsync(AnyString, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState identifies this call: it comes back as UserState on the completed event and is
        ''' the key CancelAsync matches. Give each overlapping call a distinct object.
        ''' </summary>
        Public Overloads Sub CheckServiceAsync(ByVal AnyString As String, ByVal userState As Object)
            ' Lazily creates the cached callback, so repeated calls share one delegate bound to
            ' this instance.
            If (Me.CheckServiceOperationCompleted Is Nothing) Then
                Me.CheckServiceOperationCompleted = AddressOf Me.OnCheckServiceOperationCompleted
            End If
            Me.InvokeAsync("CheckService", New Object() {AnyString}, Me.CheckServiceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when InvokeAsync finishes; arg is the base class's InvokeCompletedEventArgs.
        ''' Results, Error, Cancelled and UserState are copied into the typed args so the handler
        ''' reads a String Result instead of an object array.
        ''' </summary>
        Private Sub OnCheckServiceOperationCompleted(ByVal arg As Object)
            ' CheckServiceCompletedEvent is the hidden delegate field VB creates for the event.
            ' Testing it skips the cast and allocation when nobody has subscribed; in that case
            ' the outcome, including any error, is not reported anywhere.
            If (Not (Me.CheckServiceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckServiceCompleted(Me, New CheckServiceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Host, UserName and UserPassword go out as elements with exactly those names. The reply
        ''' is a single String that this class passes back without parsing.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCourseList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCourseList(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String) As String
            ' The base class pairs array slots with parameters by position, so this order must
            ' match the GetCourseList signature.
            Dim results() As Object = Me.Invoke("GetCourseList", New Object() {Host, UserName, UserPassword})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetCourseList(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetCourseList", New Object() {Host, UserName, UserPassword}, callback, asyncState)
        End Function
        
        Public Function EndGetCourseList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetCourseListAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String)
            Me.GetCourseListAsync(Host, UserName, UserPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate and InvokeAsync steps as CheckServiceAsync; only the operation name,
        ''' the argument array and the completion field differ.
        ''' </summary>
        Public Overloads Sub GetCourseListAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal userState As Object)
            If (Me.GetCourseListOperationCompleted Is Nothing) Then
                Me.GetCourseListOperationCompleted = AddressOf Me.OnGetCourseListOperationCompleted
            End If
            Me.InvokeAsync("GetCourseList", New Object() {Host, UserName, UserPassword}, Me.GetCourseListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises only GetCourseListCompleted, because each operation has its own cached callback
        ''' and its own event.
        ''' </summary>
        Private Sub OnGetCourseListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCourseListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetCourseListCompleted(Me, New GetCourseListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, so the request body is an empty GetInstituteList wrapper element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetInstituteList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetInstituteList() As String
            ' New Object(-1) {} is a zero-length array (upper bound -1), matching the empty
            ' parameter list.
            Dim results() As Object = Me.Invoke("GetInstituteList", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetInstituteList(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetInstituteList", New Object(-1) {}, callback, asyncState)
        End Function
        
        Public Function EndGetInstituteList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Because there are no other parameters, this overload only supplies Nothing as userState.
        ''' The duplicate-state rejection described for CheckServiceAsync therefore applies to
        ''' overlapping calls made through it.
        ''' </summary>
        Public Overloads Sub GetInstituteListAsync()
            Me.GetInstituteListAsync(Nothing)
        End Sub
        
        Public Overloads Sub GetInstituteListAsync(ByVal userState As Object)
            If (Me.GetInstituteListOperationCompleted Is Nothing) Then
                Me.GetInstituteListOperationCompleted = AddressOf Me.OnGetInstituteListOperationCompleted
            End If
            ' Uses the same zero-length argument array as the blocking and Begin forms.
            Me.InvokeAsync("GetInstituteList", New Object(-1) {}, Me.GetInstituteListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetInstituteListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetInstituteListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetInstituteListCompleted(Me, New GetInstituteListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four string arguments. CourseId is sent last, exactly as given, with no local formatting
        ''' or validation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetParticipantList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetParticipantList(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String) As String
            ' The order Host, UserName, UserPassword, CourseId mirrors the signature. Adding a
            ' parameter means extending this array and the Begin and Async arrays in the same way.
            Dim results() As Object = Me.Invoke("GetParticipantList", New Object() {Host, UserName, UserPassword, CourseId})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetParticipantList(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetParticipantList", New Object() {Host, UserName, UserPassword, CourseId}, callback, asyncState)
        End Function
        
        Public Function EndGetParticipantList(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetParticipantListAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String)
            Me.GetParticipantListAsync(Host, UserName, UserPassword, CourseId, Nothing)
        End Sub
        
        ''' <summary>
        ''' The four arguments go into the same array layout as the blocking call; only the
        ''' completion delegate and userState are added.
        ''' </summary>
        Public Overloads Sub GetParticipantListAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String, ByVal userState As Object)
            If (Me.GetParticipantListOperationCompleted Is Nothing) Then
                Me.GetParticipantListOperationCompleted = AddressOf Me.OnGetParticipantListOperationCompleted
            End If
            Me.InvokeAsync("GetParticipantList", New Object() {Host, UserName, UserPassword, CourseId}, Me.GetParticipantListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetParticipantListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetParticipantListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetParticipantListCompleted(Me, New GetParticipantListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same four-string shape as GetParticipantList, but the fourth element is named LessonId
        ''' on the wire.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetGradeBooks", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetGradeBooks(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal LessonId As String) As String
            ' Array order must follow the signature: LessonId in the fourth slot.
            Dim results() As Object = Me.Invoke("GetGradeBooks", New Object() {Host, UserName, UserPassword, LessonId})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginGetGradeBooks(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal LessonId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("GetGradeBooks", New Object() {Host, UserName, UserPassword, LessonId}, callback, asyncState)
        End Function
        
        Public Function EndGetGradeBooks(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub GetGradeBooksAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal LessonId As String)
            Me.GetGradeBooksAsync(Host, UserName, UserPassword, LessonId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Each operation has its own cached delegate and event, so a GetGradeBooks completion
        ''' never fires another operation's event, even when several run at once.
        ''' </summary>
        Public Overloads Sub GetGradeBooksAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal LessonId As String, ByVal userState As Object)
            If (Me.GetGradeBooksOperationCompleted Is Nothing) Then
                Me.GetGradeBooksOperationCompleted = AddressOf Me.OnGetGradeBooksOperationCompleted
            End If
            Me.InvokeAsync("GetGradeBooks", New Object() {Host, UserName, UserPassword, LessonId}, Me.GetGradeBooksOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetGradeBooksOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetGradeBooksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded unchanged, so a handler must check them before
                ' reading Result.
                RaiseEvent GetGradeBooksCompleted(Me, New GetGradeBooksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ExportString is passed through as one string after Host, UserName and UserPassword. This
        ''' class neither builds nor inspects its content.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ExportGrades", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExportGrades(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal ExportString As String) As String
            ' The returned String at index 0 is handed back unchanged; any success or failure text
            ' in it has to be read by the caller.
            Dim results() As Object = Me.Invoke("ExportGrades", New Object() {Host, UserName, UserPassword, ExportString})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginExportGrades(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal ExportString As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("ExportGrades", New Object() {Host, UserName, UserPassword, ExportString}, callback, asyncState)
        End Function
        
        Public Function EndExportGrades(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub ExportGradesAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal ExportString As String)
            Me.ExportGradesAsync(Host, UserName, UserPassword, ExportString, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazy callback setup as in the other Async methods; the four export arguments keep the
        ''' same order as the blocking call.
        ''' </summary>
        Public Overloads Sub ExportGradesAsync(ByVal Host As String, ByVal UserName As String, ByVal UserPassword As String, ByVal ExportString As String, ByVal userState As Object)
            If (Me.ExportGradesOperationCompleted Is Nothing) Then
                Me.ExportGradesOperationCompleted = AddressOf Me.OnExportGradesOperationCompleted
            End If
            Me.InvokeAsync("ExportGrades", New Object() {Host, UserName, UserPassword, ExportString}, Me.ExportGradesOperationCompleted, userState)
        End Sub
        
        Private Sub OnExportGradesOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExportGradesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExportGradesCompleted(Me, New ExportGradesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The argument order differs from the other operations: UserName and UserPassword come
        ''' before Host, both in this signature and in every array below. Copying another
        ''' operation's order would put values under the wrong element names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UserAuthentication", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UserAuthentication(ByVal UserName As String, ByVal UserPassword As String, ByVal Host As String) As String
            ' The array order UserName, UserPassword, Host must match the signature above.
            Dim results() As Object = Me.Invoke("UserAuthentication", New Object() {UserName, UserPassword, Host})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' The Begin form uses the same reordered array as the blocking call.
        ''' </summary>
        Public Function BeginUserAuthentication(ByVal UserName As String, ByVal UserPassword As String, ByVal Host As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginInvoke("UserAuthentication", New Object() {UserName, UserPassword, Host}, callback, asyncState)
        End Function
        
        Public Function EndUserAuthentication(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub UserAuthenticationAsync(ByVal UserName As String, ByVal UserPassword As String, ByVal Host As String)
            Me.UserAuthenticationAsync(UserName, UserPassword, Host, Nothing)
        End Sub
        
        Public Overloads Sub UserAuthenticationAsync(ByVal UserName As String, ByVal UserPassword As String, ByVal Host As String, ByVal userState As Object)
            If (Me.UserAuthenticationOperationCompleted Is Nothing) Then
                Me.UserAuthenticationOperationCompleted = AddressOf Me.OnUserAuthenticationOperationCompleted
            End If
            ' The same three-slot order is used here, so all three forms send identical XML.
            Me.InvokeAsync("UserAuthentication", New Object() {UserName, UserPassword, Host}, Me.UserAuthenticationOperationCompleted, userState)
        End Sub
        
        Private Sub OnUserAuthenticationOperationCompleted(ByVal arg As Object)
            If (Not (Me.UserAuthenticationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UserAuthenticationCompleted(Me, New UserAuthenticationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends six strings in this order: Host, the APIUserName and APIUserPassword pair, the
        ''' UserName and UserPassword pair, then CourseId. Both pairs are plain strings, so swapping
        ''' them would not fail locally and would only change what the server receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SSOAuthentication", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SSOAuthentication(ByVal Host As String, ByVal APIUserName As String, ByVal APIUserPassword As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String) As String
            ' The six-slot array must stay aligned with the signature position for position.
            Dim results() As Object = Me.Invoke("SSOAuthentication", New Object() {Host, APIUserName, APIUserPassword, UserName, UserPassword, CourseId})
            Return CType(results(0),String)
        End Function
        
        Public Function BeginSSOAuthentication(ByVal Host As String, ByVal APIUserName As String, ByVal APIUserPassword As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' Same six-slot layout; the callback and asyncState are not part of the SOAP message.
            Return Me.BeginInvoke("SSOAuthentication", New Object() {Host, APIUserName, APIUserPassword, UserName, UserPassword, CourseId}, callback, asyncState)
        End Function
        
        Public Function EndSSOAuthentication(ByVal asyncResult As System.IAsyncResult) As String
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SSOAuthenticationAsync(ByVal Host As String, ByVal APIUserName As String, ByVal APIUserPassword As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String)
            Me.SSOAuthenticationAsync(Host, APIUserName, APIUserPassword, UserName, UserPassword, CourseId, Nothing)
        End Sub
        
        Public Overloads Sub SSOAuthenticationAsync(ByVal Host As String, ByVal APIUserName As String, ByVal APIUserPassword As String, ByVal UserName As String, ByVal UserPassword As String, ByVal CourseId As String, ByVal userState As Object)
            If (Me.SSOAuthenticationOperationCompleted Is Nothing) Then
                Me.SSOAuthenticationOperationCompleted = AddressOf Me.OnSSOAuthenticationOperationCompleted
            End If
            ' The Async form repeats the six-slot order, and userState is kept out of the request.
            Me.InvokeAsync("SSOAuthentication", New Object() {Host, APIUserName, APIUserPassword, UserName, UserPassword, CourseId}, Me.SSOAuthenticationOperationCompleted, userState)
        End Sub
        
        Private Sub OnSSOAuthenticationOperationCompleted(ByVal arg As Object)
            If (Not (Me.SSOAuthenticationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SSOAuthenticationCompleted(Me, New SSOAuthenticationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows republishes the base class's protected CancelAsync as public. It cancels only
        ''' the pending InvokeAsync call registered under the same userState; that call then
        ''' completes with Cancelled set, so reading Result on its args throws.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
    End Class
    
    ''' <summary>
    ''' Typed completion data for CheckServiceCompleted. The error, the cancel flag and the user
    ''' state go to the AsyncCompletedEventArgs base; only the raw result array is kept here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckServiceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Result reads this array only after RaiseExceptionIfNecessary, so it is never indexed for
        ''' a failed or cancelled call.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion handler, can
        ''' create these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws a TargetInvocationException wrapping Error when the call failed, or an
                ' InvalidOperationException when it was cancelled, before index 0 is read.
                ' Handlers can check Error and Cancelled first to avoid the throw.
                Me.RaiseExceptionIfNecessary
                ' Same index-0 convention as the blocking call: the operation's return value is
                ' the first element.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same structure as CheckServiceCompletedEventArgs; being a separate type gives
    ''' GetCourseListCompleted its own handler signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Throws for an error or a cancellation before touching the result array, as in
                ' the other args classes.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for GetInstituteListCompleted, built only by the proxy's completion handler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetInstituteListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The return value sits at index 0 even though the operation sent no arguments.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for GetParticipantListCompleted; UserState identifies which overlapping call
    ''' finished.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetParticipantListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Reached only when neither Error nor Cancelled is set, because the guard above
                ' throws otherwise.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion data for GetGradeBooksCompleted, kept apart from the participant list args so
    ''' handlers for the two operations cannot be mixed up.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGradeBooksCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The result is returned as the same String the SOAP layer produced; this class
                ' does no parsing or conversion beyond the cast.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
End Namespace
