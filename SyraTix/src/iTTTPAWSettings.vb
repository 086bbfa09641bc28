''' <summary>
''' Defines the settings contract for the application. It combines three inherited settings
''' interfaces with its own members for display toggles, defaults applied to new questions,
''' presentation-card options, scoring options, font choices, stored form positions and shortcut
''' keys. Two events let implementers announce changes, one carrying a property name and value as
''' strings and one covering shortcut keys only. The nested enums type several of the properties, so
''' code reading these settings depends on their member order.
''' </summary>
Public Interface iTTTPAWSettings
    Inherits Lorvonia.TTResponseSources.ITTResponseSourceSettings, VelmeNix.iTTGridSettings, TTChart.ITTChartSettings

    ''' <summary>
    ''' Both the name and the value are passed as strings, whatever the actual type of the property.
    ''' </summary>
    Event PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String)
    Event ShortcutKeyChanged()

    Function EXECPATH() As String

    Property AutoSaveSessions() As Boolean
    Property DisplayConnectionInfo() As Boolean
    Property ShowBarExpanded() As Boolean
    Property IncludeScreenshots() As Boolean
    Property ShowStatusItem() As Boolean
    Property ShowBalloonTip() As Boolean
    Property EnforceParticipantList() As Boolean
    Property InvalidResponseNotification() As Boolean
    Property DefaultNumericBulletFormat() As Boolean
    Property DisplayFullScreen() As Boolean
    Property DefaultQuestionFont() As Drawing.Font
    Property DefaultAnswerFont() As Drawing.Font
    Property DefaultAnswersCount() As Integer
    Property DefaultResponseLimit() As Integer
    Property DefaultAllowDuplicates() As Boolean
    Property DefaultCountdownTime() As Integer
    Property DefaultCorrectPointValue() As Double
    Property DefaultIncorrectPointValue() As Double
    Property DefaultBulletStyle() As Lorvonia.TTSessionLibrary.eBulletStyle
    Property DisplayChartMenu() As Boolean
    Property PresentationCardPairedDeviceId() As String
    Property PresentationCardProg1() As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions
    Property PresentationCardProg2() As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions
    Property PresentationCardProg3() As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions
    Property EnableiPadPresenter() As Boolean
    Property IpadPresenterPort() As Integer
    Property BonjourName() As String
    Property BonjourInstalled() As Boolean


    ''' <summary>
    ''' No member has an explicit value, so they are numbered from 0 in declaration order and the
    ''' last is 17. Inserting or reordering members shifts every later value, which changes the
    ''' meaning of any stored numbers.
    ''' </summary>
    Enum TTFontFamilies
        Arial
        ArialBlack
        Calibri
        ComicSansMS
        CourierNew
        Georgia
        Gulim
        Impact
        LucidaConsole
        LucidaSansUnicode
        MSPGothic
        MSPMincho
        MSSansSerif
        Palatino
        Tahoma
        TimesNewRoman
        TrebuchetMS
        Verdana
    End Enum


    ''' <summary>
    ''' Table is 0 and Chart is 1, and these values are implicit like those of the other enums here.
    ''' </summary>
    Enum ResultsDisplay
        Table
        Chart
    End Enum
    Property DefaultResultsDisplay() As ResultsDisplay

    Property AllowMessaging() As Boolean

    Property DisplayCorrectRespondersOnly() As Boolean

    ''' <summary>
    ''' Name is 0, DeviceId is 1 and UserId is 2. The same choice is used for both fastest
    ''' responders and participant scores.
    ''' </summary>
    Enum TTParticipantInfo
        Name
        DeviceId
        UserId
    End Enum

    Property ParticipantInfo_FastestResponders() As TTParticipantInfo
    Property ParticipantCount_FastestResponders() As Integer

    Property ParticipantInfo_ParticipantScores() As TTParticipantInfo

    Property ParticipantCount_ParticipantScores() As Integer
    ''' <summary>
    ''' Cumulative is 0 and Sngl is 1; both participant scores and team scores use this type.
    ''' </summary>
    Enum TTScoreCalculation
        Cumulative
        Sngl
    End Enum

    Property ScoreCalculation_ParticipantScores() As TTScoreCalculation

    Property TeamDisplayCount() As Integer
    Property IncludeTeamPointsLessThanOne() As Boolean
    Property ScoreCalculation_TeamScores() As TTScoreCalculation

    Property AcceptFirstResponseOnly() As Boolean

    Property CountdownTimer() As Boolean

    Property QuickPollFontFamily() As String
    Property QuickPollFontSize() As Integer
    Property QuickPollMultipleResponses() As Boolean

    Property AllOrNothingScoring() As Boolean

    Property ShowQuestionList() As Boolean
    Property ShowPresentationWindow() As Boolean
    Property BackupSessions() As Boolean

    ''' <summary>
    ''' The pair takes the form itself, so an implementation reads and applies the form's bounds
    ''' directly.
    ''' </summary>
    Sub SaveFormLocation(ByVal oForm As System.Windows.Forms.Form)
    Sub LoadFormLocation(ByVal oForm As System.Windows.Forms.Form)

    Sub DisplaySettings()


    ''' <summary>
    ''' Shortcut keys are held as strings, and ShortcutKeyChanged carries no arguments, so a
    ''' listener has to read these properties again to find out what changed.
    ''' </summary>
    Property ShortcutKey_RepollSlide() As String
    Property ShortcutKey_ShowHideCountdownTimer() As String
    Property ShortcutKey_PlayPauseCountdownTimer() As String

    Property ShortcutKey_ShowHideResponseGrid() As String
    Property ShortcutKey_ShowHideConnectionInfo() As String
    Property ShortcutKey_ShowHideChart() As String
    Property ShortcutKey_ShowHidePresentationWindow() As String
    Property ShortcutKey_ShowHideShowbar() As String

    Property ShortcutKey_StartStopPolling() As String
    Property ShortcutKey_ToggleResponses() As String

End Interface
