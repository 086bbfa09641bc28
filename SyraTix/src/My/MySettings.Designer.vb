Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://www.pollhost.example/webpadhost.asmx")>  _
        Public ReadOnly Property SyraTix_RWWHostService_WebPadHost() As String
            Get
                Return CType(Me("SyraTix_RWWHostService_WebPadHost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://apidemo.fenraria.com:8080/ws/ws/tests.cfc")>  _
        Public ReadOnly Property SyraTix_PMGradeWS_testResultsAddEditService() As String
            Get
                Return CType(Me("SyraTix_PMGradeWS_testResultsAddEditService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://standards-server.example/standardsdownload.asmx")>  _
        Public ReadOnly Property SyraTix_WSStandards_StandardsDownload() As String
            Get
                Return CType(Me("SyraTix_WSStandards_StandardsDownload"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://status-server.example/webstatus.asmx")>  _
        Public ReadOnly Property SyraTix_RPMonitor_WebStatus() As String
            Get
                Return CType(Me("SyraTix_RPMonitor_WebStatus"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://updates.vendor.example/ttupdates/requestupdate.asmx")>  _
        Public ReadOnly Property SyraTix_TPUpdater_RequestUpdate() As String
            Get
                Return CType(Me("SyraTix_TPUpdater_RequestUpdate"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://updates.vendor.example/ttupdates/requestupdate.asmx")>  _
        Public ReadOnly Property SyraTix_IxlaLio_RequestUpdate() As String
            Get
                Return CType(Me("SyraTix_IxlaLio_RequestUpdate"),String)
            End Get
        End Property
    End Class
End Namespace
