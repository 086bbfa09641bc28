' Declares the program's settings contract: general, question-default, presenter-card, countdown,
' scoring, chart, shortcut and layout settings. These are added to the response-source, grid and
' chart settings interfaces it inherits, so an implementer must also supply every member of those
' three. Changes are announced through the ApplyAll, ShortcutKeyChanged and PW_PropertyChanged
' events, which pass names and values as strings or nothing at all. Display and form-location
' methods complete the contract.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources.Settings
Imports Lorvonia.TTResponseSources

Public Interface iTTTPSettings
    Inherits ITTResponseSourceSettings
    Inherits VelmeNix.iTTGridSettings
    Inherits TTChart.ITTChartSettings

    ''' <summary>
    ''' Both the setting name and the value arrive as strings, so handlers must parse the value
    ''' themselves.
    ''' </summary>
    Event ApplyAll(ByVal Setting As String, ByVal Value As String)
    ''' <summary>
    ''' Carries no arguments, so a handler has to read the ShortcutKey_ properties again to learn
    ''' the current keys.
    ''' </summary>
    Event ShortcutKeyChanged()

    'DraleZa General Settings
    Property AutoSaveSessions() As Boolean
    Property EnforceParticipantList() As Boolean
    Property InvalidResponseNotification() As Boolean

    'DraleZa Question Default Settings
    Property DefaultCountdownTime() As Integer
    Property DefaultCorrectPointValue() As Double
    Property DefaultIncorrectPointValue() As Double

    Property PresentationCardPairedDeviceId() As String
    Property PresentationCardProg1() As TPPresentationCardProgOptions
    Property PresentationCardProg2() As TPPresentationCardProgOptions
    Property PresentationCardProg3() As TPPresentationCardProgOptions

    Property EnableiPadPresenter() As Boolean
    Property IpadPresenterPort() As Integer
    Property BonjourName() As String
    Property BonjourInstalled() As Boolean
    Property AllowMessaging() As Boolean

    ''' <summary>
    ''' Nested enums are referenced through the interface name, as in iTTTPSettings.CountdownSizes.
    ''' Members without explicit values count from 0 in declaration order, so TopLeft is 0 and
    ''' BottomRight is 2, and inserting a member shifts the numbers of those after it.
    ''' </summary>
    Enum CountdownLocations
        TopLeft
        BottomLeft
        BottomRight
    End Enum
    Enum CountdownSizes
        Small
        Medium
        Large
    End Enum
    Enum TTParticipantInfo
        Name
        DeviceId
        UserId
    End Enum
    ''' <summary>
    ''' Cumulative is 0 and Sngl is 1.
    ''' </summary>
    Enum TTScoreCalculation
        Cumulative
        Sngl
    End Enum
    Enum TPCountdownType
        ''' <summary>
        ''' None is set to -1, so the members after it continue from there: Square 0, Letter 1,
        ''' Clock 2, Gemstone 3.
        ''' </summary>
        None = -1
        Square
        Letter
        Clock
        Gemstone
    End Enum

    Enum TPChartColorType
        PowerPointScheme
        Defined
        Correct_Incorrect
    End Enum

    'DraleZa Chart Settings
    Event PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String)
    Property ChartColorType() As TPChartColorType
    Property DefinedLabelColor() As Integer


    Enum PromptTypes
        None
        Bevel
        Explosion
        Speech
        Marquis
    End Enum

    'Presneter Card Specific Properties
    Property AcceptFirstResponseOnly() As Boolean
    ''' <summary>
    ''' Uses the same eBulletStyle type as WagerHandler.BulletStyle, where the Zero style shifts
    ''' responses up by one.
    ''' </summary>
    Property DefaultBulletStyle() As eBulletStyle
    Property AutoAdvanceAfterObjects As Boolean
    Property AutoOpenPolling() As Boolean

    Property CountdownTimer() As TPCountdownType
    Property CountdownSize() As CountdownSizes
    Property CountdownLocation() As CountdownLocations
    Property CountdownImage() As String
    Property CountdownSound() As String

    Property MultipleResponses() As Boolean
    Property ResponseLimit() As Integer
    Property AllowDuplicates() As Boolean


    Property AllOrNothingScoring() As Boolean
    Property PromptType() As PromptTypes
    Property PromptMessage() As String

    Property DisplayCorrectRespondersOnly() As Boolean

    Property ParticipantInfo_FastestResponders() As TTParticipantInfo
    Property ParticipantCount_FastestResponders() As Integer
    Property ParticipantInfo_ParticipantScores() As TTParticipantInfo
    Property ParticipantCount_ParticipantScores() As Integer

    Property ScoreCalculation_ParticipantScores() As TTScoreCalculation
    Property TeamDisplayCount() As Integer
    Property IncludeTeamsWithNegativePoints() As Boolean
    Property ScoreCalculation_TeamScores() As TTScoreCalculation
    Property RacingWinnerBoard() As Boolean
    Property Threshhold() As Integer
    Property AnimatedImage() As String

    'Presenter Settings
    '------------------------------------------
    Function EXECPATH() As String

    Property CollapseShowbar() As Boolean
    Property DisplayShowbar() As Boolean
    Property IncludePPPresentation() As Boolean
    Property UseSecondaryMonitor() As Boolean

    Property AddInAlwaysLoaded() As Boolean
    Property BackupSessions() As Boolean

    ''' <summary>
    ''' Each shortcut is held as a string rather than a key value, so implementers decide how the
    ''' text maps to keys.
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

    'Layout Settings
    Property TaskPaneLocation() As String
    Property QuestionOptionsExpanded() As Boolean
    Property ScoringOptionsExpanded() As Boolean
    Property PollingOptionsExpanded() As Boolean
    Property GroupingOptionsExpanded() As Boolean

    ''' <summary>
    ''' Both methods take the form itself, so one pair of methods can be used for any form.
    ''' </summary>
    Sub SaveFormLocation(ByVal oForm As Form)
    Sub LoadFormLocation(ByVal oForm As Form)

    Sub DisplaySettings()
    Sub DisplayHardwareSettings()
End Interface
