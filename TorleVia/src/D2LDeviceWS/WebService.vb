Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates that this proxy's events name and no generated file beside it holds.

Namespace D2LDeviceWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getRegisteredDevicesForCourseCompletedEventHandler(ByVal sender As Object, ByVal e As getRegisteredDevicesForCourseCompletedEventArgs)
End Namespace
