Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS
    
    ''' <summary>
    ''' UpdateUserResponse declares no members of its own, so everything it carries comes from
    ''' ResponseBase. The XmlType namespace on this and the sibling types must match the service's
    ''' namespace exactly, or deserialisation will not bind the element to this class.
    ''' DebuggerStepThrough makes the debugger step over these members, and Serializable allows the
    ''' field values to be serialised outside XML as well.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class UpdateUserResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetUserResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' User stays Nothing when the response holds no User element, so callers should check it
        ''' before dereferencing.
        ''' </summary>
        Private userField As UserInfo
        
        '''<remarks/>
        Public Property User() As UserInfo
            Get
                ' Returns whatever userField holds, with no check or conversion. The value is
                ' Nothing when deserialisation found no User element, or when nothing was ever
                ' assigned to a response built in code.
                Return Me.userField
            End Get
            Set
                ' XmlSerializer calls this setter while it reads the response body. The value is
                ' stored as given and Nothing is accepted, so assigning Nothing clears a user read
                ' earlier.
                Me.userField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class DeleteUserResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class CreateUserResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' As with GetUserResponse, User is Nothing when the create response carries no User
        ''' element.
        ''' </summary>
        Private userField As UserInfo
        
        '''<remarks/>
        Public Property User() As UserInfo
            Get
                ' The getter hands back userField untouched and creates nothing lazily. A response
                ' built in code, rather than read from XML, therefore also starts with User as
                ' Nothing.
                Return Me.userField
            End Get
            Set
                ' No validation happens here. Whatever is assigned replaces any value read
                ' earlier, and it is written back if this response is ever serialised.
                Me.userField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class CreateUserRequest
        
        ''' <summary>
        ''' XmlSerializer writes these members as elements in the order the properties are declared.
        ''' Reorder them only if the service's schema accepts the new sequence. No member is marked
        ''' required, and a string or object left as Nothing is omitted from the request rather than
        ''' sent as an empty element.
        ''' </summary>
        Private userNameField As String
        
        ''' <summary>
        ''' Password is written as element text exactly as assigned. This class does no hashing,
        ''' trimming or length check on it.
        ''' </summary>
        Private passwordField As String
        
        ''' <summary>
        ''' FirstName and LastName are independent strings. Setting one leaves the other at Nothing,
        ''' and a Nothing name is left out of the request rather than sent blank.
        ''' </summary>
        Private firstNameField As String
        
        ''' <summary>
        ''' An empty string is not the same as Nothing here. A value of "" writes an empty LastName
        ''' element, while Nothing leaves the element out altogether.
        ''' </summary>
        Private lastNameField As String
        
        ''' <summary>
        ''' RoleId is an Identifier object rather than a plain string, so its element shape comes
        ''' from the Identifier type.
        ''' </summary>
        Private roleIdField As Identifier
        
        ''' <summary>
        ''' OrgDefinedId is a plain string, unlike RoleId, so it serialises as a single text element
        ''' with no child structure of its own.
        ''' </summary>
        Private orgDefinedIdField As String
        
        ''' <summary>
        ''' Addresses and FormsOfContact each serialise as a wrapper element with one child per
        ''' entry. XmlArrayItem puts the children in the users-v1_0 namespace while the wrapper
        ''' keeps the class's namespace; if the two do not match the schema, the entries will not
        ''' bind on the other side. A Nothing array omits the wrapper, while an empty array sends an
        ''' empty wrapper.
        ''' </summary>
        Private addressesField() As AddressInfo
        
        ''' <summary>
        ''' FormsOfContact follows the same wrapper and item-namespace rule as Addresses. For
        ''' example, an array of two entries writes one FormsOfContact wrapper holding two child
        ''' elements.
        ''' </summary>
        Private formsOfContactField() As FormOfContactInfo
        
        ''' <summary>
        ''' Left as Nothing, Demographics is simply absent from the request.
        ''' </summary>
        Private demographicsField As DemographicsInfo
        
        '''<remarks/>
        Public Property UserName() As String
            Get
                ' The getters in this class return the backing field directly, with no defaulting.
                ' A freshly constructed request reports Nothing for every member until that member
                ' is set.
                Return Me.userNameField
            End Get
            Set
                ' The setter neither trims nor checks the value. Assigning "" sends an empty
                ' UserName element, while assigning Nothing leaves the element out.
                Me.userNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Password() As String
            Get
                ' Returns the value as last assigned, so a request object kept after sending still
                ' holds the password it was given.
                Return Me.passwordField
            End Get
            Set
                ' The value is stored as given, with no encoding in the setter. XmlSerializer
                ' escapes characters such as < and & only when it writes the element.
                Me.passwordField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property FirstName() As String
            Get
                ' Reading returns the last value set, or Nothing for a new request. No default
                ' first name is supplied.
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property LastName() As String
            Get
                Return Me.lastNameField
            End Get
            Set
                ' The setter overwrites any earlier value and tracks no changes. Only the value
                ' present when the request is serialised is sent.
                Me.lastNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RoleId() As Identifier
            Get
                ' Returns the stored Identifier. When it is Nothing, no RoleId element is written
                ' at all.
                Return Me.roleIdField
            End Get
            Set
                ' Nothing is accepted, and it drops the RoleId element from the next serialisation
                ' rather than sending an empty one.
                Me.roleIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrgDefinedId() As String
            Get
                Return Me.orgDefinedIdField
            End Get
            Set
                ' As with the other string members, "" and Nothing serialise differently: "" gives
                ' an empty OrgDefinedId element, and Nothing gives no element.
                Me.orgDefinedIdField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
        Public Property Addresses() As AddressInfo()
            Get
                ' Returns the array held in the field, not a new array. Setting an element of the
                ' returned array, for example result(0) = otherAddress, changes what this request
                ' sends.
                Return Me.addressesField
            End Get
            Set
                ' The array is stored by reference, so any later change the caller makes to an
                ' element is what gets serialised. The array's length sets how many child elements
                ' are written: three entries write three items.
                Me.addressesField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
        Public Property FormsOfContact() As FormOfContactInfo()
            Get
                ' Returns the field's array itself, so the caller and this request share a single
                ' array instance.
                Return Me.formsOfContactField
            End Get
            Set
                ' Replacing the array replaces every form of contact at once. There is no append,
                ' so adding one entry means building a new, longer array and assigning that.
                Me.formsOfContactField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Demographics() As DemographicsInfo
            Get
                ' Returns the stored DemographicsInfo, or Nothing when none was set.
                Return Me.demographicsField
            End Get
            Set
                ' Assigning Nothing removes Demographics from the next request written from this
                ' object.
                Me.demographicsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RequestHeaderInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ResponseHeaderInfo)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public MustInherit Class SoapHeaderBase
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' XmlSerializer recognises a subclass in place of this abstract base only when the
        ''' subclass is listed with XmlInclude. RequestHeaderInfo and ResponseHeaderInfo are listed,
        ''' so a new header subclass must be added to that list or serialising it fails. Inheriting
        ''' SoapHeader lets instances travel as SOAP headers rather than in the body.
        ''' RequestHeaderInfo's XmlRoot names its element RequestHeader, and IsNullable false means
        ''' a Nothing header is left out rather than written with xsi:nil.
        ''' </summary>
        Private versionField As String
        
        ''' <summary>
        ''' No XmlElement attribute overrides the names here, so each property name is also the XML
        ''' element name. Renaming a property, CorellationId included, changes what is sent and what
        ''' is read back.
        ''' </summary>
        Private corellationIdField As String
        
        ''' <summary>
        ''' AuthenticationToken travels inside the SOAP header together with Version and
        ''' CorellationId. Like them, it is held and returned exactly as assigned.
        ''' </summary>
        Private authenticationTokenField As String
        
        ''' <summary>
        ''' XmlAnyAttribute collects every attribute on the header element that no property maps,
        ''' and writes those attributes back out on serialisation. Unknown attributes therefore
        ''' survive a read, modify and send cycle. The array is Nothing when no such attributes were
        ''' present.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        '''<remarks/>
        Public Property Version() As String
            Get
                ' Version is read and written as a plain string. This class never compares or
                ' parses it.
                Return Me.versionField
            End Get
            Set
                ' The value is stored unchanged. Nothing leaves the Version element out of the
                ' header.
                Me.versionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CorellationId() As String
            Get
                ' The value is Nothing until it is set or read from a header. No identifier is
                ' generated here when it is missing.
                Return Me.corellationIdField
            End Get
            Set
                Me.corellationIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthenticationToken() As String
            Get
                ' Returns the token as last assigned or deserialised. Nothing in this class clears
                ' it after a call, so a reused header instance keeps sending the same value.
                Return Me.authenticationTokenField
            End Get
            Set
                ' The value is stored without checks. An empty string writes an empty
                ' AuthenticationToken element, while Nothing leaves the element out.
                Me.authenticationTokenField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                ' Returns the captured attribute array itself. Arrays have a fixed length, so
                ' adding an attribute means building a new array.
                Return Me.anyAttrField
            End Get
            Set
                ' Replacing the array replaces every preserved attribute. Assigning Nothing means
                ' the next write emits only the mapped header content.
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=false, ElementName:="RequestHeader")>  _
    Public Class RequestHeaderInfo
        Inherits SoapHeaderBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Assigned once in the constructor and never replaced; Result is its only reader.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend restricts construction to this assembly. The exception, cancelled flag and user
        ''' state go to AsyncCompletedEventArgs, which exposes them as Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored, not copied, so any later change its creator makes to
            ' the array shows up in Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateUserResponse
            Get
                ' RaiseExceptionIfNecessary must stay ahead of the read. It throws
                ' InvalidOperationException when the call was cancelled, and
                ' TargetInvocationException with Error as the inner exception when the call
                ' failed, so a failed or cancelled call never reaches the cast below. Handlers
                ' that would rather not catch these should test Error and Cancelled before
                ' touching Result.
                Me.RaiseExceptionIfNecessary
                ' Only the first element of results is read. CType returns Nothing when that
                ' element is Nothing, and throws InvalidCastException when it holds any other
                ' type. An empty array throws IndexOutOfRangeException here, and a Nothing array
                ' throws NullReferenceException.
                Return CType(Me.results(0),CreateUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the object array passed to the constructor. Result is the only reader, and it
        ''' reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can create it. The results array is kept here, and
        ''' the other three arguments become the base-class state.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Visual Basic requires the base constructor call to be the first statement, so the
            ' base state is fixed before results is stored.
            MyBase.New(exception, cancelled, userState)
            ' The array reference is stored as given. A Nothing array is accepted here and fails
            ' only later, when Result indexes it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteUserResponse
            Get
                ' When Error is set and Cancelled is also true, the Error check runs first. The
                ' caller then sees TargetInvocationException rather than
                ' InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' Example: results = {Nothing} returns Nothing; results holding a
                ' DeleteUserResponse returns that object; results holding a GetUserResponse throws
                ' InvalidCastException.
                Return CType(Me.results(0),DeleteUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Private and set only by the constructor. Result reads it afresh on each access, so no
        ''' value is cached.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the completion state up to AsyncCompletedEventArgs before anything specific
            ' to this class runs.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUserResponse
            Get
                ' This check runs on every read of Result. A failed call therefore throws each
                ' time Result is touched, not only the first time.
                Me.RaiseExceptionIfNecessary
                ' A successful lookup can still return a GetUserResponse whose User is Nothing.
                ' This cast checks only the response type, not what the response contains.
                Return CType(Me.results(0),GetUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Only the Result property is specific to this class. Error, Cancelled and UserState come
        ''' from the base class unchanged.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateUserResponse
            Get
                ' When the call succeeded and was not cancelled, this line returns without effect
                ' and execution moves on to the cast.
                Me.RaiseExceptionIfNecessary
                ' UpdateUserResponse adds no members, so a successful Result carries only what
                ' ResponseBase defines.
                Return CType(Me.results(0),UpdateUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteUserByUserNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Every completed-event class in this file has a constructor of this same shape. The code
        ''' that creates them can therefore build any of them from identical arguments.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores results without checking its length. A zero-length array passes here and
            ' fails only when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteUserResponse
            Get
                ' A cancelled call throws InvalidOperationException here even when results holds a
                ' valid response object.
                Me.RaiseExceptionIfNecessary
                ' Deleting by user name yields the same DeleteUserResponse type as DeleteUser, so
                ' one response handler can serve both calls.
                Return CType(Me.results(0),DeleteUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteUserByOrgDefinedIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No copy and no type check happen at construction. A wrong element type surfaces only
            ' as InvalidCastException when Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As DeleteUserResponse
            Get
                ' The check throws before results is touched. A failed call whose results is
                ' Nothing therefore raises TargetInvocationException, not NullReferenceException.
                Me.RaiseExceptionIfNecessary
                ' Deleting by org-defined id also yields DeleteUserResponse; the result type alone
                ' does not show which delete variant ran.
                Return CType(Me.results(0),DeleteUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserByUserNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 is the only slot read. Any extra elements in the array are ignored.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUserResponse
            Get
                ' Result is a property, so a debugger watch on it also runs this check and can
                ' throw when the call failed.
                Me.RaiseExceptionIfNecessary
                ' Lookup by user name returns GetUserResponse, the same type as GetUser, so its
                ' User member may likewise be Nothing.
                Return CType(Me.results(0),GetUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserByOrgDefinedIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Takes the same four arguments as the other completed-event classes; only the type of
        ''' Result differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUserResponse
            Get
                ' Cancellation is checked after Error. A call with no error and Cancelled set to
                ' true throws InvalidOperationException here.
                Me.RaiseExceptionIfNecessary
                ' Lookup by org-defined id shares GetUserResponse with the other user lookups.
                Return CType(Me.results(0),GetUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRolesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The reference is kept rather than copied, so results(0) as seen by Result is
            ' whatever the array holds at the moment Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetRolesResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' GetRolesResponse is a separate type from the GetRoleResponse returned by
                ' GetRoleCompletedEventArgs. Putting one where the other is expected shows up as
                ' InvalidCastException here.
                Return CType(Me.results(0),GetRolesResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRoleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetRoleResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: with results = {New GetRoleResponse()} and no error, Result returns
                ' that same object. With Error set, this line is never reached.
                Return CType(Me.results(0),GetRoleResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ChangePasswordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' As in the other constructors, the base-class state is set first and the array is
            ' stored afterwards.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ChangePasswordResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A ChangePasswordResponse is returned only after a call that neither failed nor
                ' was cancelled; otherwise the check above throws first.
                Return CType(Me.results(0),ChangePasswordResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class EnrollUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the array for Result. Nothing here inspects its contents or its length.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As EnrollUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' EnrollUserResponse and UnenrollUserResponse are separate types, so each Result
                ' yields only its own type.
                Return CType(Me.results(0),EnrollUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UnenrollUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UnenrollUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast from Object happens at run time. If results(0) holds an
                ' EnrollUserResponse, this line throws InvalidCastException.
                Return CType(Me.results(0),UnenrollUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOrgUnitEnrollmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The stored array is never replaced after this assignment, so every read of Result
            ' sees the same array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetOrgUnitEnrollmentResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' GetOrgUnitEnrollmentResponse is a separate type from
                ' GetEnrollmentsByOrgUnitResponse, even though both names concern enrollments.
                Return CType(Me.results(0),GetOrgUnitEnrollmentResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetEnrollmentsByOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetEnrollmentsByOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing first element is a valid outcome for the cast and comes back as
                ' Nothing, so handlers should test the returned response before using its members.
                Return CType(Me.results(0),GetEnrollmentsByOrgUnitResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersByOrgUnitRoleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the array without validation. Any problem with its contents appears only when
            ' Result is read.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUsersByOrgUnitRoleResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the response object held at index 0 under its declared type, with no
                ' conversion of its members.
                Return CType(Me.results(0),GetUsersByOrgUnitRoleResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetActiveCourseOfferingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Same storage rule as the other classes: the reference is kept, and Result performs
            ' the indexing and casting later.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetActiveCourseOfferingsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Repeated reads of Result return the same object each time, because results is
                ' never replaced after construction.
                Return CType(Me.results(0),GetActiveCourseOfferingsResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetActiveCourseOfferingsExCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetActiveCourseOfferingsExResponse
            Get
                ' Runs before the type-specific cast, so a failed call is reported the same way as
                ' in every other completed-event class here.
                Me.RaiseExceptionIfNecessary
                ' The Ex variant has its own response type, separate from
                ' GetActiveCourseOfferingsResponse, so code that handles one does not accept the
                ' other without a conversion.
                Return CType(Me.results(0),GetActiveCourseOfferingsExResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateAuditorRelationshipCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The base-class state has already been set, so Error and Cancelled are readable even
            ' before anything touches results.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CreateAuditorRelationshipResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' CreateAuditorRelationshipResponse and RemoveAuditorRelationshipResponse are
                ' separate types. A handler for one will not accept the other's Result without a
                ' conversion.
                Return CType(Me.results(0),CreateAuditorRelationshipResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoveAuditorRelationshipCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RemoveAuditorRelationshipResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the first element cast to RemoveAuditorRelationshipResponse. Nothing
                ' comes back as Nothing, and any other type throws.
                Return CType(Me.results(0),RemoveAuditorRelationshipResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAuditorsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetAuditorsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' GetAuditorsResponse and GetAuditeesResponse are separate result types, so code
                ' written for auditors cannot receive the auditees result directly.
                Return CType(Me.results(0),GetAuditorsResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAuditeesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetAuditeesResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Mirrors GetAuditorsCompletedEventArgs.Result, but casts to GetAuditeesResponse.
                Return CType(Me.results(0),GetAuditeesResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ActivateUsersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The constructor has no other work: the base state and the array are all this object
            ' carries.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetUserActivationStatusResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Activation returns SetUserActivationStatusResponse, the same type as
                ' deactivation, so the result object cannot tell the two calls apart. Use the
                ' event that fired or the UserState passed in to know which one completed.
                Return CType(Me.results(0),SetUserActivationStatusResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeactivateUsersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored as given. Result does the indexing and casting later, after the
            ' exception check.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As SetUserActivationStatusResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Deactivation shares SetUserActivationStatusResponse with activation; see
                ' ActivateUsersCompletedEventArgs.
                Return CType(Me.results(0),SetUserActivationStatusResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserActivationStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No copy is made, so the array's creator and this object share a single array
            ' instance.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUserActivationStatusResponse
            Get
                ' The exception check comes first here as in every other Result, so a failed
                ' status query never reaches the cast.
                Me.RaiseExceptionIfNecessary
                ' This is GetUserActivationStatusResponse, a type separate from the
                ' SetUserActivationStatusResponse that activation and deactivation return.
                Return CType(Me.results(0),GetUserActivationStatusResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetAvailableCourseOfferingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the array for Result. A Nothing array is accepted here and fails only when
            ' Result indexes it.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetAvailableCourseOfferingsResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Available course offerings come back as GetAvailableCourseOfferingsResponse,
                ' which is not the same type as either active course offerings response.
                Return CType(Me.results(0),GetAvailableCourseOfferingsResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetProfileByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetProfileByUserResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Example: a successful call with results = {profileResponse} returns
                ' profileResponse; a call with Error set throws before this line.
                Return CType(Me.results(0),GetProfileByUserResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetProfilePictureCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Keeps the caller's array reference. Result reads index 0 from it each time Result is
            ' accessed.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetProfilePictureResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the GetProfilePictureResponse at index 0. This class does no decoding or
                ' conversion of the picture data itself.
                Return CType(Me.results(0),GetProfilePictureResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateProfileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array is stored without checks, so problems with it appear only as exceptions
            ' from Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As UpdateProfileResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' UpdateProfileResponse is separate from GetProfileByUserResponse, so the update
                ' result cannot be handled as a profile read.
                Return CType(Me.results(0),UpdateProfileResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersByGroupCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUsersByGroupResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the first element under its declared type. A Nothing element comes back
                ' as Nothing, so the caller must check it before reading members.
                Return CType(Me.results(0),GetUsersByGroupResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersBySectionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Shares the constructor pattern of every class here: base state first, then the
            ' results array.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUsersBySectionResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' GetUsersBySectionResponse is separate from GetUsersByGroupResponse, although
                ' both calls list users.
                Return CType(Me.results(0),GetUsersBySectionResponse)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUsersByCourseOfferingsIndexCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As GetUsersByCourseOfferingsIndexResponse
            Get
                Me.RaiseExceptionIfNecessary
                ' Last of the completed-event classes in this file. Like the others, it throws
                ' from the check above on failure or cancellation, and otherwise casts results(0)
                ' to its own response type.
                Return CType(Me.results(0),GetUsersByCourseOfferingsIndexResponse)
            End Get
        End Property
    End Class
End Namespace
