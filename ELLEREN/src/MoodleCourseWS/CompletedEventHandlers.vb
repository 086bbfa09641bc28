Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MoodleCourseWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getClassRosterCompletedEventHandler(ByVal sender As Object, ByVal e As getClassRosterCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getClassRosterExtCompletedEventHandler(ByVal sender As Object, ByVal e As getClassRosterExtCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getTaughtCoursesCompletedEventHandler(ByVal sender As Object, ByVal e As getTaughtCoursesCompletedEventArgs)

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getTaughtCoursesExtCompletedEventHandler(ByVal sender As Object, ByVal e As getTaughtCoursesExtCompletedEventArgs)

End Namespace
