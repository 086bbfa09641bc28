' SOAP client proxy that asks a remote registration service for the devices registered to a course
' id, either synchronously or asynchronously. The synchronous call returns the deserialized result
' straight from Invoke. The async path passes a cached callback to InvokeAsync, and that callback
' wraps the response parts in a completed-event argument object and raises the event. The Url and
' UseDefaultCredentials properties share a flag that records whether the caller chose the
' credentials, so that moving from a local endpoint to a remote one can undo credentials the
' constructor turned on itself.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LDeviceWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RegistrationServiceServiceSoapBinding", [Namespace]:="http://registration.garbeno.com/")>  _
    Public Class RegistrationServiceService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate for the async call, created on the first async call and reused after
        ''' that.
        ''' </summary>
        Private getRegisteredDevicesForCourseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor enabled default credentials for a local endpoint. Any
        ''' set through the UseDefaultCredentials property makes it true.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings. Assigning it through the shadowed Url
            ' setter runs the credential check, but the base Url is still unset here, so that
            ' check changes nothing.
            Me.Url = My.MySettings.Default.TorleVia_D2LDeviceWS_RegistrationServiceService
            ' A local endpoint gets default credentials without being asked. A remote one counts
            ' as explicitly configured from the start.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Marks the choice as the caller's, so later Url changes leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event getRegisteredDevicesForCourseCompleted As getRegisteredDevicesForCourseCompletedEventHandler
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://registration.garbeno.com/", ResponseNamespace:="http://registration.garbeno.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRegisteredDevicesForCourse(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal courseId As Long) As <System.Xml.Serialization.XmlElementAttribute("getRegisteredDevicesForCourseResult", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> stringArray()
            ' Invoke sends courseId as a wrapped literal SOAP request. The first element of the
            ' returned parts holds the array of results.
            Dim results() As Object = Me.Invoke("getRegisteredDevicesForCourse", New Object() {courseId})
            Return CType(results(0),stringArray())
        End Function
        
        Public Overloads Sub getRegisteredDevicesForCourseAsync(ByVal courseId As Long)
            Me.getRegisteredDevicesForCourseAsync(courseId, Nothing)
        End Sub
        
        Public Overloads Sub getRegisteredDevicesForCourseAsync(ByVal courseId As Long, ByVal userState As Object)
            ' The delegate is built only once per proxy instance.
            If (Me.getRegisteredDevicesForCourseOperationCompleted Is Nothing) Then
                Me.getRegisteredDevicesForCourseOperationCompleted = AddressOf Me.OngetRegisteredDevicesForCourseOperationCompleted
            End If
            Me.InvokeAsync("getRegisteredDevicesForCourse", New Object() {courseId}, Me.getRegisteredDevicesForCourseOperationCompleted, userState)
        End Sub
        
        Private Sub OngetRegisteredDevicesForCourseOperationCompleted(ByVal arg As Object)
            ' Reads the event's backing field so no argument object is built when no handler is
            ' attached. The argument is an InvokeCompletedEventArgs because this callback is only
            ' passed to InvokeAsync.
            If (Not (Me.getRegisteredDevicesForCourseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRegisteredDevicesForCourseCompleted(Me, New getRegisteredDevicesForCourseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending async call that was started with the same userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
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
    
    ''' <summary>
    ''' Holds the service's string array type; the XML namespace must match the response for
    ''' deserialization to fill it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://jaxb.dev.java.net/array")>  _
    Public Class stringArray
        
        ''' <summary>
        ''' Backing array; its entries may be null.
        ''' </summary>
        Private itemField() As String
        
        ''' <summary>
        ''' Each entry is read and written as an unqualified "item" element. IsNullable lets a null
        ''' entry appear as a nil element instead of being dropped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("item", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property item() As String()
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getRegisteredDevicesForCourseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response parts from the async invoke, with the result at index 0.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As stringArray()
            Get
                ' Throws if the call failed or was cancelled, so Result must only be read after
                ' checking Error and Cancelled, or inside a try block.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),stringArray())
            End Get
        End Property
    End Class
End Namespace
