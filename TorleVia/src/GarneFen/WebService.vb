Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates that this proxy's events name and no generated file beside it holds.

Namespace GarneFen
    
    ''' <summary>
    ''' This is the handler type for the proxy's Login completion event. The sender is typed Object,
    ''' so reaching the proxy that raised it needs a cast.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)
    
    ''' <summary>
    ''' Roster and RosterList each get their own delegate because each event carries its own args
    ''' type, holding that call's result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RosterCompletedEventHandler(ByVal sender As Object, ByVal e As RosterCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RosterListCompletedEventHandler(ByVal sender As Object, ByVal e As RosterListCompletedEventArgs)
End Namespace
