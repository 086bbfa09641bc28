Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace D2LCourseWS
    
    ''' <summary>
    ''' The CA1726 suppression silences a code analysis naming warning on this generated name. The
    ''' same attribute is repeated on every handler below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub AddChildOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As AddChildOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' XmlSerializer writes and reads enum members by name. Renaming a member changes the XML text,
    ''' and a value from the service that is not listed here makes deserialization throw.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum BusinessErrorTypeInfo
        
        ''' <summary>
        ''' An unset BusinessErrorTypeInfo has the value 0, which reads as InvalidNameError.
        ''' </summary>
        InvalidNameError
        
        ''' <summary>
        ''' InvalidDateFormatError is 1: with no explicit values, each member's number is its
        ''' position counted from 0.
        ''' </summary>
        InvalidDateFormatError
        
        ''' <summary>
        ''' InvalidDataRangeError is 2; inserting a member above it would change its number but not
        ''' the name written to XML, so only code that stores the numbers would see a different
        ''' member.
        ''' </summary>
        InvalidDataRangeError
        
        ''' <summary>
        ''' NotSupportedOperation is 3, the highest; converting a larger Integer such as 7 to this
        ''' enum does not throw but yields an unnamed value, and Enum.IsDefined is the way to check
        ''' for that.
        ''' </summary>
        NotSupportedOperation
    End Enum
    
    ''' <summary>
    ''' AddChildOrgUnit's handler and this one share a shape but not a type: a value of one delegate
    ''' type cannot be converted directly to another, so one method is reused by passing AddressOf
    ''' to each.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub ConfigureCourseOfferingAppearanceCompletedEventHandler(ByVal sender As Object, ByVal e As ConfigureCourseOfferingAppearanceCompletedEventArgs)
    
    ''' <summary>
    ''' Relaxed delegate conversion accepts a Sub with no parameters for this type, or one whose e
    ''' is a wider type such as Object; the first kind cannot read the result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateCourseOfferingCompletedEventHandler(ByVal sender As Object, ByVal e As CreateCourseOfferingCompletedEventArgs)
    
    ''' <summary>
    ''' sender is typed Object, so a handler casts it before using its members; under Option Strict
    ''' Off a late-bound call compiles and fails only at run time if the member is absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateCourseTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As CreateCourseTemplateCompletedEventArgs)
    
    ''' <summary>
    ''' RemoveHandler detaches only a delegate matching the added one by method and target; the same
    ''' lambda written twice makes two delegates, so removing with a new lambda leaves the first one
    ''' attached.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateCustomOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As CreateCustomOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' An event holding a handler of this type keeps a reference to the handler's target object, so
    ''' that object stays reachable as long as the raising object does, until RemoveHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateCustomOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As CreateCustomOrgUnitTypeCompletedEventArgs)
    
    ''' <summary>
    ''' e is passed ByVal, yet it is a reference, so the handler and the raising code work on one
    ''' and the same EventArgs object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateDepartmentCompletedEventHandler(ByVal sender As Object, ByVal e As CreateDepartmentCompletedEventArgs)
    
    ''' <summary>
    ''' Several handlers can be attached to one event of this type; they run in the order added, and
    ''' an exception thrown by one skips the rest and returns to the raising code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateGroupCompletedEventHandler(ByVal sender As Object, ByVal e As CreateGroupCompletedEventArgs)
    
    ''' <summary>
    ''' Delegates are immutable: combining or removing handlers of this type yields a new delegate,
    ''' and the one held before is unchanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateGroupTypeCompletedEventHandler(ByVal sender As Object, ByVal e As CreateGroupTypeCompletedEventArgs)
    
    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, but calling Invoke on a variable of
    ''' this type that holds Nothing throws NullReferenceException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateSectionCompletedEventHandler(ByVal sender As Object, ByVal e As CreateSectionCompletedEventArgs)
    
    ''' <summary>
    ''' Being Public at namespace level, this type can be used for variables and parameters anywhere
    ''' in the program, not only where the event is raised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub CreateSemesterCompletedEventHandler(ByVal sender As Object, ByVal e As CreateSemesterCompletedEventArgs)
    
    ''' <summary>
    ''' This enum is in the orgunits XML namespace, while BusinessErrorTypeInfo and ErrorSeverity
    ''' are in the common namespace. The namespace is part of how each type is matched in XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Enum CustomSemanticType
        
        ''' <summary>
        ''' An unset CustomSemanticType has the value 0, which reads as Department.
        ''' </summary>
        Department
        
        ''' <summary>
        ''' Semester is 1, between Department at 0 and Other at 2; XML carries only the names, so
        ''' the numbers matter only within the program.
        ''' </summary>
        Semester
        
        ''' <summary>
        ''' Other is 2, the last member; a cast from 3 or more does not throw, so Enum.IsDefined is
        ''' needed to tell a named value from an unnamed one.
        ''' </summary>
        Other
    End Enum
    
    ''' <summary>
    ''' The Delete handlers from here to DeleteSemester match the Create handlers above one for one
    ''' by name, and each still has its own EventArgs class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteCourseOfferingCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteCourseOfferingCompletedEventArgs)
    
    ''' <summary>
    ''' Handler parameter names need not be sender and e; only the parameter types and their order
    ''' have to fit this declaration.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteCourseTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteCourseTemplateCompletedEventArgs)
    
    ''' <summary>
    ''' A handler named in a Handles clause needs the raising object held in a WithEvents variable;
    ''' AddHandler works with any variable and takes effect at once.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteCustomOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteCustomOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers run on whichever thread raises the event; nothing in this declaration switches
    ''' threads, so a handler touching thread-bound objects must marshal the call itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteCustomOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteCustomOrgUnitTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteDepartmentCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteDepartmentCompletedEventArgs)
    
    ''' <summary>
    ''' DeleteGroup and DeleteGroupType below complete different operations and take different
    ''' EventArgs classes despite the shared prefix.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteGroupCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteGroupCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteGroupTypeCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteGroupTypeCompletedEventArgs)
    
    ''' <summary>
    ''' One method attached to several of these events can tell the operations apart by testing the
    ''' type of e with TypeOf, given an e parameter wide enough to accept them all.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteSectionCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSectionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub DeleteSemesterCompletedEventHandler(ByVal sender As Object, ByVal e As DeleteSemesterCompletedEventArgs)
    
    ''' <summary>
    ''' XmlSerializer compares this namespace string exactly, character for character; a trailing
    ''' slash or a change of case would make it a different namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum ErrorSeverity
        
        ''' <summary>
        ''' Underlying values follow declaration order: Warning 0, Error 1, Fatal 2. A numeric
        ''' comparison such as severity &gt;= Error depends on this order.
        ''' </summary>
        Warning
        
        ''' <summary>
        ''' The brackets are needed because Error is a Visual Basic keyword. The member name used in
        ''' XML is still Error.
        ''' </summary>
        [Error]
        
        ''' <summary>
        ''' Fatal is 2, the highest, so a test like severity &gt; ErrorSeverity.Error selects Fatal
        ''' alone.
        ''' </summary>
        Fatal
    End Enum
    
    ''' <summary>
    ''' The GetChild handlers and their ByType variants are separate delegate types, each tied to
    ''' its own EventArgs class, even where the operations look alike.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildCourseOfferingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildCourseOfferingsCompletedEventArgs)
    
    ''' <summary>
    ''' The Get handlers from here on are declared in name order, as is the whole file, with the
    ''' enums set among the delegates by name; the order has no effect at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildCourseTemplatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildCourseTemplatesCompletedEventArgs)
    
    ''' <summary>
    ''' GetChildCustomOrgUnitsByType comes before GetChildCustomOrgUnits only because By sorts
    ''' before Completed; the same holds for the Groups pair below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildCustomOrgUnitsByTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildCustomOrgUnitsByTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildCustomOrgUnitsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildCustomOrgUnitsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildDepartmentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildDepartmentsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildGroupsByTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildGroupsByTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildGroupsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildGroupsCompletedEventArgs)
    
    ''' <summary>
    ''' GetChildOrgUnitIds, GetChildOrgUnitTypeIds and GetChildOrgUnits differ by a word or two but
    ''' name three distinct delegate types, each with its own EventArgs class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildOrgUnitIdsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildOrgUnitIdsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildOrgUnitTypeIdsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildOrgUnitTypeIdsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildOrgUnitsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildOrgUnitsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildSectionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildSectionsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetChildSemestersCompletedEventHandler(ByVal sender As Object, ByVal e As GetChildSemestersCompletedEventArgs)
    
    ''' <summary>
    ''' GetCourseOfferingByCode and GetCourseOffering below are two operations with two handler
    ''' types; a method handling both needs an e parameter that both EventArgs classes convert to,
    ''' such as Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCourseOfferingByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCourseOfferingByCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCourseOfferingCompletedEventHandler(ByVal sender As Object, ByVal e As GetCourseOfferingCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCourseTemplateByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCourseTemplateByCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCourseTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As GetCourseTemplateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCustomOrgUnitByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomOrgUnitByCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCustomOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' GetCustomOrgUnitType and GetCustomOrgUnitTypes below differ by one letter and are distinct
    ''' handler types, so check which event a handler is attached to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCustomOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomOrgUnitTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetCustomOrgUnitTypesCompletedEventHandler(ByVal sender As Object, ByVal e As GetCustomOrgUnitTypesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetDepartmentByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetDepartmentByCodeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetDepartmentCompletedEventHandler(ByVal sender As Object, ByVal e As GetDepartmentCompletedEventArgs)
    
    ''' <summary>
    ''' GetDepartmentOrgUnitType is a third Department handler beside GetDepartmentByCode and
    ''' GetDepartment, with its own EventArgs class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetDepartmentOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetDepartmentOrgUnitTypeCompletedEventArgs)
    
End Namespace
