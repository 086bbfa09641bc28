' Holds the presenter-side settings as plain properties and fills them from an XML settings
' string. It does this by matching each child element's name to a public property through
' reflection, and it also keeps the settings pane's position and dock state. Load parses the text
' and hands the root to ReflectionLoad, then initializes the shortcut keys and, on the first
' successful load only, refreshes the global question settings pane. The pane geometry lives in a
' private TPTaskPaneLocation whose semicolon string is exposed as the TaskPaneLocation property,
' so the same text is both loaded by reflection and sent over the named pipe. SaveTaskPaneSettings
' copies a live pane into that object and sends the string only when it changed or a send is
' forced. LoadTaskPaneLocation applies the stored values back to a pane.
Option Strict Off
Imports System.Xml
Imports System.ComponentModel
Imports Lorvonia.TTNamedPipe

Public Class TTTPSettings

    ''' <summary>
    ''' Copies the pane's bounds and dock into _TaskPaneLocation and tells the pipe server only when
    ''' something changed. The change test compares the serialized string taken before and after the
    ''' copy. Moving a pane from Top 200 to Top 250 changes the second field and triggers a send,
    ''' while a call with identical bounds sends nothing unless SendingSettingsPanes is True. The
    ''' stored location is updated whether or not a message goes out.
    ''' </summary>
    Public Sub SaveTaskPaneSettings(ByVal oTaskPane As frmSettingsPane, Optional ByVal SendingSettingsPanes As Boolean = False)
        ' Snapshot taken before any field is overwritten; it is the baseline for the change test
        ' below.
        Dim sStart As String = _TaskPaneLocation.SaveSetting
        _TaskPaneLocation.Top = oTaskPane.Top
        _TaskPaneLocation.Left = oTaskPane.Left
        _TaskPaneLocation.Height = oTaskPane.Height
        _TaskPaneLocation.Width = oTaskPane.Width
        _TaskPaneLocation.WindowState = oTaskPane.TaskPaneDock
        Dim sFinish As String = _TaskPaneLocation.SaveSetting
        ' SendingSettingsPanes forces the message even when the before and after strings are
        ' equal.
        If sStart <> sFinish OrElse SendingSettingsPanes Then
            ' With no pipe client the change is kept locally only; nothing here queues it for a
            ' later send.
            If g_oPipeClient IsNot Nothing Then
                Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.SendTaskPaneSetting)
                ' The message carries the new location string plus the four section-expanded
                ' flags, which are read from the global g_oSettings object rather than from this
                ' instance.
                oMsg.Value("TaskPaneLocation") = sFinish
                oMsg.Value("ScoringOptionsExpanded") = g_oSettings.ScoringOptionsExpanded
                oMsg.Value("QuestionOptionsExpanded") = g_oSettings.QuestionOptionsExpanded
                oMsg.Value("PollingOptionsExpanded") = g_oSettings.PollingOptionsExpanded
                oMsg.Value("GroupingOptionsExpanded") = g_oSettings.GroupingOptionsExpanded
                g_oPipeClient.SendMessage(oMsg)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies the stored geometry to a pane. Dock is assigned after Top, Height and Width, and the
    ''' saved Left is applied only when the stored dock is None, so a docked pane does not take the
    ''' saved Left.
    ''' </summary>
    Public Sub LoadTaskPaneLocation(ByVal oTaskPane As frmSettingsPane)
        oTaskPane.Top = _TaskPaneLocation.Top
        oTaskPane.Height = _TaskPaneLocation.Height
        oTaskPane.Width = _TaskPaneLocation.Width

        oTaskPane.TaskPaneDock = _TaskPaneLocation.WindowState
        If oTaskPane.TaskPaneDock = frmSettingsPane.eTaskPaneDock.None Then
            oTaskPane.Left = _TaskPaneLocation.Left
        End If
    End Sub

    ''' <summary>
    ''' Pane geometry whose defaults apply until a stored string is loaded: Top 200, Left 0, Height
    ''' 600, Width 223, docked right. It round-trips through a six-field string,
    ''' Name;Top;Left;Height;Width;WindowState.
    ''' </summary>
    Private Class TPTaskPaneLocation
        Public Name As String = ""
        Public Top As Integer = 200
        Public Left As Integer = 0
        Public Height As Integer = 600
        Public Width As Integer = 223
        Public WindowState As frmSettingsPane.eTaskPaneDock = frmSettingsPane.eTaskPaneDock.Right
        ''' <summary>
        ''' Fields are joined in the fixed order that LoadSetting reads back by position; under
        ''' Option Strict Off the integers and the enum are concatenated as their numeric text.
        ''' </summary>
        Public Function SaveSetting() As String
            Return Name & ";" & Top & ";" & Left & ";" & Height & ";" & Width & ";" & WindowState
        End Function
        ''' <summary>
        ''' Restores fields from a string made by SaveSetting. Only a split of exactly six pieces is
        ''' accepted, so a truncated string, or a Name that itself contains a semicolon and so
        ''' splits into seven or more pieces, leaves every field as it was.
        ''' </summary>
        Public Sub LoadSetting(ByVal sData As String)
            Dim data As String() = Split(sData, ";")
            If data.Count = 6 Then
                ' All values are converted before any field is assigned. If a value fails to
                ' convert, every field keeps its old value. The error is swallowed.
                Try
                    ' WindowState goes through CInt, so any integer text is accepted here,
                    ' including one that matches no defined dock member.
                    Dim nState As frmSettingsPane.eTaskPaneDock = CInt(data(5))
                    Dim nTop As Integer = data(1)
                    Dim nLeft As Integer = data(2)
                    Dim nHeight As Integer = data(3)
                    Dim nWidth As Integer = data(4)
                    WindowState = nState
                    Name = data(0)
                    Top = nTop
                    Left = nLeft
                    Height = nHeight
                    Width = nWidth
                Catch
                End Try
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Explicit numbers matter because ReflectionLoad sets enum properties from integer text;
    ''' renumbering a member changes what existing stored settings mean.
    ''' </summary>
    Public Enum TPChartColorType
        PowerPointScheme = 0
        Defined = 1
        Correct_Incorrect = 2
    End Enum
    ''' <summary>
    ''' Ten chart colour slots, indices 0 to 9, reached only through the default TPChartColors
    ''' property.
    ''' </summary>
    Private _TPChartColors(9) As Integer
    ''' <summary>
    ''' Created with its defaults, so TaskPaneLocation and LoadTaskPaneLocation give usable values
    ''' before any settings are loaded.
    ''' </summary>
    Private _TaskPaneLocation As New TPTaskPaneLocation
    Private _ChartColorType As TPChartColorType
    Private _DefinedLabelColor As Integer

    ''' <summary>
    ''' Set by the first Load whose steps all succeed; it limits the settings pane refresh to that
    ''' one call.
    ''' </summary>
    Private _HasLoaded As Boolean = False

