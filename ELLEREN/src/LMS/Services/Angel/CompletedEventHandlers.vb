Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace LMS.Services.Angel

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
     Public Delegate Sub CheckServiceCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.CheckServiceCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub ExportGradesCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.ExportGradesCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub GetCourseListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.GetCourseListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub GetGradeBooksCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.GetGradeBooksCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub GetInstituteListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.GetInstituteListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub GetParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.GetParticipantListCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub SSOAuthenticationCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.SSOAuthenticationCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "4.0.30319.1")>  _
    Public Delegate Sub UserAuthenticationCompletedEventHandler(ByVal sender As Object, ByVal e As ELLEREN.LMS.Services.Angel.UserAuthenticationCompletedEventArgs)

End Namespace
