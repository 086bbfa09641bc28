''' <summary>
''' Declares the contract for an application settings store. It covers a login-ID mode, a time limit
''' given both as hours and minutes and as an end time, test-completion message options, remembered
''' login values, and presenter port and name values. It also has methods to save and restore a
''' form's position and to show the settings, plus an event tied to the shortcut key.
''' </summary>
Public Interface ITTTKSettings

    Event ShortcutKeyChanged()

    Property UserIDLogin() As Integer
    Property TKTimeLimit() As Integer
    Property TKHours() As Integer
    Property TKMinutes() As Integer
    Property TKEndTime() As Date
    Property TestComplete() As Integer
    Property CustomTestCompleteMessage() As String
    Property PromptDisplayMessage() As Boolean
    Property TKEnforceParticipantList() As Boolean
    Property AllowParticipantMessaging() As Boolean
    Property ShowLoginWindow() As Boolean
    Property AutoSaveSessions() As Boolean
    Property ShortcutKey_PlayPauseCountdownTimer() As String
    Property RememberLMS() As String
    Property RememberUsername() As String
    Property RememberServer() As String
    Property EnableiPadPresenter() As Boolean
    Property IpadPresenterPort() As Integer
    Property BonjourName() As String

    Sub SaveFormLocation(ByVal oForm As Form)
    Sub LoadFormLocation(ByVal oForm As Form)
    Sub DisplaySettings()

    Enum NXTTestComplete
        None = 0
        PointTotal = 1
        Percentage = 2
        PointTotalPercentage = 3
        Custom = 4
    End Enum

    Enum NXTUserIDLogin
        [Off] = 0
        RequiredPrevious = 1
        RequiredClear = 2
    End Enum

End Interface
