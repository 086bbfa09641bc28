' Declares what each slide wrapper exposes: its identity and type, classification flags, and a
' link to the underlying PowerPoint slide. It also covers loading, saving, validating and
' resetting, methods that add on-slide objects by kind, and handlers for slide-show and window
' activity. Polling open and close events and the handling of responses and feedback keyed by
' device ID complete the contract.
Option Strict On
Option Explicit On
Imports Lorvonia.TTSessionLibrary
Imports System.Collections.Generic

Public Interface ITPSlide
    ''' <summary>
    ''' Values are grouped by range: question kinds in the 100s to 400s, information in the 1000s,
    ''' leaderboards in the 1100s, racing in the 1200s and polling in the 2000s, with
    ''' PowerPointSlide at 0.
    ''' </summary>
    Enum TPSlideType As Long
        PowerPointSlide = 0

        'Question Slide
        MultiChoiceSlide = 101
        ShortAnswerSlide = 102
        NumericSlide = 103
        EssaySlide = 104
        M2MSlide = 105
        TrueFalse = 106

        WagerSlide = 301
        RankingDataSlide = 302

        GroupAssignmentSlide = 401
        TeamAssignementSlide = 402
        PriorityRankingSlide = 403

        'Information Slide
        DemographicComparisonSlide = 1002
        ComparativeLinkSlide = 1003
        RankingChartSlide = 1004

        'Leaderboard Slide
        TeamLeaderboardSlide = 1101
        ParticipantLeaderboardSlide = 1102
        TeamMVPSlide = 1103
        FastestResponderSlide = 1104

        'Racing Slide
        RacingSlide = 1201
        TeamWinnerSlide = 1202

        'Polling Silde
        RFChannelSlide = 2001
        ResponseWareSlide = 2002

    End Enum

    'Properties
    Property SlideGUID() As System.Guid
    ReadOnly Property SlideType() As TPSlideType
    ReadOnly Property Name() As String
    ReadOnly Property DisplaySlideType() As TPSlideType
    ReadOnly Property ChartType() As ITPChart.TPChartType
    ReadOnly Property PowerPointSlide() As Microsoft.Office.Interop.PowerPoint.Slide
    ReadOnly Property IsPowerPointSlide() As Boolean
    ReadOnly Property IsInformationSlide() As Boolean
    ReadOnly Property IsLeaderBoardSlide() As Boolean
    ReadOnly Property IsPollingSlide() As Boolean
    ReadOnly Property IsQuestionSlide() As Boolean
    ReadOnly Property IsValid() As Boolean
    ReadOnly Property HasResults() As Boolean

    'Methods
    Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
    Sub LoadSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
    Sub ResetSlide()
    Sub SaveSlide()
    Sub ValidateSlide()
    Sub ApplySetting(ByVal Setting As String, ByVal Value As String)

    Sub AddChart(ByVal iTPSlideType As TPSlideType, ByVal iChartType As ITPChart.TPChartType)
    Sub AddCorrectAnswerIndicator(ByVal iTPSlideType As TPSlideType, ByVal iTPCAIType As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType)
    ''' <summary>
    ''' Of the Add methods, this is the only one that returns the object it creates.
    ''' </summary>
    Function AddCountdownTimer(ByVal iTPSlideType As TPSlideType, ByVal iTPCountdownType As TPCountdownTimer.TPCountdownType) As TPCountdownTimer
    Sub AddPrompt(ByVal iTPSlideType As TPSlideType, ByVal iTPPromptType As TPPrompts.TPPromptType)
    Sub AddStat(ByVal iTPSlideType As TPSlideType, ByVal iTPStatsType As TPStats.TPStatsType)
    Sub AddResponseCounter(ByVal iTPSlideType As TPSlideType, ByVal iTPResponseCounter As TPResponseCounter.TPResponseCounterType)
    Sub AddGrid(ByVal iTPSlideType As TPSlideType, ByVal iTPGridType As TPGrids.TPGridType)

    Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
    Sub HandleSlideOpen()
    Sub HandleSlideClose()
    Sub HandleSlideShowNextSlide()
    Sub HandleNextAnimation()
    Sub HandlePreviousAnimation()
    Sub HandleWindowSelectionChanged(ByRef Sel As Microsoft.Office.Interop.PowerPoint.Selection)
    ''' <summary>
    ''' Cancel is ByRef, so a value the implementation assigns reaches the caller.
    ''' </summary>
    Sub HandleWindowBeforeRightClick(ByVal Sel As Microsoft.Office.Interop.PowerPoint.Selection, ByRef Cancel As Boolean)

    'Events
    Event PollingOpened()
    Event PollingClosed()

    ''' <summary>
    ''' Returns a list, so the result can hold several objects of the requested kind, or none.
    ''' </summary>
    Function GetSlideObject(ByVal iObject As iTPSlideObject.TPSlideObjectType) As List(Of iTPSlideObject)

    ''' <summary>
    ''' Device ID and response arrive as raw strings; any parsing is up to the implementation.
    ''' </summary>
    Sub HandleResponse(ByVal sDeviceID As String, ByVal sResponse As String)
    Sub HandleFeedback(ByVal sDeviceID As String, ByVal sFeedback As String)
End Interface