#Region "Code - Properties"

    ''' <summary>
    ''' Enum property, so ReflectionLoad sets it from integer text, for example 2 for
    ''' Correct_Incorrect.
    ''' </summary>
    Public Property ChartColorType() As TPChartColorType
        Get
            Return _ChartColorType
        End Get
        Set(ByVal value As TPChartColorType)
            _ChartColorType = value
        End Set
    End Property
    ''' <summary>
    ''' Integer property, so a settings element for it goes through ReflectionLoad's Int32 branch
    ''' and CInt.
    ''' </summary>
    Public Property DefinedLabelColor() As Integer
        Get
            Return _DefinedLabelColor
        End Get
        Set(ByVal value As Integer)
            _DefinedLabelColor = value
        End Set
    End Property
    ''' <summary>
    ''' Exposed as a String so ReflectionLoad's String branch can set it from a settings element.
    ''' The setter hands the text to LoadSetting, so a malformed value is ignored rather than
    ''' rejected, and the getter always returns the current six-field form.
    ''' </summary>
    Public Property TaskPaneLocation() As String
        Get
            Return _TaskPaneLocation.SaveSetting
        End Get
        Set(ByVal value As String)
            _TaskPaneLocation.LoadSetting(value)
        End Set
    End Property
    ''' <summary>
    ''' Default indexed property, so callers can write settings(3). Indices outside 0 to 9 never
    ''' throw: the getter returns 1 and the setter does nothing. A settings element such as
    ''' TPChartColors.12 is therefore dropped quietly by ReflectionLoad.
    ''' </summary>
    Default Public Property TPChartColors(ByVal Index As Integer) As Integer
        Get
            If Index > -1 AndAlso Index < 10 Then
                Return _TPChartColors(Index)
            Else
                Return 1
            End If
        End Get
        Set(ByVal value As Integer)
            If Index > -1 AndAlso Index < 10 Then
                _TPChartColors(Index) = value
            End If
        End Set
    End Property
#End Region

