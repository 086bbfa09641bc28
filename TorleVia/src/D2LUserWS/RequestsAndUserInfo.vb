' Holds the data classes that the .NET XmlSerializer maps to and from the XML bodies of a
' user-management web service: one request class per operation, plus the user, profile, contact,
' picture and org-unit records those messages carry. Every property just reads or writes a private
' backing field with no checks, so the serialization attributes alone decide element names,
' namespaces, nesting and which values reach the XML. Request classes point at the record classes;
' for example, UpdateUserRequest holds a UserInfo, which nests the privacy wrappers, AddressInfo,
' FormOfContactInfo and DemographicsInfo. No call order is required: an instance is filled through
' its setters and then serialized, or is read after deserialization has set it.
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
    ''' The attribute block here repeats on every class below. Serializable lets runtime serializers
    ''' copy the private fields. DebuggerStepThrough makes the debugger step over the trivial
    ''' accessors. DesignerCategory("code") keeps the class in code view. XmlType fixes the XML
    ''' namespace in which the type's elements are written and looked for, so changing that
    ''' namespace changes which elements are produced and which ones are recognised on reading. This
    ''' class pairs a user's identifier with a list of profile fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1")>  _
    Public Class UserProfileType
        
        ''' <summary>
        ''' The setter stores the caller's array reference rather than a copy, so later changes to
        ''' that array show up in this object. If the field is Nothing, no Fields elements are
        ''' written.
        ''' </summary>
        Private fieldsField() As UserProfileFieldType
        
        ''' <summary>
        ''' With no attribute, this member is written as an element named UserId in the users schema
        ''' namespace declared on the class; its content layout is decided by Identifier itself.
        ''' </summary>
        Private userIdField As Identifier
        
        ''' <summary>
        ''' Because XmlElement sits on an array, the entries are written with no wrapper element:
        ''' each becomes its own sibling element named Fields directly inside the profile element.
        ''' For example, three entries give three consecutive Fields elements. This differs from the
        ''' Users arrays further down, which sit inside a wrapper.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Fields")>  _
        Public Property Fields() As UserProfileFieldType()
            Get
                Return Me.fieldsField
            End Get
            Set
                Me.fieldsField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer writes members in declaration order, so the Fields elements come before
        ''' UserId; reordering these two properties changes the element order in the output.
        ''' </summary>
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A single profile entry: three descriptive strings plus one value that may be either a date
    ''' or a string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1")>  _
    Public Class UserProfileFieldType
        
        ''' <summary>
        ''' Like the two string fields after it, this field is left out of the XML entirely while it
        ''' is Nothing.
        ''' </summary>
        Private nameField As String
        
        Private displayNameField As String
        
        Private fieldIdentifierField As String
        
        ''' <summary>
        ''' Declared as Object because it holds either a Date or a String. On output, the runtime
        ''' type of the stored value decides the element name. On input, the element name that was
        ''' read decides which type is stored here.
        ''' </summary>
        Private itemField As Object
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set
                Me.displayNameField = value
            End Set
        End Property
        
        Public Property FieldIdentifier() As String
            Get
                Return Me.fieldIdentifierField
            End Get
            Set
                Me.fieldIdentifierField = value
            End Set
        End Property
        
        ''' <summary>
        ''' The two XmlElement attributes form a choice. A Date is written as DateValue using the
        ''' xs:date form, which keeps only the calendar day and drops any time of day. A String is
        ''' written as StringValue. Assigning any other type, such as an Integer, makes
        ''' serialization fail with an InvalidOperationException, because no element is mapped to
        ''' that type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DateValue", GetType(Date), DataType:="date"),  _
         System.Xml.Serialization.XmlElementAttribute("StringValue", GetType(String))>  _
        Public Property Item() As Object
            Get
                ' Either a Date or a String can come back here, so callers must test the runtime
                ' type before converting it.
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The body of the profile-picture lookup carries only the user's identifier. It has the same
    ''' shape as GetProfileByUserRequest, but the two are distinct types and are not interchangeable
    ''' in code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")>  _
    Public Class GetProfilePictureRequest
        
        ''' <summary>
        ''' If this is left Nothing, no UserId element is written and the request body goes out
        ''' empty.
        ''' </summary>
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The body of the profile lookup, with the same single UserId member as the picture request,
    ''' in the same service namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_6")>  _
    Public Class GetProfileByUserRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has no members, so it serializes to an empty element; the class only gives the operation's
    ''' body a type and a namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")>  _
    Public Class GetAvailableCourseOfferingsRequest
    End Class
    
    ''' <summary>
    ''' Asks about a batch of users in one request. The same Users array layout recurs in
    ''' DeactivateUsersRequest and ActivateUsersRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")>  _
    Public Class GetUserActivationStatusRequest
        
        ''' <summary>
        ''' The array reference is stored as given. Nothing leaves out the Users element altogether,
        ''' while an empty array writes an empty Users wrapper.
        ''' </summary>
        Private usersField() As Identifier
        
        ''' <summary>
        ''' Writes a Users wrapper element holding one Id element per entry. Each Id lives in the
        ''' common schema's namespace rather than this class's own namespace. With IsNullable set to
        ''' false, entries that are Nothing are skipped rather than written as nil. For example,
        ''' three identifiers whose second is Nothing give a wrapper holding two Id elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Id", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_2", IsNullable:=false)>  _
        Public Property Users() As Identifier()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Uses the same Users layout as the activation-status request, so one Identifier array can be
    ''' assigned to both.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")>  _
    Public Class DeactivateUsersRequest
        
        ''' <summary>
        ''' Only the reference is kept, so a single array shared with another request is seen by
        ''' both if it is later changed.
        ''' </summary>
        Private usersField() As Identifier
        
        <System.Xml.Serialization.XmlArrayItemAttribute("Id", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_2", IsNullable:=false)>  _
        Public Property Users() As Identifier()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Mirrors DeactivateUsersRequest member for member; only the class name, and therefore the
    ''' element the service receives, tells activation from deactivation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_5")>  _
    Public Class ActivateUsersRequest
        
        Private usersField() As Identifier
        
        ''' <summary>
        ''' Uses the same wrapper and Id item mapping as the other Users arrays, including skipping
        ''' entries that are Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Id", [Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_2", IsNullable:=false)>  _
        Public Property Users() As Identifier()
            Get
                Return Me.usersField
            End Get
            Set
                Me.usersField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' A single user identifier is the whole input. It has the same shape as GetAuditorsRequest;
    ''' the class name alone selects which side of the relationship is listed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")>  _
    Public Class GetAuditeesRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Shares its shape and namespace with GetAuditeesRequest, so filling the wrong class compiles
    ''' and simply sends a different request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")>  _
    Public Class GetAuditorsRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names both ends of an auditor relationship. Both properties are Identifier, so swapping the
    ''' two values still compiles and targets the reverse relationship.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")>  _
    Public Class RemoveAuditorRelationshipRequest
        
        ''' <summary>
        ''' This field is written first, as AuditorUserId, followed by AuditeeUserId, in declaration
        ''' order.
        ''' </summary>
        Private auditorUserIdField As Identifier
        
        Private auditeeUserIdField As Identifier
        
        Public Property AuditorUserId() As Identifier
            Get
                Return Me.auditorUserIdField
            End Get
            Set
                Me.auditorUserIdField = value
            End Set
        End Property
        
        Public Property AuditeeUserId() As Identifier
            Get
                Return Me.auditeeUserIdField
            End Get
            Set
                Me.auditeeUserIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same two-identifier layout and the same element order as
    ''' RemoveAuditorRelationshipRequest; only the class name differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_4")>  _
    Public Class CreateAuditorRelationshipRequest
        
        ''' <summary>
        ''' As in the removal request, the compiler cannot tell these two Identifier fields apart,
        ''' so callers must assign each one to the matching property.
        ''' </summary>
        Private auditorUserIdField As Identifier
        
        Private auditeeUserIdField As Identifier
        
        Public Property AuditorUserId() As Identifier
            Get
                Return Me.auditorUserIdField
            End Get
            Set
                Me.auditorUserIdField = value
            End Set
        End Property
        
        Public Property AuditeeUserId() As Identifier
            Get
                Return Me.auditeeUserIdField
            End Get
            Set
                Me.auditeeUserIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same shape as GetActiveCourseOfferingsRequest, but it is declared in a later service
    ''' namespace, so the service tells the two apart by namespace as well as by element name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_3")>  _
    Public Class GetActiveCourseOfferingsExRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries only a user identifier, within the oldest course-offerings request namespace used
    ''' for this shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_2")>  _
    Public Class GetActiveCourseOfferingsRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Selects users by the pair of an org unit and a role. The elements are written in the order
    ''' OrgUnitId, then RoleId, and either one is omitted while it is Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_1")>  _
    Public Class GetUsersByOrgUnitRoleRequest
        
        Private orgUnitIdField As Identifier
        
        Private roleIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property RoleId() As Identifier
            Get
                Return Me.roleIdField
            End Get
            Set
                Me.roleIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Needs only the org unit whose enrollments are listed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetEnrollmentsByOrgUnitRequest
        
        Private orgUnitIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Names one org unit and one user, written in the order OrgUnitId, then UserId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetOrgUnitEnrollmentRequest
        
        Private orgUnitIdField As Identifier
        
        Private userIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same two members and the same order as GetOrgUnitEnrollmentRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class UnenrollUserRequest
        
        Private orgUnitIdField As Identifier
        
        Private userIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Extends the unenroll layout with a RoleId, written last after OrgUnitId and UserId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class EnrollUserRequest
        
        Private orgUnitIdField As Identifier
        
        Private userIdField As Identifier
        
        Private roleIdField As Identifier
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
            End Set
        End Property
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property RoleId() As Identifier
            Get
                Return Me.roleIdField
            End Get
            Set
                Me.roleIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs a user identifier with the new password string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class ChangePasswordRequest
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' The string is written as given into the Password element's text; this class neither
        ''' checks nor transforms it, and XmlSerializer escapes markup characters such as &lt; and
        ''' &amp; on output.
        ''' </summary>
        Private passwordField As String
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Looks up one role by identifier. Compare GetRolesRequest below, which takes no input.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetRoleRequest
        
        Private roleIdField As Identifier
        
        Public Property RoleId() As Identifier
            Get
                Return Me.roleIdField
            End Get
            Set
                Me.roleIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Empty like GetAvailableCourseOfferingsRequest, so its body serializes as an empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetRolesRequest
    End Class
    
    ''' <summary>
    ''' Unlike GetUserRequest, the lookup key here is a plain string rather than an Identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetUserByOrgDefinedIdRequest
        
        Private orgDefinedIdField As String
        
        Public Property OrgDefinedId() As String
            Get
                Return Me.orgDefinedIdField
            End Get
            Set
                Me.orgDefinedIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Lookup by user name, which is also a plain string key.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetUserByUserNameRequest
        
        Private userNameField As String
        
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Deletion keyed by the same string form as GetUserByOrgDefinedIdRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class DeleteUserByOrgDefinedIdRequest
        
        Private orgDefinedIdField As String
        
        Public Property OrgDefinedId() As String
            Get
                Return Me.orgDefinedIdField
            End Get
            Set
                Me.orgDefinedIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Deletion keyed by user name, matching GetUserByUserNameRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class DeleteUserByUserNameRequest
        
        Private userNameField As String
        
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries a whole UserInfo record, so which of its members are present in the XML depends on
    ''' which ones the caller left as Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class UpdateUserRequest
        
        Private userField As UserInfo
        
        Public Property User() As UserInfo
            Get
                Return Me.userField
            End Get
            Set
                Me.userField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The full user record. Every member other than UserId is a class or an array, so each one
    ''' left Nothing is dropped from the XML rather than written empty.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfo
        
        Private userIdField As Identifier
        
        ''' <summary>
        ''' The user name, the org-defined id and both names use wrapper classes rather than String,
        ''' so each value can carry a NotAuthorized flag alongside its text.
        ''' </summary>
        Private userNameField As UserInfoPrivacyUsernameType
        
        Private orgDefinedIdField As UserInfoPrivacy50Type
        
        Private firstNameField As UserInfoPrivacy20Type
        
        Private lastNameField As UserInfoPrivacy20Type
        
        ''' <summary>
        ''' With no array attribute, the entries are written inside an Addresses wrapper as child
        ''' elements named after the item type, AddressInfo. For example, two addresses give one
        ''' Addresses element holding two AddressInfo elements.
        ''' </summary>
        Private addressesField() As AddressInfo
        
        ''' <summary>
        ''' Follows the same default array mapping: a FormsOfContact wrapper holding
        ''' FormOfContactInfo children.
        ''' </summary>
        Private formsOfContactField() As FormOfContactInfo
        
        Private demographicsField As DemographicsInfo
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
        
        Public Property UserName() As UserInfoPrivacyUsernameType
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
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
        
        Public Property Addresses() As AddressInfo()
            Get
                Return Me.addressesField
            End Get
            Set
                Me.addressesField = value
            End Set
        End Property
        
        Public Property FormsOfContact() As FormOfContactInfo()
            Get
                Return Me.formsOfContactField
            End Get
            Set
                Me.formsOfContactField = value
            End Set
        End Property
        
        Public Property Demographics() As DemographicsInfo
            Get
                Return Me.demographicsField
            End Get
            Set
                Me.demographicsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wraps a string so the value can be flagged NotAuthorized. The text goes into the element
    ''' content and the flag into an attribute. For example, NotAuthorized True with Value Nothing
    ''' gives an element holding only the attribute, while NotAuthorized False with Value set gives
    ''' plain text and no attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacyUsernameType
        
        ''' <summary>
        ''' The False initializer matches DefaultValue(False) below. XmlSerializer omits the
        ''' attribute whenever the value equals that default, so only True ever appears in the XML,
        ''' and reading an element without the attribute leaves the field False.
        ''' </summary>
        Private notAuthorizedField As Boolean = false
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText makes Value the element's own text rather than a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same layout as the user-name wrapper. Because it is a distinct type with its own
    ''' schema name, values must be copied property by property rather than cast between the wrapper
    ''' types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacy50Type
        
        ''' <summary>
        ''' Uses the same default-False handling as the user-name wrapper: a False flag never
        ''' reaches the XML.
        ''' </summary>
        Private notAuthorizedField As Boolean = false
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Held as the element's text content; this class applies no length check.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' The wrapper that UserInfo uses for both FirstName and LastName; its layout is identical to
    ''' the other two wrappers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class UserInfoPrivacy20Type
        
        ''' <summary>
        ''' The attribute is written only when this flag is True.
        ''' </summary>
        Private notAuthorizedField As Boolean = false
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property NotAuthorized() As Boolean
            Get
                Return Me.notAuthorizedField
            End Get
            Set
                Me.notAuthorizedField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing here means the element carries no text, for example when only the NotAuthorized
        ''' flag is set.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One postal address, held as seven independent strings with no checks. The elements are
    ''' written in declaration order, from Name to Country, and each string left Nothing is skipped.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class AddressInfo
        
        Private nameField As String
        
        Private line1Field As String
        
        Private line2Field As String
        
        Private cityField As String
        
        Private provinceStateField As String
        
        Private postalZipCodeField As String
        
        Private countryField As String
        
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        
        Public Property Line1() As String
            Get
                Return Me.line1Field
            End Get
            Set
                Me.line1Field = value
            End Set
        End Property
        
        Public Property Line2() As String
            Get
                Return Me.line2Field
            End Get
            Set
                Me.line2Field = value
            End Set
        End Property
        
        Public Property City() As String
            Get
                Return Me.cityField
            End Get
            Set
                Me.cityField = value
            End Set
        End Property
        
        Public Property ProvinceState() As String
            Get
                Return Me.provinceStateField
            End Get
            Set
                Me.provinceStateField = value
            End Set
        End Property
        
        Public Property PostalZipCode() As String
            Get
                Return Me.postalZipCodeField
            End Get
            Set
                Me.postalZipCodeField = value
            End Set
        End Property
        
        Public Property Country() As String
            Get
                Return Me.countryField
            End Get
            Set
                Me.countryField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One contact entry. The property is written [Type] in brackets because Type is a Visual Basic
    ''' keyword; the bracket escape does not change the XML element name, which remains Type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class FormOfContactInfo
        
        Private typeField As FormOfContactInfoType
        
        Private nameField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' Element order for this class is Type, Name, Value, following declaration order.
        ''' </summary>
        Public Property [Type]() As FormOfContactInfoType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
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
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Holds an optional birth date and a gender value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Class DemographicsInfo
        
        ''' <summary>
        ''' Nullable(Of Date) lets a missing birth date be told apart from a real date, which a
        ''' plain Date could not do.
        ''' </summary>
        Private birthDateField As System.Nullable(Of Date)
        
        Private genderField As GenderInfoType
        
        ''' <summary>
        ''' IsNullable True makes a missing birth date appear as an element marked xsi:nil="true"
        ''' rather than being dropped, and such an element reads back as Nothing. A present value is
        ''' written with both date and time, because no DataType narrows it the way DateValue is
        ''' narrowed above.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
        Public Property BirthDate() As System.Nullable(Of Date)
            Get
                Return Me.birthDateField
            End Get
            Set
                Me.birthDateField = value
            End Set
        End Property
        
        Public Property Gender() As GenderInfoType
            Get
                Return Me.genderField
            End Get
            Set
                Me.genderField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Fetches one user by identifier. Compare the string-keyed lookups by org-defined id and by
    ''' user name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class GetUserRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Deletes by identifier and has the same shape as GetUserRequest.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/wsdl/UserManagementService-v1_0")>  _
    Public Class DeleteUserRequest
        
        Private userIdField As Identifier
        
        Public Property UserId() As Identifier
            Get
                Return Me.userIdField
            End Get
            Set
                Me.userIdField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Describes a stored picture by file type and size.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_1")>  _
    Public Class UserPictureInfo
        
        Private fileTypeField As String
        
        ''' <summary>
        ''' Integer is a value type, so this is always written, as 0 when never set. A size above
        ''' Integer.MaxValue (2147483647) cannot be held here and fails to parse when read.
        ''' </summary>
        Private fileSizeField As Integer
        
        Public Property FileType() As String
            Get
                Return Me.fileTypeField
            End Get
            Set
                Me.fileTypeField = value
            End Set
        End Property
        
        Public Property FileSize() As Integer
            Get
                Return Me.fileSizeField
            End Get
            Set
                Me.fileSizeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Pairs a text with a flag that says whether the text is HTML; nothing here checks the text
    ''' against the flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class RichTextInfo
        
        Private textField As String
        
        ''' <summary>
        ''' Always written, as False when unset, for the same value-type reason as FileSize.
        ''' </summary>
        Private isHtmlField As Boolean
        
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
            End Set
        End Property
        
        Public Property IsHtml() As Boolean
            Get
                Return Me.isHtmlField
            End Get
            Set
                Me.isHtmlField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' MustInherit, so it cannot be created directly. The XmlInclude list names each subclass
    ''' XmlSerializer may meet through an OrgUnitInfo reference, and the real subclass is written as
    ''' xsi:type so it can be recreated on reading. A subclass absent from this list makes
    ''' serialization through the base type throw InvalidOperationException, so a new subclass needs
    ''' its own XmlInclude entry here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DepartmentInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CustomOrgUnitInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SemesterInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseTemplateInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CourseOfferingInfo1_1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupableInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrganizationInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SectionInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupInfo1_1))>  _
    Public MustInherit Class OrgUnitInfo
        
        ''' <summary>
        ''' Base-class members are written before subclass members, so for SectionInfo the element
        ''' order is OrgUnitId, Name, Code, then Description.
        ''' </summary>
        Private orgUnitIdField As Identifier
        
        Private nameField As String
        
        Private codeField As String
        
        Public Property OrgUnitId() As Identifier
            Get
                Return Me.orgUnitIdField
            End Get
            Set
                Me.orgUnitIdField = value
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
    
    ''' <summary>
    ''' Adds a rich-text description to the shared org-unit members. When it is reached through an
    ''' OrgUnitInfo reference, the serializer marks it with xsi:type naming SectionInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class SectionInfo
        Inherits OrgUnitInfo
        
        ''' <summary>
        ''' Nothing leaves out the Description element; when present, it nests the Text and IsHtml
        ''' elements of RichTextInfo.
        ''' </summary>
        Private descriptionField As RichTextInfo
        
        Public Property Description() As RichTextInfo
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
    End Class
    
End Namespace
