' Defines the XML-serializable response messages of an org-unit management web service. Every
' response derives from ResponseBase, so each carries an optional BusinessErrors array next to its
' own payload. XmlSerializer builds these objects with their parameterless constructors and then
' assigns the public properties, which only store or return private backing fields, with no checks
' or copies. The XmlInclude list on ResponseBase lets the serializer map an element typed as a
' subclass back to that subclass when only the base type is declared. A payload is either one info
' object, an array of info objects, or nothing: the update, delete, link, color, appearance and
' child add/remove responses declare no member here and expose only the inherited errors.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LinkCourseOfferingToNavbarResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateGroupResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateGroupTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetOrganizationResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSystemOrgUnitTypesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCustomOrgUnitTypesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateCustomOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCustomOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateCustomOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteCustomOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateCustomOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCustomOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDepartmentOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateDepartmentResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDepartmentResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSemesterOrgUnitTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateSemesterResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSemesterResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateCourseTemplateResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCourseTemplateResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateCourseOfferingResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCourseOfferingResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGroupTypesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGroupTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateGroupTypeResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetDepartmentsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteGroupTypeResponse)),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGroupResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateSectionResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSectionResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AddChildOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveChildOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetChildOrgUnitTypeIdsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetOrgUnitIdsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetGroupsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSectionsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCourseOfferingsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCourseTemplatesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetSemestersResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetCustomOrgUnitsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetChildOrgUnitsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LinkCourseOfferingToHomepageResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetCourseOfferingColorsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ConfigureCourseOfferingAppearanceResponse))>  _
    Partial Public MustInherit Class ResponseBase
        
        ''' <summary>
        ''' Holds the business errors the service reported for the call. It stays Nothing when the
        ''' message has no BusinessErrors element, so test for Nothing before reading Length or
        ''' looping. Because subclasses declare their payload separately, a response can carry both
        ''' errors and a payload, and code that reads the payload should decide how to treat that
        ''' case.
        ''' </summary>
        Private businessErrorsField() As BusinessErrorInfo
        
        '''<remarks/>
        Public Property BusinessErrors() As BusinessErrorInfo()
            Get
                ' Returns the stored array itself rather than a copy. Replacing or editing its
                ' items changes what this response holds for every piece of code that has the same
                ' reference.
                Return Me.businessErrorsField
            End Get
            Set
                ' Keeps the caller's array reference as is. During deserialization the serializer
                ' fills a whole array from the wrapper's child elements and only then assigns it
                ' through this setter.
                Me.businessErrorsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Partial Public Class BusinessErrorInfo
        Inherits BaseErrorInfo
        
        ''' <summary>
        ''' Holds the classification of this business error, next to whatever members
        ''' BusinessErrorInfo inherits from BaseErrorInfo. It maps to an ErrorType element in the
        ''' same common namespace that this class is declared in.
        ''' </summary>
        Private errorTypeField As BusinessErrorTypeInfo
        
        '''<remarks/>
        Public Property ErrorType() As BusinessErrorTypeInfo
            Get
                ' Plain read of the backing field, with no defaulting. A message that omits
                ' ErrorType yields the type's default value here.
                Return Me.errorTypeField
            End Get
            Set
                ' Accepts any value without validation. What the service sends is what callers
                ' see.
                Me.errorTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Partial Public Class ConfigureCourseOfferingAppearanceResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Partial Public Class SetCourseOfferingColorsResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Partial Public Class LinkCourseOfferingToHomepageResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_2")>  _
    Partial Public Class LinkCourseOfferingToNavbarResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_1")>  _
    Partial Public Class GetChildOrgUnitsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Child org units returned by the v1_1 GetChildOrgUnits operation, typed as the general
        ''' OrgUnitInfo. The v1_0 list responses below use specific info types such as SemesterInfo
        ''' or GroupInfo instead.
        ''' </summary>
        Private childOrgUnitsField() As OrgUnitInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property ChildOrgUnits() As OrgUnitInfo()
            Get
                ' The wrapper ChildOrgUnits element takes this class's v1_1 service namespace,
                ' while each item inside it must be in the v1_1 orgunits namespace given on the
                ' attribute above. Items in any other namespace are treated as unknown elements
                ' and are dropped from the array without an exception.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Assigned once by the serializer after it has read every item. Code that builds a
                ' response by hand can also pass Nothing here, which means the element is left out
                ' of the output.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetCustomOrgUnitsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Uses the same ChildOrgUnits element name as the other list responses, but the items are
        ''' CustomOrgUnitInfo. The XML alone does not fix the item type; the response class chosen
        ''' for deserialization decides it.
        ''' </summary>
        Private childOrgUnitsField() As CustomOrgUnitInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As CustomOrgUnitInfo()
            Get
                ' Returns Nothing, not an empty array, when the response had no ChildOrgUnits
                ' element. Loops over the result need a Nothing check first.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' The item namespace here is the v1_0 orgunits namespace, unlike the v1_1 items of
                ' GetChildOrgUnitsResponse. Mixing the two response classes for one message leaves
                ' the array empty or Nothing.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetSemestersResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Semesters returned by the list call, carried under the shared ChildOrgUnits element name
        ''' with SemesterInfo items in the v1_0 orgunits namespace.
        ''' </summary>
        Private childOrgUnitsField() As SemesterInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As SemesterInfo()
            Get
                ' Returns the live array. Sorting it in place reorders the response's own data.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Stores the reference without copying. Later changes to the passed array show
                ' through this property.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetDepartmentsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Departments returned by the list call, as DepartmentInfo items. The element and item
        ''' namespaces follow the same v1_0 pairing as GetSemestersResponse.
        ''' </summary>
        Private childOrgUnitsField() As DepartmentInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As DepartmentInfo()
            Get
                ' A response with an empty wrapper element and one with no wrapper element can
                ' reach callers differently, as an empty array or as Nothing, so checks should
                ' cover both.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Plain assignment; no check that the items are non-null or belong to one parent.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetCourseTemplatesResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Course templates returned by the list call, each item a CourseTemplateInfo in the v1_0
        ''' orgunits namespace. The same info type is used singly by GetCourseTemplateResponse and
        ''' CreateCourseTemplateResponse.
        ''' </summary>
        Private childOrgUnitsField() As CourseTemplateInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As CourseTemplateInfo()
            Get
                ' Gives back the stored array. Indexing from 0 to Length - 1 covers every template
                ' the message listed, in document order.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Replaces the whole list at once. There is no append path, so callers adding
                ' items must build a new array.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetCourseOfferingsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Course offerings returned by the list call, as CourseOfferingInfo items. This is the
        ''' same type that GetCourseOfferingResponse and CreateCourseOfferingResponse return one at
        ''' a time.
        ''' </summary>
        Private childOrgUnitsField() As CourseOfferingInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As CourseOfferingInfo()
            Get
                ' Items appear in the order their elements had in the message. For example, three
                ' CourseOfferingInfo elements produce an array of Length 3, with the first element
                ' at index 0.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Stores the given array. Passing an array that contains Nothing entries is
                ' allowed here; how those entries serialize depends on the default array-item
                ' settings, since no IsNullable is given.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetSectionsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Sections returned by the list call, carried as SectionInfo items under ChildOrgUnits in
        ''' the v1_0 orgunits namespace.
        ''' </summary>
        Private childOrgUnitsField() As SectionInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As SectionInfo()
            Get
                ' Returns the backing array unchanged, so two reads return the same instance.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Assigned by the serializer with the fully built array. Assign it by hand only
                ' when composing a response for tests or replies.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetGroupsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Groups returned by the list call, as GroupInfo items. GetGroupResponse and
        ''' CreateGroupResponse carry a single GroupInfo of the same type.
        ''' </summary>
        Private childOrgUnitsField() As GroupInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property ChildOrgUnits() As GroupInfo()
            Get
                ' Nothing here means the message had no ChildOrgUnits element. An empty array
                ' means the element was present but held no GroupInfo items.
                Return Me.childOrgUnitsField
            End Get
            Set
                ' Direct field write, with no check on group type or parent.
                Me.childOrgUnitsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetOrgUnitIdsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Org unit identifiers returned by the id lookup, held as an OrgUnitIdentifier array under
        ''' an OrgUnitIds wrapper. Unlike the list responses, it uses its own element name rather
        ''' than ChildOrgUnits.
        ''' </summary>
        Private orgUnitIdsField() As OrgUnitIdentifier
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property OrgUnitIds() As OrgUnitIdentifier()
            Get
                ' Returns the same array instance each time. Callers that keep ids beyond the
                ' response's lifetime and also mutate them share that state.
                Return Me.orgUnitIdsField
            End Get
            Set
                ' The serializer writes each OrgUnitIdentifier item in the v1_0 orgunits namespace
                ' under this wrapper. Assigning Nothing drops the OrgUnitIds element from the
                ' output.
                Me.orgUnitIdsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetChildOrgUnitTypeIdsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Type ids of the child org unit types, as Identifier values. The attribute renames every
        ''' item element to Id, in the v1_0 orgunits namespace, instead of using a name derived from
        ''' the item type.
        ''' </summary>
        Private childOrgUnitTypeIdsField() As Identifier
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Id", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0", IsNullable:=false)>  _
        Public Property ChildOrgUnitTypeIds() As Identifier()
            Get
                ' IsNullable false on the item attribute means entries are never written with an
                ' xsi:nil marker. An incoming Id element is read as a normal Identifier.
                Return Me.childOrgUnitTypeIdsField
            End Get
            Set
                ' A plain store. Renaming the item element in the attribute would break reading of
                ' existing messages, because items not named Id would be ignored.
                Me.childOrgUnitTypeIdsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class RemoveChildOrgUnitResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class AddChildOrgUnitResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetSectionResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The section returned by the single-section lookup. It is serialized as a Section element
        ''' in this class's v1_0 service namespace, because no XmlElement attribute overrides the
        ''' name or namespace.
        ''' </summary>
        Private sectionField As SectionInfo
        
        '''<remarks/>
        Public Property Section() As SectionInfo
            Get
                ' Nothing when the message carried no Section element, for example when only
                ' BusinessErrors came back. Check for Nothing before use.
                Return Me.sectionField
            End Get
            Set
                ' Stores the reference; the SectionInfo instance is shared, not copied.
                Me.sectionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateSectionResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The section the service reports after creating it, with the same SectionInfo shape as
        ''' GetSectionResponse. Code that consumes a section can accept either response's value.
        ''' </summary>
        Private sectionField As SectionInfo
        
        '''<remarks/>
        Public Property Section() As SectionInfo
            Get
                ' Returns the stored SectionInfo. It is Nothing if the create call answered
                ' without a Section element.
                Return Me.sectionField
            End Get
            Set
                ' Set by the serializer after it reads the Section element. No other member
                ' depends on it.
                Me.sectionField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetGroupResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The group returned by the single-group lookup, as a Group element in this class's
        ''' service namespace.
        ''' </summary>
        Private groupField As GroupInfo
        
        '''<remarks/>
        Public Property Group() As GroupInfo
            Get
                ' Returns the backing field directly. A missing Group element leaves it Nothing.
                Return Me.groupField
            End Get
            Set
                ' Stores the caller's instance without validation.
                Me.groupField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateGroupResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The group reported after creation, using the same GroupInfo type as the lookup and list
        ''' responses.
        ''' </summary>
        Private groupField As GroupInfo
        
        '''<remarks/>
        Public Property Group() As GroupInfo
            Get
                ' The result may be Nothing alongside a filled BusinessErrors array, so read the
                ' errors before relying on the group.
                Return Me.groupField
            End Get
            Set
                ' Plain assignment; the serializer calls it once per Group element it reads.
                Me.groupField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class DeleteGroupTypeResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class UpdateGroupTypeResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateGroupTypeResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The group type reported after creation, typed as GroupTypeInfo. It is the same type that
        ''' GetGroupTypeResponse returns and that GetGroupTypesResponse lists.
        ''' </summary>
        Private groupTypeField As GroupTypeInfo
        
        '''<remarks/>
        Public Property GroupType() As GroupTypeInfo
            Get
                ' Returns the stored GroupTypeInfo, or Nothing when the message omitted the
                ' GroupType element.
                Return Me.groupTypeField
            End Get
            Set
                ' Stores the reference as given.
                Me.groupTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetGroupTypeResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The group type returned by the single lookup, serialized as a GroupType element in this
        ''' class's namespace.
        ''' </summary>
        Private groupTypeField As GroupTypeInfo
        
        '''<remarks/>
        Public Property GroupType() As GroupTypeInfo
            Get
                ' No defaulting: absence of the element shows up as Nothing, not as an empty
                ' GroupTypeInfo.
                Return Me.groupTypeField
            End Get
            Set
                ' Direct field write with no side effects.
                Me.groupTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetGroupTypesResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' All group types returned by the list call, under a GroupTypes wrapper whose
        ''' GroupTypeInfo items are in the v1_0 orgunits namespace. Unlike the org unit lists, this
        ''' wrapper is not named ChildOrgUnits.
        ''' </summary>
        Private groupTypesField() As GroupTypeInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
        Public Property GroupTypes() As GroupTypeInfo()
            Get
                ' Hands out the live array. Its Length is the number of GroupTypeInfo elements
                ' read; an empty wrapper gives zero.
                Return Me.groupTypesField
            End Get
            Set
                ' Replaces the whole array reference. Nothing removes the GroupTypes element on
                ' output.
                Me.groupTypesField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetCourseOfferingResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The course offering returned by the single lookup, as a CourseOffering element in the
        ''' v1_0 service namespace.
        ''' </summary>
        Private courseOfferingField As CourseOfferingInfo
        
        '''<remarks/>
        Public Property CourseOffering() As CourseOfferingInfo
            Get
                ' Nothing when no CourseOffering element was present. Callers should test it
                ' before reading members.
                Return Me.courseOfferingField
            End Get
            Set
                ' Stores the instance without copying or checking.
                Me.courseOfferingField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateCourseOfferingResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The course offering reported after creation, with the same CourseOfferingInfo type as
        ''' the lookup.
        ''' </summary>
        Private courseOfferingField As CourseOfferingInfo
        
        '''<remarks/>
        Public Property CourseOffering() As CourseOfferingInfo
            Get
                ' Returns the stored value; with only BusinessErrors in the reply this is Nothing.
                Return Me.courseOfferingField
            End Get
            Set
                ' Set once by the serializer from the CourseOffering element.
                Me.courseOfferingField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetCourseTemplateResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The course template returned by the single lookup, serialized as a CourseTemplate
        ''' element.
        ''' </summary>
        Private courseTemplateField As CourseTemplateInfo
        
        '''<remarks/>
        Public Property CourseTemplate() As CourseTemplateInfo
            Get
                ' Reads the backing field; a missing element yields Nothing.
                Return Me.courseTemplateField
            End Get
            Set
                ' Plain store of the reference.
                Me.courseTemplateField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateCourseTemplateResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The course template reported after creation, of the same CourseTemplateInfo type the
        ''' lookup uses.
        ''' </summary>
        Private courseTemplateField As CourseTemplateInfo
        
        '''<remarks/>
        Public Property CourseTemplate() As CourseTemplateInfo
            Get
                ' Check for Nothing and for BusinessErrors together, since either may be the only
                ' content of the reply.
                Return Me.courseTemplateField
            End Get
            Set
                ' Assigns without validation; the serializer is the usual caller.
                Me.courseTemplateField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetSemesterResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The semester returned by the single lookup, as a Semester element in this class's
        ''' service namespace.
        ''' </summary>
        Private semesterField As SemesterInfo
        
        '''<remarks/>
        Public Property Semester() As SemesterInfo
            Get
                ' Nothing when the reply lacked a Semester element.
                Return Me.semesterField
            End Get
            Set
                ' Stores the given SemesterInfo reference.
                Me.semesterField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateSemesterResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The semester reported after creation, of the same SemesterInfo type used by the lookup
        ''' and list responses.
        ''' </summary>
        Private semesterField As SemesterInfo
        
        '''<remarks/>
        Public Property Semester() As SemesterInfo
            Get
                ' Returns the backing field as is; no copy is made.
                Return Me.semesterField
            End Get
            Set
                ' Set by the serializer when it reads the Semester element.
                Me.semesterField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetSemesterOrgUnitTypeResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The org unit type used for semesters, returned as an OrgUnitType element.
        ''' GetDepartmentOrgUnitTypeResponse carries the same OrgUnitTypeInfo shape for departments.
        ''' </summary>
        Private orgUnitTypeField As OrgUnitTypeInfo
        
        '''<remarks/>
        Public Property OrgUnitType() As OrgUnitTypeInfo
            Get
                ' Nothing when the reply held no OrgUnitType element.
                Return Me.orgUnitTypeField
            End Get
            Set
                ' Plain assignment of the reference.
                Me.orgUnitTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetDepartmentResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The department returned by the single lookup, as a Department element in the v1_0
        ''' service namespace.
        ''' </summary>
        Private departmentField As DepartmentInfo
        
        '''<remarks/>
        Public Property Department() As DepartmentInfo
            Get
                ' Returns the stored DepartmentInfo, or Nothing if the element was absent.
                Return Me.departmentField
            End Get
            Set
                ' Stores the caller's instance directly.
                Me.departmentField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class CreateDepartmentResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The department reported after creation, using the same DepartmentInfo type as the lookup
        ''' and the departments list.
        ''' </summary>
        Private departmentField As DepartmentInfo
        
        '''<remarks/>
        Public Property Department() As DepartmentInfo
            Get
                ' May be Nothing while BusinessErrors is filled, so inspect both.
                Return Me.departmentField
            End Get
            Set
                ' Set once by the serializer from the Department element.
                Me.departmentField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class GetDepartmentOrgUnitTypeResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The org unit type used for departments, held in an OrgUnitType element that has the same
        ''' name and type as in GetSemesterOrgUnitTypeResponse.
        ''' </summary>
        Private orgUnitTypeField As OrgUnitTypeInfo
        
        '''<remarks/>
        Public Property OrgUnitType() As OrgUnitTypeInfo
            Get
                ' Returns the backing field; Nothing means the element was not sent.
                Return Me.orgUnitTypeField
            End Get
            Set
                ' Stores the reference without checks; the response's closing members follow the
                ' same store-and-return pattern as every other payload here.
                Me.orgUnitTypeField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class DeleteOrgUnitResponse
        Inherits ResponseBase
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Partial Public Class UpdateOrgUnitResponse
        Inherits ResponseBase
    End Class
    
End Namespace
