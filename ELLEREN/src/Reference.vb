' Client proxy for a SOAP 1.1 web service with two operations, getDeviceList and sayHello, each
' sending one nullable string and returning one nullable string. Like the other proxy, every
' operation can be called blocking, through Begin/End with IAsyncResult, or through an Async
' method that raises a Completed event with typed arguments. GetWebRequest is overridden so that
' every request goes out over HTTP/1.0 with keep-alive off, which means each call opens and closes
' its own connection. The class sits in the root namespace of the project.
Option Strict Off
Option Explicit On


Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization



''' <summary>
''' Unlike the other proxy, each operation here sends its own SOAPAction ("urn:getDeviceList",
''' "urn:sayHello") and uses the default, nullable element form.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="wrtSoap11Binding", [Namespace]:="http://webreg")>  _
Public Class WebRegistrationToolwebService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Private getDeviceListOperationCompleted As System.Threading.SendOrPostCallback
    
    Private sayHelloOperationCompleted As System.Threading.SendOrPostCallback
    
    '''<remarks/>
    Public Sub New()
        ' The parameterless constructor targets a fixed endpoint and keeps the base class's
        ' default Timeout.
        MyBase.New
        Me.Url = "http://10.11.3.54:8080/webreg/services/wrt.wrtHttpSoap11Endpoint/"
    End Sub
    
    '''<remarks/>
    Public Sub New(ByVal url As String)
        MyBase.New
        Me.Url = url
        ' Only this constructor shortens Timeout, to 10000 ms (10 seconds). A synchronous call
        ' that waits longer than that fails with a WebException.
        Me.Timeout = 10000
    End Sub
    
    Protected Overrides Function GetWebRequest(ByVal uri As System.Uri) As System.Net.WebRequest
        ' The cast assumes an http or https Url. Any other scheme produces a request that is not
        ' an HttpWebRequest, and CType then throws InvalidCastException.
        Dim request As System.Net.HttpWebRequest = CType(MyBase.GetWebRequest(uri),System.Net.HttpWebRequest)
        ' Closes the connection after each response instead of pooling it for the next call.
        request.KeepAlive = False
        ' HTTP/1.0 has no persistent connections or chunked request bodies, so each request is
        ' sent in a plain, complete form.
        request.ProtocolVersion = System.Net.HttpVersion.Version10
        Return request
    End Function
    
    '''<remarks/>
    Public Event getDeviceListCompleted As getDeviceListCompletedEventHandler
    
    '''<remarks/>
    Public Event sayHelloCompleted As sayHelloCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:getDeviceList", RequestNamespace:="http://webreg", ResponseNamespace:="http://webreg", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function getDeviceList(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal xml As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
        ' With IsNullable, a Nothing xml is sent as an element marked xsi:nil rather than left
        ' out, and a nil "return" comes back as Nothing.
        Dim results() As Object = Me.Invoke("getDeviceList", New Object() {xml})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Function BegingetDeviceList(ByVal xml As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        ' The call must be finished with EndgetDeviceList on the returned IAsyncResult.
        Return Me.BeginInvoke("getDeviceList", New Object() {xml}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndgetDeviceList(ByVal asyncResult As System.IAsyncResult) As String
        ' Blocks until done, and rethrows transport or SOAP failures.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub getDeviceListAsync(ByVal xml As String)
        Me.getDeviceListAsync(xml, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub getDeviceListAsync(ByVal xml As String, ByVal userState As Object)
        ' The completion delegate is built once and cached.
        If (Me.getDeviceListOperationCompleted Is Nothing) Then
            Me.getDeviceListOperationCompleted = AddressOf Me.OngetDeviceListOperationCompleted
        End If
        Me.InvokeAsync("getDeviceList", New Object() {xml}, Me.getDeviceListOperationCompleted, userState)
    End Sub
    
    Private Sub OngetDeviceListOperationCompleted(ByVal arg As Object)
        ' No handler attached means the result is dropped.
        If (Not (Me.getDeviceListCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent getDeviceListCompleted(Me, New getDeviceListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("urn:sayHello", RequestNamespace:="http://webreg", ResponseNamespace:="http://webreg", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function sayHello(<System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)> ByVal yourName As String) As <System.Xml.Serialization.XmlElementAttribute("return", IsNullable:=true)> String
        ' Same single-string request and response shape as getDeviceList, under its own
        ' SOAPAction.
        Dim results() As Object = Me.Invoke("sayHello", New Object() {yourName})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Function BeginsayHello(ByVal yourName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("sayHello", New Object() {yourName}, callback, asyncState)
    End Function
    
    '''<remarks/>
    Public Function EndsayHello(ByVal asyncResult As System.IAsyncResult) As String
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub sayHelloAsync(ByVal yourName As String)
        Me.sayHelloAsync(yourName, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub sayHelloAsync(ByVal yourName As String, ByVal userState As Object)
        If (Me.sayHelloOperationCompleted Is Nothing) Then
            Me.sayHelloOperationCompleted = AddressOf Me.OnsayHelloOperationCompleted
        End If
        ' The result arrives later through sayHelloCompleted, with userState returned unchanged.
        Me.InvokeAsync("sayHello", New Object() {yourName}, Me.sayHelloOperationCompleted, userState)
    End Sub
    
    Private Sub OnsayHelloOperationCompleted(ByVal arg As Object)
        If (Not (Me.sayHelloCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent sayHelloCompleted(Me, New sayHelloCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Makes the base cancellation public. Only the pending Async call with the matching
        ' userState is cancelled.
        MyBase.CancelAsync(userState)
    End Sub
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class getDeviceListCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Result array of a finished getDeviceList call, read only after a successful outcome.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Throws for a failed or cancelled call before results(0) is touched.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class sayHelloCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Result array of a finished sayHello call.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<remarks/>
    Public ReadOnly Property Result() As String
        Get
            ' Guarantees the array is read only after the call completed without error or
            ' cancellation.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class
