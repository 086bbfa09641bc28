Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Blackboard

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub exportGradesCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.exportGradesCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub exportGradesExtCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.exportGradesExtCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.getCourseListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getGradeBookDescriptorsCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.getGradeBookDescriptorsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getGradeBookListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.getGradeBookListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getInstitutionsListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.getInstitutionsListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub importParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.importParticipantListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub importParticipantListExtCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.importParticipantListExtCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub makeGradeBookEntryCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.makeGradeBookEntryCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub migrateDeviceIdCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.migrateDeviceIdCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub validateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Blackboard.validateUserCompletedEventArgs)

End Namespace
