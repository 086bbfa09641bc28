Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates and enums that this proxy names and no generated file
' beside it holds, in their form; members only where the proxy uses them.
' Nothing in the code names the enums' values: BusinessErrorTypeInfo and ErrorSeverity repeat
' D2LCourseWS's (the same XML types); the others hold the values their names make evident.

Namespace D2LUserWS
    
    ''' <summary>
    ''' Each delegate below follows the same sender/event-args shape and differs only in its second
    ''' parameter. Here the sender arrives typed Object, so a handler that needs the object that
    ''' raised the event must cast it. The event args carry the outcome of one ActivateUsers call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ActivateUsersCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateUsersCompletedEventArgs)
    
    ''' <summary>
    ''' Values of this enum travel as XML text, not as numbers: XmlSerializer writes and reads the
    ''' member name under the namespace given here. Renaming a member therefore breaks the exchange
    ''' with the service, while the integer behind each name matters only inside this program.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum BusinessErrorTypeInfo
        
        ''' <summary>
        ''' Members with no explicit values start at 0 and rise by one in declaration order, so
        ''' InvalidNameError is 0 and NotSupportedOperation is 3. Inserting a member earlier shifts
        ''' every later integer.
        ''' </summary>
        InvalidNameError
        
        InvalidDateFormatError
        
        InvalidDataRangeError
        
        NotSupportedOperation
    End Enum
    
    ''' <summary>
    ''' Any Sub taking an Object and a ChangePasswordCompletedEventArgs matches this type and can be
    ''' attached with AddHandler or Handles. A handler whose second parameter has a different args
    ''' type will not bind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ChangePasswordCompletedEventHandler(ByVal sender As Object, ByVal e As ChangePasswordCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateAuditorRelationshipCompletedEventHandler(ByVal sender As Object, ByVal e As CreateAuditorRelationshipCompletedEventArgs)
    
    ''' <summary>
    ''' Each call gets its own delegate because the args type is what gives a handler that call's
    ''' result type. Two calls can share a delegate only if they share an args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreateUserCompletedEventHandler(ByVal sender As Object, ByVal e As CreateUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeactivateUsersCompletedEventHandler(ByVal sender As Object, ByVal e As DeactivateUsersCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeleteUserByOrgDefinedIdCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteUserByOrgDefinedIdCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeleteUserByUserNameCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteUserByUserNameCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DeleteUserCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub EnrollUserCompletedEventHandler(ByVal sender As Object, ByVal e As EnrollUserCompletedEventArgs)
    
    ''' <summary>
    ''' This enum sits in the same common XML namespace as BusinessErrorTypeInfo, StatusCode and
    ''' SystemErrorTypeInfo. All four bind by namespace plus member name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum ErrorSeverity
        
        Warning
        
        ''' <summary>
        ''' Error is a reserved word in Visual Basic, so the brackets escape it. The name the
        ''' serializer writes and expects is still Error, without brackets.
        ''' </summary>
        [Error]
        
        Fatal
    End Enum
    
    ''' <summary>
    ''' This enum is declared under the users namespace rather than the common one. The namespace on
    ''' each enum decides which XML type it binds to, so moving an enum to another namespace changes
    ''' which schema type it matches.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Enum FormOfContactInfoType
        
        Email
        
        Phone
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/ums/xsd/users-v1_0")>  _
    Public Enum GenderInfoType
        
        ''' <summary>
        ''' Unknown is declared first, so it is the value 0 that a GenderInfoType field holds until
        ''' something assigns it.
        ''' </summary>
        Unknown
        
        Male
        
        Female
    End Enum
    
    ''' <summary>
    ''' The Ex variant has its own delegate and args type, separate from GetActiveCourseOfferings,
    ''' so a handler written for one cannot be attached to the other's event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetActiveCourseOfferingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveCourseOfferingsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetActiveCourseOfferingsExCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveCourseOfferingsExCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetAuditeesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAuditeesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetAuditorsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAuditorsCompletedEventArgs)
    
    ''' <summary>
    ''' A handler may run once per call started, so code that starts several calls on one proxy must
    ''' tell the completions apart from what their args carry.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetAvailableCourseOfferingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetAvailableCourseOfferingsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetEnrollmentsByOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As GetEnrollmentsByOrgUnitCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetOrgUnitEnrollmentCompletedEventHandler(ByVal sender As Object, ByVal e As GetOrgUnitEnrollmentCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetProfileByUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetProfileByUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetProfilePictureCompletedEventHandler(ByVal sender As Object, ByVal e As GetProfilePictureCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRoleCompletedEventHandler(ByVal sender As Object, ByVal e As GetRoleCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRolesCompletedEventHandler(ByVal sender As Object, ByVal e As GetRolesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUserActivationStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserActivationStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUserByOrgDefinedIdCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserByOrgDefinedIdCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUserByUserNameCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserByUserNameCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUsersByCourseOfferingsIndexCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsersByCourseOfferingsIndexCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUsersByGroupCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsersByGroupCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUsersByOrgUnitRoleCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsersByOrgUnitRoleCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetUsersBySectionCompletedEventHandler(ByVal sender As Object, ByVal e As GetUsersBySectionCompletedEventArgs)
    
    ''' <summary>
    ''' This enum binds to the org-units namespace, a third schema besides common and users. The
    ''' same name in another namespace would be a different XML type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Enum OrgUnitSemanticRole
        
        ''' <summary>
        ''' Organization is member 0, so an OrgUnitSemanticRole left unassigned reads as
        ''' Organization.
        ''' </summary>
        Organization
        
        Department
        
        Semester
        
        CourseTemplate
        
        CourseOffering
        
        Section
        
        Group
        
        ''' <summary>
        ''' Custom is the eighth and last member. Counting from Organization as 0, Group is 6 and
        ''' Custom is 7.
        ''' </summary>
        Custom
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RemoveAuditorRelationshipCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveAuditorRelationshipCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum StatusCode
        
        ''' <summary>
        ''' Success is member 0, so a StatusCode variable or field that was never assigned reads as
        ''' Success, not Failure.
        ''' </summary>
        Success
        
        Failure
    End Enum
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum SystemErrorTypeInfo
        
        ''' <summary>
        ''' InternalError is the only member, so every SystemErrorTypeInfo value, including an
        ''' unassigned one, is InternalError, which is 0.
        ''' </summary>
        InternalError
    End Enum
    
    ''' <summary>
    ''' The enrollment-change completions (Enroll, Unenroll) each have their own delegate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UnenrollUserCompletedEventHandler(ByVal sender As Object, ByVal e As UnenrollUserCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UpdateProfileCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateProfileCompletedEventArgs)
    
    ''' <summary>
    ''' UpdateUser and UpdateProfile are separate calls with separate completion delegates, so a
    ''' handler attached to one is never raised for the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UpdateUserCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateUserCompletedEventArgs)
End Namespace
