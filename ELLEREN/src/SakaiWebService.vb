Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Web.Services.WebServiceBindingAttribute(Name:="login.cfcSoapBinding", [Namespace]:="http://ws/login.cfc"), _
 System.Xml.Serialization.SoapIncludeAttribute(GetType(StructMapItem))> _
Public Class loginService

  Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

  ''' <summary>
  ''' Completion callbacks for the event-based calls, one per operation. Each is created on the
  ''' first Async call for its operation and reused afterwards.
  ''' </summary>
  Private EchoStringOperationCompleted As System.Threading.SendOrPostCallback

  Private GetAuthenticationOperationCompleted As System.Threading.SendOrPostCallback

  Private SetRemoveSessionOperationCompleted As System.Threading.SendOrPostCallback

  '''<remarks/>
  Public Sub New(ByVal url As String)
    MyBase.New()
    ' Url is the endpoint every request below is sent to. It can be reassigned between calls,
    ' which is how a caller can retarget one instance.
    Me.Url = url
  End Sub

  '''<remarks/>
  Public Event EchoStringCompleted As EchoStringCompletedEventHandler

  '''<remarks/>
  Public Event GetAuthenticationCompleted As GetAuthenticationCompletedEventHandler

  '''<remarks/>
  Public Event SetRemoveSessionCompleted As SetRemoveSessionCompletedEventHandler

  '''<remarks/>
  <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")> _
  Public Function EchoString(ByVal sInput As String) As <System.Xml.Serialization.SoapElementAttribute("EchoStringReturn")> String
    ' Invoke sends a SOAP RPC request named EchoString with the arguments in array order and
    ' blocks until the reply arrives. Element 0 of the returned array is the call's return value.
    Dim results() As Object = Me.Invoke("EchoString", New Object() {sInput})
    Return CType(results(0), String)
  End Function

  '''<remarks/>
  Public Function BeginEchoString(ByVal sInput As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
    ' Starts the same request without blocking. The IAsyncResult returned here must later be
    ' passed to EndEchoString to obtain the value or the fault.
    Return Me.BeginInvoke("EchoString", New Object() {sInput}, callback, asyncState)
  End Function

  '''<remarks/>
  Public Function EndEchoString(ByVal asyncResult As System.IAsyncResult) As String
    ' EndInvoke waits if the call is still running and rethrows any SOAP fault or transport error
    ' that the call produced.
    Dim results() As Object = Me.EndInvoke(asyncResult)
    Return CType(results(0), String)
  End Function

  '''<remarks/>
  Public Overloads Sub EchoStringAsync(ByVal sInput As String)
    ' Convenience overload with no user state. The result arrives only through the
    ' EchoStringCompleted event.
    Me.EchoStringAsync(sInput, Nothing)
  End Sub

  '''<remarks/>
  Public Overloads Sub EchoStringAsync(ByVal sInput As String, ByVal userState As Object)
    ' The delegate is created once and reused, so repeated async calls share one callback instead
    ' of allocating new ones.
    If (Me.EchoStringOperationCompleted Is Nothing) Then
      Me.EchoStringOperationCompleted = AddressOf Me.OnEchoStringOperationCompleted
    End If
    ' InvokeAsync runs the request in the background and calls the callback through the
    ' synchronization context captured when the call started, typically the UI thread in a forms
    ' program.
    Me.InvokeAsync("EchoString", New Object() {sInput}, Me.EchoStringOperationCompleted, userState)
  End Sub

  Private Sub OnEchoStringOperationCompleted(ByVal arg As Object)
    ' EchoStringCompletedEvent is the hidden delegate field VB declares for the event. With no
    ' handler attached, the result is dropped without raising anything.
    If (Not (Me.EchoStringCompletedEvent) Is Nothing) Then
      ' The completion argument carries results, error, cancel flag and user state, all copied
      ' into the typed event arguments.
      Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
      RaiseEvent EchoStringCompleted(Me, New EchoStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End If
  End Sub

  '''<remarks/>
  <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")> _
  Public Function GetAuthentication(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("GetAuthenticationReturn")> StructMap
    ' Sends user name, password, source code and the XML flag in that order. The reply is cast to
    ' StructMap, so a reply of another type throws InvalidCastException.
    Dim results() As Object = Me.Invoke("GetAuthentication", New Object() {sUsername, sPassword, sSourceCode, bXML})
    Return CType(results(0), StructMap)
  End Function

  '''<remarks/>
  Public Function BeginGetAuthentication(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
    Return Me.BeginInvoke("GetAuthentication", New Object() {sUsername, sPassword, sSourceCode, bXML}, callback, asyncState)
  End Function

  '''<remarks/>
  Public Function EndGetAuthentication(ByVal asyncResult As System.IAsyncResult) As StructMap
    ' Must receive the IAsyncResult from BeginGetAuthentication. Faults from the call surface here
    ' rather than in the Begin method.
    Dim results() As Object = Me.EndInvoke(asyncResult)
    Return CType(results(0), StructMap)
  End Function

  '''<remarks/>
  Public Overloads Sub GetAuthenticationAsync(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean)
    Me.GetAuthenticationAsync(sUsername, sPassword, sSourceCode, bXML, Nothing)
  End Sub

  '''<remarks/>
  Public Overloads Sub GetAuthenticationAsync(ByVal sUsername As String, ByVal sPassword As String, ByVal sSourceCode As String, ByVal bXML As Boolean, ByVal userState As Object)
    If (Me.GetAuthenticationOperationCompleted Is Nothing) Then
      Me.GetAuthenticationOperationCompleted = AddressOf Me.OnGetAuthenticationOperationCompleted
    End If
    ' Handlers attached to GetAuthenticationCompleted receive the user state given here, which
    ' lets them tell overlapping requests apart.
    Me.InvokeAsync("GetAuthentication", New Object() {sUsername, sPassword, sSourceCode, bXML}, Me.GetAuthenticationOperationCompleted, userState)
  End Sub

  Private Sub OnGetAuthenticationOperationCompleted(ByVal arg As Object)
    If (Not (Me.GetAuthenticationCompletedEvent) Is Nothing) Then
      Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
      RaiseEvent GetAuthenticationCompleted(Me, New GetAuthenticationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End If
  End Sub

  '''<remarks/>
  <System.Web.Services.Protocols.SoapRpcMethodAttribute("", RequestNamespace:="http://ws.na_svr", ResponseNamespace:="http://ws/login.cfc")> _
  Public Function SetRemoveSession(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean) As <System.Xml.Serialization.SoapElementAttribute("SetRemoveSessionReturn")> StructMap
    ' The session token goes first. iUserId is declared Double, so the user id travels as a
    ' floating-point value.
    Dim results() As Object = Me.Invoke("SetRemoveSession", New Object() {uSessionToken, iUserId, bXML})
    Return CType(results(0), StructMap)
  End Function

  '''<remarks/>
  Public Function BeginSetRemoveSession(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
    Return Me.BeginInvoke("SetRemoveSession", New Object() {uSessionToken, iUserId, bXML}, callback, asyncState)
  End Function

  '''<remarks/>
  Public Function EndSetRemoveSession(ByVal asyncResult As System.IAsyncResult) As StructMap
    Dim results() As Object = Me.EndInvoke(asyncResult)
    ' Like the synchronous form, returns the first result element cast to StructMap.
    Return CType(results(0), StructMap)
  End Function

  '''<remarks/>
  Public Overloads Sub SetRemoveSessionAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean)
    Me.SetRemoveSessionAsync(uSessionToken, iUserId, bXML, Nothing)
  End Sub

  '''<remarks/>
  Public Overloads Sub SetRemoveSessionAsync(ByVal uSessionToken As String, ByVal iUserId As Double, ByVal bXML As Boolean, ByVal userState As Object)
    If (Me.SetRemoveSessionOperationCompleted Is Nothing) Then
      Me.SetRemoveSessionOperationCompleted = AddressOf Me.OnSetRemoveSessionOperationCompleted
    End If
    ' Shares the lazily created SetRemoveSession callback with every earlier call of this
    ' overload.
    Me.InvokeAsync("SetRemoveSession", New Object() {uSessionToken, iUserId, bXML}, Me.SetRemoveSessionOperationCompleted, userState)
  End Sub

  Private Sub OnSetRemoveSessionOperationCompleted(ByVal arg As Object)
    If (Not (Me.SetRemoveSessionCompletedEvent) Is Nothing) Then
      Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
      RaiseEvent SetRemoveSessionCompleted(Me, New SetRemoveSessionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
    End If
  End Sub

  '''<remarks/>
  Public Shadows Sub CancelAsync(ByVal userState As Object)
    ' Exposes the base class's CancelAsync publicly. A cancelled call completes with its Cancelled
    ' flag set, so reading Result on its event arguments then throws.
    MyBase.CancelAsync(userState)
  End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"), _
 Serializable()> _
Public Class StructMap2

  ''' <summary>
  ''' Holds the key/value entries of a SOAP struct map. IsNullable makes the serializer write a nil
  ''' element when the array is Nothing instead of omitting it.
  ''' </summary>
  Private itemField() As StructMapItem

  '''<remarks/>
  <System.Xml.Serialization.SoapElementAttribute(IsNullable:=True)> _
  Public Property item() As StructMapItem()
    Get
      Return Me.itemField
    End Get
    Set(ByVal value As StructMapItem())
      Me.itemField = value
    End Set
  End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.SoapTypeAttribute([Namespace]:="http://wstypes.newatlanta.com"), _
 Serializable()> _
Public Class StructMapItem2

  ''' <summary>
  ''' Key and value are typed Object so each entry can carry whatever SOAP type the service sends.
  ''' Consumers must cast them.
  ''' </summary>
  Private keyField As Object

  Private valField As Object

  '''<remarks/>
  <System.Xml.Serialization.SoapElementAttribute(IsNullable:=True)> _
  Public Property key() As Object
    Get
      Return Me.keyField
    End Get
    Set(ByVal value As Object)
      Me.keyField = value
    End Set
  End Property

  '''<remarks/>
  <System.Xml.Serialization.SoapElementAttribute(IsNullable:=True)> _
  Public Property val() As Object
    Get
      Return Me.valField
    End Get
    Set(ByVal value As Object)
      Me.valField = value
    End Set
  End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class EchoStringCompletedEventArgs
  Inherits System.ComponentModel.AsyncCompletedEventArgs

  ''' <summary>
  ''' Raw result array from the completed call, where element 0 is the return value.
  ''' </summary>
  Private results() As Object

  ''' <summary>
  ''' Declared Friend, so only code in this assembly, such as the completion handlers above, builds
  ''' these arguments.
  ''' </summary>
  Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
    MyBase.New(exception, cancelled, userState)
    Me.results = results
  End Sub

  '''<remarks/>
  Public ReadOnly Property Result() As String
    Get
      ' RaiseExceptionIfNecessary throws TargetInvocationException wrapping the error when the
      ' call failed, or InvalidOperationException when it was cancelled. Result is therefore
      ' readable only after a successful call.
      Me.RaiseExceptionIfNecessary()
      Return CType(Me.results(0), String)
    End Get
  End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class GetAuthenticationCompletedEventArgs
  Inherits System.ComponentModel.AsyncCompletedEventArgs

  Private results() As Object

  Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
    MyBase.New(exception, cancelled, userState)
    Me.results = results
  End Sub

  '''<remarks/>
  Public ReadOnly Property Result() As StructMap
    Get
      ' Handlers should test Error and Cancelled before reading this property to avoid the
      ' exception raised for failed or cancelled calls.
      Me.RaiseExceptionIfNecessary()
      Return CType(Me.results(0), StructMap)
    End Get
  End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code")> _
Public Class SetRemoveSessionCompletedEventArgs
  Inherits System.ComponentModel.AsyncCompletedEventArgs

  Private results() As Object

  Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
    MyBase.New(exception, cancelled, userState)
    Me.results = results
  End Sub

  '''<remarks/>
  Public ReadOnly Property Result() As StructMap
    Get
      Me.RaiseExceptionIfNecessary()
      ' CType from Object lets a Nothing result come back as Nothing instead of throwing.
      Return CType(Me.results(0), StructMap)
    End Get
  End Property
End Class
