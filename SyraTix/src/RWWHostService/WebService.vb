Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RWWHostService

    ''' <summary>
    ''' Handlers for the AcceptDevice call must match this signature. The sender is whatever object
    ''' raises the completion event, and e is the type-specific AcceptDeviceCompletedEventArgs, not
    ''' the plain AsyncCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AcceptDeviceCompletedEventHandler(ByVal sender As Object, ByVal e As AcceptDeviceCompletedEventArgs)

    ''' <summary>
    ''' Operations that return nothing use plain AsyncCompletedEventArgs. There is no Result, only
    ''' Error, Cancelled and UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ChangeSessionFlagsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' ConnectSession completion uses its own args class. A handler written for the plain
    ''' AsyncCompletedEventArgs delegates, such as Logout's, cannot be attached here without
    ''' changing its second parameter type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ConnectSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ConnectSessionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub EndPollingCompletedEventHandler(ByVal sender As Object, ByVal e As EndPollingCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub EndSessionCompletedEventHandler(ByVal sender As Object, ByVal e As EndSessionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GenerateSessionCompletedEventHandler(ByVal sender As Object, ByVal e As GenerateSessionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetDataCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LoginCompletedEventHandler(ByVal sender As Object, ByVal e As LoginCompletedEventArgs)

    ''' <summary>
    ''' With plain AsyncCompletedEventArgs, the UserState passed when the call was started is the
    ''' only way to tell overlapping Logout completions apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub LogoutCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' Values are sent as member names in the alvatra.com namespace, so each name must match the
    ''' service schema exactly. Closed is 0, the value of an unset variable.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Enum PollingMode
        Closed
        ''' <summary>
        ''' SingleMode through TextMode are 1 to 7 in declaration order. Inserting a member shifts
        ''' every later value, so TextMode would become 8, while the XML names stay the same. Any
        ''' stored Integer form of a mode would then be read as the wrong mode.
        ''' </summary>
        SingleMode
        MultiMode
        M2MMode
        BlankMode
        EssayMode
        ResultsMode
        ''' <summary>
        ''' TextMode is the highest value, 7. CType(8, PollingMode) still runs, but XmlSerializer
        ''' throws when asked to write a value that matches no member of a non-Flags enum.
        ''' </summary>
        TextMode
    End Enum

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub RejectDeviceCompletedEventHandler(ByVal sender As Object, ByVal e As RejectDeviceCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ResetSessionCompletedEventHandler(ByVal sender As Object, ByVal e As ResetSessionCompletedEventArgs)

    ''' <summary>
    ''' This enum has no Flags attribute, so members are numbered 0 to 5 and do not combine. For
    ''' example, AcceptAllDevices Or AnonymousSession is 1 Or 2 = 3, which is AllowOverage.
    ''' AllowUserFeedBack is 0, so Or-ing it adds nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://alvatra.com/webservices/")>  _
    Public Enum SessionFlags
        ''' <summary>
        ''' An unassigned SessionFlags variable already holds AllowUserFeedBack. A test such as (x
        ''' And AllowUserFeedBack) &lt;&gt; 0 is always False, because anything And 0 is 0.
        ''' </summary>
        AllowUserFeedBack
        AcceptAllDevices
        AnonymousSession
        AllowOverage
        ''' <summary>
        ''' Two more worked cases follow. MustLogin Or BasicMode is 4 Or 5 = 5, which reads as
        ''' BasicMode alone. AllowOverage Or MustLogin is 3 Or 4 = 7, which names no member and
        ''' cannot be serialized.
        ''' </summary>
        MustLogin
        ''' <summary>
        ''' Compare these values with = rather than And. For example, AllowOverage And
        ''' AcceptAllDevices is 3 And 1 = 1, which would make AcceptAllDevices look set when only
        ''' AllowOverage is.
        ''' </summary>
        BasicMode
    End Enum

    ''' <summary>
    ''' SetDeviceMessage, like SetSessionMessage and UploadParticipantList, completes with plain
    ''' AsyncCompletedEventArgs. Only Error and Cancelled report how it went.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetDeviceMessageCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    ''' <summary>
    ''' SetQuestionData has a dedicated args type, so its handler cannot share a method with the
    ''' plain AsyncCompletedEventArgs handlers without changing the parameter type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetQuestionDataCompletedEventHandler(ByVal sender As Object, ByVal e As SetQuestionDataCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub SetSessionMessageCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ShowClosedCompletedEventHandler(ByVal sender As Object, ByVal e As ShowClosedCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ShowMessageCompletedEventHandler(ByVal sender As Object, ByVal e As ShowMessageCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ShowResultsCompletedEventHandler(ByVal sender As Object, ByVal e As ShowResultsCompletedEventArgs)

    ''' <summary>
    ''' StartPolling and EndPolling each have their own args type and handler delegate. A single
    ''' method cannot handle both events unless its second parameter is a type both args classes
    ''' convert to.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub StartPollingCompletedEventHandler(ByVal sender As Object, ByVal e As StartPollingCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UploadParticipantListCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
End Namespace