#Region "Old Settings"
    ''' <summary>
    ''' Backing fields for settings read by name through ReflectionLoad. Each matching property only
    ''' stores and returns its value, with no range or membership checks, so whatever text was
    ''' loaded is what callers see.
    ''' </summary>
    Private _AddInAlwaysLoaded As Boolean
    Private _UseSecondaryMonitor As Boolean
    Private _AngleAxisLabels As Boolean
    Private _ShowAxisLabels As Boolean
    Private _TPChartType As TTChartType
    Private _TPChartLabelFormat As LabelFormat
    Private _TPChartValueFormat As DataValueFormat
    Private _TPResponseDivisor As TTResponseDivisor
    Private _TPShowResults As Boolean
    Private _ResultsDisplay As ResultsDisplayType
    Private _CountdownTimer As TPCountdownTimer.TPCountdownType
    Private _CountdownLocation As CountdownLocations
    Private _CountdownSound As String
    Private _AllowDuplicates As Boolean
    Private _AllOrNothingScoring As Boolean
    Private _AcceptFirstResponseOnly As Boolean
    Private _DefaultBulletStyle As Lorvonia.TTSessionLibrary.eBulletStyle
    Private _DefaultCountdownTime As Int32
    Private _DefaultCorrectPointValue As Double
    Private _DefaultIncorrectPointValue As Double
    Private _TPResponseGrid As Boolean
    Private _TPResponseGridType As Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid
    Private _MultipleResponses As Boolean
    Private _ResponseLimit As Integer
    Private _AutoAdvanceAfterObjects As Boolean
    Private _AutoOpenPolling As Boolean
    Private _CountdownSize As CountdownSizes
    ''' <summary>
    ''' _PromptType and _PromptMessage are the only fields in this block with explicit initial
    ''' values; the rest start at their type's default, which is False, 0, Nothing or the enum's
    ''' zero member.
    ''' </summary>
    Private _PromptType As PromptTypes = PromptTypes.None
    Private _PromptMessage As String = ""
    Private _DisplayCorrectRespondersOnly As Boolean
    Private _ParticipantInfo_FastestResponders As TTParticipantInfo
    Private _ParticipantCount_FastestResponders As Integer
    Private _ParticipantInfo_ParticipantScores As TTParticipantInfo
    Private _ParticipantCount_ParticipantScores As Integer
    Private _ScoreCalculation_ParticipantScores As TTScoreCalculation
    Private _TeamDisplayCount As Integer
    Private _IncludeTeamsWithNegativePoints As Boolean
    Private _ScoreCalculation_TeamScores As TTScoreCalculation
    Private _RacingWinnerBoard As Boolean
    Private _WinningPointThreshold As Boolean
    Private _Threshold As Int32
    Private _AnimatedImage As String

