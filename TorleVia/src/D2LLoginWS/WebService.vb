Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

' The completion delegates and enums that this proxy names and no generated file
' beside it holds, in their form; members only where the proxy uses them.
' Nothing in the code names the enums' values: they hold the values their names make evident.

Namespace D2LLoginWS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub Authenticate2CompletedEventHandler(ByVal sender As Object, ByVal e As Authenticate2CompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AuthenticateCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AuthenticateWithAppTokenCompletedEventHandler(ByVal sender As Object, ByVal e As AuthenticateWithAppTokenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://desire2learn.com/security/token/2007/08")>  _
    Public Enum AuthenticationStatus
        
        Success
        
        Failure
    End Enum
End Namespace
