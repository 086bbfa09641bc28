' Client-side SOAP proxy for a remote grade and test service, plus the data and result types its
' calls use. gradeService turns each remote operation into an RPC-encoded request through the base
' protocol's Invoke, BeginInvoke or InvokeAsync. Each operation replies with a StructMap, a flat
' array of key/value items that stands in for a dictionary. On the event-based path, a ...Async
' method sends the request and the base class later calls a private On...OperationCompleted
' handler. That handler wraps the raw results in a per-operation CompletedEventArgs, whose Result
' property rethrows any stored error before casting the first result. All CompletedEventArgs
' classes share one shape and differ only in name and in which event can carry them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com")>  _
Public Class StructMap
    Inherits Object

    ''' <summary>
    ''' Backing array for item. It holds the pairs in the order they arrived and stays Nothing until
    ''' it is set or deserialized, so callers must check it before looping.
    ''' </summary>
    Private itemField() As StructMapItem

    ''' <summary>
    ''' IsNullable lets an absent array travel as an explicit nil element instead of being left out.
    ''' The getter hands back the stored array reference itself, so changing its elements changes
    ''' this map.
    ''' </summary>
    <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
    Public Property item() As StructMapItem()
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
        End Set
    End Property
End Class

''' <summary>
''' One key/value entry of a StructMap. Both parts are typed Object so the serializer can carry
''' whatever value the service puts there, and a caller must test the runtime type before casting.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com")>  _
Public Class StructMapItem
    Inherits Object

    Private keyField As Object

    Private valField As Object

    ''' <summary>
    ''' Nullable, so a missing key is written as nil. Nothing here checks for duplicate keys, so two
    ''' items in one map may share a key and a lookup has to decide which one wins.
    ''' </summary>
    <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
    Public Property key() As Object
        Get
            Return Me.keyField
        End Get
        Set
            Me.keyField = value
        End Set
    End Property

    ''' <summary>
    ''' The value may itself be a nested structure. With Option Strict Off, callers can late-bind on
    ''' it, but a wrong member name then fails only at run time.
    ''' </summary>
    <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
    Public Property val() As Object
        Get
            Return Me.valField
        End Get
        Set
            Me.valField = value
        End Set
    End Property
End Class

''' <summary>
''' Carries the outcome of one asynchronous call to an event handler: the raw result array, plus the
''' error, cancel flag and caller token kept by the base class.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    ''' <summary>
    ''' Raw return values in response order, where index 0 holds the operation's return value. It
    ''' may hold nothing usable when the call failed, which is why Result checks the error first.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend, so only code in this assembly, such as a proxy's completion handler, can build
    ''' these. The array reference is stored as passed.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            ' Throws first if the call was cancelled or failed, with the base class wrapping the
            ' stored error, so Result never hands back a value from a failed call. Handlers should
            ' test Error or Cancelled before reading Result.
            Me.RaiseExceptionIfNecessary
            ' Under Option Strict Off, CType yields Nothing for a Nothing element and throws
            ' InvalidCastException if the reply held some other type.
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Same shape as the class above. Result gives the StructMap reply for GetBuildingTeachers and
''' throws instead of returning after a failure or cancellation.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingTeachersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            ' The check-then-cast order matters here as above: reading results(0) before the check
            ' could touch an array that a failed call never filled.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetBuildingTeacherClasses reply, with the same throw-on-error rule as its
