Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AcuityService
    
    ''' <summary>
    ''' Each delegate here types the Completed event of the service operation it is named after. It
    ''' takes the EventArgs class for that operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub authenticateCompletedEventHandler(ByVal sender As Object, ByVal e As authenticateCompletedEventArgs)
    
    ''' <summary>
    ''' sender is typed Object, so a handler has to cast it before using members of the raising
    ''' object; under Option Strict Off a late-bound call on it compiles and fails only at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getDistrictListByUserCompletedEventHandler(ByVal sender As Object, ByVal e As getDistrictListByUserCompletedEventArgs)
    
    ''' <summary>
    ''' e is passed ByVal, but it holds a reference, so the handler reads the same EventArgs object
    ''' that the raising code passed in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getSchoolListByUserAndDistrictCompletedEventHandler(ByVal sender As Object, ByVal e As getSchoolListByUserAndDistrictCompletedEventArgs)
    
    ''' <summary>
    ''' Visual Basic's relaxed delegate conversion lets a Sub with no parameters be attached to an
    ''' event of this type; such a handler cannot see the result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getClassListByUserAndSchoolCompletedEventHandler(ByVal sender As Object, ByVal e As getClassListByUserAndSchoolCompletedEventArgs)
    
    ''' <summary>
    ''' Several handlers may be attached to one event of this type; they run in the order added, and
    ''' an exception in one stops those after it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getAssignmentListCompletedEventHandler(ByVal sender As Object, ByVal e As getAssignmentListCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub generateClassRosterForAssignmentsCompletedEventHandler(ByVal sender As Object, ByVal e As generateClassRosterForAssignmentsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getAssessmentListCompletedEventHandler(ByVal sender As Object, ByVal e As getAssessmentListCompletedEventArgs)
    
    ''' <summary>
    ''' Like every delegate here, this one is a Sub, so nothing a handler computes is returned to
    ''' the code that raises the event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getVersionCompletedEventHandler(ByVal sender As Object, ByVal e As getVersionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getSubjectsByUserAndClassCompletedEventHandler(ByVal sender As Object, ByVal e As getSubjectsByUserAndClassCompletedEventArgs)
    
    ''' <summary>
    ''' submitStudentResponses returns no value, so its handler gets plain AsyncCompletedEventArgs
    ''' and can only inspect Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub submitStudentResponsesCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
