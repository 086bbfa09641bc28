' Declares handler signatures for completion events of two asynchronous operations; each handler
' takes the sender and an operation-specific completed-event-args object.
Namespace IxlaLio

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CallRequestUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As CallRequestUpdateCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VersionNotesCompletedEventHandler(ByVal sender As Object, ByVal e As VersionNotesCompletedEventArgs)
End Namespace
