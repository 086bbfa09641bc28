Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace MoodleFunctionalCapabilitiesWS

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub getFunctionalCapabilitiesCompletedEventHandler(ByVal sender As Object, ByVal e As getFunctionalCapabilitiesCompletedEventArgs)

End Namespace
