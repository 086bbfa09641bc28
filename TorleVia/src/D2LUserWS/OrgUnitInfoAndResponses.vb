' Holds the data that the XmlSerializer reads from and writes to the SOAP messages of a user and
' org-unit management web service. Org-unit types form one hierarchy under OrgUnitInfo. GroupInfo
' and OrganizationInfo derive from it directly. GroupableInfo adds a path, an active flag and a
' date range, and is the base for course offerings, course templates, semesters, departments and
' custom units. Every operation result derives from ResponseBase, which carries business errors,
' and adds its own payload: users, roles, enrollments, course offerings or a photo. The XmlInclude
' list on each base class is what lets the serializer choose the concrete subclass from an
' xsi:type attribute, so a new subclass must be added to that list as well.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LUserWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1))>  _
    Partial Public Class GroupInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' GroupInfo extends OrgUnitInfo with a group type and a description. Its XmlInclude of
        ''' GroupInfo1_1 lets a member typed GroupInfo receive the extended 1_1 form. The serializer
        ''' assigns only the members whose elements it finds, so if the GroupTypeId element is
        ''' absent this field keeps its default.
        ''' </summary>
        Private groupTypeIdField As Identifier
        
        ''' <summary>
        ''' The description is stored as received. Any rich-text handling belongs to RichTextInfo;
        ''' this class only keeps the value.
        ''' </summary>
        Private descriptionField As RichTextInfo
        
        ''' <summary>
        ''' The XML element name comes from this property name, so renaming the property changes the
        ''' wire format and breaks reading of existing messages.
        ''' </summary>
        Public Property GroupTypeId() As Identifier
            Get
                ' This accessor, like every other accessor in the file, only reads or writes its
                ' backing field. DebuggerStepThrough on each class makes the debugger step over
                ' these accessors when stepping into calls.
                Return Me.groupTypeIdField
            End Get
            Set
                Me.groupTypeIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The Serializable attribute also lets the runtime serialize these objects by field. In
        ''' that form the private field names are the keys, so renaming a backing field breaks data
        ''' stored that way even though the XML stays the same.
        ''' </summary>
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
    Partial Public Class GroupInfo1_1
        Inherits GroupInfo
        
        ''' <summary>
        ''' GroupInfo1_1 adds a category name and a self-enrollment flag. Its type sits in the
        ''' orgunits-v1_1 namespace while its base stays in orgunits-v1_0, so the xsi:type written
        ''' for it names the newer schema.
        ''' </summary>
        Private groupCategoryField As String
        
        ''' <summary>
        ''' A plain Boolean cannot express absence. If the CanSelfEnroll element is missing, the
        ''' value stays False and cannot be told apart from an explicit false.
        ''' </summary>
        Private canSelfEnrollField As Boolean
        
        Public Property GroupCategory() As String
            Get
                Return Me.groupCategoryField
            End Get
            Set
                ' A Nothing category is written by leaving the GroupCategory element out, because
                ' string members carry no nil handling here.
                Me.groupCategoryField = value
            End Set
        End Property
        
        Public Property CanSelfEnroll() As Boolean
            Get
                Return Me.canSelfEnrollField
            End Get
            Set
                Me.canSelfEnrollField = value
            End Set
        End Property
    End Class


    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Partial Public Class OrganizationInfo
        Inherits OrgUnitInfo
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1))>  _
    Partial Public MustInherit Class GroupableInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' GroupableInfo is MustInherit, so objects are always one of its subclasses. Its
        ''' XmlInclude list names CourseOfferingInfo1_1 as well as the direct children, so a member
        ''' typed GroupableInfo can accept that grandchild by xsi:type. The path string is kept
        ''' exactly as sent, with no parsing or checks.
        ''' </summary>
        Private pathField As String
        
        ''' <summary>
        ''' IsActive reads as False both when the element says false and when the element is absent,
        ''' the same as every other Boolean member in this file.
        ''' </summary>
        Private isActiveField As Boolean
        
        ''' <summary>
        ''' Nullable, so a unit without a start date can be represented. Nothing means no date, not
        ''' DateTime.MinValue.
        ''' </summary>
        Private startDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nullable for the same reason as the start date. Nothing here checks that the end date
        ''' falls after StartDate.
        ''' </summary>
        Private endDateField As System.Nullable(Of Date)
        
        Public Property Path() As String
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
        
        Public Property IsActive() As Boolean
            Get
                Return Me.isActiveField
            End Get
            Set
                Me.isActiveField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNullable true makes the serializer write an empty StartDate element carrying xsi:nil
        ''' set to true when the value is Nothing, instead of leaving the element out. For example,
        ''' a unit with no start date produces that nil element, and it reads back as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nil handling matches StartDate: Nothing round-trips as an xsi:nil element, and a present
        ''' value is written in the xs:dateTime format.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1))>  _
    Partial Public Class CourseOfferingInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' CourseOfferingInfo adds two flags to the groupable fields. It also lists
        ''' CourseOfferingInfo1_1 in XmlInclude, so a member typed CourseOfferingInfo can hold the
        ''' extended form. Absent flags deserialize as False.
        ''' </summary>
        Private canRegisterField As Boolean
        
        ''' <summary>
        ''' This flag is stored separately from HasSections on CourseOfferingInfo1_1. Neither value
        ''' is derived from the other, so a sender can set them inconsistently.
        ''' </summary>
        Private allowSectionsField As Boolean
        
        Public Property CanRegister() As Boolean
            Get
                Return Me.canRegisterField
            End Get
            Set
                Me.canRegisterField = value
            End Set
        End Property
        
        Public Property AllowSections() As Boolean
            Get
                Return Me.allowSectionsField
            End Get
            Set
                Me.allowSectionsField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
    Partial Public Class CourseOfferingInfo1_1
        Inherits CourseOfferingInfo
        
        ''' <summary>
        ''' CourseOfferingInfo1_1 is the item type of every course-offering array in the responses
        ''' below. When writing, the serializer puts inherited members before these members, so the
        ''' HasGroups element follows the base-class elements.
        ''' </summary>
        Private hasGroupsField As Boolean
        
        Private hasSectionsField As Boolean
        
        ''' <summary>
        ''' Semester and department arrive as plain names, not as SemesterInfo or DepartmentInfo
        ''' objects. A Nothing name is written by leaving its element out.
        ''' </summary>
        Private semesterNameField As String
        
        Private departmentNameField As String
        
        ''' <summary>
        ''' HasGroups and HasSections are plain Booleans. Each reads False when its element is
        ''' missing.
        ''' </summary>
        Public Property HasGroups() As Boolean
            Get
                Return Me.hasGroupsField
            End Get
            Set
                Me.hasGroupsField = value
            End Set
        End Property
        
        Public Property HasSections() As Boolean
            Get
                Return Me.hasSectionsField
            End Get
            Set
                Me.hasSectionsField = value
            End Set
        End Property
        
        Public Property SemesterName() As String
            Get
                Return Me.semesterNameField
            End Get
            Set
                Me.semesterNameField = value
            End Set
        End Property
        
        Public Property DepartmentName() As String
            Get
                Return Me.departmentNameField
            End Get
            Set
                Me.departmentNameField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Partial Public Class CourseTemplateInfo
        Inherits GroupableInfo
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Partial Public Class SemesterInfo
        Inherits GroupableInfo
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Partial Public Class DepartmentInfo
        Inherits GroupableInfo
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Partial Public Class CustomOrgUnitInfo
        Inherits GroupableInfo
        
        ''' <summary>
        ''' SemesterInfo, DepartmentInfo and CourseTemplateInfo add nothing to GroupableInfo.
        ''' CustomOrgUnitInfo, by contrast, carries its own org-unit type identifier.
        ''' </summary>
        Private orgUnitTypeIdField As Identifier
        
        Public Property OrgUnitTypeId() As Identifier
            Get
                Return Me.orgUnitTypeIdField
            End Get
            Set
                Me.orgUnitTypeIdField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1")>  _
    Partial Public Class UserBasicInfo
        
        ''' <summary>
        ''' UserBasicInfo is the item type of every user array in the responses below and belongs to
        ''' the users-v1_1 namespace. The user identifier is its only member not held in a privacy
        ''' type.
        ''' </summary>
        Private userIdField As Identifier
        
        ''' <summary>
        ''' FirstName and LastName share UserInfoPrivacy20Type, while Username and OrgDefinedId each
        ''' have their own privacy type. Values pass through unchanged; what each wrapper holds is
        ''' defined by that type, not here.
        ''' </summary>
        Private firstNameField As UserInfoPrivacy20Type
        
        Private lastNameField As UserInfoPrivacy20Type
        
        Private usernameField As UserInfoPrivacyUsernameType
        
        Private orgDefinedIdField As UserInfoPrivacy50Type
        
        ''' <summary>
        ''' When a response is read, this is the member to compare against identifiers from other
        ''' calls, since the name members are wrapped values.
        ''' </summary>
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property FirstName() As UserInfoPrivacy20Type
            Get
                Return Me.firstNameField
            End Get
            Set
                Me.firstNameField = value
            End Set
        End Property
        
        Public Property LastName() As UserInfoPrivacy20Type
            Get
                Return Me.lastNameField
            End Get
            Set
                Me.lastNameField = value
            End Set
        End Property
        
        Public Property Username() As UserInfoPrivacyUsernameType
            Get
                Return Me.usernameField
            End Get
            Set
                Me.usernameField = value
            End Set
        End Property
        
        Public Property OrgDefinedId() As UserInfoPrivacy50Type
            Get
                Return Me.orgDefinedIdField
            End Get
            Set
                Me.orgDefinedIdField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Partial Public Class OrgUnitEnrollmentInfo
        
        ''' <summary>
        ''' OrgUnitEnrollmentInfo links three identifiers (user, org unit and role) in the
        ''' users-v1_0 namespace. Nothing here checks that they refer to existing records or agree
        ''' with each other.
        ''' </summary>
        Private userIdField As Identifier
        
        Private orgUnitIdField As Identifier
        
        Private roleIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The role identifier can be compared with RoleInfo.RoleId from GetRolesResponse, because
        ''' both members are of type Identifier.
        ''' </summary>
        Public Property RoleId() As Identifier
            Get
                Return Me.roleIdField
            End Get
            Set
                Me.roleIdField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Partial Public Class RoleInfo
        
        ''' <summary>
        ''' RoleInfo pairs a role identifier with name and code strings. GetRoleResponse holds one
        ''' RoleInfo; GetRolesResponse and GetActiveCourseOfferingsExResponse hold arrays of them.
        ''' </summary>
        Private roleIdField As Identifier
        
        Private nameField As String
        
        ''' <summary>
        ''' Name and Code are independent strings. This class enforces no uniqueness, length or
        ''' format on either.
        ''' </summary>
        Private codeField As String
        
        Public Property RoleId() As Identifier
            Get
                Return Me.roleIdField
            End Get
            Set
                Me.roleIdField = value
            End Set
        End Property
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetActiveCourseOfferingsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RemoveAuditorRelationshipResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateAuditorRelationshipResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUsersByOrgUnitRoleResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetEnrollmentsByOrgUnitResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUsersByCourseOfferingsIndexResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUsersBySectionResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetRolesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetRoleResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangePasswordResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EnrollUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnenrollUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetOrgUnitEnrollmentResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetActiveCourseOfferingsExResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAuditorsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAuditeesResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SetUserActivationStatusResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUserActivationStatusResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetAvailableCourseOfferingsResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetProfileByUserResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetProfilePictureResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateProfileResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GetUsersByGroupResponse))>  _
    Partial Public MustInherit Class ResponseBase
        
        ''' <summary>
        ''' ResponseBase is MustInherit and lives in the common-v1_0 namespace. Its XmlInclude list
        ''' must name every concrete response, because the serializer only resolves xsi:type values
        ''' it was told about. Writing an unlisted subclass through a member typed ResponseBase
        ''' makes the serializer throw an InvalidOperationException.
        ''' </summary>
        Private businessErrorsField() As BusinessErrorInfo
        
        ''' <summary>
        ''' The array stays Nothing when the response has no BusinessErrors element. It becomes a
        ''' zero-length array when the wrapper is present with no items. Code reading it must handle
        ''' both cases before indexing or looping.
        ''' </summary>
        Public Property BusinessErrors() As BusinessErrorInfo()
            Get
                Return Me.businessErrorsField
            End Get
            Set
                Me.businessErrorsField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Partial Public Class BusinessErrorInfo
        Inherits BaseErrorInfo
        
        ''' <summary>
        ''' BusinessErrorInfo adds an error type to the members it inherits from BaseErrorInfo. It
        ''' is the item type of ResponseBase.BusinessErrors.
        ''' </summary>
        Private errorTypeField As BusinessErrorTypeInfo
        
        Public Property ErrorType() As BusinessErrorTypeInfo
            Get
                Return Me.errorTypeField
            End Get
            Set
                Me.errorTypeField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetUsersByCourseOfferingsIndexResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Six user-list responses share this shape: this one, the section, group, auditee, auditor
        ''' and org unit role lists. Each has a Users array of UserBasicInfo whose items are read
        ''' and written in the users-v1_1 namespace, while the response type itself sits in a
        ''' service namespace.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        ''' <summary>
        ''' IsNullable false on the items makes the writer skip Nothing entries instead of emitting
        ''' xsi:nil elements. For example, a three-entry array with one Nothing serializes as two
        ''' UserBasicInfo items and reads back with length two.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetUsersBySectionResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' After reading, the array length equals the number of UserBasicInfo items inside the
        ''' Users wrapper. A wrapper with no items gives a zero-length array, and a missing wrapper
        ''' leaves Nothing.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetUsersByGroupResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The getter returns the stored array itself, so changing an element through it changes
        ''' this response.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class UpdateProfileResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetProfilePictureResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The bytes are kept exactly as received; nothing here inspects the image format or its
        ''' size.
        ''' </summary>
        Private photoField() As Byte
        
        ''' <summary>
        ''' DataType base64Binary makes the serializer carry the bytes as base64 text, four
        ''' characters for every three bytes. For example, a 3000-byte photo travels as 4000
        ''' characters. A Nothing array leaves the element out.
        ''' </summary>
        <System.xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public Property Photo() As Byte()
            Get
                Return Me.photoField
            End Get
            Set
                Me.photoField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetProfileByUserResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Holds profile and picture information as two separate values. Unlike
        ''' GetProfilePictureResponse, this class has no byte-array member.
        ''' </summary>
        Private userProfileField As UserProfileType
        
        Private userPictureInfoField As UserPictureInfo
        
        Public Property UserProfile() As UserProfileType
            Get
                Return Me.userProfileField
            End Get
            Set
                Me.userProfileField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its name with its type, and the XML element takes the property name.
        ''' Renaming the property therefore changes the element name even though the type stays the
        ''' same.
        ''' </summary>
        Public Property UserPictureInfo() As UserPictureInfo
            Get
                Return Me.userPictureInfoField
            End Get
            Set
                Me.userPictureInfoField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetAvailableCourseOfferingsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' This response and the two GetActiveCourseOfferings responses keep CourseOfferingInfo1_1
        ''' objects, but each item is named CourseOfferingInfo in the XML, in the orgunits-v1_1
        ''' namespace.
        ''' </summary>
        Private courseOfferingsField() As CourseOfferingInfo1_1
        
        ''' <summary>
        ''' The explicit item name overrides the default, which would be the class name. With two
        ''' offerings, the XML is a CourseOfferings wrapper holding two CourseOfferingInfo elements;
        ''' a reader expecting CourseOfferingInfo1_1 elements would find none.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute("CourseOfferingInfo", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property CourseOfferings() As CourseOfferingInfo1_1()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetUserActivationStatusResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The array holds one flag for each Status element in the response, in document order.
        ''' </summary>
        Private statusField() As Boolean
        
        ''' <summary>
        ''' XmlElement rather than XmlArray flattens the array: each value is a bare Status element
        ''' directly under the response, with no wrapper. For example, Status elements reading true
        ''' and then false become the two-item array {True, False}, and no Status element leaves the
        ''' property Nothing.
        ''' </summary>
        <System.xml.Serialization.XmlElementAttribute("Status")>  _
        Public Property Status() As Boolean()
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class SetUserActivationStatusResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetAuditeesResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The serializer rebuilds this array on each read, so the user order is the order of the
        ''' items in the XML.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetAuditorsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Identical in structure to GetAuditeesResponse; only the XML type name differs. When both
        ''' are read through ResponseBase, the xsi:type is what tells them apart.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class RemoveAuditorRelationshipResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class CreateAuditorRelationshipResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_3"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetActiveCourseOfferingsExResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Course offerings and roles are held in two independent arrays. Nothing in this class
        ''' ties an offering to a role by index or identifier.
        ''' </summary>
        Private courseOfferingsField() As CourseOfferingInfo1_1
        
        Private rolesField() As RoleInfo
        
        ''' <summary>
        ''' Items are named CourseOfferingInfo in orgunits-v1_1, the same mapping as
        ''' GetActiveCourseOfferingsResponse, so the same XML items fit both types.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute("CourseOfferingInfo", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property CourseOfferings() As CourseOfferingInfo1_1()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Role items take the default element name RoleInfo in the users-v1_0 namespace, the same
        ''' mapping GetRolesResponse uses.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
        Public Property Roles() As RoleInfo()
            Get
                Return Me.rolesField
            End Get
            Set
                Me.rolesField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_2"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetActiveCourseOfferingsResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Differs from GetActiveCourseOfferingsExResponse only in having no Roles array.
        ''' </summary>
        Private courseOfferingsField() As CourseOfferingInfo1_1
        
        <System.xml.Serialization.XmlArrayItemAttribute("CourseOfferingInfo", [Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_1")>  _
        Public Property CourseOfferings() As CourseOfferingInfo1_1()
            Get
                Return Me.courseOfferingsField
            End Get
            Set
                Me.courseOfferingsField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_1"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetUsersByOrgUnitRoleResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The response holds only the users. No org unit or role identifier is stored with them,
        ''' so code that needs those values must keep them itself.
        ''' </summary>
        Private usersField() As UserBasicInfo
        
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1", IsNullable:=false)>  _
        Public Property Users() As UserBasicInfo()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetEnrollmentsByOrgUnitResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' Each enrollment item carries user, org unit and role identifiers. These items are in
        ''' users-v1_0, unlike the user lists, whose items are in users-v1_1.
        ''' </summary>
        Private orgUnitEnrollmentsField() As OrgUnitEnrollmentInfo
        
        ''' <summary>
        ''' Items keep the default element name OrgUnitEnrollmentInfo inside an OrgUnitEnrollments
        ''' wrapper; a missing wrapper leaves the array Nothing.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
        Public Property OrgUnitEnrollments() As OrgUnitEnrollmentInfo()
            Get
                Return Me.orgUnitEnrollmentsField
            End Get
            Set
                Me.orgUnitEnrollmentsField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetOrgUnitEnrollmentResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' This response holds a single enrollment, not an array. When no OrgUnitEnrollment element
        ''' is present, the field keeps its default of Nothing.
        ''' </summary>
        Private orgUnitEnrollmentField As OrgUnitEnrollmentInfo
        
        Public Property OrgUnitEnrollment() As OrgUnitEnrollmentInfo
            Get
                Return Me.orgUnitEnrollmentField
            End Get
            Set
                Me.orgUnitEnrollmentField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class UnenrollUserResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class EnrollUserResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class ChangePasswordResponse
        Inherits ResponseBase
        
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetRoleResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The single role is written as an element named Role, after the property, not RoleInfo
        ''' after its type.
        ''' </summary>
        Private roleField As RoleInfo
        
        Public Property Role() As RoleInfo
            Get
                Return Me.roleField
            End Get
            Set
                Me.roleField = value
            End Set
        End Property
    End Class


    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class GetRolesResponse
        Inherits ResponseBase
        
        ''' <summary>
        ''' The roles arrive wrapped in a Roles element. The array order follows the XML order, and
        ''' a missing wrapper leaves Nothing.
        ''' </summary>
        Private rolesField() As RoleInfo
        
        ''' <summary>
        ''' The item namespace users-v1_0 matches the namespace RoleInfo declares for itself, so
        ''' role items read the same here as inside GetActiveCourseOfferingsExResponse.
        ''' </summary>
        <System.xml.Serialization.XmlArrayItemAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
        Public Property Roles() As RoleInfo()
            Get
                Return Me.rolesField
            End Get
            Set
                Me.rolesField = value
            End Set
        End Property
    End Class


End Namespace
