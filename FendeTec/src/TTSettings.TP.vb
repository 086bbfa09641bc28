Imports System.ComponentModel
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTResponseSources.Settings

''' <summary>
''' iTTTPSettings and the contracts it inherits (ITTResponseSourceSettings, iTTGridSettings,
''' ITTChartSettings). Members marked Category("Hardware") are what DisplayHardwareSettings shows.
''' </summary>
Partial Public Class TTSettings
    Implements iTTTPSettings

    ''' <summary>
    ''' Raised by ApplyToAllSlides with the slide-setting name that SlideSetting finds and the new
    ''' value as text.
    ''' </summary>
    Public Event ApplyAll(ByVal Setting As String, ByVal Value As String) Implements iTTTPSettings.ApplyAll
    ''' <summary>
    ''' The Anywhere and self-paced parts of this class handle this event and re-raise it as their
    ''' interfaces' ShortcutKeyChanged events, so one raise reaches subscribers of all three
    ''' contracts.
    ''' </summary>
    Public Event ShortcutKeyChanged() Implements iTTTPSettings.ShortcutKeyChanged
    ''' <summary>
    ''' Re-raised by the Anywhere part as the iTTTPAWSettings event; the self-paced part has no
    ''' handler for it.
    ''' </summary>
    Public Event PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Implements iTTTPSettings.PW_PropertyChanged

    ''' <summary>
    ''' The per-slide settings, by the names that the add-in's slides apply them under (ApplySetting).
    ''' </summary>
    Private Shared ReadOnly saSlideSettings() As String = {"TPChartLabelFormat", "TPChartValueFormat", "TPShowResults", "AutoOpenPolling",
        "TPDefaultCountdownTime", "CountdownSound", "PromptMessage", "TPAcceptFirstResponseOnly", "TPDefaultCorrectPointValue",
        "TPDefaultIncorrectPointValue", "TPDefaultBulletStyle", "TPParticipantCount_FastestResponders", "TPParticipantInfo_FastestResponders",
        "TPDisplayCorrectRespondersOnly", "TPParticipantCount_ParticipantScores", "TPParticipantInfo_ParticipantScores",
        "TPScoreCalculation_ParticipantScores", "TPTeamDisplayCount", "TPIncludeTeamsWithNegativePoints", "TPScoreCalculation_TeamScores", "TPAnimatedImage"}

    ''' <summary>
    ''' The add-in's name of the property's per-slide setting; Nothing when it is not one.
    ''' </summary>
    Friend Shared Function SlideSetting(ByVal sProperty As String) As String
        ' FirstOrDefault returns the first entry equal to the property name or to that name with
        ' TP in front, and Nothing when none matches. For example, ChartLabelFormat and
        ' TPChartLabelFormat both give TPChartLabelFormat; AutoOpenPolling and CountdownSound are
        ' listed without a prefix and match as they are; TPChartType gives Nothing because it is
        ' not listed.
        Return saSlideSettings.FirstOrDefault(Function(s) s = sProperty OrElse s = "TP" & sProperty)
    End Function

    ''' <summary>
    ''' Raises ApplyAll: the add-in applies the value to that setting of every slide.
    ''' </summary>
    Friend Sub ApplyToAllSlides(ByVal sProperty As String, ByVal sValue As String)
        ' The property name is translated before raising, so a handler receives the list's
        ' spelling; a property that is not a slide setting is passed on as Nothing rather than
        ' rejected, and with no subscribers RaiseEvent does nothing.
        RaiseEvent ApplyAll(SlideSetting(sProperty), sValue)
    End Sub

#Region "ITTResponseSourceSettings"
    Public ReadOnly Property ProductName As String Implements ITTResponseSourceSettings.ProductName
        Get
            ' A fixed name returned on every read; there is no setter and no backing field.
            Return "DraleZa"
        End Get
    End Property

    ''' <summary>
    ''' The receivers' character map; English when it names none of 022's maps.
    ''' </summary>
    Public ReadOnly Property LanguageCode As String Implements ITTResponseSourceSettings.LanguageCode
        Get
            ' A constant, so this settings object never selects any other map.
            Return "ENGLISH-US"
        End Get
    End Property

    ''' <summary>
    ''' Created once with the instance; the field is ReadOnly, so callers always get this same
    ''' object and the reference cannot be replaced.
    ''' </summary>
    Private ReadOnly _ProxyInfo As New ProxyInfo
    Public ReadOnly Property ProxyInfo As ProxyInfo Implements ITTResponseSourceSettings.ProxyInfo
        Get
            Return _ProxyInfo
        End Get
    End Property

    ''' <summary>
    ''' Upper bound 9 gives ten channels, indexes 0 through 9, all 0 until set; any other index
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Private ReadOnly _ReceiverChannels(9) As Integer
    ''' <summary>
    ''' Declared Default, so an instance can be indexed directly: settings(3) = 41 stores 41 in the
    ''' fourth slot, and settings(3) reads it back.
    ''' </summary>
    Default Public Property ReceiverChannels(ByVal index As Integer) As Integer Implements ITTResponseSourceSettings.ReceiverChannels
        Get
            Return _ReceiverChannels(index)
        End Get
        Set(ByVal value As Integer)
            _ReceiverChannels(index) = value
        End Set
    End Property

    ''' <summary>
    ''' The Hardware category groups the receiver and remote-poll properties; AllowMessaging and
    ''' Agreement carry no category, so they are not among them.
    ''' </summary>
    <Category("Hardware")> Public Property ForceChannelChange As Boolean = False Implements ITTResponseSourceSettings.ForceChannelChange
    ''' <summary>
    ''' One stored value answers all three interfaces, so a change made through any of them is seen
    ''' through the other two.
    ''' </summary>
    Public Property AllowMessaging As Boolean = True Implements ITTResponseSourceSettings.AllowMessaging, iTTTPSettings.AllowMessaging, SyraTix.iTTTPAWSettings.AllowMessaging
    <Category("Hardware")> Public Property EnableRemotePoll As Boolean = False Implements ITTResponseSourceSettings.EnableRemotePoll
    <Category("Hardware")> Public Property EnableRemotePollMonitor As Boolean = False Implements ITTResponseSourceSettings.EnableRemotePollMonitor
    ''' <summary>
    ''' Both ports start at 2010 but are separate values; changing one leaves the other as it was.
    ''' </summary>
    <Category("Hardware")> Public Property RemotePollPort As Integer = 2010 Implements ITTResponseSourceSettings.RemotePollPort
    <Category("Hardware")> Public Property RemotePollMonitorPort As Integer = 2010 Implements ITTResponseSourceSettings.RemotePollMonitorPort
    <Category("Hardware")> Public Property RWWUsername As String = "" Implements ITTResponseSourceSettings.RWWUsername
    ''' <summary>
    ''' PasswordPropertyText(True) makes a PropertyGrid mask the text when it shows this property.
    ''' </summary>
    <Category("Hardware"), PasswordPropertyText(True)> Public Property RWWPassword As String = "" Implements ITTResponseSourceSettings.RWWPassword
    <Category("Hardware")> Public Property RWWURL As String = "" Implements ITTResponseSourceSettings.RWWURL
    <Category("Hardware")> Public Property RWWSessionID As String = "" Implements ITTResponseSourceSettings.RWWSessionID
    Public Property Agreement As String = "" Implements ITTResponseSourceSettings.Agreement
    ''' <summary>
    ''' Starts at NoSelection rather than at one of the concrete account types.
    ''' </summary>
    <Category("Hardware")> Public Property GuestAccounts As ITTResponseSourceSettings.GuestAccountType = ITTResponseSourceSettings.GuestAccountType.NoSelection Implements ITTResponseSourceSettings.GuestAccounts
#End Region

#Region "iTTGridSettings"
    ''' <summary>
    ''' AWResponseGrid goes with the ZENRODOR-prefixed details below it; the TP-prefixed group holds
    ''' the same kinds of values with the same defaults but separate storage.
    ''' </summary>
    Public Property AWResponseGrid As Boolean = False Implements VelmeNix.iTTGridSettings.AWResponseGrid
    Public Property ZENRODORResponseGridType As TTQuestion.eResponseGrid = TTQuestion.eResponseGrid.ResponseGrid Implements VelmeNix.iTTGridSettings.ZENRODORResponseGridType
    ''' <summary>
    ''' Rotation time and font size are plain integers with no range checks; the setters store
    ''' whatever they are given.
    ''' </summary>
    Public Property ZENRODORRotationTime As Integer = 5 Implements VelmeNix.iTTGridSettings.ZENRODORRotationTime
    Public Property ZENRODORFontSize As Integer = 12 Implements VelmeNix.iTTGridSettings.ZENRODORFontSize
    Public Property ZENRODORCellColor1 As Color = Color.White Implements VelmeNix.iTTGridSettings.ZENRODORCellColor1
    Public Property ZENRODORCellColor2 As Color = Color.LightGreen Implements VelmeNix.iTTGridSettings.ZENRODORCellColor2
    Public Property ZENRODORCellColor3 As Color = Color.LightBlue Implements VelmeNix.iTTGridSettings.ZENRODORCellColor3
    Public Property ZENRODORCellColor4 As Color = Color.Khaki Implements VelmeNix.iTTGridSettings.ZENRODORCellColor4
    Public Property ZENRODORCellText As VelmeNix.iTTGridSettings.eCellText = VelmeNix.iTTGridSettings.eCellText.Name Implements VelmeNix.iTTGridSettings.ZENRODORCellText

    ''' <summary>
    ''' Counterpart of AWResponseGrid; none of the grid members are in the slide-setting list, so
    ''' SlideSetting returns Nothing for each of them.
    ''' </summary>
    Public Property TPResponseGrid As Boolean = False Implements VelmeNix.iTTGridSettings.TPResponseGrid
    Public Property TPResponseGridType As TTQuestion.eResponseGrid = TTQuestion.eResponseGrid.ResponseGrid Implements VelmeNix.iTTGridSettings.TPResponseGridType
    Public Property TPRotationTime As Integer = 5 Implements VelmeNix.iTTGridSettings.TPRotationTime
    Public Property TPFontSize As Integer = 12 Implements VelmeNix.iTTGridSettings.TPFontSize
    Public Property TPCellColor1 As Color = Color.White Implements VelmeNix.iTTGridSettings.TPCellColor1
    Public Property TPCellColor2 As Color = Color.LightGreen Implements VelmeNix.iTTGridSettings.TPCellColor2
    Public Property TPCellColor3 As Color = Color.LightBlue Implements VelmeNix.iTTGridSettings.TPCellColor3
    Public Property TPCellColor4 As Color = Color.Khaki Implements VelmeNix.iTTGridSettings.TPCellColor4
    Public Property TPCellText As VelmeNix.iTTGridSettings.eCellText = VelmeNix.iTTGridSettings.eCellText.Name Implements VelmeNix.iTTGridSettings.TPCellText
#End Region

#Region "ITTChartSettings"
    ''' <summary>
    ''' Shared palette of ten colours that seeds each instance's AW and TP colour arrays; ReadOnly
    ''' stops the reference from being replaced, and neither indexer writes to it.
    ''' </summary>
    Private Shared ReadOnly oChartColors() As Color = {Color.RoyalBlue, Color.Firebrick, Color.ForestGreen, Color.Goldenrod, Color.MediumPurple, Color.DarkOrange, Color.Teal, Color.HotPink, Color.SaddleBrown, Color.SlateGray}

    Public Property DisplayFont As Font = New Font("Tahoma", 16) Implements TTChart.ITTChartSettings.DisplayFont
    Public Property TableFont As Font = New Font("Tahoma", 12) Implements TTChart.ITTChartSettings.TableFont
    Public Property ResultsDisplay As TTChart.ITTChartSettings.ResultsDisplayType = TTChart.ITTChartSettings.ResultsDisplayType.After Implements TTChart.ITTChartSettings.ResultsDisplay
    Public Property ShowAxisLabels As Boolean = True Implements TTChart.ITTChartSettings.ShowAxisLabels
    Public Property AngleAxisLabels As Boolean = False Implements TTChart.ITTChartSettings.AngleAxisLabels

    ''' <summary>
    ''' None of the AW chart members are in the slide-setting list; of the TP group below, only
    ''' TPChartLabelFormat, TPChartValueFormat and TPShowResults are.
    ''' </summary>
    Public Property AWChartType As TTChart.ITTChartSettings.TTChartType = TTChart.ITTChartSettings.TTChartType.Vertical Implements TTChart.ITTChartSettings.AWChartType
    Public Property AWChartLabelFormat As TTChart.ITTChartSettings.LabelFormat = TTChart.ITTChartSettings.LabelFormat.Bullets Implements TTChart.ITTChartSettings.AWChartLabelFormat
    Public Property AWChartValueFormat As TTChart.ITTChartSettings.DataValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec Implements TTChart.ITTChartSettings.AWChartValueFormat
    Public Property AWResponseDivisor As TTChart.ITTChartSettings.TTResponseDivisor = TTChart.ITTChartSettings.TTResponseDivisor.Responses Implements TTChart.ITTChartSettings.AWResponseDivisor
    Public Property AWShowResults As Boolean = True Implements TTChart.ITTChartSettings.AWShowResults

    ''' <summary>
    ''' Clone copies the ten Color values into a new array for this instance, so writing
    ''' AWChartColors changes neither the shared palette nor any other instance.
    ''' </summary>
    Private ReadOnly _AWChartColors() As Color = CType(oChartColors.Clone(), Color())
    ''' <summary>
    ''' Index must be 0 through 9; any other index throws IndexOutOfRangeException from the array.
    ''' </summary>
    Public Property AWChartColors(ByVal Index As Integer) As Color Implements TTChart.ITTChartSettings.AWChartColors
        Get
            Return _AWChartColors(Index)
        End Get
        Set(ByVal value As Color)
            _AWChartColors(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' TPChartType and TPResponseDivisor are not slide settings, so ApplyToAllSlides passes Nothing
    ''' for them, while the three listed members below map to themselves.
    ''' </summary>
    Public Property TPChartType As TTChart.ITTChartSettings.TTChartType = TTChart.ITTChartSettings.TTChartType.Vertical Implements TTChart.ITTChartSettings.TPChartType
    Public Property TPChartLabelFormat As TTChart.ITTChartSettings.LabelFormat = TTChart.ITTChartSettings.LabelFormat.Bullets Implements TTChart.ITTChartSettings.TPChartLabelFormat
    Public Property TPChartValueFormat As TTChart.ITTChartSettings.DataValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec Implements TTChart.ITTChartSettings.TPChartValueFormat
    Public Property TPResponseDivisor As TTChart.ITTChartSettings.TTResponseDivisor = TTChart.ITTChartSettings.TTResponseDivisor.Responses Implements TTChart.ITTChartSettings.TPResponseDivisor
    Public Property TPShowResults As Boolean = True Implements TTChart.ITTChartSettings.TPShowResults

    ''' <summary>
    ''' Office colour values (red in the low byte).
    ''' </summary>
    Private ReadOnly _TPChartColors() As Integer = oChartColors.Select(Function(c) ColorTranslator.ToOle(c)).ToArray()
    ''' <summary>
    ''' Stored as Office-style integers converted from the same palette when the instance is built:
    ''' for RoyalBlue (red 65, green 105, blue 225) ToOle gives 65 + 105×256 + 225×65536 = 14772545.
    ''' Writes here never update AWChartColors.
    ''' </summary>
    Public Property TPChartColors(ByVal Index As Integer) As Integer Implements TTChart.ITTChartSettings.TPChartColors
        Get
            Return _TPChartColors(Index)
        End Get
        Set(ByVal value As Integer)
            _TPChartColors(Index) = value
        End Set
    End Property
#End Region

#Region "iTTTPSettings"
    ''' <summary>
    ''' A member here that lists several interfaces in Implements keeps one value for all of them,
    ''' so a change made through iTTTPSettings is visible through iTTTPAWSettings and, where it is
    ''' listed, ITTTKSettings.
    ''' </summary>
    Public Property AutoSaveSessions As Boolean = False Implements iTTTPSettings.AutoSaveSessions, SyraTix.iTTTPAWSettings.AutoSaveSessions, TorleVia.ITTTKSettings.AutoSaveSessions
    Public Property EnforceParticipantList As Boolean = False Implements iTTTPSettings.EnforceParticipantList, SyraTix.iTTTPAWSettings.EnforceParticipantList
    Public Property InvalidResponseNotification As Boolean = False Implements iTTTPSettings.InvalidResponseNotification, SyraTix.iTTTPAWSettings.InvalidResponseNotification

    ''' <summary>
    ''' DefaultCountdownTime and the two point values map through SlideSetting to their TP-prefixed
    ''' slide names, so ApplyToAllSlides can push them to every slide.
    ''' </summary>
    Public Property DefaultCountdownTime As Integer = 30 Implements iTTTPSettings.DefaultCountdownTime, SyraTix.iTTTPAWSettings.DefaultCountdownTime
    Public Property DefaultCorrectPointValue As Double = 100 Implements iTTTPSettings.DefaultCorrectPointValue, SyraTix.iTTTPAWSettings.DefaultCorrectPointValue
    Public Property DefaultIncorrectPointValue As Double = 0 Implements iTTTPSettings.DefaultIncorrectPointValue, SyraTix.iTTTPAWSettings.DefaultIncorrectPointValue

    ''' <summary>
    ''' The paired device starts as an empty string and the three programmable buttons start at
    ''' None; all four are shared with iTTTPAWSettings.
    ''' </summary>
    Public Property PresentationCardPairedDeviceId As String = "" Implements iTTTPSettings.PresentationCardPairedDeviceId, SyraTix.iTTTPAWSettings.PresentationCardPairedDeviceId
    Public Property PresentationCardProg1 As TPPresentationCardProgOptions = TPPresentationCardProgOptions.None Implements iTTTPSettings.PresentationCardProg1, SyraTix.iTTTPAWSettings.PresentationCardProg1
    Public Property PresentationCardProg2 As TPPresentationCardProgOptions = TPPresentationCardProgOptions.None Implements iTTTPSettings.PresentationCardProg2, SyraTix.iTTTPAWSettings.PresentationCardProg2
    Public Property PresentationCardProg3 As TPPresentationCardProgOptions = TPPresentationCardProgOptions.None Implements iTTTPSettings.PresentationCardProg3, SyraTix.iTTTPAWSettings.PresentationCardProg3

    ''' <summary>
    ''' The three iPad presenter settings raise PW_PropertyChanged when they change.
    ''' </summary>
    Private _EnableiPadPresenter As Boolean = False
    ''' <summary>
    ''' The setter returns early when the value is unchanged, so assigning the current value calls
    ''' nothing; on a real change it stores the value first and then calls RaisePropertyChanged with
    ''' the property name and the value as text, "True" or "False" from CStr.
    ''' </summary>
    Public Property EnableiPadPresenter As Boolean Implements iTTTPSettings.EnableiPadPresenter, SyraTix.iTTTPAWSettings.EnableiPadPresenter, TorleVia.ITTTKSettings.EnableiPadPresenter
        Get
            Return _EnableiPadPresenter
        End Get
        Set(ByVal value As Boolean)
            If _EnableiPadPresenter = value Then Exit Property
            _EnableiPadPresenter = value
            RaisePropertyChanged("EnableiPadPresenter", CStr(value))
        End Set
    End Property
    ''' <summary>
    ''' 6090 is the starting port; a change is passed on with the number as text, for example 6091
    ''' becomes "6091".
    ''' </summary>
    Private _IpadPresenterPort As Integer = 6090
    Public Property IpadPresenterPort As Integer Implements iTTTPSettings.IpadPresenterPort, SyraTix.iTTTPAWSettings.IpadPresenterPort, TorleVia.ITTTKSettings.IpadPresenterPort
        Get
            Return _IpadPresenterPort
        End Get
        Set(ByVal value As Integer)
            If _IpadPresenterPort = value Then Exit Property
            _IpadPresenterPort = value
            RaisePropertyChanged("IpadPresenterPort", CStr(value))
        End Set
    End Property
    ''' <summary>
    ''' Starts as the user name of the account running the process, read when the instance is
    ''' constructed.
    ''' </summary>
    Private _BonjourName As String = Environment.UserName
    Public Property BonjourName As String Implements iTTTPSettings.BonjourName, SyraTix.iTTTPAWSettings.BonjourName, TorleVia.ITTTKSettings.BonjourName
        Get
            Return _BonjourName
        End Get
        Set(ByVal value As String)
            ' The Visual Basic string = operator treats Nothing and an empty string as equal, so
            ' switching between those two is not passed on as a change.
            If _BonjourName = value Then Exit Property
            _BonjourName = value
            RaisePropertyChanged("BonjourName", value)
        End Set
    End Property
    ''' <summary>
    ''' A plain property: unlike the three above it, a change calls nothing.
    ''' </summary>
    Public Property BonjourInstalled As Boolean = False Implements iTTTPSettings.BonjourInstalled, SyraTix.iTTTPAWSettings.BonjourInstalled

    Public Property ChartColorType As iTTTPSettings.TPChartColorType = iTTTPSettings.TPChartColorType.PowerPointScheme Implements iTTTPSettings.ChartColorType
    Public Property DefinedLabelColor As Integer = 0 Implements iTTTPSettings.DefinedLabelColor

    ''' <summary>
    ''' AcceptFirstResponseOnly, DefaultBulletStyle and AutoOpenPolling are slide settings;
    ''' AutoAdvanceAfterObjects is not, so ApplyToAllSlides would send Nothing for it.
    ''' </summary>
    Public Property AcceptFirstResponseOnly As Boolean = False Implements iTTTPSettings.AcceptFirstResponseOnly, SyraTix.iTTTPAWSettings.AcceptFirstResponseOnly
    Public Property DefaultBulletStyle As eBulletStyle = eBulletStyle.Normal Implements iTTTPSettings.DefaultBulletStyle, SyraTix.iTTTPAWSettings.DefaultBulletStyle
    Public Property AutoAdvanceAfterObjects As Boolean = False Implements iTTTPSettings.AutoAdvanceAfterObjects
    Public Property AutoOpenPolling As Boolean = False Implements iTTTPSettings.AutoOpenPolling

    ''' <summary>
    ''' The TP countdown is an enum starting at None, while the anywhere contract gets a Boolean
    ''' through AWCountdownTimer; that is why this member implements iTTTPSettings alone.
    ''' </summary>
    Public Property CountdownTimer As iTTTPSettings.TPCountdownType = iTTTPSettings.TPCountdownType.None Implements iTTTPSettings.CountdownTimer
    Public Property CountdownSize As iTTTPSettings.CountdownSizes = iTTTPSettings.CountdownSizes.Medium Implements iTTTPSettings.CountdownSize
    Public Property CountdownLocation As iTTTPSettings.CountdownLocations = iTTTPSettings.CountdownLocations.BottomRight Implements iTTTPSettings.CountdownLocation
    ''' <summary>
    ''' CountdownSound is a slide setting under its own name, but CountdownImage is not in the list.
    ''' </summary>
    Public Property CountdownImage As String = "" Implements iTTTPSettings.CountdownImage
    Public Property CountdownSound As String = "" Implements iTTTPSettings.CountdownSound

    ''' <summary>
    ''' These three implement only iTTTPSettings; the Anywhere part keeps its own
    ''' QuickPollMultipleResponses, DefaultResponseLimit and DefaultAllowDuplicates values.
    ''' </summary>
    Public Property MultipleResponses As Boolean = False Implements iTTTPSettings.MultipleResponses
    Public Property ResponseLimit As Integer = 1 Implements iTTTPSettings.ResponseLimit
    Public Property AllowDuplicates As Boolean = False Implements iTTTPSettings.AllowDuplicates

    Public Property AllOrNothingScoring As Boolean = False Implements iTTTPSettings.AllOrNothingScoring, SyraTix.iTTTPAWSettings.AllOrNothingScoring
    ''' <summary>
    ''' PromptMessage maps to a slide setting of the same name, while PromptType does not.
    ''' </summary>
    Public Property PromptType As iTTTPSettings.PromptTypes = iTTTPSettings.PromptTypes.None Implements iTTTPSettings.PromptType
    Public Property PromptMessage As String = "" Implements iTTTPSettings.PromptMessage

    Public Property DisplayCorrectRespondersOnly As Boolean = False Implements iTTTPSettings.DisplayCorrectRespondersOnly, SyraTix.iTTTPAWSettings.DisplayCorrectRespondersOnly

    ''' <summary>
    ''' The two counts are shared with iTTTPAWSettings, but the two info members use iTTTPSettings'
    ''' enum and have AW-prefixed counterparts in the Anywhere part; all four map to TP-prefixed
    ''' slide settings.
    ''' </summary>
    Public Property ParticipantInfo_FastestResponders As iTTTPSettings.TTParticipantInfo = iTTTPSettings.TTParticipantInfo.Name Implements iTTTPSettings.ParticipantInfo_FastestResponders
    Public Property ParticipantCount_FastestResponders As Integer = 5 Implements iTTTPSettings.ParticipantCount_FastestResponders, SyraTix.iTTTPAWSettings.ParticipantCount_FastestResponders
    Public Property ParticipantInfo_ParticipantScores As iTTTPSettings.TTParticipantInfo = iTTTPSettings.TTParticipantInfo.Name Implements iTTTPSettings.ParticipantInfo_ParticipantScores
    Public Property ParticipantCount_ParticipantScores As Integer = 5 Implements iTTTPSettings.ParticipantCount_ParticipantScores, SyraTix.iTTTPAWSettings.ParticipantCount_ParticipantScores

    ''' <summary>
    ''' Both score calculations, the team display count, IncludeTeamsWithNegativePoints and
    ''' AnimatedImage map to TP-prefixed slide settings; RacingWinnerBoard and Threshhold do not.
    ''' </summary>
    Public Property ScoreCalculation_ParticipantScores As iTTTPSettings.TTScoreCalculation = iTTTPSettings.TTScoreCalculation.Cumulative Implements iTTTPSettings.ScoreCalculation_ParticipantScores
    Public Property TeamDisplayCount As Integer = 5 Implements iTTTPSettings.TeamDisplayCount, SyraTix.iTTTPAWSettings.TeamDisplayCount
    Public Property IncludeTeamsWithNegativePoints As Boolean = False Implements iTTTPSettings.IncludeTeamsWithNegativePoints
    Public Property ScoreCalculation_TeamScores As iTTTPSettings.TTScoreCalculation = iTTTPSettings.TTScoreCalculation.Cumulative Implements iTTTPSettings.ScoreCalculation_TeamScores
    Public Property RacingWinnerBoard As Boolean = False Implements iTTTPSettings.RacingWinnerBoard
    Public Property Threshhold As Integer = 0 Implements iTTTPSettings.Threshhold
    Public Property AnimatedImage As String = "" Implements iTTTPSettings.AnimatedImage

    ''' <summary>
    ''' The Showbar, presentation and monitor choices belong to iTTTPSettings only.
    ''' </summary>
    Public Property CollapseShowbar As Boolean = False Implements iTTTPSettings.CollapseShowbar
    Public Property DisplayShowbar As Boolean = True Implements iTTTPSettings.DisplayShowbar
    Public Property IncludePPPresentation As Boolean = False Implements iTTTPSettings.IncludePPPresentation
    Public Property UseSecondaryMonitor As Boolean = False Implements iTTTPSettings.UseSecondaryMonitor

    Public Property AddInAlwaysLoaded As Boolean = False Implements iTTTPSettings.AddInAlwaysLoaded
    ''' <summary>
    ''' BackupSessions starts on and is shared with iTTTPAWSettings; AddInAlwaysLoaded belongs to
    ''' iTTTPSettings only.
    ''' </summary>
    Public Property BackupSessions As Boolean = True Implements iTTTPSettings.BackupSessions, SyraTix.iTTTPAWSettings.BackupSessions

    ''' <summary>
    ''' Shortcut keys as TPKeyShortCuts reads them ("CTRL+F5"); empty is no key. A change raises
    ''' ShortcutKeyChanged.
    ''' </summary>
    Private Sub SetShortcutKey(ByRef sKey As String, ByVal sValue As String)
        ' ByRef lets every shortcut setter pass its own backing field, so comparing, storing and
        ' notifying happen in one place. Assigning "CTRL+F5" twice stores it once and calls
        ' RaiseShortcutKeyChanged once; the second call returns here.
        If sKey = sValue Then Exit Sub
        sKey = sValue
        ' Called after the store, so anything it triggers that reads the property sees the new
        ' key.
        RaiseShortcutKeyChanged()
    End Sub
    Private _ShortcutKey_RepollSlide As String = ""
    Public Property ShortcutKey_RepollSlide As String Implements iTTTPSettings.ShortcutKey_RepollSlide, SyraTix.iTTTPAWSettings.ShortcutKey_RepollSlide
        Get
            Return _ShortcutKey_RepollSlide
        End Get
        Set(ByVal value As String)
            ' Goes through SetShortcutKey instead of assigning the field, so assigning an
            ' unchanged key calls nothing.
            SetShortcutKey(_ShortcutKey_RepollSlide, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHideCountdownTimer As String = ""
    Public Property ShortcutKey_ShowHideCountdownTimer As String Implements iTTTPSettings.ShortcutKey_ShowHideCountdownTimer, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideCountdownTimer
        Get
            Return _ShortcutKey_ShowHideCountdownTimer
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHideCountdownTimer, value)
        End Set
    End Property
    Private _ShortcutKey_PlayPauseCountdownTimer As String = ""
    ''' <summary>
    ''' The only shortcut property that also implements ITTTKSettings.
    ''' </summary>
    Public Property ShortcutKey_PlayPauseCountdownTimer As String Implements iTTTPSettings.ShortcutKey_PlayPauseCountdownTimer, SyraTix.iTTTPAWSettings.ShortcutKey_PlayPauseCountdownTimer, TorleVia.ITTTKSettings.ShortcutKey_PlayPauseCountdownTimer
        Get
            Return _ShortcutKey_PlayPauseCountdownTimer
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_PlayPauseCountdownTimer, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHideResponseGrid As String = ""
    Public Property ShortcutKey_ShowHideResponseGrid As String Implements iTTTPSettings.ShortcutKey_ShowHideResponseGrid, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideResponseGrid
        Get
            Return _ShortcutKey_ShowHideResponseGrid
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHideResponseGrid, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHideConnectionInfo As String = ""
    Public Property ShortcutKey_ShowHideConnectionInfo As String Implements iTTTPSettings.ShortcutKey_ShowHideConnectionInfo, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideConnectionInfo
        Get
            Return _ShortcutKey_ShowHideConnectionInfo
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHideConnectionInfo, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHideChart As String = ""
    Public Property ShortcutKey_ShowHideChart As String Implements iTTTPSettings.ShortcutKey_ShowHideChart, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideChart
        Get
            Return _ShortcutKey_ShowHideChart
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHideChart, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHidePresentationWindow As String = ""
    Public Property ShortcutKey_ShowHidePresentationWindow As String Implements iTTTPSettings.ShortcutKey_ShowHidePresentationWindow, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHidePresentationWindow
        Get
            Return _ShortcutKey_ShowHidePresentationWindow
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHidePresentationWindow, value)
        End Set
    End Property
    Private _ShortcutKey_ShowHideShowbar As String = ""
    Public Property ShortcutKey_ShowHideShowbar As String Implements iTTTPSettings.ShortcutKey_ShowHideShowbar, SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideShowbar
        Get
            Return _ShortcutKey_ShowHideShowbar
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ShowHideShowbar, value)
        End Set
    End Property
    Private _ShortcutKey_StartStopPolling As String = ""
    Public Property ShortcutKey_StartStopPolling As String Implements iTTTPSettings.ShortcutKey_StartStopPolling, SyraTix.iTTTPAWSettings.ShortcutKey_StartStopPolling
        Get
            Return _ShortcutKey_StartStopPolling
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_StartStopPolling, value)
        End Set
    End Property
    Private _ShortcutKey_ToggleResponses As String = ""
    Public Property ShortcutKey_ToggleResponses As String Implements iTTTPSettings.ShortcutKey_ToggleResponses, SyraTix.iTTTPAWSettings.ShortcutKey_ToggleResponses
        Get
            Return _ShortcutKey_ToggleResponses
        End Get
        Set(ByVal value As String)
            SetShortcutKey(_ShortcutKey_ToggleResponses, value)
        End Set
    End Property

    ''' <summary>
    ''' The add-in's settings pane layout (009's "Name;Top;Left;Height;Width;Dock"); empty keeps its defaults.
    ''' </summary>
    Public Property TaskPaneLocation As String = "" Implements iTTTPSettings.TaskPaneLocation
    ''' <summary>
    ''' The four expanded flags all start collapsed, and as plain properties they call nothing on
    ''' change.
    ''' </summary>
    Public Property QuestionOptionsExpanded As Boolean = False Implements iTTTPSettings.QuestionOptionsExpanded
    Public Property ScoringOptionsExpanded As Boolean = False Implements iTTTPSettings.ScoringOptionsExpanded
    Public Property PollingOptionsExpanded As Boolean = False Implements iTTTPSettings.PollingOptionsExpanded
    Public Property GroupingOptionsExpanded As Boolean = False Implements iTTTPSettings.GroupingOptionsExpanded
#End Region

End Class