''' siblings.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingTeacherClassesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetBuildingClasses reply. Error and Cancelled can be read safely without
''' triggering the throw.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingClassesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetTeacherTests reply. UserState returns whatever token the caller passed when
''' it started the call.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetTeacherTestsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetClassStudents reply, cast from the first element of the stored array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetClassStudentsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetClassTests reply. Reading Result twice repeats the check and the cast but
''' returns the same stored object.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetClassTestsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetBuildingTests reply, with the same error and cancellation handling as the
''' other classes.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingTestsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetClassTestStudents reply.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetClassTestStudentsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetBuildingTestStudents reply.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetBuildingTestStudentsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Built by gradeService.OnGetTestAttributesOperationCompleted from the InvokeCompletedEventArgs
''' that the base class supplies, so Error here is whatever fault or transport exception ended that
''' request.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetTestAttributesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetSubjectGradeTests reply.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetSubjectGradeTestsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetCourseSubjects reply.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetCourseSubjectsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Result holds the GetGradeLevels reply, cast to StructMap like every other result here.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetGradeLevelsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' SoapInclude registers StructMapItem4 with the serializer so that an instance can be written into
''' an Object-typed argument such as oStudentTestResults and recognised in replies. Without it, the
''' serializer has no mapping for that type in an Object slot.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="tests.cfcSoapBinding", [Namespace]:="http://ws/tests.cfc"),  _
 System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem4))>  _
Public Class gradeService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

    ''' <summary>
    ''' Callback delegates handed to InvokeAsync, one per operation. Each is created on first use
    ''' and then reused for every later call of that operation.
    ''' </summary>
    Private GetTestAttributesOperationCompleted As System.Threading.SendOrPostCallback

    Private AddStudentTestResultsOperationCompleted As System.Threading.SendOrPostCallback

    Private GetTestExistanceOperationCompleted As System.Threading.SendOrPostCallback

    ''' <summary>
    ''' There is no parameterless constructor, so an endpoint must be supplied. The base Url
    ''' property decides where every request below is posted.
    ''' </summary>
    Public Sub New(ByVal url As String)
        MyBase.New
        Me.Url = url
    End Sub

    ''' <summary>
    ''' Raised when a GetTestAttributesAsync call ends. InvokeAsync posts completion through the
    ''' synchronization context captured at the start of the call, so in a UI application handlers
    ''' run on the calling thread.
    ''' </summary>
    Public Event GetTestAttributesCompleted As GetTestAttributesCompletedEventHandler

    Public Event AddStudentTestResultsCompleted As AddStudentTestResultsCompletedEventHandler

    ''' <summary>
    ''' Raised when a GetTestExistanceAsync call ends, through the same handler and posting path as
    ''' the other two events.
    ''' </summary>
    Public Event GetTestExistanceCompleted As GetTestExistanceCompletedEventHandler

    ''' <summary>
    ''' RPC style with an empty SOAPAction. The request element is qualified with RequestNamespace,
    ''' the reply is read with ResponseNamespace, and the return value is taken from the part named
    ''' GetTestAttributesReturn.
    ''' </summary>
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
    Public Function GetTestAttributes(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetTestAttributesReturn")> StructMap
        ' The order of this array must match the parameter order of the remote operation. The ids
        ' are Double, so a whole number such as 42 is sent in a double-typed element and the
        ' service must accept that form.
        Dim results() As Object = Me.Invoke("GetTestAttributes", New Object() {uSessionToken, iUserId, iTestId, bXML})
        ' Invoke blocks until the reply arrives and raises SoapException on a fault, so this line
        ' runs only for a normal reply, whose element 0 is the return value.
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Begin/End pair for the IAsyncResult pattern. asyncState comes back on the returned
    ''' IAsyncResult, and callback may be Nothing if the caller waits or polls instead.
    ''' </summary>
    Public Function BeginGetTestAttributes(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetTestAttributes", New Object() {uSessionToken, iUserId, iTestId, bXML}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Takes the IAsyncResult from BeginGetTestAttributes on this same proxy. EndInvoke blocks
    ''' until the call finishes and rethrows any fault at this point.
    ''' </summary>
    Public Function EndGetTestAttributes(ByVal asyncResult As System.IAsyncResult) As StructMap
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Forwards Nothing as the caller token, so the completion event's UserState is Nothing and
    ''' CancelAsync cannot pick out this call by token.
    ''' </summary>
    Public Overloads Sub GetTestAttributesAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean)
        Me.GetTestAttributesAsync(uSessionToken, iUserId, iTestId, bXML, Nothing)
    End Sub

    Public Overloads Sub GetTestAttributesAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal iTestId As Double, ByVal bXML As Boolean, ByVal userState As Object)
        ' Lazy creation means every call of this operation reuses one delegate instead of
        ' allocating a new one.
        If (Me.GetTestAttributesOperationCompleted Is Nothing) Then
            Me.GetTestAttributesOperationCompleted = AddressOf Me.OnGetTestAttributesOperationCompleted
        End If
        ' Returns at once. The base class sends the request in the background, then calls the
        ' delegate above with an InvokeCompletedEventArgs and passes userState through unchanged.
        Me.InvokeAsync("GetTestAttributes", New Object() {uSessionToken, iUserId, iTestId, bXML}, Me.GetTestAttributesOperationCompleted, userState)
    End Sub

    ''' <summary>
    ''' Runs once per request, whether the request succeeded, failed or was cancelled.
    ''' </summary>
    Private Sub OnGetTestAttributesOperationCompleted(ByVal arg As Object)
        ' GetTestAttributesCompletedEvent is the backing field Visual Basic creates for the event.
        ' Testing it skips building the args when no handler is attached, so the outcome is then
        ' dropped without notice.
        If (Not (Me.GetTestAttributesCompletedEvent) Is Nothing) Then
            ' Declared as Object to fit SendOrPostCallback. InvokeAsync supplies the
            ' InvokeCompletedEventArgs, which carries Results, Error, Cancelled and UserState.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error and Cancelled are copied across as they are. Nothing is thrown here, so a
            ' failure surfaces only when a handler reads Result or checks Error.
            RaiseEvent GetTestAttributesCompleted(Me, New GetTestAttributesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' oStudentTestResults is typed Object, so it is serialized by its runtime type. A caller can
    ''' send a StructMapItem4, which is registered on this class, but types the serializer has no
    ''' mapping for cannot be written.
    ''' </summary>
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
    Public Function AddStudentTestResults(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("AddStudentTestResultsReturn")> StructMap
        ' Same parameter-order rule as GetTestAttributes. The result array is assumed to hold the
        ' StructMap at index 0.
        Dim results() As Object = Me.Invoke("AddStudentTestResults", New Object() {uSessionToken, iUserId, oStudentTestResults, bXML})
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Background form of AddStudentTestResults. The request is serialized when BeginInvoke runs,
    ''' so changing oStudentTestResults afterwards does not alter the message.
    ''' </summary>
    Public Function BeginAddStudentTestResults(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("AddStudentTestResults", New Object() {uSessionToken, iUserId, oStudentTestResults, bXML}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Rethrows a fault from the write operation here rather than in BeginAddStudentTestResults.
    ''' </summary>
    Public Function EndAddStudentTestResults(ByVal asyncResult As System.IAsyncResult) As StructMap
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Forwards with no caller token, just as the GetTestAttributesAsync overload does.
    ''' </summary>
    Public Overloads Sub AddStudentTestResultsAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean)
        Me.AddStudentTestResultsAsync(uSessionToken, iUserId, oStudentTestResults, bXML, Nothing)
    End Sub

    Public Overloads Sub AddStudentTestResultsAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal oStudentTestResults As Object, ByVal bXML As Boolean, ByVal userState As Object)
        ' Kept separate from the other delegate fields so that each operation's completion raises
        ' only its own event.
        If (Me.AddStudentTestResultsOperationCompleted Is Nothing) Then
            Me.AddStudentTestResultsOperationCompleted = AddressOf Me.OnAddStudentTestResultsOperationCompleted
        End If
        ' The parameter order must match AddStudentTestResults exactly, or the remote side binds
        ' the values to the wrong parameters.
        Me.InvokeAsync("AddStudentTestResults", New Object() {uSessionToken, iUserId, oStudentTestResults, bXML}, Me.AddStudentTestResultsOperationCompleted, userState)
    End Sub

    Private Sub OnAddStudentTestResultsOperationCompleted(ByVal arg As Object)
        ' With no handler attached, the outcome of this write is not reported anywhere, including
        ' any fault.
        If (Not (Me.AddStudentTestResultsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Builds AddStudentTestResultsCompletedEventArgs, whose Result applies the same check
            ' before the cast.
            RaiseEvent AddStudentTestResultsCompleted(Me, New AddStudentTestResultsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Looks up a test by name rather than by id. Like every other operation here, it returns a
    ''' StructMap that callers must search by key.
    ''' </summary>
    <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/tests.cfc")>  _
    Public Function GetTestExistance(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetTestExistanceReturn")> StructMap
        ' sTestName is sent as given, and Nothing travels as a nil element, so any trimming or
        ' case rules are left to the service.
        Dim results() As Object = Me.Invoke("GetTestExistance", New Object() {uSessionToken, iUserId, sTestName, bXML})
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Background form of GetTestExistance. Pair it with EndGetTestExistance and not with another
    ''' operation's End method, because the cast there expects this reply.
    ''' </summary>
    Public Function BeginGetTestExistance(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetTestExistance", New Object() {uSessionToken, iUserId, sTestName, bXML}, callback, asyncState)
    End Function

    ''' <summary>
    ''' Blocks until the reply arrives if it has not arrived yet.
    ''' </summary>
    Public Function EndGetTestExistance(ByVal asyncResult As System.IAsyncResult) As StructMap
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),StructMap)
    End Function

    ''' <summary>
    ''' Convenience overload with no caller token.
    ''' </summary>
    Public Overloads Sub GetTestExistanceAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean)
        Me.GetTestExistanceAsync(uSessionToken, iUserId, sTestName, bXML, Nothing)
    End Sub

    ''' <summary>
    ''' Same lazy delegate setup as the other two Async methods, using this operation's own field.
    ''' </summary>
    Public Overloads Sub GetTestExistanceAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal sTestName As String, ByVal bXML As Boolean, ByVal userState As Object)
        If (Me.GetTestExistanceOperationCompleted Is Nothing) Then
            Me.GetTestExistanceOperationCompleted = AddressOf Me.OnGetTestExistanceOperationCompleted
        End If
        ' Returns immediately. The outcome arrives through GetTestExistanceCompleted.
        Me.InvokeAsync("GetTestExistance", New Object() {uSessionToken, iUserId, sTestName, bXML}, Me.GetTestExistanceOperationCompleted, userState)
    End Sub

    Private Sub OnGetTestExistanceOperationCompleted(ByVal arg As Object)
        ' Skips work when no handler is attached, as in the other completion handlers.
        If (Not (Me.GetTestExistanceCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The handler receives this proxy as sender, so one handler can serve several proxies
            ' and tell them apart.
            RaiseEvent GetTestExistanceCompleted(Me, New GetTestExistanceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub

    ''' <summary>
    ''' Shadows the base method, which is Protected, to make it public. It cancels the pending
    ''' ...Async call started with the same userState, whose completion then reports Cancelled and
    ''' makes Result throw.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
End Class

''' <summary>
''' Same key/val layout as StructMapItem but a separate type, included on gradeService so that the
''' serializer accepts it in Object-typed slots. An instance of one type cannot be assigned to a
''' variable of the other.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com")>  _
Public Class StructMapItem4
    Inherits Object

    Private keyField As Object

    Private valField As Object

    ''' <summary>
    ''' Nullable like StructMapItem.key. Duplicate keys are not checked here either.
    ''' </summary>
    <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
    Public Property key() As Object
        Get
            Return Me.keyField
        End Get
        Set
            Me.keyField = value
        End Set
    End Property

    ''' <summary>
    ''' Any value goes into this slot, and the serializer writes it by its runtime type.
    ''' </summary>
    <System.Xml.Serialization.SoapElementAttribute(IsNullable:=true)>  _
    Public Property val() As Object
        Get
            Return Me.valField
        End Get
        Set
            Me.valField = value
        End Set
    End Property
End Class

''' <summary>
''' Carries the AddStudentTestResults outcome. Check Error before Result to find out whether the
''' results were stored remotely.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class AddStudentTestResultsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            ' Throws for a failed or cancelled write before the cast, so a handler that reads only
            ' Result still sees the failure.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class

''' <summary>
''' Carries the GetTestExistance outcome.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetTestExistanceCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs

    Private results() As Object

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As StructMap
        Get
            ' Throws first on error or cancellation, then casts element 0 to StructMap.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),StructMap)
        End Get
    End Property
End Class