#Region "Code - Properties"

    ''' <summary>
    ''' Same rule as TPChartColorType: ReflectionLoad reads these enums from integer text, so the
    ''' explicit member values are the stored form and must stay stable.
    ''' </summary>
    Public Enum LabelFormat
        Text = 0
        Bullets = 1
    End Enum
    Public Enum DataValueFormat
        Per0Dec = 0
        Per1Dec = 1
        Per2Dec = 2
        AbsCount = 3
    End Enum
    Public Enum TTChartType
        Chart2D = 0
        Chart3D = 1
        Vertical = 2
        Horizontal = 3
        Pie3D = 4
        PieDistributed = 5
        Offset = 6
        Doughnut = 7
        ResponseOnly = 8
    End Enum
    Public Enum ResultsDisplayType
        After = 0
        During = 1
    End Enum
    Public Enum CountdownLocations
        TopLeft = 0
        BottomLeft = 1
        BottomRight = 2
    End Enum
    Public Enum CountdownSizes
        Small = 0
        Medium = 1
        Large = 2
    End Enum
    Public Enum PromptTypes
        None = 0
        Bevel = 1
        Explosion = 2
        Speech = 3
        Marquis = 4
    End Enum
    Public Enum TTResponseDivisor
        Responders = 0
        Responses = 1
        Participants = 2
    End Enum
    Public Enum TTParticipantInfo
        Name = 0
        DeviceId = 1
        UserId = 2
    End Enum
    Public Enum TTScoreCalculation
        Cumulative = 0
        Question = 1
    End Enum
    ''' <summary>
    ''' Boolean, Integer, Double, String and enum properties in this block are set by ReflectionLoad
    ''' from an element of the same name. An enum whose underlying type is neither Int32 nor Int64
    ''' is left unchanged.
    ''' </summary>
    Public Property AddInAlwaysLoaded() As Boolean
        Get
            Return _AddInAlwaysLoaded
        End Get
        Set(ByVal value As Boolean)
            _AddInAlwaysLoaded = value
        End Set
    End Property
    Public Property UseSecondaryMonitor() As Boolean
        Get
            Return _UseSecondaryMonitor
        End Get
        Set(ByVal Value As Boolean)
            _UseSecondaryMonitor = Value
        End Set
    End Property
    Public Property AngleAxisLabels() As Boolean
        Get
            Return _AngleAxisLabels
        End Get
        Set(ByVal Value As Boolean)
            _AngleAxisLabels = Value
        End Set
    End Property
    Public Property ShowAxisLabels() As Boolean
        Get
            Return _ShowAxisLabels
        End Get
        Set(ByVal Value As Boolean)
            _ShowAxisLabels = Value
        End Set
    End Property
    Public Property TPChartType() As TTChartType
        Get
            Return _TPChartType
        End Get
        Set(ByVal Value As TTChartType)
            _TPChartType = Value
        End Set
    End Property
    Public Property TPChartLabelFormat() As LabelFormat
        Get
            Return _TPChartLabelFormat
        End Get
        Set(ByVal Value As LabelFormat)
            _TPChartLabelFormat = Value
        End Set
    End Property
    Public Property TPChartValueFormat() As DataValueFormat
        Get
            Return _TPChartValueFormat
        End Get
        Set(ByVal Value As DataValueFormat)
            _TPChartValueFormat = Value
        End Set
    End Property
    Public Property TPResponseDivisor() As TTResponseDivisor
        Get
            Return _TPResponseDivisor
        End Get
        Set(ByVal Value As TTResponseDivisor)
            _TPResponseDivisor = Value
        End Set
    End Property
    Public Property TPShowResults() As Boolean
        Get
            Return _TPShowResults
        End Get
        Set(ByVal Value As Boolean)
            _TPShowResults = Value
        End Set
    End Property
    Public Property ResultsDisplay() As ResultsDisplayType
        Get
            Return _ResultsDisplay
        End Get
        Set(ByVal Value As ResultsDisplayType)
            _ResultsDisplay = Value
        End Set
    End Property
    ''' <summary>
    ''' TPCountdownType is declared elsewhere. It is loaded only if its underlying type is Int32 or
    ''' Int64.
    ''' </summary>
    Public Property CountdownTimer() As TPCountdownTimer.TPCountdownType
        Get
            Return _CountdownTimer
        End Get
        Set(ByVal Value As TPCountdownTimer.TPCountdownType)
            _CountdownTimer = Value
        End Set
    End Property
    Public Property CountdownLocation() As CountdownLocations
        Get
            Return _CountdownLocation
        End Get
        Set(ByVal Value As CountdownLocations)
            _CountdownLocation = Value
        End Set
    End Property
    Public Property CountdownSound() As String
        Get
            Return _CountdownSound
        End Get
        Set(ByVal Value As String)
            _CountdownSound = Value
        End Set
    End Property
    Public Property AllowDuplicates() As Boolean
        Get
            Return _AllowDuplicates
        End Get
        Set(ByVal Value As Boolean)
            _AllowDuplicates = Value
        End Set
    End Property
    Public Property AllOrNothingScoring() As Boolean
        Get
            Return _AllOrNothingScoring
        End Get
        Set(ByVal Value As Boolean)
            _AllOrNothingScoring = Value
        End Set
    End Property
    Public Property AcceptFirstResponseOnly() As Boolean
        Get
            Return _AcceptFirstResponseOnly
        End Get
        Set(ByVal Value As Boolean)
            _AcceptFirstResponseOnly = Value
        End Set
    End Property
    Public Property DefaultBulletStyle() As Lorvonia.TTSessionLibrary.eBulletStyle
        Get
            Return _DefaultBulletStyle
        End Get
        Set(ByVal Value As Lorvonia.TTSessionLibrary.eBulletStyle)
            _DefaultBulletStyle = Value
        End Set
    End Property
    ''' <summary>
    ''' Goes through CInt, so text such as 30 loads, while text that is not numeric makes only this
    ''' element fail and be skipped.
    ''' </summary>
    Public Property DefaultCountdownTime() As Int32
        Get
            Return _DefaultCountdownTime
        End Get
        Set(ByVal Value As Int32)
            _DefaultCountdownTime = Value
        End Set
    End Property
    ''' <summary>
    ''' Doubles go through CDbl, which parses with the current culture's number format.
    ''' </summary>
    Public Property DefaultCorrectPointValue() As Double
        Get
            Return _DefaultCorrectPointValue
        End Get
        Set(ByVal Value As Double)
            _DefaultCorrectPointValue = Value
        End Set
    End Property
    Public Property DefaultIncorrectPointValue() As Double
        Get
            Return _DefaultIncorrectPointValue
        End Get
        Set(ByVal Value As Double)
            _DefaultIncorrectPointValue = Value
        End Set
    End Property
    Public Property TPResponseGrid() As Boolean
        Get
            Return _TPResponseGrid
        End Get
        Set(ByVal Value As Boolean)
            _TPResponseGrid = Value
        End Set
    End Property
    Public Property TPResponseGridType() As Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid
        Get
            Return _TPResponseGridType
        End Get
        Set(ByVal Value As Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid)
            _TPResponseGridType = Value
        End Set
    End Property
    Public Property MultipleResponses() As Boolean
        Get
            Return _MultipleResponses
        End Get
        Set(ByVal Value As Boolean)
            _MultipleResponses = Value
        End Set
    End Property
    Public Property ResponseLimit() As Integer
        Get
            Return _ResponseLimit
        End Get
        Set(ByVal Value As Integer)
            _ResponseLimit = Value
        End Set
    End Property
    Public Property AutoAdvanceAfterObjects() As Boolean
        Get
            Return _AutoAdvanceAfterObjects
        End Get
        Set(ByVal Value As Boolean)
            _AutoAdvanceAfterObjects = Value
        End Set
    End Property
    Public Property AutoOpenPolling() As Boolean
        Get
            Return _AutoOpenPolling
        End Get
        Set(ByVal value As Boolean)
            _AutoOpenPolling = value
        End Set
    End Property
    Public Property CountdownSize() As CountdownSizes
        Get
            Return _CountdownSize
        End Get
        Set(ByVal Value As CountdownSizes)
            _CountdownSize = Value
        End Set
    End Property
    Public Property PromptType() As PromptTypes
        Get
            Return _PromptType
        End Get
        Set(ByVal Value As PromptTypes)
            _PromptType = Value
        End Set
    End Property
    Public Property PromptMessage() As String
        Get
            Return _PromptMessage
        End Get
        Set(ByVal Value As String)
            _PromptMessage = Value
        End Set
    End Property
    Public Property DisplayCorrectRespondersOnly() As Boolean
        Get
            Return _DisplayCorrectRespondersOnly
        End Get
        Set(ByVal value As Boolean)
            _DisplayCorrectRespondersOnly = value
        End Set
    End Property
    Public Property ParticipantInfo_FastestResponders() As TTParticipantInfo
        Get
            Return _ParticipantInfo_FastestResponders
        End Get
        Set(ByVal value As TTParticipantInfo)
            _ParticipantInfo_FastestResponders = value
        End Set
    End Property
    Public Property ParticipantCount_FastestResponders() As Integer
        Get
            Return _ParticipantCount_FastestResponders
        End Get
        Set(ByVal value As Integer)
            _ParticipantCount_FastestResponders = value
        End Set
    End Property
    Public Property ParticipantInfo_ParticipantScores() As TTParticipantInfo
        Get
            Return _ParticipantInfo_ParticipantScores
        End Get
        Set(ByVal value As TTParticipantInfo)
            _ParticipantInfo_ParticipantScores = value
        End Set
    End Property
    Public Property ParticipantCount_ParticipantScores() As Integer
        Get
            Return _ParticipantCount_ParticipantScores
        End Get
        Set(ByVal value As Integer)
            _ParticipantCount_ParticipantScores = value
        End Set
    End Property
    Public Property ScoreCalculation_ParticipantScores() As TTScoreCalculation
        Get
            Return _ScoreCalculation_ParticipantScores
        End Get
        Set(ByVal value As TTScoreCalculation)
            _ScoreCalculation_ParticipantScores = value
        End Set
    End Property
    Public Property TeamDisplayCount() As Integer
        Get
            Return _TeamDisplayCount
        End Get
        Set(ByVal value As Integer)
            _TeamDisplayCount = value
        End Set
    End Property
    Public Property IncludeTeamsWithNegativePoints() As Boolean
        Get
            Return _IncludeTeamsWithNegativePoints
        End Get
        Set(ByVal value As Boolean)
            _IncludeTeamsWithNegativePoints = value
        End Set
    End Property
    Public Property ScoreCalculation_TeamScores() As TTScoreCalculation
        Get
            Return _ScoreCalculation_TeamScores
        End Get
        Set(ByVal value As TTScoreCalculation)
            _ScoreCalculation_TeamScores = value
        End Set
    End Property
    Public Property RacingWinnerBoard() As Boolean
        Get
            Return _RacingWinnerBoard
        End Get
        Set(ByVal value As Boolean)
            _RacingWinnerBoard = value
        End Set
    End Property
    Public Property WinningPointThreshold() As Boolean
        Get
            Return _WinningPointThreshold
        End Get
        Set(ByVal value As Boolean)
            _WinningPointThreshold = value
        End Set
    End Property
    Public Property Threshold() As Int32
        Get
            Return _Threshold
        End Get
        Set(ByVal Value As Int32)
            _Threshold = Value
        End Set
    End Property
    Public Property AnimatedImage() As String
        Get
            Return _AnimatedImage
        End Get
        Set(ByVal value As String)
            _AnimatedImage = value
        End Set
    End Property
