Option Strict On
Option Explicit On


Namespace My

    ''' <summary>
    ''' The address of the StandardsDownload web service. The default points at the stand-in of stubs/StandardsServer on
    ''' this machine; the host program's .config (applicationSettings, MivoRia.My.MySettings) can name another.
    ''' </summary>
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
         Global.System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/standardsdownload.asmx"), _
         Global.System.Configuration.ApplicationScopedSettingAttribute(), _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl)> _
        Public ReadOnly Property MivoRia_WSStandards_StandardsDownload() As String
            Get
                Return CType(Me("MivoRia_WSStandards_StandardsDownload"), String)
            End Get
        End Property
    End Class
End Namespace
