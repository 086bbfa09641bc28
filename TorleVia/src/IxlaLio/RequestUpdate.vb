' Client proxy for a SOAP update service with two operations. CallRequestUpdate sends product
' name, product version, OS version, language and free-form info and gets back an UpdateInfo
' object, while VersionNotes sends product name, version and language and gets back a string. Each
' operation has a blocking form built on Invoke and asynchronous overloads built on InvokeAsync,
' whose cached callbacks raise a typed Completed event. The same flag-based rule as the other
' proxies decides when default credentials set for a localhost endpoint are dropped after the URL
' changes.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace IxlaLio
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="RequestUpdateSoap", [Namespace]:="http://updates.alvatra.com/")>  _
    Public Class RequestUpdate
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callbacks created lazily by the first asynchronous call of each operation; they route
        ''' completions to OnCallRequestUpdateOperationCompleted and
        ''' OnVersionNotesOperationCompleted.
        ''' </summary>
        Private CallRequestUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VersionNotesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.TorleVia_IxlaLio_RequestUpdate
            ' A non-local configured URL sets the explicit flag to True, so later Url changes
            ' never alter credentials. A localhost URL on port 1024 or above turns credentials on
            ' but leaves the flag False.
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
                ' Credentials turned on implicitly are dropped only when moving from a local URL
                ' to a non-local one. A caller's own UseDefaultCredentials choice survives any URL
                ' change.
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
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        Public Event CallRequestUpdateCompleted As CallRequestUpdateCompletedEventHandler
        
        Public Event VersionNotesCompleted As VersionNotesCompletedEventHandler
        
        ''' <summary>
        ''' The method name and the wire names differ. The request element is RequestUpdate, the
        ''' response element is RequestUpdateResponse, and the return value is read from the
        ''' RequestUpdateResult element, so renaming the method does not change the message.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.alvatra.com/RequestUpdate", RequestElementName:="RequestUpdate", RequestNamespace:="http://updates.alvatra.com/", ResponseElementName:="RequestUpdateResponse", ResponseNamespace:="http://updates.alvatra.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CallRequestUpdate(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String) As <System.Xml.Serialization.XmlElementAttribute("RequestUpdateResult")> UpdateInfo
            ' The string passed to Invoke must be this method's name, CallRequestUpdate, because
            ' Invoke uses it to find the attribute above. The five arguments go in declaration
            ' order, and the first response value is cast to UpdateInfo.
            Dim results() As Object = Me.Invoke("CallRequestUpdate", New Object() {ProductName, ProductVersion, OSVersion, Language, OtherInfo})
            Return CType(results(0),UpdateInfo)
        End Function
        
        Public Overloads Sub CallRequestUpdateAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String)
            Me.CallRequestUpdateAsync(ProductName, ProductVersion, OSVersion, Language, OtherInfo, Nothing)
        End Sub
        
        Public Overloads Sub CallRequestUpdateAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal OSVersion As String, ByVal Language As String, ByVal OtherInfo As String, ByVal userState As Object)
            If (Me.CallRequestUpdateOperationCompleted Is Nothing) Then
                Me.CallRequestUpdateOperationCompleted = AddressOf Me.OnCallRequestUpdateOperationCompleted
            End If
            ' Returns at once; the argument array and userState travel with the request and come
            ' back in the InvokeCompletedEventArgs given to the callback.
            Me.InvokeAsync("CallRequestUpdate", New Object() {ProductName, ProductVersion, OSVersion, Language, OtherInfo}, Me.CallRequestUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnCallRequestUpdateOperationCompleted(ByVal arg As Object)
            ' Does nothing when no handler is attached to CallRequestUpdateCompleted; otherwise it
            ' copies results, error, cancel flag and user state into the typed event args.
            If (Not (Me.CallRequestUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CallRequestUpdateCompleted(Me, New CallRequestUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://updates.alvatra.com/VersionNotes", RequestNamespace:="http://updates.alvatra.com/", ResponseNamespace:="http://updates.alvatra.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VersionNotes(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String) As String
            ' Three arguments are sent in the order product name, version, language; the reply's
            ' first value is the notes text.
            Dim results() As Object = Me.Invoke("VersionNotes", New Object() {ProductName, ProductVersion, Language})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub VersionNotesAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String)
            Me.VersionNotesAsync(ProductName, ProductVersion, Language, Nothing)
        End Sub
        
        Public Overloads Sub VersionNotesAsync(ByVal ProductName As String, ByVal ProductVersion As String, ByVal Language As String, ByVal userState As Object)
            If (Me.VersionNotesOperationCompleted Is Nothing) Then
                Me.VersionNotesOperationCompleted = AddressOf Me.OnVersionNotesOperationCompleted
            End If
            Me.InvokeAsync("VersionNotes", New Object() {ProductName, ProductVersion, Language}, Me.VersionNotesOperationCompleted, userState)
        End Sub
        
        Private Sub OnVersionNotesOperationCompleted(ByVal arg As Object)
            If (Not (Me.VersionNotesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VersionNotesCompleted(Me, New VersionNotesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending call that was started with the
        ''' same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Same rule as the other proxies: only a localhost host with port 1024 or higher counts as
        ''' local. A URL that is not an absolute URI throws from the Uri constructor.
        ''' </summary>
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
    
End Namespace