#End Region

#End Region
#Region "PowerPoint Presentation"
    Private _IncludePPPresentation As Boolean
    Public Property IncludePPPresentation() As Boolean
        Get
            Return _IncludePPPresentation
        End Get
        Set(ByVal Value As Boolean)
            _IncludePPPresentation = Value
        End Set
    End Property
#End Region
#Region "Shortcut Keys"
    '------------------------------------------------------------------------------------------------
    ' KEY MAPPING SETTINGS
    '------------------------------------------------------------------------------------------------
    Private _ShortcutKey_RepollSlide As String
    ''' <summary>
    ''' Key settings are plain strings. ReflectionLoad sets them before Load calls
    ''' TPShortcutKeys.Initialize, so that call runs after the newly loaded text is in place.
    ''' </summary>
    Private _ShortcutKey_ShowHideCountdownTimer As String
    Private _ShortcutKey_PlayPauseCountdownTimer As String
    Private _ShortcutKey_ShowHideResponseGrid As String
    Private _ShortcutKey_ShowHideConnectionInfo As String
    Private _ShortcutKey_ShowHideChart As String
    Private _ShortcutKey_ShowHidePresentationWindow As String
    Private _ShortcutKey_ShowHideShowbar As String
    Private _ShortcutKey_StartStopPolling As String
    Private _ShortcutKey_ToggleResponses As String
