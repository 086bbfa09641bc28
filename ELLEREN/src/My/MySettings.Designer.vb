Option Strict On
Option Explicit On


Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "10.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/Moodle_2_0/mod/garbeno/soap/functionalCapabilityService.php"), _
         Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)> _
        Public ReadOnly Property ELLEREN_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService() As String
            Get
                Return CType(Me("ELLEREN_MoodleFunctionalCapabilitiesWS_FunctionalCapabilityService"), String)
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/Moodle_2_0/mod/garbeno/soap/coursesService.php"), _
         Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)> _
        Public ReadOnly Property ELLEREN_MoodleCourseWS_CoursesService() As String
            Get
                Return CType(Me("ELLEREN_MoodleCourseWS_CoursesService"), String)
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("http://moodle.example/Moodle_2_0/mod/garbeno/soap/gradesService.php"), _
         Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)> _
        Public ReadOnly Property ELLEREN_MoodleGradeWS_GradesService() As String
            Get
                Return CType(Me("ELLEREN_MoodleGradeWS_GradesService"), String)
            End Get
        End Property
    End Class
End Namespace
