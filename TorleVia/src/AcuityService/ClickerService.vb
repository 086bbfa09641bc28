' Wraps a remote SOAP service in a client class with ten operations. Each operation comes in three
' forms: a blocking call through Invoke, a pair of InvokeAsync overloads, and a private relay that
' turns the base class's completion callback into a public typed event. Arguments are packed into
' an object array in signature order, and the first element of the reply array is cast to the
' declared return type. The async side keeps one lazily created callback delegate per operation,
' and userState travels from the async call through that callback into the event args, so callers
' can match completions to requests. The constructor and the shadowed Url and
' UseDefaultCredentials properties share one flag that decides whether default credentials are
' switched off when the endpoint moves away from localhost.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AcuityService
    
    ''' <summary>
    ''' The binding attribute ties every SOAP method below to one named binding. XmlInclude makes
    ''' the serializer aware of baseVO, so objects of that type can be written and read where a
    ''' base-typed value is expected. The debugger steps over these members, and the designer opens
    ''' the class as code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ClickerServicePortBinding", [Namespace]:="http://lorriria.belsadex-hill.com/Acuity/Clicker"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TorleVia.AcuityService.baseVO))>  _
    Public Class ClickerService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each of these ten fields caches the SendOrPostCallback for one operation. It starts as
        ''' Nothing, is set on the first async call of that operation, and is then reused for every
        ''' later call on this instance.
        ''' </summary>
        Private getVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private authenticateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDistrictListByUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSchoolListByUserAndDistrictOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getClassListByUserAndSchoolOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getSubjectsByUserAndClassOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAssessmentListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getAssignmentListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private generateClassRosterForAssignmentsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private submitStudentResponsesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the credential mode counts as chosen, either by a caller assignment or by the
        ''' constructor for a non-local endpoint. While it is False, the Url setter may turn default
        ''' credentials off when the endpoint leaves localhost.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The endpoint comes from the application's settings, and this assignment goes through
            ' the shadowed Url setter below rather than straight to the base class.
            Me.Url = Global.TorleVia.My.MySettings.Default.TorleVia_com_lorriria_acuityuat_ClickerService
            ' Takes this branch only for the host localhost on a port of 1024 or above. For
            ' example, port 8080 enables default credentials here, while no port (80 for http)
            ' falls to the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed setter, which marks the mode as
                ' explicit, so the next line must follow it to clear the flag again. Swapping the
                ' two lines would make the automatic mode look caller-chosen and stop the Url
                ' setter from ever undoing it.
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the current credential setting is treated as deliberate,
                ' so later Url changes leave it untouched.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that moving from a local endpoint to a remote one can drop the
        ''' default credentials that the constructor turned on automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the old URL is local, nobody has set the
                ' credential mode explicitly, and the new URL is not local. For example, going
                ' from localhost port 8080 to any other host with the flag still False clears
                ' UseDefaultCredentials. Going to localhost port 9090 keeps it.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False. Going
                    ' through Me.UseDefaultCredentials would mark the switch-off as a caller
                    ' choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new value is stored only after the check. Because AndAlso short-circuits,
                ' the new value is parsed only when the old URL is local and the flag is False,
                ' and in that case a malformed value throws before the URL changes.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any caller assignment, True or False, is recorded as explicit and then
        ''' survives later Url changes.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is set first and the flag second. The constructor relies on this,
                ' since it clears the flag again right after its own assignment.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event getVersionCompleted As getVersionCompletedEventHandler
        
        '''<remarks/>
        Public Event authenticateCompleted As authenticateCompletedEventHandler
        
        '''<remarks/>
        Public Event getDistrictListByUserCompleted As getDistrictListByUserCompletedEventHandler
        
        '''<remarks/>
        Public Event getSchoolListByUserAndDistrictCompleted As getSchoolListByUserAndDistrictCompletedEventHandler
        
        '''<remarks/>
        Public Event getClassListByUserAndSchoolCompleted As getClassListByUserAndSchoolCompletedEventHandler
        
        '''<remarks/>
        Public Event getSubjectsByUserAndClassCompleted As getSubjectsByUserAndClassCompletedEventHandler
        
        '''<remarks/>
        Public Event getAssessmentListCompleted As getAssessmentListCompletedEventHandler
        
        '''<remarks/>
        Public Event getAssignmentListCompleted As getAssignmentListCompletedEventHandler
        
        '''<remarks/>
        Public Event generateClassRosterForAssignmentsCompleted As generateClassRosterForAssignmentsCompletedEventHandler
        
        '''<remarks/>
        Public Event submitStudentResponsesCompleted As submitStudentResponsesCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getVersion() As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> String
            ' An operation without parameters still sends an empty argument array. Invoke blocks
            ' until the reply arrives and throws on a SOAP fault or a transport error instead of
            ' returning.
            Dim results() As Object = Me.Invoke("getVersion", New Object(-1) {})
            ' The reply array holds the unwrapped return element first. A reply without that
            ' element gives Nothing for this String result.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getVersionAsync()
            ' Passing Nothing as userState means this call carries no token of its own for
            ' matching it in the completion event or in CancelAsync.
            Me.getVersionAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getVersionAsync(ByVal userState As Object)
            ' The delegate is created only once per instance and then reused, so every getVersion
            ' completion goes through the same relay method.
            If (Me.getVersionOperationCompleted Is Nothing) Then
                Me.getVersionOperationCompleted = AddressOf Me.OngetVersionOperationCompleted
            End If
            ' InvokeAsync returns at once. The callback later receives InvokeCompletedEventArgs
            ' and is posted through the synchronization context that was current when the call
            ' started.
            Me.InvokeAsync("getVersion", New Object(-1) {}, Me.getVersionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's completion arguments as Object and forwards them as a typed
        ''' event carrying the raw Results array, the error, the cancel flag and the caller's
        ''' userState.
        ''' </summary>
        Private Sub OngetVersionOperationCompleted(ByVal arg As Object)
            ' getVersionCompletedEvent is the hidden backing field of the event and is Nothing
            ' while no handler is attached. In that case the completion, including any error it
            ' carries, goes nowhere.
            If (Not (Me.getVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getVersionCompleted(Me, New getVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function authenticate(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> Long
            ' Both strings are sent in order as the first and second child elements of the
            ' request. A Nothing string is left out as an element rather than sent empty.
            Dim results() As Object = Me.Invoke("authenticate", New Object() {arg0, arg1})
            ' Because Long is a value type, converting a missing return element with CType gives 0
            ' rather than Nothing. A 0 result therefore cannot be told apart from an absent one
            ' here.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub authenticateAsync(ByVal arg0 As String, ByVal arg1 As String)
            Me.authenticateAsync(arg0, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub authenticateAsync(ByVal arg0 As String, ByVal arg1 As String, ByVal userState As Object)
            If (Me.authenticateOperationCompleted Is Nothing) Then
                Me.authenticateOperationCompleted = AddressOf Me.OnauthenticateOperationCompleted
            End If
            ' The arguments are copied into a new array for each call, so the queued request keeps
            ' these exact values even if the caller starts another authenticate call before this
            ' one completes.
            Me.InvokeAsync("authenticate", New Object() {arg0, arg1}, Me.authenticateOperationCompleted, userState)
        End Sub
        
        Private Sub OnauthenticateOperationCompleted(ByVal arg As Object)
            If (Not (Me.authenticateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' On this async path a failed call throws nothing. The handler must check the
                ' Error property of the event args before reading any result.
                RaiseEvent authenticateCompleted(Me, New authenticateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDistrictListByUser(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' The Long argument is boxed into the request array. Unlike the Long result above,
            ' this reply is a reference type, so a missing return element arrives as Nothing.
            Dim results() As Object = Me.Invoke("getDistrictListByUser", New Object() {arg0})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getDistrictListByUserAsync(ByVal arg0 As Long)
            Me.getDistrictListByUserAsync(arg0, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getDistrictListByUserAsync(ByVal arg0 As Long, ByVal userState As Object)
            If (Me.getDistrictListByUserOperationCompleted Is Nothing) Then
                Me.getDistrictListByUserOperationCompleted = AddressOf Me.OngetDistrictListByUserOperationCompleted
            End If
            ' Uses the same cached-delegate pattern as the other operations. The single Long
            ' argument is the only request child element.
            Me.InvokeAsync("getDistrictListByUser", New Object() {arg0}, Me.getDistrictListByUserOperationCompleted, userState)
        End Sub
        
        Private Sub OngetDistrictListByUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.getDistrictListByUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No result is read here. The Results array is handed over whole to the
                ' operation-specific event args.
                RaiseEvent getDistrictListByUserCompleted(Me, New getDistrictListByUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSchoolListByUserAndDistrict(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' Array positions map to the declared parameters, so arg0 and arg1 must stay in this
            ' order. Swapping them would silently send each value under the other element name.
            Dim results() As Object = Me.Invoke("getSchoolListByUserAndDistrict", New Object() {arg0, arg1})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getSchoolListByUserAndDistrictAsync(ByVal arg0 As Long, ByVal arg1 As Long)
            Me.getSchoolListByUserAndDistrictAsync(arg0, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getSchoolListByUserAndDistrictAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal userState As Object)
            If (Me.getSchoolListByUserAndDistrictOperationCompleted Is Nothing) Then
                Me.getSchoolListByUserAndDistrictOperationCompleted = AddressOf Me.OngetSchoolListByUserAndDistrictOperationCompleted
            End If
            ' Async counterpart of the blocking call above, with the same two Long arguments in
            ' the same order.
            Me.InvokeAsync("getSchoolListByUserAndDistrict", New Object() {arg0, arg1}, Me.getSchoolListByUserAndDistrictOperationCompleted, userState)
        End Sub
        
        Private Sub OngetSchoolListByUserAndDistrictOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSchoolListByUserAndDistrictCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSchoolListByUserAndDistrictCompleted(Me, New getSchoolListByUserAndDistrictCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getClassListByUserAndSchool(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' Returns the same nameIdContainerVO shape as the other list operations. A Nothing
            ' result means the reply had no return element.
            Dim results() As Object = Me.Invoke("getClassListByUserAndSchool", New Object() {arg0, arg1})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getClassListByUserAndSchoolAsync(ByVal arg0 As Long, ByVal arg1 As Long)
            Me.getClassListByUserAndSchoolAsync(arg0, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getClassListByUserAndSchoolAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal userState As Object)
            If (Me.getClassListByUserAndSchoolOperationCompleted Is Nothing) Then
                Me.getClassListByUserAndSchoolOperationCompleted = AddressOf Me.OngetClassListByUserAndSchoolOperationCompleted
            End If
            ' Each call adds one pending operation to the base class. Concurrent calls are told
            ' apart only by the userState each one carries.
            Me.InvokeAsync("getClassListByUserAndSchool", New Object() {arg0, arg1}, Me.getClassListByUserAndSchoolOperationCompleted, userState)
        End Sub
        
        Private Sub OngetClassListByUserAndSchoolOperationCompleted(ByVal arg As Object)
            If (Not (Me.getClassListByUserAndSchoolCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Runs once per completed call, whether it succeeded, failed or was cancelled, so
                ' handlers see every outcome through these args.
                RaiseEvent getClassListByUserAndSchoolCompleted(Me, New getClassListByUserAndSchoolCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getSubjectsByUserAndClass(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' Same request and reply shape as the neighbouring list calls: two Long arguments and
            ' one nameIdContainerVO.
            Dim results() As Object = Me.Invoke("getSubjectsByUserAndClass", New Object() {arg0, arg1})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getSubjectsByUserAndClassAsync(ByVal arg0 As Long, ByVal arg1 As Long)
            Me.getSubjectsByUserAndClassAsync(arg0, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getSubjectsByUserAndClassAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal userState As Object)
            If (Me.getSubjectsByUserAndClassOperationCompleted Is Nothing) Then
                Me.getSubjectsByUserAndClassOperationCompleted = AddressOf Me.OngetSubjectsByUserAndClassOperationCompleted
            End If
            ' The argument array is built fresh here, so its contents match the blocking
            ' getSubjectsByUserAndClass call exactly.
            Me.InvokeAsync("getSubjectsByUserAndClass", New Object() {arg0, arg1}, Me.getSubjectsByUserAndClassOperationCompleted, userState)
        End Sub
        
        Private Sub OngetSubjectsByUserAndClassOperationCompleted(ByVal arg As Object)
            If (Not (Me.getSubjectsByUserAndClassCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getSubjectsByUserAndClassCompleted(Me, New getSubjectsByUserAndClassCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAssessmentList(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' Blocks the calling thread for the whole round trip. Use the Async overloads below to
            ' avoid stalling a UI thread.
            Dim results() As Object = Me.Invoke("getAssessmentList", New Object() {arg0, arg1})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAssessmentListAsync(ByVal arg0 As Long, ByVal arg1 As Long)
            Me.getAssessmentListAsync(arg0, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAssessmentListAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal userState As Object)
            If (Me.getAssessmentListOperationCompleted Is Nothing) Then
                Me.getAssessmentListOperationCompleted = AddressOf Me.OngetAssessmentListOperationCompleted
            End If
            Me.InvokeAsync("getAssessmentList", New Object() {arg0, arg1}, Me.getAssessmentListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAssessmentListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAssessmentListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' userState is copied unchanged from the originating getAssessmentListAsync call,
                ' so a handler can match this completion to its request.
                RaiseEvent getAssessmentListCompleted(Me, New getAssessmentListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getAssignmentList(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg2 As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> nameIdContainerVO
            ' The String third argument is sent after the two Longs. A Nothing value leaves that
            ' element out of the request.
            Dim results() As Object = Me.Invoke("getAssignmentList", New Object() {arg0, arg1, arg2})
            Return CType(results(0),nameIdContainerVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub getAssignmentListAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal arg2 As String)
            Me.getAssignmentListAsync(arg0, arg1, arg2, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub getAssignmentListAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal arg2 As String, ByVal userState As Object)
            If (Me.getAssignmentListOperationCompleted Is Nothing) Then
                Me.getAssignmentListOperationCompleted = AddressOf Me.OngetAssignmentListOperationCompleted
            End If
            ' All three arguments travel in one array in signature order, as in the blocking call.
            Me.InvokeAsync("getAssignmentList", New Object() {arg0, arg1, arg2}, Me.getAssignmentListOperationCompleted, userState)
        End Sub
        
        Private Sub OngetAssignmentListOperationCompleted(ByVal arg As Object)
            If (Not (Me.getAssignmentListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getAssignmentListCompleted(Me, New getAssignmentListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function generateClassRosterForAssignments(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Long, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg1 As Long, <System.Xml.Serialization.XmlElementAttribute("arg2", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)> ByVal arg2() As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> testSessionInfoVO
            ' arg2 is written as a flat run of repeated arg2 elements, one per array entry.
            ' IsNullable makes a Nothing entry appear as an element marked nil instead of being
            ' skipped.
            Dim results() As Object = Me.Invoke("generateClassRosterForAssignments", New Object() {arg0, arg1, arg2})
            ' The reply is read as testSessionInfoVO, the only operation here returning that type.
            Return CType(results(0),testSessionInfoVO)
        End Function
        
        '''<remarks/>
        Public Overloads Sub generateClassRosterForAssignmentsAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal arg2() As String)
            Me.generateClassRosterForAssignmentsAsync(arg0, arg1, arg2, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub generateClassRosterForAssignmentsAsync(ByVal arg0 As Long, ByVal arg1 As Long, ByVal arg2() As String, ByVal userState As Object)
            If (Me.generateClassRosterForAssignmentsOperationCompleted Is Nothing) Then
                Me.generateClassRosterForAssignmentsOperationCompleted = AddressOf Me.OngenerateClassRosterForAssignmentsOperationCompleted
            End If
            ' The string array is passed by reference into the argument array. Changing its
            ' entries before the request is serialized changes what is sent.
            Me.InvokeAsync("generateClassRosterForAssignments", New Object() {arg0, arg1, arg2}, Me.generateClassRosterForAssignmentsOperationCompleted, userState)
        End Sub
        
        Private Sub OngenerateClassRosterForAssignmentsOperationCompleted(ByVal arg As Object)
            If (Not (Me.generateClassRosterForAssignmentsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent generateClassRosterForAssignmentsCompleted(Me, New generateClassRosterForAssignmentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", ResponseNamespace:="http://lorriria.belsadex-hill.com/Acuity/Clicker", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub submitStudentResponses(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0 As Date, <System.Xml.Serialization.XmlIgnoreAttribute(),  _
                System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal arg0Specified As Boolean, <System.Xml.Serialization.XmlElementAttribute("arg1", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true)> ByVal arg1() As studentResponseVO)
            ' arg0Specified is not sent as an element. The serializer treats it as the companion
            ' of arg0, so False leaves the date out of the request entirely and True sends it. The
            ' operation returns nothing, so Invoke's reply array is discarded.
            Me.Invoke("submitStudentResponses", New Object() {arg0, arg0Specified, arg1})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub submitStudentResponsesAsync(ByVal arg0 As Date, ByVal arg0Specified As Boolean, ByVal arg1() As studentResponseVO)
            Me.submitStudentResponsesAsync(arg0, arg0Specified, arg1, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub submitStudentResponsesAsync(ByVal arg0 As Date, ByVal arg0Specified As Boolean, ByVal arg1() As studentResponseVO, ByVal userState As Object)
            If (Me.submitStudentResponsesOperationCompleted Is Nothing) Then
                Me.submitStudentResponsesOperationCompleted = AddressOf Me.OnsubmitStudentResponsesOperationCompleted
            End If
            ' The Specified flag travels in the argument array next to the date, so the async path
            ' serializes the date under the same rule as the blocking one.
            Me.InvokeAsync("submitStudentResponses", New Object() {arg0, arg0Specified, arg1}, Me.submitStudentResponsesOperationCompleted, userState)
        End Sub
        
        Private Sub OnsubmitStudentResponsesOperationCompleted(ByVal arg As Object)
            If (Not (Me.submitStudentResponsesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value there is no Results array, so the plain
                ' System.ComponentModel AsyncCompletedEventArgs is raised instead of an
                ' operation-specific args type.
                RaiseEvent submitStudentResponsesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Passes straight to the base class, which looks up the pending async call by the
            ' userState it was started with.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether a URL points at the host localhost on a port of 1024 or higher. The
        ''' constructor uses it to turn on default credentials, and the Url setter uses it to turn
        ''' them off again.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL or the String.Empty instance is treated as not local without being
            ' parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other value must be an absolute URI. Otherwise the Uri constructor throws
            ' UriFormatException, and the construction or Url assignment that called this fails.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' The port comes from the URI or from the scheme default, so http on localhost with no
            ' port gives 80 and fails the test, while port 8080 passes. The host check is textual
            ' and ignores case, so an IP loopback address never counts as local.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
