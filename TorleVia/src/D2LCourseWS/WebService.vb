Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates, message and info types and enums that this proxy names and no generated file
' beside it holds, in their form; members only where the proxy uses them.
' Nothing in the code names the enums' values: they hold the values their names make evident.

Namespace D2LCourseWS
    
    ''' <summary>
    ''' With no members, XmlSerializer writes an instance as an element with no children and skips
    ''' any child elements it meets when reading one back. Its XmlType namespace is the
    ''' management-service WSDL namespace that every request type in this file shares. Changing that
    ''' namespace changes the qualified type name the serializer writes and expects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCourseOfferingRequest
    End Class
    
    ''' <summary>
    ''' Serializable lets runtime serialization accept instances, and DebuggerStepThrough makes the
    ''' debugger step over the type. With no fields, a serialized instance carries no data either
    ''' way.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCourseTemplateRequest
    End Class
    
    ''' <summary>
    ''' DesignerCategory("code") keeps Visual Studio from trying to open this class in a designer
    ''' surface. The class then opens as plain code, like every other class here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCustomOrgUnitRequest
    End Class
    
    ''' <summary>
    ''' Its name comes from the XML type name the serializer uses, because no XmlType TypeName is
    ''' given. Renaming the class therefore renames the schema type it maps to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateCustomOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' This is another empty request type in the WSDL namespace. Any properties added later need
    ''' public get and set accessors for XmlSerializer to include them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateDepartmentRequest
    End Class
    
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor. Here the implicit one is the only
    ''' constructor, so adding a constructor with parameters would also require declaring an empty
    ''' one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class CreateSemesterRequest
    End Class
    
    ''' <summary>
    ''' Unlike the request types around it, this info type uses the org-unit schema namespace.
    ''' Moving it into the WSDL namespace would change the qualified name the serializer matches it
    ''' by.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class CustomOrgUnitTypeInfo
    End Class
    
    ''' <summary>
    ''' This is a delete request in the WSDL namespace. Being empty, any instance of it serializes
    ''' the same as any other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteCourseOfferingRequest
    End Class
    
    ''' <summary>
    ''' The class is public because XmlSerializer only builds serializers for public types. Making
    ''' it Friend would make serialization of any type that references it fail.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteCourseTemplateRequest
    End Class
    
    ''' <summary>
    ''' It has the same attribute set as the other request classes. Keeping these attributes aligned
    ''' keeps the serializer's view of all request types consistent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteCustomOrgUnitRequest
    End Class
    
    ''' <summary>
    ''' The XML name is taken from the class name. Serialization would still work if this class were
    ''' renamed, but the XML would no longer match a peer that expects the old name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteCustomOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' The class is declared directly in the namespace rather than nested, so its full name carries
    ''' only the namespace prefix.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteDepartmentRequest
    End Class
    
    ''' <summary>
    ''' This request class is plain and empty. Equality between two instances is reference equality,
    ''' since nothing overrides Equals.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class DeleteSemesterRequest
    End Class
    
    ''' <summary>
    ''' This by-code lookup request has no members. Any lookup key would have to be added as a
    ''' public property to reach the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCourseOfferingByCodeRequest
    End Class
    
    ''' <summary>
    ''' It is the by-identifier counterpart of the by-code request above. Both map to distinct XML
    ''' type names in the same namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCourseOfferingRequest
    End Class
    
    ''' <summary>
    ''' This is another empty lookup request. The serializer treats it as a distinct type from the
    ''' course offering requests because the class names differ.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCourseTemplateByCodeRequest
    End Class
    
    ''' <summary>
    ''' This is the course template lookup request. It carries no members, so an instance holds no
    ''' state to reset or dispose.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCourseTemplateRequest
    End Class
    
    ''' <summary>
    ''' The custom org unit by-code request follows the same pattern: the WSDL namespace and the
    ''' class name become the XML type name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitByCodeRequest
    End Class
    
    ''' <summary>
    ''' This class is sealed by nothing, so subclasses are allowed. An XmlSerializer reading this
    ''' type ignores them unless they are declared with XmlInclude.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitRequest
    End Class
    
    ''' <summary>
    ''' Request type for a single custom org unit type; note the singular name, distinct from the
    ''' plural one below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' The plural request type; the only difference from the singular one in XML terms is the type
    ''' name the serializer writes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetCustomOrgUnitTypesRequest
    End Class
    
    ''' <summary>
    ''' Department lookup by code, empty like its peers; instances are cheap to create per call
    ''' since they hold nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetDepartmentByCodeRequest
    End Class
    
    ''' <summary>
    ''' Request for the department org unit type; its XML type name differs from the semester
    ''' counterpart further down only by the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetDepartmentOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' Department lookup by identifier; the last of the alphabetical run of request types before
    ''' the group delegates begin.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetDepartmentRequest
    End Class
    
    ''' <summary>
    ''' A handler bound to this delegate must be a Sub taking an Object sender and the matching
    ''' completed-event arguments. Visual Basic's relaxed delegate conversion also lets a handler
    ''' omit both parameters.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetGroupByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetGroupByCodeCompletedEventArgs)
    
    ''' <summary>
    ''' SuppressMessage CA1726 silences that code-analysis naming rule for this delegate's name.
    ''' Analysis still runs on the rest of the code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetGroupCompletedEventHandler(ByVal sender As Object, ByVal e As GetGroupCompletedEventArgs)
    
    ''' <summary>
    ''' Delegate types compare by signature only at binding time. A method whose second parameter is
    ''' a different event-args type cannot be attached with AddressOf under Option Strict On, though
    ''' relaxed conversion may still allow it here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetGroupTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetGroupTypeCompletedEventArgs)
    
    ''' <summary>
    ''' This delegate gives the completed-event shape for the group types call. Each delegate here
    ''' pairs with exactly one event-args type named in its signature.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetGroupTypesCompletedEventHandler(ByVal sender As Object, ByVal e As GetGroupTypesCompletedEventArgs)
    
    ''' <summary>
    ''' This request type sits among the delegates only because the declarations run in alphabetical
    ''' order. It has no link to the delegate next to it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetGroupTypesRequest
    End Class
    
    ''' <summary>
    ''' Delegates are reference types. Combining handlers with AddHandler builds a multicast chain
    ''' that runs in attach order when the event is raised.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetOrganizationCompletedEventHandler(ByVal sender As Object, ByVal e As GetOrganizationCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion signature for the parent-ids call. If one handler in the chain
    ''' throws, the handlers after it are not run.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetParentOrgUnitIdsCompletedEventHandler(ByVal sender As Object, ByVal e As GetParentOrgUnitIdsCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completed-event delegate for a section lookup by code. It has the same
    ''' two-parameter shape as every delegate in this file.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSectionByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetSectionByCodeCompletedEventArgs)
    
    ''' <summary>
    ''' Section lookup by identifier. Its delegate is separate from the by-code one, so each call's
    ''' event can be handled on its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSectionCompletedEventHandler(ByVal sender As Object, ByVal e As GetSectionCompletedEventArgs)
    
    ''' <summary>
    ''' Semester lookup by code. Its request type follows directly below.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSemesterByCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetSemesterByCodeCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty request type for the semester by-code call, in the WSDL namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetSemesterByCodeRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for the semester lookup by identifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSemesterCompletedEventHandler(ByVal sender As Object, ByVal e As GetSemesterCompletedEventArgs)
    
    ''' <summary>
    ''' This delegate completes the semester org unit type request. Its request class follows next.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSemesterOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetSemesterOrgUnitTypeCompletedEventArgs)
    
    ''' <summary>
    ''' This is an empty request type. An instance can be reused across calls because it holds no
    ''' fields to change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetSemesterOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' This is the semester by-identifier request, paired with the delegate declared a few lines
    ''' above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetSemesterRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for the system org unit types request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub GetSystemOrgUnitTypesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSystemOrgUnitTypesCompletedEventArgs)
    
    ''' <summary>
    ''' This request has no members. A call built from it has nothing to set before sending.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class GetSystemOrgUnitTypesRequest
    End Class
    
    ''' <summary>
    ''' This enum uses only Serializable and XmlType. Enums hold no code to step through, so the
    ''' debugger and designer attributes the classes carry are absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Enum GroupEnrollmentStyle
        
        ''' <summary>
        ''' As the first member, NumberOfGroups has the value 0. A field of this type that was never
        ''' set therefore reads as NumberOfGroups.
        ''' </summary>
        NumberOfGroups
        
        ''' <summary>
        ''' PeoplePerGroup has the value 1. XmlSerializer writes it by name, so reordering the
        ''' members changes the numbers but not the XML text.
        ''' </summary>
        PeoplePerGroup
    End Enum
    
    ''' <summary>
    ''' This is the completion delegate for linking a course offering to a homepage. Its event-args
    ''' type carries the outcome.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub LinkCourseOfferingToHomepageCompletedEventHandler(ByVal sender As Object, ByVal e As LinkCourseOfferingToHomepageCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion delegate for the navbar link call, with the same shape as the
    ''' homepage one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub LinkCourseOfferingToNavbarCompletedEventHandler(ByVal sender As Object, ByVal e As LinkCourseOfferingToNavbarCompletedEventArgs)
    
    ''' <summary>
    ''' XmlSerializer reads and writes these members by name, with no XmlEnum overrides. Text that
    ''' matches no member makes deserialization throw InvalidOperationException.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Enum OrgUnitSemanticRole
        
        ''' <summary>
        ''' Organization is the first member, with the value 0. It is the value any unassigned
        ''' OrgUnitSemanticRole holds.
        ''' </summary>
        Organization
        
        ''' <summary>
        ''' Department has the value 1. Code that casts integers to this enum relies on the member
        ''' order staying the same.
        ''' </summary>
        Department
        
        ''' <summary>
        ''' Semester has the value 2. Inserting a member above it would shift this value but leave
        ''' the XML name unchanged.
        ''' </summary>
        Semester
        
        ''' <summary>
        ''' CourseTemplate has the value 3, following the declaration order.
        ''' </summary>
        CourseTemplate
        
        ''' <summary>
        ''' CourseOffering has the value 4. CType of 4 to OrgUnitSemanticRole yields this member.
        ''' </summary>
        CourseOffering
        
        ''' <summary>
        ''' Section has the value 5. The member after it, Group, takes 6.
        ''' </summary>
        Section
        
        Group
        
        ''' <summary>
        ''' Custom is last, with the value 7. Casting 8 or more is still allowed by the language but
        ''' names no member, and it cannot be serialized by name.
        ''' </summary>
        Custom
    End Enum
    
    ''' <summary>
    ''' This org unit type info class uses the org-unit schema namespace, the same as the other info
    ''' classes, not the WSDL namespace the requests use.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class OrgUnitTypeInfo
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for removing a child org unit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub RemoveChildOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As RemoveChildOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion delegate for setting course offering colors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub SetCourseOfferingColorsCompletedEventHandler(ByVal sender As Object, ByVal e As SetCourseOfferingColorsCompletedEventArgs)
    
    ''' <summary>
    ''' StatusCode is defined in the common schema namespace, not the org-unit one. XML that carries
    ''' it must use that namespace for the serializer to match it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum StatusCode
        
        ''' <summary>
        ''' Success comes first and has the value 0. A StatusCode that was never assigned reads as
        ''' Success, so code should know a status was actually received before trusting it.
        ''' </summary>
        Success
        
        ''' <summary>
        ''' Failure has the value 1. It is written and read as the text of its name.
        ''' </summary>
        Failure
    End Enum
    
    ''' <summary>
    ''' This enum is also in the common schema namespace. Its single member makes it useful only as
    ''' a name on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/common/xsd/common-v1_0")>  _
    Public Enum SystemErrorTypeInfo
        
        ''' <summary>
        ''' InternalError is the only member, with the value 0. Every default-initialized field of
        ''' this type reads as InternalError.
        ''' </summary>
        InternalError
    End Enum
    
    ''' <summary>
    ''' This system org unit type info class is in the org-unit schema namespace. It is empty like
    ''' the other info classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/xsd/orgunits-v1_0")>  _
    Public Class SystemOrgUnitTypeInfo
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a course offering. Its request type follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateCourseOfferingCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateCourseOfferingCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty update request for course offerings, in the WSDL namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateCourseOfferingRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a course template.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateCourseTemplateCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateCourseTemplateCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty course template update request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateCourseTemplateRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a custom org unit.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateCustomOrgUnitCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateCustomOrgUnitCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty custom org unit update request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateCustomOrgUnitRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a custom org unit type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateCustomOrgUnitTypeCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateCustomOrgUnitTypeCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty custom org unit type update request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateCustomOrgUnitTypeRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a department.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateDepartmentCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateDepartmentCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty department update request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateDepartmentRequest
    End Class
    
    ''' <summary>
    ''' This is the completion delegate for updating a group. No group update request class is
    ''' declared here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateGroupCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateGroupCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion delegate for updating a group type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateGroupTypeCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateGroupTypeCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion delegate for updating a section.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateSectionCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateSectionCompletedEventArgs)
    
    ''' <summary>
    ''' This is the completion delegate for updating a semester. Its request type is the last
    ''' declaration in the namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Naming", "CA1726")>  _
    Public Delegate Sub UpdateSemesterCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateSemesterCompletedEventArgs)
    
    ''' <summary>
    ''' This is the empty semester update request. Like every request class here, it maps by name
    ''' into the WSDL namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.desire2learn.com/services/oums/wsdl/OrgUnitManagementService-v1_0")>  _
    Public Class UpdateSemesterRequest
    End Class
End Namespace
