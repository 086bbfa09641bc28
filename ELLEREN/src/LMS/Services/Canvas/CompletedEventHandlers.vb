Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Canvas

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub exportGradeCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Canvas.exportGradeCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getAuthorizationDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Canvas.getAuthorizationDetailsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Canvas.getCourseListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getInstitutionListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Canvas.getInstitutionListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Canvas.getParticipantListCompletedEventArgs)

End Namespace
