Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace MoodleGradeWS
    
    ''' <summary>
    ''' Client for the grades SOAP service. Each operation has a blocking method, two Async
    ''' overloads, and a private callback that raises the matching Completed event. All requests use
    ''' the literal, wrapped binding in the grades namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="GradesWSPortBinding", [Namespace]:="http://ws.pridaria.garbeno.com/grades")>  _
    Public Class GradesService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion delegate, created on the first async call and reused after that. Every
        ''' OperationCompleted field follows this rule for its own operation.
        ''' </summary>
        Private createGradebookItemOperationCompleted As System.Threading.SendOrPostCallback
        
        Private listGradebookItemsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private postIndividualScoreOperationCompleted As System.Threading.SendOrPostCallback
        
        Private postIndividualScoreByDtoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private overrideIndividualScoreOperationCompleted As System.Threading.SendOrPostCallback
        
        Private overrideIndividualScoreByDtoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private addToIndividualScoreOperationCompleted As System.Threading.SendOrPostCallback
        
        Private addToIndividualScoreByDtoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private postScoresOperationCompleted As System.Threading.SendOrPostCallback
        
        Private postScoresOverrideAllOperationCompleted As System.Threading.SendOrPostCallback
        
        Private exportSessionDataOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials has been chosen, either by a caller or by the
        ''' constructor for a non-local address. While it is False, the Url setter may turn default
        ''' credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Takes the endpoint from application settings. Assigning through the shadowed Url
        ''' property runs its credential check, but the base Url is still Nothing at that point, so
        ''' the check changes nothing here.
        ''' </summary>
        Public Sub New()
            ' Runs the base SoapHttpClientProtocol constructor first, so the shadowed Url and
            ' UseDefaultCredentials setters below act on an initialised base object.
            MyBase.New
            ' The endpoint comes from the application settings value. Each later Invoke and
            ' InvokeAsync uses whatever Url holds at that moment, so changing this setting changes
            ' where every request in this class goes.
            Me.Url = My.MySettings.Default.ELLEREN_MoodleGradeWS_GradesService
            ' This is where the configured address is first parsed. The setter on the line above
            ' stops at its first test because the base Url is Nothing, and so never parses the new
            ' value. A setting that is not an absolute URI therefore makes New Uri throw here, and
            ' the constructor fails. Example: a localhost address on port 8080 takes the first
            ' branch, while a localhost address on the default HTTP port 80 takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Goes through the shadowed property, so this assignment also sets
                ' useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Must come after the line above. The shadowed UseDefaultCredentials setter marks
                ' the value as explicit, and this line clears that mark again. That way a later
                ' move to a non-local Url can still switch default credentials off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local address, default credentials stay at the base value and the
                ' setting counts as explicit, so later Url changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base property so that a change of address can adjust default credentials.
        ''' Code that holds this object as SoapHttpClientProtocol calls the base property instead
        ''' and skips that adjustment.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Returns the base value unchanged. Reading the property never parses the address
                ' or touches credentials.
                Return MyBase.Url
            End Get
            Set
                ' MyBase.Url is read before the assignment below, so this test sees the old
                ' address. Default credentials are switched off only when the client moves from a
                ' local address to a non-local one and no caller has set UseDefaultCredentials.
                ' This stops the automatic local setting from following the client to another
                ' host. An explicit setting is always kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly. Going through the shadowed property would
                    ' mark the value as explicitly set, and later URL changes could then no longer
                    ' adjust it.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored whether or not the test above fired. The value is
                ' parsed only when the old address is local and the flag is False, because AndAlso
                ' stops at the first False test. If that parse throws, this line is never reached
                ' and the old address stays in place. Worked case: old address on localhost port
                ' 8080, flag False, new address on another host, so default credentials go off and
                ' then the Url changes. The same move with the flag True changes only the Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment here, True or False, counts as an explicit choice that the Url setter
        ''' will keep. Setting the property through a base-type reference does not update the flag.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads straight from the base property, so it also shows a change that the Url
                ' setter made through MyBase without going through this property.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag, so the base class already holds the
                ' new credential choice by the time the flag marks it as explicit.
                MyBase.UseDefaultCredentials = value
                ' Set on every assignment through this property, including the one in the
                ' constructor's local branch. That branch then clears it again, and no other code
                ' in the class resets it to False.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from OncreateGradebookItemOperationCompleted, so only
        ''' createGradebookItemAsync leads to it. The blocking createGradebookItem hands back its
        ''' result directly and never raises this event.
        ''' </summary>
        Public Event createGradebookItemCompleted As createGradebookItemCompletedEventHandler
        
        ''' <summary>
        ''' Raised only after listGradebookItemsAsync. The handler gets the reply's whole results
        ''' array through listGradebookItemsCompletedEventArgs.
        ''' </summary>
        Public Event listGradebookItemsCompleted As listGradebookItemsCompletedEventHandler
        
        ''' <summary>
        ''' Fires for postIndividualScoreAsync only. A handler attached here never sees replies from
        ''' the override or add calls, even though their parameter lists match.
        ''' </summary>
        Public Event postIndividualScoreCompleted As postIndividualScoreCompletedEventHandler
        
        ''' <summary>
        ''' Fires for postIndividualScoreByDtoAsync only, through the callback that call registered.
        ''' </summary>
        Public Event postIndividualScoreByDtoCompleted As postIndividualScoreByDtoCompletedEventHandler
        
        ''' <summary>
        ''' Fires for overrideIndividualScoreAsync only. Errors from that call reach the handler
        ''' inside the event arguments instead of as a thrown exception.
        ''' </summary>
        Public Event overrideIndividualScoreCompleted As overrideIndividualScoreCompletedEventHandler
        
        ''' <summary>
        ''' Fires for overrideIndividualScoreByDtoAsync only.
        ''' </summary>
        Public Event overrideIndividualScoreByDtoCompleted As overrideIndividualScoreByDtoCompletedEventHandler
        
        ''' <summary>
        ''' Fires for addToIndividualScoreAsync only. It is a separate event from
        ''' postIndividualScoreCompleted, so each needs its own handler.
        ''' </summary>
        Public Event addToIndividualScoreCompleted As addToIndividualScoreCompletedEventHandler
        
        ''' <summary>
        ''' Fires for addToIndividualScoreByDtoAsync only.
        ''' </summary>
        Public Event addToIndividualScoreByDtoCompleted As addToIndividualScoreByDtoCompletedEventHandler
        
        ''' <summary>
        ''' Fires for postScoresAsync only. The handler receives the reply that holds the
        ''' gradingErrorDto array.
        ''' </summary>
        Public Event postScoresCompleted As postScoresCompletedEventHandler
        
        ''' <summary>
        ''' Fires for postScoresOverrideAllAsync only, never for postScoresAsync.
        ''' </summary>
        Public Event postScoresOverrideAllCompleted As postScoresOverrideAllCompletedEventHandler
        
        ''' <summary>
        ''' Fires for exportSessionDataAsync only.
        ''' </summary>
        Public Event exportSessionDataCompleted As exportSessionDataCompletedEventHandler
        
        ''' <summary>
        ''' The request sends an empty SOAPAction, so the service has to recognise the call from the
        ''' wrapper element name in the request namespace. Parameters are written as unqualified
        ''' child elements, in the order of this signature.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function createGradebookItem(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal itemTitle As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsPossible As Double) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' The operation name passed to Invoke must equal this method's name, because the base
            ' class finds the method by that name to read its SOAP attributes. The array must list
            ' the arguments in signature order. A SOAP fault arrives as a thrown SoapException,
            ' not as a returned gradingErrorDto.
            Dim results() As Object = Me.Invoke("createGradebookItem", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, pointsPossible})
            ' results(0) is the deserialized return element. CType throws InvalidCastException if
            ' it holds another type, and if it is Nothing the method returns Nothing, so callers
            ' should test for Nothing before reading the DTO.
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Five-argument form. The request itself is the same as the one built by the six-argument
        ''' form below.
        ''' </summary>
        Public Overloads Sub createGradebookItemAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal pointsPossible As Double)
            ' Passes Nothing as userState, so CancelAsync cannot single out a call started through
            ' this overload.
            Me.createGradebookItemAsync(encryptedUserId, encryptedPassword, siteId, itemTitle, pointsPossible, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the request and returns at once. The completion runs through the synchronization
        ''' context that is current when this method is called; in Windows Forms that is the UI
        ''' thread when called from it. A non-Nothing userState must not be shared by two calls
        ''' still in flight, because the base class rejects the second one.
        ''' </summary>
        Public Overloads Sub createGradebookItemAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal pointsPossible As Double, ByVal userState As Object)
            ' Only this pair of overloads reads or writes createGradebookItemOperationCompleted.
            ' Every other operation keeps its own field, so one operation's callback never handles
            ' another operation's replies.
            If (Me.createGradebookItemOperationCompleted Is Nothing) Then
                ' AddressOf binds the callback to this client instance, so the Completed event is
                ' raised on the same object whose Async method was called.
                Me.createGradebookItemOperationCompleted = AddressOf Me.OncreateGradebookItemOperationCompleted
            End If
            ' Returns before the request is answered. A SOAP fault or network failure does not
            ' throw here but arrives later as invokeArgs.Error in the callback. The name passed is
            ' that of the blocking method, not createGradebookItemAsync, because the base class
            ' reads the SOAP attributes from the method with this name.
            Me.InvokeAsync("createGradebookItem", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, pointsPossible}, Me.createGradebookItemOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives an InvokeCompletedEventArgs. If no handler is attached, the result, any error
        ''' and the cancelled state are discarded without notice, so callers must subscribe before
        ''' the call completes.
        ''' </summary>
        Private Sub OncreateGradebookItemOperationCompleted(ByVal arg As Object)
            ' createGradebookItemCompletedEvent is the hidden backing field that VB declares for
            ' the event. Testing it avoids building event arguments when nobody is listening.
            If (Not (Me.createGradebookItemCompletedEvent) Is Nothing) Then
                ' SendOrPostCallback types its argument as Object, and the base class hands this
                ' callback an InvokeCompletedEventArgs, which this cast expects.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array is passed on, not just its first element. The Error, the
                ' Cancelled flag and the caller's userState object go with it unchanged, so a
                ' handler can match the reply to the call that started it.
                RaiseEvent createGradebookItemCompleted(Me, New createGradebookItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same wrapped call pattern as createGradebookItem. The result is an array of
        ''' gradebookItemView read from the repeated return elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function listGradebookItems(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradebookItemView()
            ' Three string arguments in signature order: user id, password, site id. The reply is
            ' read from results(0) in the same way as in createGradebookItem.
            Dim results() As Object = Me.Invoke("listGradebookItems", New Object() {encryptedUserId, encryptedPassword, siteId})
            ' CType converts the whole array, one gradebookItemView per return element. A Nothing
            ' in results(0) comes back as Nothing rather than as an exception.
            Return CType(results(0),gradebookItemView())
        End Function
        
        ''' <summary>
        ''' Gives the same Nothing userState as the other short overloads. Use the four-argument
        ''' form when this reply must be told apart from others.
        ''' </summary>
        Public Overloads Sub listGradebookItemsAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String)
            Me.listGradebookItemsAsync(encryptedUserId, encryptedPassword, siteId, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is not read by this client. It travels through the base class and comes back
        ''' untouched in the Completed event arguments.
        ''' </summary>
        Public Overloads Sub listGradebookItemsAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal userState As Object)
            If (Me.listGradebookItemsOperationCompleted Is Nothing) Then
                ' Must point at the list callback. Pointing it at another operation's callback
                ' would raise the wrong Completed event with a results array of the wrong type.
                Me.listGradebookItemsOperationCompleted = AddressOf Me.OnlistGradebookItemsOperationCompleted
            End If
            ' The argument array is built now, so reassigning the caller's string variables after
            ' this call does not change the request.
            Me.InvokeAsync("listGradebookItems", New Object() {encryptedUserId, encryptedPassword, siteId}, Me.listGradebookItemsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each listGradebookItemsAsync call that completes, through the
        ''' synchronization context captured when that call started.
        ''' </summary>
        Private Sub OnlistGradebookItemsOperationCompleted(ByVal arg As Object)
            ' Parsed as Not (field Is Nothing), because Is binds tighter than Not in Visual Basic.
            ' The body runs only when at least one handler is attached.
            If (Not (Me.listGradebookItemsCompletedEvent) Is Nothing) Then
                ' The cast matches the object type the base class passes to every
                ' OperationCompleted callback in this class.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No cast to gradebookItemView() happens here. invokeArgs.Results is passed on as
                ' an Object array.
                RaiseEvent listGradebookItemsCompleted(Me, New listGradebookItemsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' postIndividualScore, overrideIndividualScore and addToIndividualScore share one
        ''' parameter list and differ only in the operation name. A swapped name in Invoke or
        ''' InvokeAsync would send the score to a different server operation, and nothing would fail
        ''' to compile.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postIndividualScore(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal itemTitle As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal deviceId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsEarned As Double, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsPossible As Double) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' Seven values in a fixed order. Nothing checks the two Doubles against each other, so
            ' swapping pointsEarned and pointsPossible still compiles and sends the swapped
            ' numbers. Example: eight of ten points must go in as pointsEarned 8.0 and
            ' pointsPossible 10.0, in that order.
            Dim results() As Object = Me.Invoke("postIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible})
            ' If results(0) is Nothing, CType returns Nothing rather than an empty
            ' gradingErrorDto.
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Seven-argument form, forwarding with Nothing as userState.
        ''' </summary>
        Public Overloads Sub postIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double)
            Me.postIndividualScoreAsync(encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Double values are boxed into the argument array below. The base class serializes
        ''' them when it sends the request.
        ''' </summary>
        Public Overloads Sub postIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double, ByVal userState As Object)
            ' A separate field from the one used by overrideIndividualScoreAsync and
            ' addToIndividualScoreAsync, even though all three calls carry the same arguments.
            If (Me.postIndividualScoreOperationCompleted Is Nothing) Then
                Me.postIndividualScoreOperationCompleted = AddressOf Me.OnpostIndividualScoreOperationCompleted
            End If
            ' The entries must stay in the same order as in the blocking call, because the base
            ' class matches array entries to parameters by position only.
            Me.InvokeAsync("postIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible}, Me.postIndividualScoreOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each postIndividualScoreAsync call that completes.
        ''' </summary>
        Private Sub OnpostIndividualScoreOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the gradingErrorDto from the reply is never looked at.
            If (Not (Me.postIndividualScoreCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A SOAP fault from the server arrives here as invokeArgs.Error, not as a
                ' gradingErrorDto in the results.
                RaiseEvent postIndividualScoreCompleted(Me, New postIndividualScoreCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The ByDto calls take a single sessionGradeDto after siteId, where the other score calls
        ''' take an item title, device and point values.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postIndividualScoreByDto(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sessionGradeDto As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' sessionGradeDto is the fourth entry and is written as one sessionGradeDto element.
            ' Its content is set by that class's own serialization attributes.
            Dim results() As Object = Me.Invoke("postIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto})
            ' Same Nothing handling as the other single-DTO replies: a Nothing result comes back
            ' as Nothing.
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub postIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto)
            Me.postIndividualScoreByDtoAsync(encryptedUserId, encryptedPassword, siteId, sessionGradeDto, Nothing)
        End Sub
        
        ''' <summary>
        ''' Only the ByDto callback field is set here. It is never shared with
        ''' postIndividualScoreAsync.
        ''' </summary>
        Public Overloads Sub postIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto, ByVal userState As Object)
            If (Me.postIndividualScoreByDtoOperationCompleted Is Nothing) Then
                Me.postIndividualScoreByDtoOperationCompleted = AddressOf Me.OnpostIndividualScoreByDtoOperationCompleted
            End If
            ' The DTO is placed in the array by reference. The request is serialized later, so it
            ' reflects the object's state when the base class writes the request.
            Me.InvokeAsync("postIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto}, Me.postIndividualScoreByDtoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each postIndividualScoreByDtoAsync call that completes.
        ''' </summary>
        Private Sub OnpostIndividualScoreByDtoOperationCompleted(ByVal arg As Object)
            If (Not (Me.postIndividualScoreByDtoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands the raw results, error, cancelled state and userState to
                ' postIndividualScoreByDtoCompletedEventArgs.
                RaiseEvent postIndividualScoreByDtoCompleted(Me, New postIndividualScoreByDtoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same seven arguments as postIndividualScore. Only the operation name that is
        ''' sent, overrideIndividualScore, differs. The reply is a single gradingErrorDto.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function overrideIndividualScore(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal itemTitle As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal deviceId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsEarned As Double, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsPossible As Double) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' The string must read overrideIndividualScore. Any other operation name would send
            ' the same values to a different server operation.
            Dim results() As Object = Me.Invoke("overrideIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible})
            ' A Nothing result comes back as Nothing.
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub overrideIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double)
            Me.overrideIndividualScoreAsync(encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible, Nothing)
        End Sub
        
        ''' <summary>
        ''' Keeps its own completion field, so overrideIndividualScoreCompleted fires only for calls
        ''' started here.
        ''' </summary>
        Public Overloads Sub overrideIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double, ByVal userState As Object)
            If (Me.overrideIndividualScoreOperationCompleted Is Nothing) Then
                Me.overrideIndividualScoreOperationCompleted = AddressOf Me.OnoverrideIndividualScoreOperationCompleted
            End If
            ' Same argument order as the blocking call. The operation name must match it too.
            Me.InvokeAsync("overrideIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible}, Me.overrideIndividualScoreOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each overrideIndividualScoreAsync call that completes.
        ''' </summary>
        Private Sub OnoverrideIndividualScoreOperationCompleted(ByVal arg As Object)
            If (Not (Me.overrideIndividualScoreCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes on the untyped results. The event arguments class receives them as an
                ' Object array.
                RaiseEvent overrideIndividualScoreCompleted(Me, New overrideIndividualScoreCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ByDto form of overrideIndividualScore: the two credential strings, the site id and one
        ''' sessionGradeDto, with a single gradingErrorDto as the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function overrideIndividualScoreByDto(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sessionGradeDto As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' Four entries, in signature order.
            Dim results() As Object = Me.Invoke("overrideIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto})
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub overrideIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto)
            Me.overrideIndividualScoreByDtoAsync(encryptedUserId, encryptedPassword, siteId, sessionGradeDto, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds its own callback, then starts the request.
        ''' </summary>
        Public Overloads Sub overrideIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto, ByVal userState As Object)
            If (Me.overrideIndividualScoreByDtoOperationCompleted Is Nothing) Then
                Me.overrideIndividualScoreByDtoOperationCompleted = AddressOf Me.OnoverrideIndividualScoreByDtoOperationCompleted
            End If
            ' The name sent is the blocking method's name overrideIndividualScoreByDto, not the
            ' name of this Async method.
            Me.InvokeAsync("overrideIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto}, Me.overrideIndividualScoreByDtoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each overrideIndividualScoreByDtoAsync call that completes.
        ''' </summary>
        Private Sub OnoverrideIndividualScoreByDtoOperationCompleted(ByVal arg As Object)
            If (Not (Me.overrideIndividualScoreByDtoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent overrideIndividualScoreByDtoCompleted(Me, New overrideIndividualScoreByDtoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same seven arguments as postIndividualScore and overrideIndividualScore, sent
        ''' as addToIndividualScore. The reply is a single gradingErrorDto.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function addToIndividualScore(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal itemTitle As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal deviceId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsEarned As Double, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal pointsPossible As Double) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' pointsEarned and pointsPossible go out unchanged. Any combining of scores happens on
            ' the server, not in this client.
            Dim results() As Object = Me.Invoke("addToIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible})
            ' A Nothing result comes back as Nothing.
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub addToIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double)
            Me.addToIndividualScoreAsync(encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds its own callback on the first use, separate from the post and override callbacks.
        ''' </summary>
        Public Overloads Sub addToIndividualScoreAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal itemTitle As String, ByVal deviceId As String, ByVal pointsEarned As Double, ByVal pointsPossible As Double, ByVal userState As Object)
            If (Me.addToIndividualScoreOperationCompleted Is Nothing) Then
                Me.addToIndividualScoreOperationCompleted = AddressOf Me.OnaddToIndividualScoreOperationCompleted
            End If
            ' The operation name must read addToIndividualScore.
            Me.InvokeAsync("addToIndividualScore", New Object() {encryptedUserId, encryptedPassword, siteId, itemTitle, deviceId, pointsEarned, pointsPossible}, Me.addToIndividualScoreOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each addToIndividualScoreAsync call that completes.
        ''' </summary>
        Private Sub OnaddToIndividualScoreOperationCompleted(ByVal arg As Object)
            If (Not (Me.addToIndividualScoreCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent addToIndividualScoreCompleted(Me, New addToIndividualScoreCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ByDto form of addToIndividualScore: the two credential strings, the site id and one
        ''' sessionGradeDto, with a single gradingErrorDto as the reply.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function addToIndividualScoreByDto(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sessionGradeDto As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto
            ' Four entries, in signature order.
            Dim results() As Object = Me.Invoke("addToIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto})
            Return CType(results(0),gradingErrorDto)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub addToIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto)
            Me.addToIndividualScoreByDtoAsync(encryptedUserId, encryptedPassword, siteId, sessionGradeDto, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds its own callback on the first use, then starts the request.
        ''' </summary>
        Public Overloads Sub addToIndividualScoreByDtoAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDto As sessionGradeDto, ByVal userState As Object)
            If (Me.addToIndividualScoreByDtoOperationCompleted Is Nothing) Then
                Me.addToIndividualScoreByDtoOperationCompleted = AddressOf Me.OnaddToIndividualScoreByDtoOperationCompleted
            End If
            ' The name sent must equal the blocking method's name, addToIndividualScoreByDto.
            Me.InvokeAsync("addToIndividualScoreByDto", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDto}, Me.addToIndividualScoreByDtoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each addToIndividualScoreByDtoAsync call that completes.
        ''' </summary>
        Private Sub OnaddToIndividualScoreByDtoOperationCompleted(ByVal arg As Object)
            If (Not (Me.addToIndividualScoreByDtoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent addToIndividualScoreByDtoCompleted(Me, New addToIndividualScoreByDtoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute on sessionGradeDtos writes each array entry as its own sessionGradeDtos
        ''' element directly under the request, with no wrapping list element. The reply is an array
        ''' of gradingErrorDto built from the repeated return elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postScores(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute("sessionGradeDtos", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sessionGradeDtos() As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto()
            ' The array is passed as one argument, and the XmlElement attribute on the parameter
            ' spreads its entries out. Example: two entries are written as two sessionGradeDtos
            ' elements after siteId. An empty array writes no such element.
            Dim results() As Object = Me.Invoke("postScores", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDtos})
            ' One gradingErrorDto per return element. Nothing in this code pairs a reply entry
            ' with the input entry it concerns.
            Return CType(results(0),gradingErrorDto())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub postScoresAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDtos() As sessionGradeDto)
            Me.postScoresAsync(encryptedUserId, encryptedPassword, siteId, sessionGradeDtos, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds its own callback on the first use, separate from the one for
        ''' postScoresOverrideAll.
        ''' </summary>
        Public Overloads Sub postScoresAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDtos() As sessionGradeDto, ByVal userState As Object)
            If (Me.postScoresOperationCompleted Is Nothing) Then
                Me.postScoresOperationCompleted = AddressOf Me.OnpostScoresOperationCompleted
            End If
            ' The array reference goes into the argument list as is. Its entries are serialized
            ' when the request is written, not copied here.
            Me.InvokeAsync("postScores", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDtos}, Me.postScoresOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each postScoresAsync call that completes.
        ''' </summary>
        Private Sub OnpostScoresOperationCompleted(ByVal arg As Object)
            If (Not (Me.postScoresCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The gradingErrorDto array stays inside invokeArgs.Results. No cast is made here.
                RaiseEvent postScoresCompleted(Me, New postScoresCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same request shape as postScores; only the operation name differs. The strings given to
        ''' Invoke and InvokeAsync must stay in step with this method's name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function postScoresOverrideAll(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal siteId As String, <System.Xml.Serialization.XmlElementAttribute("sessionGradeDtos", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal sessionGradeDtos() As sessionGradeDto) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> gradingErrorDto()
            ' Same four arguments as postScores. Only the operation name differs.
            Dim results() As Object = Me.Invoke("postScoresOverrideAll", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDtos})
            ' One gradingErrorDto per return element, cast as a whole array.
            Return CType(results(0),gradingErrorDto())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub postScoresOverrideAllAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDtos() As sessionGradeDto)
            Me.postScoresOverrideAllAsync(encryptedUserId, encryptedPassword, siteId, sessionGradeDtos, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds its own callback on the first use, then starts the request.
        ''' </summary>
        Public Overloads Sub postScoresOverrideAllAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal siteId As String, ByVal sessionGradeDtos() As sessionGradeDto, ByVal userState As Object)
            If (Me.postScoresOverrideAllOperationCompleted Is Nothing) Then
                Me.postScoresOverrideAllOperationCompleted = AddressOf Me.OnpostScoresOverrideAllOperationCompleted
            End If
            ' The name must read postScoresOverrideAll. Sending postScores here would compile and
            ' run the other server operation.
            Me.InvokeAsync("postScoresOverrideAll", New Object() {encryptedUserId, encryptedPassword, siteId, sessionGradeDtos}, Me.postScoresOverrideAllOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each postScoresOverrideAllAsync call that completes.
        ''' </summary>
        Private Sub OnpostScoresOverrideAllOperationCompleted(ByVal arg As Object)
            If (Not (Me.postScoresOverrideAllCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent postScoresOverrideAllCompleted(Me, New postScoresOverrideAllCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no siteId. exportData is sent as one string element, and the reply is an array of
        ''' exportSessionDataResponseDto.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("", RequestNamespace:="http://ws.pridaria.garbeno.com/grades", ResponseNamespace:="http://ws.pridaria.garbeno.com/grades", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function exportSessionData(<System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedUserId As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal encryptedPassword As String, <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> ByVal exportData As String) As <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> exportSessionDataResponseDto()
            ' exportData goes out as one unqualified string element right after the two credential
            ' strings. No site id is sent.
            Dim results() As Object = Me.Invoke("exportSessionData", New Object() {encryptedUserId, encryptedPassword, exportData})
            ' Cast to exportSessionDataResponseDto(), one entry per return element. A Nothing
            ' result comes back as Nothing.
            Return CType(results(0),exportSessionDataResponseDto())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub exportSessionDataAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal exportData As String)
            Me.exportSessionDataAsync(encryptedUserId, encryptedPassword, exportData, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds its own callback on the first use, then starts the request.
        ''' </summary>
        Public Overloads Sub exportSessionDataAsync(ByVal encryptedUserId As String, ByVal encryptedPassword As String, ByVal exportData As String, ByVal userState As Object)
            If (Me.exportSessionDataOperationCompleted Is Nothing) Then
                Me.exportSessionDataOperationCompleted = AddressOf Me.OnexportSessionDataOperationCompleted
            End If
            ' Same three strings as the blocking call, in the same order.
            Me.InvokeAsync("exportSessionData", New Object() {encryptedUserId, encryptedPassword, exportData}, Me.exportSessionDataOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each exportSessionDataAsync call that completes.
        ''' </summary>
        Private Sub OnexportSessionDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.exportSessionDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes on the raw results together with the error, the cancelled state and
                ' userState.
                RaiseEvent exportSessionDataCompleted(Me, New exportSessionDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Affects only the pending call that was started with this same userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class. The shadow only decides which method is bound when the
            ' client is held as GradesService rather than as its base type.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' An address counts as local only when its host is localhost, in any letter case, and its
        ''' port, written or implied by the scheme, is 1024 or above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing address counts as not local. That is why the constructor's first Url
            ' assignment, made while the base Url is Nothing, never reaches the Uri parse.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed address makes the Uri constructor throw UriFormatException.
            ' The exception passes out through the Url setter or the constructor that called this
            ' method.
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            ' Reached for any other host, or for localhost on a port below 1024.
            Return false
        End Function
    End Class
    
End Namespace
