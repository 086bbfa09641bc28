' Defines the request and data classes that XmlSerializer turns into and out of XML for calls to
' an org-unit management web service. Each operation gets one request class, and a tree of
' org-unit info types descends from OrgUnitInfo for the requests to carry. Every class only stores
' values: each public property wraps a private field with no checks or conversion, so whatever a
' caller assigns is exactly what gets serialized. Request classes use the service's WSDL
' namespace, while the info types use a schema namespace, and the two 1_1 subtypes use a third.
' Option Strict Off also allows implicit narrowing conversions and late binding anywhere in this
' file.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    ''' <summary>
    ''' Every class below carries this same set of attributes, with only the namespace changing.
    ''' DebuggerStepThrough makes the debugger step over the accessors, and Serializable allows
    ''' runtime serializers to copy instances. XmlType sets the namespace that qualifies the type in
    ''' XML, and DesignerCategory "code" opens the file in the code editor instead of a designer.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildSectionsRequest
        
        ''' <summary>
        ''' The class holds one Identifier and nothing else. XmlSerializer needs the public
        ''' parameterless constructor that VB supplies implicitly, plus public read/write
        ''' properties, and every class here meets both needs the same way.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                ' The getter returns the stored field untouched, so reading the property has no
                ' side effects and computes nothing.
                Return Me.orgUnitIdField
            End Get
            Set
                ' The setter stores whatever the caller passes, with no validation here, so a bad
                ' id only shows up when the request is used.
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildGroupsByTypeRequest
        
        ''' <summary>
        ''' XmlSerializer writes the two ids in the order the properties are declared, OrgUnitId
        ''' then GroupTypeId. Reordering the properties would therefore reorder the XML elements,
        ''' which matters wherever the receiving schema defines a sequence.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' This field is independent of the org unit id above, so nothing here checks that the
        ''' group type relates to that org unit.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildGroupsRequest
        
        ''' <summary>
        ''' This has the same single-Identifier shape as GetChildSectionsRequest. Because XmlType
        ''' gives no TypeName, the class name becomes the XML type name, and that is what tells the
        ''' two apart.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                ' The getter passes the field straight through, as in every property in this file.
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetParentOrgUnitIdsRequest
        
        ''' <summary>
        ''' This is another single-id request. Its layout matches GetChildOrgUnitIdsRequest exactly,
        ''' but the two classes are separate types, so an instance of one cannot be passed where the
        ''' other is expected.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildOrgUnitIdsRequest
        
        ''' <summary>
        ''' It holds one Identifier, set through OrgUnitId before the request is serialized.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetChildOrgUnitTypeIdsRequest
        
        ''' <summary>
        ''' This also holds a single Identifier. Beyond its class name and XML type name, nothing
        ''' distinguishes it from the other one-id requests here.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RemoveChildOrgUnitRequest
        
        ''' <summary>
        ''' The two ids share the Identifier type, so nothing in the type system stops them from
        ''' being swapped. The element names OrgUnitId and ChildOrgUnitId are the only thing that
        ''' tells the receiver which is which.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' This is written second because it is declared second, so the XML order is OrgUnitId,
        ''' then ChildOrgUnitId.
        ''' </summary>
        Private childOrgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                ' The setter stores the value as given; this class never compares the two ids, so
                ' equal values pass through unchecked.
                Me.orgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ChildOrgUnitId() As Identifier
            Get
                Return Me.childOrgUnitIdField
            End Get
            Set
                Me.childOrgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AddChildOrgUnitRequest
        
        ''' <summary>
        ''' The field layout is identical to RemoveChildOrgUnitRequest. Code that builds both
        ''' requests must fill each type on its own, since no shared base or conversion links them.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' This is the second of the pair, serialized after OrgUnitId.
        ''' </summary>
        Private childOrgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property ChildOrgUnitId() As Identifier
            Get
                Return Me.childOrgUnitIdField
            End Get
            Set
                Me.childOrgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteSectionRequest
        
        ''' <summary>
        ''' The request carries only the id of the section. No other field travels with it.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateSectionRequest
        
        ''' <summary>
        ''' This holds a whole SectionInfo rather than an id, and the setter keeps the caller's
        ''' reference. Editing that SectionInfo after assigning it, but before serialization,
        ''' therefore changes what is sent. SectionInfo has no XmlInclude list, so XmlSerializer
        ''' accepts only a plain SectionInfo here.
        ''' </summary>
        Private sectionField As SectionInfo
        
        '''<remarks/>
        Public Property Section() As SectionInfo
            Get
                Return Me.sectionField
            End Get
            Set
                ' Nothing is cloned: both the request and the caller hold the same SectionInfo
                ' object.
                Me.sectionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SectionInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' SectionInfo adds only a rich-text Description to the OrgUnitId, Name and Code it
        ''' inherits, and the inherited elements are written first. It derives from OrgUnitInfo
        ''' directly, not through GroupableInfo, so a section has no Path, IsActive or date range.
        ''' </summary>
        Private descriptionField As RichTextInfo
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                ' The RichTextInfo reference is shared, not copied. One description object
                ' assigned to several sections is therefore one object, and a change to it affects
                ' all of them.
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RichTextInfo
        
        ''' <summary>
        ''' Text and IsHtml travel together, with the Boolean telling the reader how to interpret
        ''' the string. If Text is Nothing, the Text element is left out of the XML.
        ''' </summary>
        Private textField As String
        
        ''' <summary>
        ''' IsHtml is a value type with no matching Specified property, so XmlSerializer always
        ''' writes it. An instance whose flag was never set sends false, meaning plain text.
        ''' </summary>
        Private isHtmlField As Boolean
        
        '''<remarks/>
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                ' The string is stored verbatim: no HTML encoding or trimming happens here, even
                ' when IsHtml is true.
                Me.textField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsHtml() As Boolean
            Get
                Return Me.isHtmlField
            End Get
            Set
                Me.isHtmlField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SectionInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrganizationInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupableInfo))>  _
    Public MustInherit Class OrgUnitInfo
        
        ''' <summary>
        ''' OrgUnitInfo is MustInherit and never instantiated. When XmlSerializer reads an element
        ''' declared as this type, it relies on an xsi:type attribute naming one of the eleven
        ''' included subclasses, and without one it cannot build an object. The XmlInclude list
        ''' above must name every subclass that may appear in a property typed as OrgUnitInfo.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' Name is a plain string with no length or content checks here.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Code is likewise an unchecked string. The lookup requests GetSectionByCodeRequest and
        ''' GetGroupByCodeRequest carry a string property of the same name.
        ''' </summary>
        Private codeField As String
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                ' These three members are serialized before any subclass member, whatever the
                ' subclass, because XmlSerializer writes base-class properties first.
                Return Me.orgUnitIdField
            End Get
            Set
                ' The setter stores the value unchanged, like every other setter here, so derived
                ' classes inherit these fields with no extra logic.
                Me.orgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1))>  _
    Public Class GroupInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' GroupInfo extends OrgUnitInfo with a group type and a description. Its own XmlInclude
        ''' names GroupInfo1_1, so a property typed GroupInfo, such as UpdateGroupRequest.Group, can
        ''' carry that subtype.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        ''' <summary>
        ''' This is written after GroupTypeId, giving the element order OrgUnitId, Name, Code,
        ''' GroupTypeId, Description.
        ''' </summary>
        Private descriptionField As RichTextInfo
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                ' Only the id is stored here. Nothing in this class checks it against any
                ' GroupTypeInfo.
                Me.groupTypeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GroupInfo1_1
        Inherits GroupInfo
        
        ''' <summary>
        ''' GroupInfo1_1 is declared in a separate schema namespace, so the xsi:type written for it
        ''' uses that namespace. A full instance serializes, base members first, as OrgUnitId, Name,
        ''' Code, GroupTypeId, Description, GroupCategory, CanSelfEnroll.
        ''' </summary>
        Private groupCategoryField As String
        
        ''' <summary>
        ''' This flag is always written and defaults to false. Sending a GroupInfo1_1 built from
        ''' scratch therefore sends CanSelfEnroll false unless the caller sets it.
        ''' </summary>
        Private canSelfEnrollField As Boolean
        
        '''<remarks/>
        Public Property GroupCategory() As String
            Get
                Return Me.groupCategoryField
            End Get
            Set
                ' GroupCategory is a free string, not an enum, so any value passes through
                ' unchecked.
                Me.groupCategoryField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CanSelfEnroll() As Boolean
            Get
                Return Me.canSelfEnrollField
            End Get
            Set
                Me.canSelfEnrollField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OrganizationInfo
        Inherits OrgUnitInfo
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo))>  _
    Public MustInherit Class GroupableInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' GroupableInfo is the shared base for course offerings, templates, semesters, departments
        ''' and custom units. It adds a path, an active flag and an optional date range to
        ''' OrgUnitInfo. Being MustInherit too, it is only ever handled as one of the six subclasses
        ''' it includes, each tagged by xsi:type.
        ''' </summary>
        Private pathField As String
        
        ''' <summary>
        ''' IsActive defaults to false and is always serialized, so an object whose IsActive was
        ''' never set reads as inactive to the receiver.
        ''' </summary>
        Private isActiveField As Boolean
        
        ''' <summary>
        ''' The date is Nullable so a unit can have no start date. Because the property is marked
        ''' IsNullable, Nothing is written as an element with xsi:nil="true" instead of being
        ''' dropped, and that element reads back as Nothing.
        ''' </summary>
        Private startDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' For example, StartDate set and EndDate Nothing produce one dated element and one nil
        ''' element. Nothing here checks that the end falls after the start.
        ''' </summary>
        Private endDateField As System.Nullable(Of Date)
        
        '''<remarks/>
        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set
                ' The path is stored as given, with no parsing or check against the unit's real
                ' position in the hierarchy.
                Me.pathField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsActive() As Boolean
            Get
                Return Me.isActiveField
            End Get
            Set
                Me.isActiveField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me.startDateField
            End Get
            Set
                ' Assigning Nothing clears the date. Assigning a Date wraps it in the Nullable,
                ' and HasValue then reports true.
                Me.startDateField = value
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me.endDateField
            End Get
            Set
                ' Same nil handling as StartDate: both date elements are always present in the
                ' XML, whether they hold a date or are nil.
                Me.endDateField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1))>  _
    Public Class CourseOfferingInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' The class adds two Booleans that lack Specified companions, so both are always sent. On
        ''' a new object both are false until set.
        ''' </summary>
        Private canRegisterField As Boolean
        
        ''' <summary>
        ''' This flag is written after CanRegister, following the declaration order.
        ''' </summary>
        Private allowSectionsField As Boolean
        
        '''<remarks/>
        Public Property CanRegister() As Boolean
            Get
                Return Me.canRegisterField
            End Get
            Set
                Me.canRegisterField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AllowSections() As Boolean
            Get
                Return Me.allowSectionsField
            End Get
            Set
                ' Only the flag is stored. Nothing here links it to the SectionInfo objects that
                ' CreateSectionRequest refers to by course offering id.
                Me.allowSectionsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CourseOfferingInfo1_1
        Inherits CourseOfferingInfo
        
        ''' <summary>
        ''' For the 1_1 offering type, the full element order runs from the root base down:
        ''' OrgUnitId, Name, Code, Path, IsActive, StartDate, EndDate, CanRegister, AllowSections,
        ''' HasGroups, HasSections, SemesterName, DepartmentName.
        ''' </summary>
        Private hasGroupsField As Boolean
        
        ''' <summary>
        ''' Like HasGroups, this is a stored flag that is always written, not a count worked out
        ''' from child units.
        ''' </summary>
        Private hasSectionsField As Boolean
        
        ''' <summary>
        ''' The semester and department appear here as plain name strings, not SemesterInfo or
        ''' DepartmentInfo objects. Nothing keeps them in step with those units' Name values.
        ''' </summary>
        Private semesterNameField As String
        
        ''' <summary>
        ''' DepartmentName is omitted from the XML when it is Nothing, unlike the Boolean flags
        ''' above.
        ''' </summary>
        Private departmentNameField As String
        
        '''<remarks/>
        Public Property HasGroups() As Boolean
            Get
                Return Me.hasGroupsField
            End Get
            Set
                Me.hasGroupsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property HasSections() As Boolean
            Get
                Return Me.hasSectionsField
            End Get
            Set
                Me.hasSectionsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property SemesterName() As String
            Get
                Return Me.semesterNameField
            End Get
            Set
                Me.semesterNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property DepartmentName() As String
            Get
                Return Me.departmentNameField
            End Get
            Set
                Me.departmentNameField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CourseTemplateInfo
        Inherits GroupableInfo
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SemesterInfo
        Inherits GroupableInfo
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DepartmentInfo
        Inherits GroupableInfo
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CustomOrgUnitInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' CustomOrgUnitInfo is the only GroupableInfo subclass that carries its own org unit type
        ''' id. The other subclasses carry none, and their type is implied by the class that
        ''' xsi:type names.
        ''' </summary>
        Private orgUnitTypeIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitTypeId() As Identifier
            Get
                Return Me.orgUnitTypeIdField
            End Get
            Set
                ' The type id is stored without any check against the units or types available.
                Me.orgUnitTypeIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSectionByCodeRequest
        
        ''' <summary>
        ''' The section is looked up by its string Code instead of an Identifier. A Nothing code
        ''' leaves the Code element out of the XML entirely.
        ''' </summary>
        Private codeField As String
        
        '''<remarks/>
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSectionRequest
        
        ''' <summary>
        ''' The section is fetched by Identifier. This request and DeleteSectionRequest have the
        ''' same shape and differ only by class.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateSectionRequest
        
        ''' <summary>
        ''' A new section is described by name, code, description and the id of its course offering.
        ''' Unlike UpdateSectionRequest, it holds no SectionInfo and no OrgUnitId. The elements are
        ''' written in the order Name, Code, Description, CourseOfferingId.
        ''' </summary>
        Private nameField As String
        
        Private codeField As String
        
        ''' <summary>
        ''' The RichTextInfo is held by reference, so one description object can be reused across
        ''' several create requests.
        ''' </summary>
        Private descriptionField As RichTextInfo
        
        ''' <summary>
        ''' This is the only link from the new section to an existing unit, and it is serialized
        ''' last.
        ''' </summary>
        Private courseOfferingIdField As Identifier
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CourseOfferingId() As Identifier
            Get
                Return Me.courseOfferingIdField
            End Get
            Set
                ' The setter stores the id without checking that it refers to a course offering
                ' rather than some other unit.
                Me.courseOfferingIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteGroupRequest
        
        ''' <summary>
        ''' The group is deleted by Identifier alone, with the same single-field shape as
        ''' DeleteSectionRequest.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateGroupRequest
        
        ''' <summary>
        ''' The property is typed GroupInfo, and GroupInfo's XmlInclude lists GroupInfo1_1. That
        ''' subtype can therefore be assigned here and is serialized with an xsi:type naming it,
        ''' which keeps GroupCategory and CanSelfEnroll.
        ''' </summary>
        Private groupField As GroupInfo
        
        '''<remarks/>
        Public Property Group() As GroupInfo
            Get
                Return Me.groupField
            End Get
            Set
                ' The caller's GroupInfo reference is kept, not copied, so changes made to it
                ' before serialization are what get sent.
                Me.groupField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupByCodeRequest
        
        ''' <summary>
        ''' The group is looked up by Code string; a Nothing code is left out of the XML, as in
        ''' GetSectionByCodeRequest.
        ''' </summary>
        Private codeField As String
        
        '''<remarks/>
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupRequest
        
        ''' <summary>
        ''' The group is fetched by Identifier, matching the single-id shape of GetSectionRequest.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateGroupRequest
        
        ''' <summary>
        ''' The group is created from five fields written in the order Name, Code, Description,
        ''' GroupTypeId, OwnerOrgUnitId. It takes a bare owner id, whereas GroupTypeInfo records its
        ''' owner as an OrgUnitIdentifier.
        ''' </summary>
        Private nameField As String
        
        Private codeField As String
        
        Private descriptionField As RichTextInfo
        
        ''' <summary>
        ''' The group type is given only by id, so the GroupTypeInfo it refers to is never part of
        ''' this request.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        ''' <summary>
        ''' The owner is written last. Both ids share the Identifier type, so assigning them the
        ''' wrong way round still compiles.
        ''' </summary>
        Private ownerOrgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnerOrgUnitId() As Identifier
            Get
                Return Me.ownerOrgUnitIdField
            End Get
            Set
                Me.ownerOrgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteGroupTypeRequest
        
        ''' <summary>
        ''' A group type is addressed by two ids, its own and its owner org unit's.
        ''' GetGroupTypeRequest carries the same pair in the same order.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        ''' <summary>
        ''' The owner id is serialized after GroupTypeId, as declared.
        ''' </summary>
        Private ownerOrgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnerOrgUnitId() As Identifier
            Get
                Return Me.ownerOrgUnitIdField
            End Get
            Set
                Me.ownerOrgUnitIdField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UpdateGroupTypeRequest
        
        ''' <summary>
        ''' The whole GroupTypeInfo is held by reference. The update therefore sends every field of
        ''' that object, including any Integer, Boolean and enum fields left at their defaults.
        ''' </summary>
        Private groupTypeField As GroupTypeInfo
        
        '''<remarks/>
        Public Property GroupType() As GroupTypeInfo
            Get
                Return Me.groupTypeField
            End Get
            Set
                Me.groupTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GroupTypeInfo
        
        ''' <summary>
        ''' GroupTypeInfo describes a group type in full. Its owner is an OrgUnitIdentifier pairing
        ''' an id with a role, while the request classes refer to the owner by a bare Identifier.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        Private nameField As String
        
        Private descriptionField As RichTextInfo
        
        ''' <summary>
        ''' The owner is a nested OrgUnitIdentifier object held by reference. Left as Nothing, it is
        ''' omitted from the XML.
        ''' </summary>
        Private ownerIdentifierField As OrgUnitIdentifier
        
        ''' <summary>
        ''' The Integer defaults to 0 and is always written. No range check happens here, so a
        ''' negative value passes straight into the XML.
        ''' </summary>
        Private enrollmentQuantityField As Integer
        
        ''' <summary>
        ''' This flag is always serialized, and false unless set.
        ''' </summary>
        Private isAutoEnrollField As Boolean
        
        ''' <summary>
        ''' This flag is also always serialized with a false default, independent of IsAutoEnroll,
        ''' since nothing here ties the two together.
        ''' </summary>
        Private randomizeEnrollmentsField As Boolean
        
        ''' <summary>
        ''' The enum field defaults to whichever member has the underlying value zero and is always
        ''' written. An update built from a new GroupTypeInfo sends that default style unless
        ''' EnrollmentStyle is set.
        ''' </summary>
        Private enrollmentStyleField As GroupEnrollmentStyle
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnerIdentifier() As OrgUnitIdentifier
            Get
                Return Me.ownerIdentifierField
            End Get
            Set
                Me.ownerIdentifierField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EnrollmentQuantity() As Integer
            Get
                Return Me.enrollmentQuantityField
            End Get
            Set
                ' The setter accepts any Integer, including zero, with no check against the group
                ' count.
                Me.enrollmentQuantityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsAutoEnroll() As Boolean
            Get
                Return Me.isAutoEnrollField
            End Get
            Set
                Me.isAutoEnrollField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RandomizeEnrollments() As Boolean
            Get
                Return Me.randomizeEnrollmentsField
            End Get
            Set
                Me.randomizeEnrollmentsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EnrollmentStyle() As GroupEnrollmentStyle
            Get
                Return Me.enrollmentStyleField
            End Get
            Set
                Me.enrollmentStyleField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class OrgUnitIdentifier
        
        ''' <summary>
        ''' OrgUnitIdentifier pairs an id with an OrgUnitSemanticRole. It is the owner field of
        ''' GroupTypeInfo.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        ''' <summary>
        ''' The role enum starts at its zero value and is always serialized, so an OrgUnitIdentifier
        ''' with only the id set still sends a role.
        ''' </summary>
        Private orgUnitRoleField As OrgUnitSemanticRole
        
        '''<remarks/>
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OrgUnitRole() As OrgUnitSemanticRole
            Get
                Return Me.orgUnitRoleField
            End Get
            Set
                Me.orgUnitRoleField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateGroupTypeRequest
        
        ''' <summary>
        ''' The fields mirror GroupTypeInfo, but without a GroupTypeId, with the owner as a bare
        ''' Identifier, and in a different order: Name, OwnerOrgUnitId, Description,
        ''' EnrollmentQuantity, IsAutoEnroll, RandomizeEnrollments, EnrollmentStyle. Copying values
        ''' from one class to the other must map the owner field by hand.
        ''' </summary>
        Private nameField As String
        
        Private ownerOrgUnitIdField As Identifier
        
        Private descriptionField As RichTextInfo
        
        ''' <summary>
        ''' As in GroupTypeInfo, this defaults to 0, is always written, and is not range-checked
        ''' here.
        ''' </summary>
        Private enrollmentQuantityField As Integer
        
        ''' <summary>
        ''' Both Booleans below are sent even when untouched, so a create request built without
        ''' setting them asks for false on each.
        ''' </summary>
        Private isAutoEnrollField As Boolean
        
        Private randomizeEnrollmentsField As Boolean
        
        ''' <summary>
        ''' The enum is left at its zero-valued member unless set, and that value is serialized
        ''' either way.
        ''' </summary>
        Private enrollmentStyleField As GroupEnrollmentStyle
        
        '''<remarks/>
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnerOrgUnitId() As Identifier
            Get
                Return Me.ownerOrgUnitIdField
            End Get
            Set
                Me.ownerOrgUnitIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EnrollmentQuantity() As Integer
            Get
                Return Me.enrollmentQuantityField
            End Get
            Set
                Me.enrollmentQuantityField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property IsAutoEnroll() As Boolean
            Get
                Return Me.isAutoEnrollField
            End Get
            Set
                Me.isAutoEnrollField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RandomizeEnrollments() As Boolean
            Get
                Return Me.randomizeEnrollmentsField
            End Get
            Set
                Me.randomizeEnrollmentsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property EnrollmentStyle() As GroupEnrollmentStyle
            Get
                Return Me.enrollmentStyleField
            End Get
            Set
                Me.enrollmentStyleField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetGroupTypeRequest
        
        ''' <summary>
        ''' The group type is fetched by its own id together with its owner's id.
        ''' DeleteGroupTypeRequest carries the same pair, so the two requests share one layout.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        ''' <summary>
        ''' The owner id is written second, after GroupTypeId, matching the declaration order.
        ''' </summary>
        Private ownerOrgUnitIdField As Identifier
        
        '''<remarks/>
        Public Property GroupTypeId() As Identifier
            Get
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property OwnerOrgUnitId() As Identifier
            Get
                Return Me.ownerOrgUnitIdField
            End Get
            Set
                Me.ownerOrgUnitIdField = value
            End Set
        End Property
    End Class
    
End Namespace
