Option Strict Off
Option Explicit On


Namespace MoodleCourseWS
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CoursesWSPortBinding", [Namespace]:="http://ws.pridaria.garbeno.com/courses")>  _
Partial Public Class CoursesService
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Each completion callback is created on the first async call of its operation and reused
    ''' afterwards.
    ''' </summary>
    Private getTaughtCoursesOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Holds the delegate to OngetClassRosterOperationCompleted, shared by every
    ''' getClassRosterAsync call made on this proxy.
    ''' </summary>
    Private getClassRosterOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Holds the delegate to OngetTaughtCoursesExtOperationCompleted, created lazily the same way.
    ''' </summary>
    Private getTaughtCoursesExtOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Holds the delegate to OngetClassRosterExtOperationCompleted, created lazily the same way.
    ''' </summary>
    Private getClassRosterExtOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Records whether the caller set UseDefaultCredentials. If not, the Url setter may clear
    ''' credentials that were turned on only because the endpoint was local.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    '''<remarks/>
    Public Sub New()
        ' The base constructor runs first. The Url assignment below then goes through the
        ' shadowing setter while useDefaultCredentialsSetExplicitly still holds its default of
        ' False.
        MyBase.New
        ' The endpoint address comes from application settings, not from code.
        Me.Url = My.MySettings.Default.ELLEREN_MoodleCourseWS_CoursesService
        ' A localhost endpoint on a port of 1024 or above gets the current Windows credentials.
        ' Because no caller set them, this is marked as not explicit.
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' This assignment goes through the shadowing setter, which sets the flag to True. The
            ' next line must come after it to set the flag back to False; in the other order the
            ' automatic credentials would be recorded as explicit.
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' For a non-local endpoint, the flag is set as though the caller had chosen. The Url
            ' setter will then never clear credentials on this instance.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    ''' <summary>
    ''' Shadows, not Overrides. Assignments made through a CoursesService reference run this setter,
    ''' but assignments made through a SoapHttpClientProtocol reference reach the base Url and skip
    ''' the credential check.
    ''' </summary>
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                ' The base property is written directly so the flag stays False. Going through
                ' Me.UseDefaultCredentials would mark the change as explicit.
                MyBase.UseDefaultCredentials = false
            End If
            ' The new address is stored only after the check, because the check must read the old
            ' base Url.
            MyBase.Url = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadows the base property for the same reason as Url: it can record that the caller made a
    ''' choice.
    ''' </summary>
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            ' Any explicit assignment stops the Url setter from changing credentials later.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    '''<remarks/>
    Public Event getTaughtCoursesCompleted As getTaughtCoursesCompletedEventHandler
    
    '''<remarks/>
    Public Event getClassRosterCompleted As getClassRosterCompletedEventHandler
    
    '''<remarks/>
    Public Event getTaughtCoursesExtCompleted As getTaughtCoursesExtCompletedEventHandler
    
    '''<remarks/>
    Public Event getClassRosterExtCompleted As getClassRosterExtCompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/courses", ResponseNamespace:="http://ws.pridaria.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function getTaughtCourses(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseSiteView()
        ' Synchronous SOAP call; results(0) holds the "return" element deserialized as an array.
        Dim results() As Object = Me.Invoke("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword})
        ' Invoke raises a SoapException for a SOAP fault and a WebException for a transport
        ' failure, so a faulted reply never reaches this cast. With Option Strict Off, CType
        ' performs the array conversion at run time.
        Return CType(results(0),courseSiteView())
    End Function
    
    '''<remarks/>
    Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
        ' Forwards with a userState of Nothing, so the completed event reports UserState as
        ' Nothing and CancelAsync cannot single this call out by a state object.
        Me.getTaughtCoursesAsync(encryptedUserId, encryptedPassword, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub getTaughtCoursesAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
        ' The delegate is built once and then reused by every later async call of this operation.
        If (Me.getTaughtCoursesOperationCompleted Is Nothing) Then
            Me.getTaughtCoursesOperationCompleted = AddressOf Me.OngetTaughtCoursesOperationCompleted
        End If
        ' The reply is delivered through the callback to getTaughtCoursesCompleted. userState
        ' identifies this call, for example when passing it to CancelAsync.
        Me.InvokeAsync("getTaughtCourses", New Object() {encryptedUserId, encryptedPassword}, Me.getTaughtCoursesOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' InvokeAsync posts this callback through the SynchronizationContext that was current when the
    ''' call started. When the call starts on a UI thread, handlers therefore run on that thread.
    ''' </summary>
    Private Sub OngetTaughtCoursesOperationCompleted(ByVal arg As Object)
        ' When no handler is attached, the result, including any error, is discarded.
        If (Not (Me.getTaughtCoursesCompletedEvent) Is Nothing) Then
            ' The arg parameter is typed Object because SendOrPostCallback requires it; here it is
            ' always the InvokeCompletedEventArgs that InvokeAsync supplies.
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' The whole Results array is passed on along with Error and Cancelled. A failed call
            ' reaches handlers through Error instead of being thrown.
            RaiseEvent getTaughtCoursesCompleted(Me, New getTaughtCoursesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/courses", ResponseNamespace:="http://ws.pridaria.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function getClassRoster(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseParticipantDto()
        ' Same shape as getTaughtCourses, with siteId selecting the course whose participants are
        ' returned.
        Dim results() As Object = Me.Invoke("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId})
        ' The runtime cast converts the deserialized "return" elements into course participant
        ' records.
        Return CType(results(0),courseParticipantDto())
    End Function
    
    '''<remarks/>
    Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String)
        ' Forwards with a userState of Nothing, as in getTaughtCoursesAsync.
        Me.getClassRosterAsync(encryptedUserId, encryptedPassword, siteId, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub getClassRosterAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal userState As Object)
        ' The delegate is built lazily on the first getClassRosterAsync call.
        If (Me.getClassRosterOperationCompleted Is Nothing) Then
            Me.getClassRosterOperationCompleted = AddressOf Me.OngetClassRosterOperationCompleted
        End If
        ' The three arguments are sent in the same order as in the synchronous getClassRoster.
        ' That order must match its parameter list, because Invoke and InvokeAsync map the array
        ' to the method's parameters by position.
        Me.InvokeAsync("getClassRoster", New Object() {encryptedUserId, encryptedPassword, siteId}, Me.getClassRosterOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' The roster reply is routed to getClassRosterCompleted only when a handler is attached;
    ''' otherwise it is dropped.
    ''' </summary>
    Private Sub OngetClassRosterOperationCompleted(ByVal arg As Object)
        If (Not (Me.getClassRosterCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Error, Cancelled and UserState are copied unchanged from the async infrastructure
            ' into the roster-specific event arguments.
            RaiseEvent getClassRosterCompleted(Me, New getClassRosterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/courses", ResponseNamespace:="http://ws.pridaria.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function getTaughtCoursesExt(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseSiteView()
        ' Same wire shape as getTaughtCourses under a different operation name.
        Dim results() As Object = Me.Invoke("getTaughtCoursesExt", New Object() {encryptedUserId, encryptedPassword})
        ' The same array cast as in getTaughtCourses, applied to this operation's reply.
        Return CType(results(0),courseSiteView())
    End Function
    
    '''<remarks/>
    Public Overloads Sub getTaughtCoursesExtAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String)
        ' Forwards with a userState of Nothing.
        Me.getTaughtCoursesExtAsync(encryptedUserId, encryptedPassword, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub getTaughtCoursesExtAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal userState As Object)
        ' The delegate is built lazily on the first getTaughtCoursesExtAsync call.
        If (Me.getTaughtCoursesExtOperationCompleted Is Nothing) Then
            Me.getTaughtCoursesExtOperationCompleted = AddressOf Me.OngetTaughtCoursesExtOperationCompleted
        End If
        ' The operation name passed to InvokeAsync must match the name of the synchronous method
        ' carrying the SOAP attributes, because the base class looks up the method's metadata by
        ' that name.
        Me.InvokeAsync("getTaughtCoursesExt", New Object() {encryptedUserId, encryptedPassword}, Me.getTaughtCoursesExtOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Raises getTaughtCoursesExtCompleted only when a handler is attached.
    ''' </summary>
    Private Sub OngetTaughtCoursesExtOperationCompleted(ByVal arg As Object)
        If (Not (Me.getTaughtCoursesExtCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Errors and cancellation arrive in the event arguments rather than as exceptions.
            RaiseEvent getTaughtCoursesExtCompleted(Me, New getTaughtCoursesExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/courses", ResponseNamespace:="http://ws.pridaria.garbeno.com/courses", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function getClassRosterExt(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> courseParticipantDto()
        ' Same wire shape as getClassRoster under a different operation name.
        Dim results() As Object = Me.Invoke("getClassRosterExt", New Object() {encryptedUserId, encryptedPassword, siteId})
        ' The same array cast as in getClassRoster, applied to this operation's reply.
        Return CType(results(0),courseParticipantDto())
    End Function
    
    '''<remarks/>
    Public Overloads Sub getClassRosterExtAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String)
        ' Forwards with a userState of Nothing.
        Me.getClassRosterExtAsync(encryptedUserId, encryptedPassword, siteId, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub getClassRosterExtAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal userState As Object)
        ' The delegate is built lazily on the first getClassRosterExtAsync call.
        If (Me.getClassRosterExtOperationCompleted Is Nothing) Then
            Me.getClassRosterExtOperationCompleted = AddressOf Me.OngetClassRosterExtOperationCompleted
        End If
        ' As with the other operations, the operation name must match the synchronous
        ' getClassRosterExt method so the base class can find its SOAP metadata.
        Me.InvokeAsync("getClassRosterExt", New Object() {encryptedUserId, encryptedPassword, siteId}, Me.getClassRosterExtOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Raises getClassRosterExtCompleted only when a handler is attached.
    ''' </summary>
    Private Sub OngetClassRosterExtOperationCompleted(ByVal arg As Object)
        If (Not (Me.getClassRosterExtCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are passed through unchanged.
            RaiseEvent getClassRosterExtCompleted(Me, New getClassRosterExtCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Cancels only the pending async call started with the same userState.
        MyBase.CancelAsync(userState)
    End Sub
    
    ''' <summary>
    ''' Null or empty URLs count as non-local.
    ''' </summary>
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' A relative or malformed URL throws UriFormatException here.
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        ' Any other host, or localhost on a port below 1024, counts as non-local. That keeps the
        ' constructor from turning on default credentials for it.
        Return false
    End Function
End Class

'''<comentarios/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://ws.pridaria.garbeno.com/courses")>  _
Partial Public Class courseSiteView
    
    ''' <summary>
    ''' Filled by XmlSerializer from unqualified child elements of the "return" element; any field
    ''' the response leaves out stays Nothing.
    ''' </summary>
    Private idField As String
    
    ''' <summary>
    ''' XmlSerializer matches element names case-sensitively, so the reply must use providerGroupId
    ''' exactly as written on the property below.
    ''' </summary>
    Private providerGroupIdField As String
    
    Private referenceField As String
    
    Private titleField As String
    
    Private typeField As String
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property id() As String
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property providerGroupId() As String
        Get
            ' XmlSerializer reads and writes this field through the property, so the property must
            ' stay public with both a getter and a setter.
            Return Me.providerGroupIdField
        End Get
        Set
            Me.providerGroupIdField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property reference() As String
        Get
            Return Me.referenceField
        End Get
        Set
            Me.referenceField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property title() As String
        Get
            ' A title element that is present but empty deserializes to an empty string, while a
            ' missing element leaves this property as Nothing.
            Return Me.titleField
        End Get
        Set
            Me.titleField = value
        End Set
    End Property
    
    '''<comentarios/>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public Property type() As String
        Get
            Return Me.typeField
        End Get
        Set
            ' No validation is done on set. When the object is serialized, a Nothing value is left
            ' out of the output because the element is not marked nullable.
            Me.typeField = value
        End Set
    End Property
End Class

End Namespace
