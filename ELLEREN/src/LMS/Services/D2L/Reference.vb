Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.D2L

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub authenticateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.authenticateUserCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub exportGradeCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.exportGradeCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.getCourseListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getInstitutionListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.getInstitutionListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getLdapDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.getLdapDetailsCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.D2L.getParticipantListCompletedEventArgs)

End Namespace
