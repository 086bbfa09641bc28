' Declares the callback signatures for three asynchronous remote-poll status calls. Each handler
' receives the sender and an args object named after its call.
Option Strict On
Option Explicit On


Namespace RPMonitor
    
    ''' <summary>
    ''' A handler must match this exact signature to be attached to the status-submit completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SubmitStatusCompletedEventHandler(ByVal sender As Object, ByVal e As SubmitStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRemotePollStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemotePollStatusCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetRemotePollStatusBlindCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemotePollStatusBlindCompletedEventArgs)

End Namespace
