Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server1.example/standardsdownload.asmx")>  _
        Public ReadOnly Property AnswerKey_hodir_StandardsDownload() As String
            Get
                Return CType(Me("AnswerKey_hodir_StandardsDownload"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://qbank.vendor.example/standardsdownload.asmx")>  _
        Public ReadOnly Property AnswerKey_com_lorvonia_talk_questionpoint1_StandardsDownload() As String
            Get
                Return CType(Me("AnswerKey_com_lorvonia_talk_questionpoint1_StandardsDownload"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://qbank.vendor.example/standardsdownload.asmx")>  _
        Public ReadOnly Property AnswerKey_WSStandards_StandardsDownload() As String
            Get
                Return CType(Me("AnswerKey_WSStandards_StandardsDownload"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://lms.partner1.example/mod/lorvoniatech/soap/coursesService.php")>  _
        Public ReadOnly Property AnswerKey_com_galvanex_ttmoodle_CoursesService() As String
            Get
                Return CType(Me("AnswerKey_com_galvanex_ttmoodle_CoursesService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://lms.partner1.example/mod/lorvoniatech/soap/functionalCapabilityService.php")>  _
        Public ReadOnly Property AnswerKey_net_lanraria_ttmoodle_FunctionalCapabilityService() As String
            Get
                Return CType(Me("AnswerKey_net_lanraria_ttmoodle_FunctionalCapabilityService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://lms.partner1.example/mod/lorvoniatech/soap/gradesService.php")>  _
        Public ReadOnly Property AnswerKey_net_lanraria_ttmoodle_GradesService() As String
            Get
                Return CType(Me("AnswerKey_net_lanraria_ttmoodle_GradesService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://portal.vendor.example/download.asmx")>  _
        Public ReadOnly Property AnswerKey_com_alvatra_student_Download() As String
            Get
                Return CType(Me("AnswerKey_com_alvatra_student_Download"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://svc.partner2.example:8080/ws/ws/menuSelections.cfc")>  _
        Public ReadOnly Property AnswerKey_WebReference1_menuSelectionsService() As String
            Get
                Return CType(Me("AnswerKey_WebReference1_menuSelectionsService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://svc.partner2.example:8080/ws/ws/tests.cfc")>  _
        Public ReadOnly Property AnswerKey_WebReference1_testsService() As String
            Get
                Return CType(Me("AnswerKey_WebReference1_testsService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://svc.partner2.example:8080/ws/ws/login.cfc")>  _
        Public ReadOnly Property AnswerKey_WebReference1_loginService() As String
            Get
                Return CType(Me("AnswerKey_WebReference1_loginService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server2.example:98/lorvoniatool-tool/ws/courses")>  _
        Public ReadOnly Property AnswerKey_rind_CoursesService() As String
            Get
                Return CType(Me("AnswerKey_rind_CoursesService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server2.example:98/lorvoniatool-tool/ws/functions")>  _
        Public ReadOnly Property AnswerKey_rind_FunctionalCapabilityService() As String
            Get
                Return CType(Me("AnswerKey_rind_FunctionalCapabilityService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server2.example:98/lorvoniatool-tool/ws/grades")>  _
        Public ReadOnly Property AnswerKey_rind_GradesService() As String
            Get
                Return CType(Me("AnswerKey_rind_GradesService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://uat.partner3.example:443/WebServices/Clicker")>  _
        Public ReadOnly Property TorleVia_com_lorriria_acuityuat_ClickerService() As String
            Get
                Return CType(Me("TorleVia_com_lorriria_acuityuat_ClickerService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/D2LWS/OrgUnitManagementService-v1.asmx")>  _
        Public ReadOnly Property TorleVia_D2LCourseWS_OrgUnitManagementService() As String
            Get
                Return CType(Me("TorleVia_D2LCourseWS_OrgUnitManagementService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/D2LWS/GradesManagementService.asmx")>  _
        Public ReadOnly Property TorleVia_D2LGradeWS_GradesManagementService() As String
            Get
                Return CType(Me("TorleVia_D2LGradeWS_GradesManagementService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/d2l/AuthenticationTokenService.asmx")>  _
        Public ReadOnly Property TorleVia_D2LLoginWS_AuthenticationTokenService() As String
            Get
                Return CType(Me("TorleVia_D2LLoginWS_AuthenticationTokenService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://localhost/D2LWS/UserManagementService-v1.asmx")>  _
        Public ReadOnly Property TorleVia_D2LUserWS_UserManagementService() As String
            Get
                Return CType(Me("TorleVia_D2LUserWS_UserManagementService"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server1.example:91/ttupdates/requestupdate.asmx")>  _
        Public ReadOnly Property TorleVia_IxlaLio_RequestUpdate() As String
            Get
                Return CType(Me("TorleVia_IxlaLio_RequestUpdate"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://server3.example:8091/response/services/registration")>  _
        Public ReadOnly Property TorleVia_D2LDeviceWS_RegistrationServiceService() As String
            Get
                Return CType(Me("TorleVia_D2LDeviceWS_RegistrationServiceService"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.TorleVia.My.MySettings
            Get
                Return Global.TorleVia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