#Region "Code - Properties"
    Public Property ShortcutKey_RepollSlide() As String
        Get
            Return _ShortcutKey_RepollSlide
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_RepollSlide = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHideCountdownTimer() As String
        Get
            Return _ShortcutKey_ShowHideCountdownTimer
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHideCountdownTimer = Value
        End Set
    End Property
    Public Property ShortcutKey_PlayPauseCountdownTimer() As String
        Get
            Return _ShortcutKey_PlayPauseCountdownTimer
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_PlayPauseCountdownTimer = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHideResponseGrid() As String
        Get
            Return _ShortcutKey_ShowHideResponseGrid
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHideResponseGrid = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHideConnectionInfo() As String
        Get
            Return _ShortcutKey_ShowHideConnectionInfo
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHideConnectionInfo = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHideChart() As String
        Get
            Return _ShortcutKey_ShowHideChart
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHideChart = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHidePresentationWindow() As String
        Get
            Return _ShortcutKey_ShowHidePresentationWindow
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHidePresentationWindow = Value
        End Set
    End Property
    Public Property ShortcutKey_ShowHideShowbar() As String
        Get
            Return _ShortcutKey_ShowHideShowbar
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ShowHideShowbar = Value
        End Set
    End Property
    Public Property ShortcutKey_StartStopPolling() As String
        Get
            Return _ShortcutKey_StartStopPolling
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_StartStopPolling = Value
        End Set
    End Property
    Public Property ShortcutKey_ToggleResponses() As String
        Get
            Return _ShortcutKey_ToggleResponses
        End Get
        Set(ByVal Value As String)
            _ShortcutKey_ToggleResponses = Value
        End Set
    End Property
