Imports System.ComponentModel
Imports TorleVia

''' <summary>
''' ITTTKSettings: the self-paced test defaults (003, "DraleZa.exe selfpaced"). Members that
''' iTTTPSettings already has (auto-save, the countdown shortcut, the iPad presenter, form
''' locations, the settings dialog) are the same members, which implement both interfaces.
''' </summary>
Partial Public Class TTSettings
    Implements ITTTKSettings

    Private Event TKShortcutKeyChanged() Implements ITTTKSettings.ShortcutKeyChanged

    Private Sub OnShortcutKeyChanged() Handles Me.ShortcutKeyChanged
        RaiseEvent TKShortcutKeyChanged()
    End Sub

    ''' <summary>An ITTTKSettings.NXTUserIDLogin value.</summary>
    <Category("Self-Paced")>
    Public Property UserIDLogin As Integer = ITTTKSettings.NXTUserIDLogin.Off Implements ITTTKSettings.UserIDLogin
    ''' <summary>0 none, 1 duration, 2 end time.</summary>
    <Category("Self-Paced")>
    Public Property TKTimeLimit As Integer = 0 Implements ITTTKSettings.TKTimeLimit
    <Category("Self-Paced")>
    Public Property TKHours As Integer = 0 Implements ITTTKSettings.TKHours
    <Category("Self-Paced")>
    Public Property TKMinutes As Integer = 30 Implements ITTTKSettings.TKMinutes
    <Category("Self-Paced")>
    Public Property TKEndTime As Date = Nothing Implements ITTTKSettings.TKEndTime
    ''' <summary>An ITTTKSettings.NXTTestComplete value.</summary>
    <Category("Self-Paced")>
    Public Property TestComplete As Integer = ITTTKSettings.NXTTestComplete.None Implements ITTTKSettings.TestComplete
    <Category("Self-Paced")>
    Public Property CustomTestCompleteMessage As String = "" Implements ITTTKSettings.CustomTestCompleteMessage
    <Category("Self-Paced")>
    Public Property PromptDisplayMessage As Boolean = False Implements ITTTKSettings.PromptDisplayMessage
    <Category("Self-Paced")>
    Public Property TKEnforceParticipantList As Boolean = False Implements ITTTKSettings.TKEnforceParticipantList
    <Category("Self-Paced")>
    Public Property AllowParticipantMessaging As Boolean = True Implements ITTTKSettings.AllowParticipantMessaging
    ''' <summary>False saves the poll menu's choices without showing it.</summary>
    <Category("Self-Paced")>
    Public Property ShowLoginWindow As Boolean = True Implements ITTTKSettings.ShowLoginWindow
    <Browsable(False)>
    Public Property RememberLMS As String = "" Implements ITTTKSettings.RememberLMS
    <Browsable(False)>
    Public Property RememberUsername As String = "" Implements ITTTKSettings.RememberUsername
    <Browsable(False)>
    Public Property RememberServer As String = "" Implements ITTTKSettings.RememberServer

End Class
