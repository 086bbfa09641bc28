' Declares delegate signatures for completion handlers of three asynchronous operations; each
' takes the sender and an event-args object specific to that operation. Any method subscribed to
' one of these completion events must match its signature, including the event-args type.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RPMonitor

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRemotePollStatusBlindCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemotePollStatusBlindCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRemotePollStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemotePollStatusCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SubmitStatusCompletedEventHandler(ByVal sender As Object, ByVal e As SubmitStatusCompletedEventArgs)
End Namespace