#End Region
#End Region
#Region "We Do Not Save These Settings"
    ''' <summary>
    ''' The section-expanded flags start collapsed. SaveTaskPaneSettings reads them from g_oSettings
    ''' and sends them along with the location string. Being public Boolean properties, they would
    ''' still be set by ReflectionLoad if an element named after one were present.
    ''' </summary>
    Private _QuestionOptionsExpanded As Boolean = False
    Public Property QuestionOptionsExpanded() As Boolean
        Get
            Return _QuestionOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            _QuestionOptionsExpanded = value
        End Set
    End Property
    Private _ScoringOptionsExpanded As Boolean = False
    Public Property ScoringOptionsExpanded() As Boolean
        Get
            Return _ScoringOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            _ScoringOptionsExpanded = value
        End Set
    End Property
    Private _PollingOptionsExpanded As Boolean = False
    Public Property PollingOptionsExpanded() As Boolean
        Get
            Return _PollingOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            _PollingOptionsExpanded = value
        End Set
    End Property
    Private _GroupingOptionsExpanded As Boolean = False
    Public Property GroupingOptionsExpanded() As Boolean
        Get
            Return _GroupingOptionsExpanded
        End Get
        Set(ByVal value As Boolean)
            _GroupingOptionsExpanded = value
        End Set
    End Property
#End Region
#Region "iPad Presenter"
    Private _EnableiPadPresenter As Boolean
    Public Property EnableiPadPresenter() As Boolean
        Get
            Return _EnableiPadPresenter
        End Get
        Set(ByVal value As Boolean)
            _EnableiPadPresenter = value
        End Set
    End Property
    Private _IpadPresenterPort As Integer
    ''' <summary>
    ''' A plain Integer with no range check, so a value outside the TCP port range 0 to 65535 is
    ''' stored as given.
    ''' </summary>
    Public Property IpadPresenterPort() As Integer
        Get
            Return _IpadPresenterPort
        End Get
        Set(ByVal value As Integer)
            _IpadPresenterPort = value
        End Set
    End Property
    Private _BonjourName As String
    Public Property BonjourName() As String
        Get
            Return _BonjourName
        End Get
        Set(ByVal value As String)
            _BonjourName = value
        End Set
    End Property
#End Region


#Region "Code - Methods"
    ''' <summary>
    ''' Parses the settings text and fills the properties from it, swallowing every failure. If
    ''' LoadXml throws, nothing changes. If TPShortcutKeys.Initialize throws, the properties are
    ''' already set, but the first-load refresh does not run and _HasLoaded stays False, so a later
    ''' Load tries the refresh again.
    ''' </summary>
    Public Sub Load(ByVal sSettings As String)
        Dim oXmlDoc As New XmlDocument
        Try
            oXmlDoc.LoadXml(sSettings)
            ' FirstChild is taken as the root, so the settings element must be the document's
            ' first node. A leading XML declaration or comment would become the root and supply no
            ' settings elements.
            ReflectionLoad(oXmlDoc.FirstChild)
            TPShortcutKeys.Initialize()
            ' Only the first successful Load refreshes the global settings pane; later loads
            ' update properties without touching the pane.
            If _HasLoaded = False Then
                _HasLoaded = True
                g_frmQuestionSettingsPane.UpdateSettingsPane()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Walks the root's child elements and sets the public property whose name matches each one,
    ''' converting InnerText by the property's type. An element named Name.N targets index N of an
    ''' indexed property, as TPChartColors.3 sets slot 3. Names that match no property, types
    ''' outside the handled set and text that fails to convert leave that property unchanged, and
    ''' the walk moves on to the next element.
    ''' </summary>
    Public Sub ReflectionLoad(ByVal oRoot As XmlNode)
        ' The font and the white colour are created only to obtain the TypeConverters for their
        ' types, which parse Font and Color text in the branches below.
        Dim DefaultFont As New Font("Tahoma", 16)
        Dim FontConverter As TypeConverter = TypeDescriptor.GetConverter(DefaultFont.GetType())
        Dim ColorConverter As TypeConverter = TypeDescriptor.GetConverter(System.Drawing.Color.White.GetType)
        Dim oType As Type = Me.GetType
        Dim nNodeArrayIndex As Integer
        Dim oProperties() As System.Reflection.PropertyInfo = oType.GetProperties()
        ' The outer Try ends the call quietly if oRoot is Nothing, since reading its ChildNodes
        ' then throws.
        Try
            Dim sPropertyName As String = ""
            nNodeArrayIndex = 0
            For Each oNode As XmlNode In oRoot.ChildNodes
                Try
                    ' Reset for each element so an index from an earlier dotted name never carries
                    ' over.
                    nNodeArrayIndex = -1
                    sPropertyName = oNode.Name
                    ' Only the text between the first and second dot is read as the index. For
                    ' TPChartColors.3 the name becomes TPChartColors and the index 3, while a
                    ' non-numeric part makes CInt throw, so the element is skipped.
                    If sPropertyName.Contains(".") Then
                        nNodeArrayIndex = CInt(Split(sPropertyName, ".")(1))
                        sPropertyName = Split(sPropertyName, ".")(0)
                    End If
                    ' GetProperty with no binding flags finds a public instance or static property
                    ' by exact, case-sensitive name.
                    Dim oProperty As Reflection.PropertyInfo = oType.GetProperty(sPropertyName)
                    If oProperty IsNot Nothing Then
                        ' Enums are checked before the index test and set from integer text.
                        ' Underlying types other than Int32 and Int64 fall to Case Else and are
                        ' left unchanged.
                        If oProperty.PropertyType.IsEnum Then
                            Dim ePropertyType As String = System.Enum.GetUnderlyingType(oProperty.PropertyType).Name
                            Select Case ePropertyType
                                Case Is = "Int32"
                                    oProperty.SetValue(Me, CInt(oNode.InnerText), Nothing)
                                Case Is = "Int64"
                                    oProperty.SetValue(Me, CLng(oNode.InnerText), Nothing)
                                Case Else
                                    ' Application.DoEvents processes pending window messages; the
                                    ' property keeps its value.
                                    Application.DoEvents()
                            End Select
                        Else
                            ' Indexed branch: the index is passed as the single index argument to
                            ' SetValue. A property whose setter ignores out-of-range indexes, such
                            ' as TPChartColors, drops those elements without error, while a dotted
                            ' name on a non-indexed property throws and is caught below.
                            If nNodeArrayIndex > -1 Then
                                ' array elements
                                Dim ePropertyType As String = oProperty.PropertyType.Name
                                ' Type matching uses the short type name, so Integer properties
                                ' match Int32 and Long properties match Int64.
                                Select Case ePropertyType
                                    Case Is = "String"
                                        oProperty.SetValue(Me, oNode.InnerText, New Object() {nNodeArrayIndex})
                                    Case Is = "Int32"
                                        oProperty.SetValue(Me, CInt(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Is = "Int64"
                                        oProperty.SetValue(Me, CLng(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Is = "Double"
                                        oProperty.SetValue(Me, CDbl(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Is = "Boolean"
                                        oProperty.SetValue(Me, CBool(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Is = "Font"
                                        'Go to creating a new font from the string...
                                        oProperty.SetValue(Me, FontConverter.ConvertFromString(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Is = "Color"
                                        oProperty.SetValue(Me, ColorConverter.ConvertFromString(oNode.InnerText), New Object() {nNodeArrayIndex})
                                    Case Else
                                        Application.DoEvents()
                                End Select
                            Else
                                ' normal elements
                                Dim ePropertyType As String = oProperty.PropertyType.Name
                                ' Same short-name matching for plain properties. CBool accepts
                                ' True or False text in any case, and also numeric text, where
                                ' zero gives False.
                                If ePropertyType = "String" Then
                                    oProperty.SetValue(Me, oNode.InnerText, Nothing)
                                ElseIf ePropertyType = "Int32" Then
                                    oProperty.SetValue(Me, CInt(oNode.InnerText), Nothing)
                                ElseIf ePropertyType = "Int64" Then
                                    oProperty.SetValue(Me, CLng(oNode.InnerText), Nothing)
                                ElseIf ePropertyType = "Double" Then
                                    oProperty.SetValue(Me, CDbl(oNode.InnerText), Nothing)
                                ElseIf ePropertyType = "Boolean" Then
                                    oProperty.SetValue(Me, CBool(oNode.InnerText), Nothing)
                                ElseIf ePropertyType = "Font" Then
                                    'Go to creating a new font from the string...
                                    oProperty.SetValue(Me, FontConverter.ConvertFromString(oNode.InnerText), Nothing)
                                ElseIf ePropertyType = "Color" Then
                                    ' The colour converter's ConvertFromString parses the text
                                    ' using the current culture.
                                    oProperty.SetValue(Me, ColorConverter.ConvertFromString(oNode.InnerText), Nothing)
                                Else
                                    Application.DoEvents()
                                End If
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' A failure on one element is caught here so the loop continues with the next;
                    ' elements applied earlier stay applied.
                    Application.DoEvents()
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
