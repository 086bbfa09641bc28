' Exposes the settings as My.Settings. HideModuleName lets callers leave out the module name, and
' every read returns the shared MySettings.Default instance.
Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.VelmeNix.My.MySettings
            Get
                Return Global.VelmeNix.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
