Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Sakai

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub authenticateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Sakai.authenticateUserCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub exportGradeCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Sakai.exportGradeCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Sakai.getCourseListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getInstitutionListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Sakai.getInstitutionListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub getParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Sakai.getParticipantListCompletedEventArgs)

End Namespace
