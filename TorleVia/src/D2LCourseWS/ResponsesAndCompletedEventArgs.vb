' Defines the XML message shapes for a SOAP service that manages organizational units, and the
' argument types that return asynchronous call results to callers. Each response class extends
' ResponseBase and adds at most one payload property. XmlSerializer uses that property's name as
' the XML element name, in the namespace declared on the type. SoapHeaderBase carries the version,
' correlation id and authentication token for a SOAP header, and RequestHeaderInfo is the concrete
' request header element. Each CompletedEventArgs class keeps the result array it was built with.
' Its Result property raises any stored error or cancellation before casting slot 0 to the
' expected response type.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    ''' <summary>
    ''' Returned by both the GetCustomOrgUnit and the GetCustomOrgUnitByCode completions, so one
    ''' handler can read either. Any members that ResponseBase declares are serialized alongside
    ''' OrgUnit under the wsdl namespace set here. DebuggerStepThrough makes the debugger step over
    ''' these accessors rather than into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Holds Nothing until the deserializer or a caller assigns it. The setter performs no
        ''' validation, so Nothing is a legal stored value.
        ''' </summary>
        Private orgUnitField As CustomOrgUnitInfo
        
        ''' <summary>
        ''' XmlSerializer takes the element name OrgUnit from this property name. Renaming the
        ''' property would stop incoming XML from binding to it, and the property would then read
        ''' back as Nothing.
        ''' </summary>
        Public Property OrgUnit() As CustomOrgUnitInfo
            Get
                Return Me.orgUnitField
            End Get
            Set
                Me.orgUnitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same payload shape as GetCustomOrgUnitResponse but is a distinct XML type. A create
    ''' reply cannot be deserialized into the get type, or the reverse, even though both expose
    ''' OrgUnit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCustomOrgUnitResponse
        Inherits ResponseBase
        
        Private orgUnitField As CustomOrgUnitInfo
        
        ''' <summary>
        ''' Uses the same element name and member type as the get response, so code that consumes
        ''' CustomOrgUnitInfo can handle the results of both create and get.
        ''' </summary>
        Public Property OrgUnit() As CustomOrgUnitInfo
            Get
                Return Me.orgUnitField
            End Get
            Set
                Me.orgUnitField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Declares no members of its own. Everything a delete reply carries comes from ResponseBase,
    ''' so callers inspect only the inherited members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteCustomOrgUnitTypeResponse
        Inherits ResponseBase
    End Class
    
    ''' <summary>
    ''' Like the delete reply, this adds nothing to ResponseBase. The update outcome is conveyed
    ''' entirely by the inherited members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateCustomOrgUnitTypeResponse
        Inherits ResponseBase
    End Class
    
    ''' <summary>
    ''' Reply for a single custom org unit type fetched by the get operation. Its payload element is
    ''' named OrgUnitType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitTypeResponse
        Inherits ResponseBase
        
        Private orgUnitTypeField As CustomOrgUnitTypeInfo
        
        ''' <summary>
        ''' The element name here is OrgUnitType, while CreateCustomOrgUnitTypeResponse uses
        ''' OrgUnitTypeInfo. The two names match different wire elements and must not be unified by
        ''' renaming either property.
        ''' </summary>
        Public Property OrgUnitType() As CustomOrgUnitTypeInfo
            Get
                Return Me.orgUnitTypeField
            End Get
            Set
                Me.orgUnitTypeField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCustomOrgUnitTypeResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Backing store for the created type's description. It stays Nothing if the reply lacks an
        ''' OrgUnitTypeInfo element.
        ''' </summary>
        Private orgUnitTypeInfoField As CustomOrgUnitTypeInfo
        
        ''' <summary>
        ''' The property name OrgUnitTypeInfo sets the XML element name for this reply. It differs
        ''' deliberately from the get reply's OrgUnitType.
        ''' </summary>
        Public Property OrgUnitTypeInfo() As CustomOrgUnitTypeInfo
            Get
                Return Me.orgUnitTypeInfoField
            End Get
            Set
                Me.orgUnitTypeInfoField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries a list of custom org unit types instead of a single item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitTypesResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Can be Nothing when the reply omits the list. Callers should test for Nothing before
        ''' iterating over it.
        ''' </summary>
        Private orgUnitTypesField() As CustomOrgUnitTypeInfo
        
        ''' <summary>
        ''' The wrapper element OrgUnitTypes stays in the type's wsdl namespace, but each item
        ''' element is qualified with the orgunits xsd namespace named in this attribute. Changing
        ''' either namespace would make the serializer skip the items on read.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property OrgUnitTypes() As CustomOrgUnitTypeInfo()
            Get
                ' Returns the stored array reference itself. Changing an element through the
                ' returned array changes what this response holds.
                Return Me.orgUnitTypesField
            End Get
            Set
                Me.orgUnitTypesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same list layout as GetCustomOrgUnitTypesResponse but holds SystemOrgUnitTypeInfo
    ''' items. Both types use the element name OrgUnitTypes, so they are told apart only by their
    ''' XML type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetSystemOrgUnitTypesResponse
        Inherits ResponseBase
        
        Private orgUnitTypesField() As SystemOrgUnitTypeInfo
        
        ''' <summary>
        ''' Items are qualified with the same orgunits xsd namespace as in the custom-types list,
        ''' while the wrapper keeps the wsdl namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property OrgUnitTypes() As SystemOrgUnitTypeInfo()
            Get
                Return Me.orgUnitTypesField
            End Get
            Set
                Me.orgUnitTypesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Reply to the organization lookup. The organization description sits in a single Org element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetOrganizationResponse
        Inherits ResponseBase
        
        Private orgField As OrganizationInfo
        
        ''' <summary>
        ''' The element name is Org, taken from this property name. The value is Nothing if the
        ''' reply omits it.
        ''' </summary>
        Public Property Org() As OrganizationInfo
            Get
                Return Me.orgField
            End Get
            Set
                Me.orgField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries no data of its own. An instance serializes to an empty element in the wsdl
    ''' namespace, and the operation is identified by that element alone.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetOrganizationRequest
    End Class
    
    ''' <summary>
    ''' Cannot be instantiated directly. The two XmlInclude entries let XmlSerializer write and read
    ''' a value typed as SoapHeaderBase as either the request or the response header type, marking
    ''' the concrete type in the XML. A new header subclass would need its own XmlInclude entry
    ''' here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlInclude(GetType(ResponseHeaderInfo)),  _
     System.Xml.Serialization.XmlInclude(GetType(RequestHeaderInfo)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public MustInherit Class SoapHeaderBase
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Version text exchanged in the header. No format is checked in this class.
        ''' </summary>
        Private versionField As String
        
        ''' <summary>
        ''' Element name CorellationId follows the property below, spelling included. The service's
        ''' schema must use the same spelling for the value to bind.
        ''' </summary>
        Private corellationIdField As String
        
        ''' <summary>
        ''' Stored and sent as a plain string in every header instance that has it set.
        ''' </summary>
        Private authenticationTokenField As String
        
        ''' <summary>
        ''' Catch-all store for header attributes that do not map to any member of this class.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' Serialized as the Version element of the header. When it is Nothing, the serializer
        ''' writes no element for it.
        ''' </summary>
        Public Property Version() As String
            Get
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Keep the name exactly as written, because renaming it changes the wire element and
        ''' breaks binding with the service's messages.
        ''' </summary>
        Public Property CorellationId() As String
            Get
                Return Me.corellationIdField
            End Get
            Set
                Me.corellationIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The token assigned here travels in the header on each call that sends this header
        ''' instance. Reusing one instance across calls reuses the same token.
        ''' </summary>
        Public Property AuthenticationToken() As String
            Get
                Return Me.authenticationTokenField
            End Get
            Set
                Me.authenticationTokenField = value
            End Set
        End Property
        
        ''' <summary>
        ''' On read, XmlSerializer gathers every attribute on the header element that no member
        ''' claims into this array. On write it emits them again, so unknown attributes survive a
        ''' round trip instead of being dropped.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' XmlRoot gives this header the element name RequestHeader in the common namespace. IsNullable
    ''' false means a Nothing instance is omitted rather than written as a nil element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlRootAttribute("RequestHeader", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0", IsNullable:=false)>  _
    Public Class RequestHeaderInfo
        Inherits SoapHeaderBase
    End Class
    
    ''' <summary>
    ''' Passed to the completion event of the asynchronous GetOrganization call. The caller reads
    ''' the reply through Result only after checking Error and Cancelled.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetOrganizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The async machinery fills this array. Only slot 0, the deserialized reply, is read by
        ''' this class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these arguments. The base constructor
        ''' stores exception, cancelled and userState, which back the Error, Cancelled and UserState
        ''' properties that callers read.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetOrganizationResponse
            Get
                ' Throws before any cast when the call failed or was cancelled. A stored error
                ' surfaces as a TargetInvocationException wrapping it, and cancellation surfaces
                ' as an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' Returns Nothing if slot 0 is Nothing. If slot 0 holds a different type, CType
                ' throws InvalidCastException.
                Return CType(Me.results(0),GetOrganizationResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the system org unit types query. The reply's OrgUnitTypes array can
    ''' itself be Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSystemOrgUnitTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then casts slot 0 to
        ''' GetSystemOrgUnitTypesResponse.
        ''' </summary>
        Public ReadOnly Property Result() As GetSystemOrgUnitTypesResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSystemOrgUnitTypesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the custom org unit types list. They follow the same pattern as the
    ''' other CompletedEventArgs classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomOrgUnitTypesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' After the guard, yields GetCustomOrgUnitTypesResponse. The caller must still test its
        ''' OrgUnitTypes array for Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As GetCustomOrgUnitTypesResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitTypesResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for creating a custom org unit type. The created description is read
    ''' from Result.OrgUnitTypeInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateCustomOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading this property on a failed create throws instead of returning a partial reply.
        ''' </summary>
        Public ReadOnly Property Result() As CreateCustomOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateCustomOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching one custom org unit type. The payload sits under
    ''' Result.OrgUnitType, not OrgUnitTypeInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetCustomOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for an update of a custom org unit type. The reply type declares no
    ''' members beyond ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateCustomOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A non-throwing read here confirms that the call completed. Any remaining detail lives in
        ''' the inherited ResponseBase members.
        ''' </summary>
        Public ReadOnly Property Result() As UpdateCustomOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateCustomOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for deleting a custom org unit type. As with the update, the reply adds
    ''' nothing to ResponseBase.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteCustomOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DeleteCustomOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteCustomOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for creating a custom org unit. The new unit is read from
    ''' Result.OrgUnit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateCustomOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Casts slot 0 to CreateCustomOrgUnitResponse, not to the get reply, even though both
        ''' expose the same OrgUnit member.
        ''' </summary>
        Public ReadOnly Property Result() As CreateCustomOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateCustomOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching a custom org unit. This type shares its reply type with
    ''' GetCustomOrgUnitByCodeCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetCustomOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The lookup here differs from GetCustomOrgUnitCompletedEventArgs, but the Result type is the
    ''' same GetCustomOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCustomOrgUnitByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then yields GetCustomOrgUnitResponse,
        ''' exactly as the non-by-code variant does.
        ''' </summary>
        Public ReadOnly Property Result() As GetCustomOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCustomOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the general UpdateOrgUnitResponse rather than a custom-specific type. The
    ''' department, semester and course template updates below use the same reply type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateCustomOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields UpdateOrgUnitResponse after the guard. Code that processes update replies can
        ''' therefore serve every update operation in this namespace.
        ''' </summary>
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns the general DeleteOrgUnitResponse. The department, semester and course template
    ''' deletes below return that same type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteCustomOrgUnitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields DeleteOrgUnitResponse after the guard, matching the other delete completions.
        ''' </summary>
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the department org unit type lookup. They follow the same
    ''' results-array pattern as the classes above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDepartmentOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then casts slot 0 to
        ''' GetDepartmentOrgUnitTypeResponse.
        ''' </summary>
        Public ReadOnly Property Result() As GetDepartmentOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetDepartmentOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for creating a department, with a department-specific reply type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateDepartmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields CreateDepartmentResponse, or throws if the create failed or was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As CreateDepartmentResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateDepartmentResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching a department. The reply type is shared with the by-code
    ''' lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDepartmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetDepartmentResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetDepartmentResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same Result type as GetDepartmentCompletedEventArgs, so one handler can read either lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetDepartmentByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then casts slot 0 to
        ''' GetDepartmentResponse.
        ''' </summary>
        Public ReadOnly Property Result() As GetDepartmentResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetDepartmentResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Department updates reply with the general UpdateOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateDepartmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields UpdateOrgUnitResponse after the guard, like every update completion here.
        ''' </summary>
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Department deletes reply with the general DeleteOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteDepartmentCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the semester org unit type lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSemesterOrgUnitTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then casts slot 0 to
        ''' GetSemesterOrgUnitTypeResponse.
        ''' </summary>
        Public ReadOnly Property Result() As GetSemesterOrgUnitTypeResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSemesterOrgUnitTypeResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for creating a semester, with a semester-specific reply type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateSemesterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields CreateSemesterResponse once the stored error and cancellation checks pass.
        ''' </summary>
        Public ReadOnly Property Result() As CreateSemesterResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateSemesterResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching a semester. The reply type is shared with the by-code
    ''' lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSemesterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetSemesterResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSemesterResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Uses the same GetSemesterResponse result as the plain semester lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSemesterByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then yields GetSemesterResponse from slot
        ''' 0.
        ''' </summary>
        Public ReadOnly Property Result() As GetSemesterResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetSemesterResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Semester updates reply with the general UpdateOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateSemesterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Semester deletes reply with the general DeleteOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteSemesterCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for creating a course template, with a template-specific reply type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateCourseTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields CreateCourseTemplateResponse, or throws if the create failed or was cancelled.
        ''' </summary>
        Public ReadOnly Property Result() As CreateCourseTemplateResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CreateCourseTemplateResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for fetching a course template. The reply type is shared with the
    ''' by-code lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As GetCourseTemplateResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCourseTemplateResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same Result type as GetCourseTemplateCompletedEventArgs, so a single handler covers both
    ''' lookups.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetCourseTemplateByCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Raises any stored error or cancellation first, then casts slot 0 to
        ''' GetCourseTemplateResponse.
        ''' </summary>
        Public ReadOnly Property Result() As GetCourseTemplateResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),GetCourseTemplateResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Course template updates reply with the general UpdateOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateCourseTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As UpdateOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),UpdateOrgUnitResponse)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Course template deletes reply with the general DeleteOrgUnitResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteCourseTemplateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields DeleteOrgUnitResponse after the guard. This is the same type returned by every
        ''' other delete completion in this namespace.
        ''' </summary>
        Public ReadOnly Property Result() As DeleteOrgUnitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),DeleteOrgUnitResponse)
            End Get
        End Property
    End Class
End Namespace
