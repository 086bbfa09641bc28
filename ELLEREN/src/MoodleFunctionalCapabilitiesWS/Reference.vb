' A SOAP client calls a remote operation with an encrypted user id and password and gets back an
' array of functional capability records, either by blocking or through a completion event. The
' service class sends requests through the base protocol's Invoke and InvokeAsync. Asynchronous
' replies come back through a cached callback, which wraps them in the event-args class; that
' class's Result property throws any stored error before it returns the array. The Url and
' UseDefaultCredentials properties share a flag that records whether default credentials were
' switched on automatically for a local endpoint.
Option Strict On
Option Explicit On


Namespace MoodleFunctionalCapabilitiesWS
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="FunctionalCapabilityWSPortBinding", [Namespace]:="http://ws.pridaria.garbeno.com/functions")>  _
    Public Class FunctionalCapabilityService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first asynchronous call and reused by every later call, so each call does
        ''' not allocate a new delegate.
        ''' </summary>
        Private getFunctionalCapabilitiesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is false only when the constructor enabled default credentials because the endpoint
        ''' was local. The Url setter reads it to decide whether it may undo that choice.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from application settings. The assignment goes through the
            ' shadowing Url setter below, and the flag has not been set yet at that point.
            Me.Url = My.MySettings.Default.ELLEREN_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService
            ' A local endpoint gets default credentials and is marked not explicit. A later switch
            ' to a remote URL can then turn them off again.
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
                    ' Writes the base property directly so the explicit flag stays false.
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
                ' Any assignment by a caller counts as explicit, so the Url setter will never
                ' override it afterward.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getFunctionalCapabilitiesCompleted As getFunctionalCapabilitiesCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/functions", ResponseNamespace:="http://ws.pridaria.garbeno.com/functions", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getFunctionalCapabilities(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> functionalCapabilityDto()
            ' Sends the two arguments as wrapped, literal, unqualified elements and blocks until
            ' the reply is deserialized. Element 0 of the returned parts is the "return" array.
            Dim results() As Object = Me.Invoke("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword})
            Return CType(results(0),functionalCapabilityDto())
        End Function
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
            ' Uses Nothing as the user state, so the completion event cannot tell such calls apart
            ' by state.
            Me.getFunctionalCapabilitiesAsync(encryptedUserId, encryptedPassword, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getFunctionalCapabilitiesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
            If (Me.getFunctionalCapabilitiesOperationCompleted Is Nothing) Then
                Me.getFunctionalCapabilitiesOperationCompleted = AddressOf Me.OngetFunctionalCapabilitiesOperationCompleted
            End If
            ' Returns at once. The base class later calls the cached callback with an
            ' InvokeCompletedEventArgs holding results, error, cancellation and user state.
            Me.InvokeAsync("getFunctionalCapabilities", New Object() {encryptedUserId, encryptedPassword}, Me.getFunctionalCapabilitiesOperationCompleted, userState)
        End Sub
        
        Private Sub OngetFunctionalCapabilitiesOperationCompleted(ByVal arg As Object)
            ' The hidden backing field of the event is Nothing when no handler is subscribed, and
            ' then the reply is dropped.
            If (Not (Me.getFunctionalCapabilitiesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors and cancellation are passed along here rather than thrown. They surface
                ' only when a handler reads Result.
                RaiseEvent getFunctionalCapabilitiesCompleted(Me, New getFunctionalCapabilitiesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending call whose user state matches, and its handler then sees
            ' Cancelled set.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null or empty input returns false before it is parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed URL throws UriFormatException here, which also makes the
            ' constructor or Url setter throw.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/functions")>  _
    Public Class functionalCapabilityDto
        
        ''' <summary>
        ''' Backing fields hold whatever the XML serializer read from the matching unqualified child
        ''' elements.
        ''' </summary>
        Private descriptionField As String
        
        Private nameField As String
        
        ''' <summary>
        ''' Each capability can carry several permission elements. Because they are nillable,
        ''' entries may be Nothing.
        ''' </summary>
        Private permissionsField() As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("permissions", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)>  _
        Public Property permissions() As String()
            Get
                Return Me.permissionsField
            End Get
            Set
                Me.permissionsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class getFunctionalCapabilitiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The raw response parts copied from the completed invocation. Index 0 holds the
        ''' capability array.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly, such as the proxy's completion callback, can
        ''' build these arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As functionalCapabilityDto()
            Get
                ' Throws before reading results: a TargetInvocationException wrapping the call's
                ' error, or an InvalidOperationException if the call was cancelled. The results
                ' array may be Nothing in those cases.
                Me.RaiseExceptionIfNecessary
                ' Same cast as the blocking call, so both paths give callers the same array type.
                Return CType(Me.results(0),functionalCapabilityDto())
            End Get
        End Property
    End Class
    
End Namespace
