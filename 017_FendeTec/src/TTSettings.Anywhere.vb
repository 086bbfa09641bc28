Imports Lorvonia.TTResponseSources.Settings

''' <summary>
''' iTTTPAWSettings, the settings of anywhere polling (002, "DraleZa.exe anywhere"). What it shares
''' with iTTTPSettings by name and type is the same setting; the rest is its own.
''' </summary>
Partial Public Class TTSettings
    Implements SyraTix.iTTTPAWSettings

    Private Event AW_PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Implements SyraTix.iTTTPAWSettings.PW_PropertyChanged
    Private Event AW_ShortcutKeyChanged() Implements SyraTix.iTTTPAWSettings.ShortcutKeyChanged

    Private Sub AW_OnPWPropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Handles Me.PW_PropertyChanged
        RaiseEvent AW_PW_PropertyChanged(PropertyName, PropertyValue)
    End Sub

    Private Sub AW_OnShortcutKeyChanged() Handles Me.ShortcutKeyChanged
        RaiseEvent AW_ShortcutKeyChanged()
    End Sub

    Public Property DisplayConnectionInfo As Boolean = True Implements SyraTix.iTTTPAWSettings.DisplayConnectionInfo
    Public Property ShowBarExpanded As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowBarExpanded
    Public Property IncludeScreenshots As Boolean = False Implements SyraTix.iTTTPAWSettings.IncludeScreenshots
    Public Property ShowStatusItem As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowStatusItem
    Public Property ShowBalloonTip As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowBalloonTip
    Public Property DefaultNumericBulletFormat As Boolean = False Implements SyraTix.iTTTPAWSettings.DefaultNumericBulletFormat
    Public Property DisplayFullScreen As Boolean = False Implements SyraTix.iTTTPAWSettings.DisplayFullScreen
    Public Property DefaultQuestionFont As Font = New Font("Arial", 24) Implements SyraTix.iTTTPAWSettings.DefaultQuestionFont
    Public Property DefaultAnswerFont As Font = New Font("Arial", 20) Implements SyraTix.iTTTPAWSettings.DefaultAnswerFont
    Public Property DefaultAnswersCount As Integer = 4 Implements SyraTix.iTTTPAWSettings.DefaultAnswersCount
    Public Property DefaultResponseLimit As Integer = 1 Implements SyraTix.iTTTPAWSettings.DefaultResponseLimit
    Public Property DefaultAllowDuplicates As Boolean = False Implements SyraTix.iTTTPAWSettings.DefaultAllowDuplicates
    Public Property DisplayChartMenu As Boolean = True Implements SyraTix.iTTTPAWSettings.DisplayChartMenu
    Public Property DefaultResultsDisplay As SyraTix.iTTTPAWSettings.ResultsDisplay = SyraTix.iTTTPAWSettings.ResultsDisplay.Chart Implements SyraTix.iTTTPAWSettings.DefaultResultsDisplay
    Public Property IncludeTeamPointsLessThanOne As Boolean = False Implements SyraTix.iTTTPAWSettings.IncludeTeamPointsLessThanOne
    Public Property QuickPollFontFamily As String = "Arial" Implements SyraTix.iTTTPAWSettings.QuickPollFontFamily
    Public Property QuickPollFontSize As Integer = 24 Implements SyraTix.iTTTPAWSettings.QuickPollFontSize
    Public Property QuickPollMultipleResponses As Boolean = False Implements SyraTix.iTTTPAWSettings.QuickPollMultipleResponses
    Public Property ShowQuestionList As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowQuestionList
    Public Property ShowPresentationWindow As Boolean = False Implements SyraTix.iTTTPAWSettings.ShowPresentationWindow

    ''' <summary>
    ''' The members whose type differs from iTTTPSettings' member of that name.
    ''' </summary>
    Public Property AWCountdownTimer As Boolean = False Implements SyraTix.iTTTPAWSettings.CountdownTimer
    Public Property AWParticipantInfo_FastestResponders As SyraTix.iTTTPAWSettings.TTParticipantInfo = SyraTix.iTTTPAWSettings.TTParticipantInfo.Name Implements SyraTix.iTTTPAWSettings.ParticipantInfo_FastestResponders
    Public Property AWParticipantInfo_ParticipantScores As SyraTix.iTTTPAWSettings.TTParticipantInfo = SyraTix.iTTTPAWSettings.TTParticipantInfo.Name Implements SyraTix.iTTTPAWSettings.ParticipantInfo_ParticipantScores
    Public Property AWScoreCalculation_ParticipantScores As SyraTix.iTTTPAWSettings.TTScoreCalculation = SyraTix.iTTTPAWSettings.TTScoreCalculation.Cumulative Implements SyraTix.iTTTPAWSettings.ScoreCalculation_ParticipantScores
    Public Property AWScoreCalculation_TeamScores As SyraTix.iTTTPAWSettings.TTScoreCalculation = SyraTix.iTTTPAWSettings.TTScoreCalculation.Cumulative Implements SyraTix.iTTTPAWSettings.ScoreCalculation_TeamScores

    ''' <summary>
    ''' Anywhere polling's preferences window (presenter card, its buttons, presentation window,
    ''' countdown); what it saves is written to the file.
    ''' </summary>
    Private Sub AW_DisplaySettings() Implements SyraTix.iTTTPAWSettings.DisplaySettings
        Using oForm As New SyraTix.frmSettings
            oForm.ShowDialog()
        End Using
        SaveFile()
    End Sub

    Private Function AW_EXECPATH() As String Implements SyraTix.iTTTPAWSettings.EXECPATH
        Return EXECPATH()
    End Function

    Private Sub AW_SaveFormLocation(ByVal oForm As Form) Implements SyraTix.iTTTPAWSettings.SaveFormLocation
        SaveFormLocation(oForm)
    End Sub

    Private Sub AW_LoadFormLocation(ByVal oForm As Form) Implements SyraTix.iTTTPAWSettings.LoadFormLocation
        LoadFormLocation(oForm)
    End Sub

    Private Property AW_AutoSaveSessions As Boolean Implements SyraTix.iTTTPAWSettings.AutoSaveSessions
        Get
            Return AutoSaveSessions
        End Get
        Set(ByVal value As Boolean)
            AutoSaveSessions = value
        End Set
    End Property
    Private Property AW_EnforceParticipantList As Boolean Implements SyraTix.iTTTPAWSettings.EnforceParticipantList
        Get
            Return EnforceParticipantList
        End Get
        Set(ByVal value As Boolean)
            EnforceParticipantList = value
        End Set
    End Property
    Private Property AW_InvalidResponseNotification As Boolean Implements SyraTix.iTTTPAWSettings.InvalidResponseNotification
        Get
            Return InvalidResponseNotification
        End Get
        Set(ByVal value As Boolean)
            InvalidResponseNotification = value
        End Set
    End Property
    Private Property AW_EnableiPadPresenter As Boolean Implements SyraTix.iTTTPAWSettings.EnableiPadPresenter
        Get
            Return EnableiPadPresenter
        End Get
        Set(ByVal value As Boolean)
            EnableiPadPresenter = value
        End Set
    End Property
    Private Property AW_BonjourInstalled As Boolean Implements SyraTix.iTTTPAWSettings.BonjourInstalled
        Get
            Return BonjourInstalled
        End Get
        Set(ByVal value As Boolean)
            BonjourInstalled = value
        End Set
    End Property
    Private Property AW_AllowMessaging As Boolean Implements SyraTix.iTTTPAWSettings.AllowMessaging
        Get
            Return AllowMessaging
        End Get
        Set(ByVal value As Boolean)
            AllowMessaging = value
        End Set
    End Property
    Private Property AW_DisplayCorrectRespondersOnly As Boolean Implements SyraTix.iTTTPAWSettings.DisplayCorrectRespondersOnly
        Get
            Return DisplayCorrectRespondersOnly
        End Get
        Set(ByVal value As Boolean)
            DisplayCorrectRespondersOnly = value
        End Set
    End Property
    Private Property AW_AcceptFirstResponseOnly As Boolean Implements SyraTix.iTTTPAWSettings.AcceptFirstResponseOnly
        Get
            Return AcceptFirstResponseOnly
        End Get
        Set(ByVal value As Boolean)
            AcceptFirstResponseOnly = value
        End Set
    End Property
    Private Property AW_AllOrNothingScoring As Boolean Implements SyraTix.iTTTPAWSettings.AllOrNothingScoring
        Get
            Return AllOrNothingScoring
        End Get
        Set(ByVal value As Boolean)
            AllOrNothingScoring = value
        End Set
    End Property
    Private Property AW_BackupSessions As Boolean Implements SyraTix.iTTTPAWSettings.BackupSessions
        Get
            Return BackupSessions
        End Get
        Set(ByVal value As Boolean)
            BackupSessions = value
        End Set
    End Property
    Private Property AW_DefaultCountdownTime As Integer Implements SyraTix.iTTTPAWSettings.DefaultCountdownTime
        Get
            Return DefaultCountdownTime
        End Get
        Set(ByVal value As Integer)
            DefaultCountdownTime = value
        End Set
    End Property
    Private Property AW_DefaultCorrectPointValue As Double Implements SyraTix.iTTTPAWSettings.DefaultCorrectPointValue
        Get
            Return DefaultCorrectPointValue
        End Get
        Set(ByVal value As Double)
            DefaultCorrectPointValue = value
        End Set
    End Property
    Private Property AW_DefaultIncorrectPointValue As Double Implements SyraTix.iTTTPAWSettings.DefaultIncorrectPointValue
        Get
            Return DefaultIncorrectPointValue
        End Get
        Set(ByVal value As Double)
            DefaultIncorrectPointValue = value
        End Set
    End Property
    Private Property AW_DefaultBulletStyle As Lorvonia.TTSessionLibrary.eBulletStyle Implements SyraTix.iTTTPAWSettings.DefaultBulletStyle
        Get
            Return DefaultBulletStyle
        End Get
        Set(ByVal value As Lorvonia.TTSessionLibrary.eBulletStyle)
            DefaultBulletStyle = value
        End Set
    End Property
    Private Property AW_PresentationCardPairedDeviceId As String Implements SyraTix.iTTTPAWSettings.PresentationCardPairedDeviceId
        Get
            Return PresentationCardPairedDeviceId
        End Get
        Set(ByVal value As String)
            PresentationCardPairedDeviceId = value
        End Set
    End Property
    Private Property AW_PresentationCardProg1 As TPPresentationCardProgOptions Implements SyraTix.iTTTPAWSettings.PresentationCardProg1
        Get
            Return PresentationCardProg1
        End Get
        Set(ByVal value As TPPresentationCardProgOptions)
            PresentationCardProg1 = value
        End Set
    End Property
    Private Property AW_PresentationCardProg2 As TPPresentationCardProgOptions Implements SyraTix.iTTTPAWSettings.PresentationCardProg2
        Get
            Return PresentationCardProg2
        End Get
        Set(ByVal value As TPPresentationCardProgOptions)
            PresentationCardProg2 = value
        End Set
    End Property
    Private Property AW_PresentationCardProg3 As TPPresentationCardProgOptions Implements SyraTix.iTTTPAWSettings.PresentationCardProg3
        Get
            Return PresentationCardProg3
        End Get
        Set(ByVal value As TPPresentationCardProgOptions)
            PresentationCardProg3 = value
        End Set
    End Property
    Private Property AW_IpadPresenterPort As Integer Implements SyraTix.iTTTPAWSettings.IpadPresenterPort
        Get
            Return IpadPresenterPort
        End Get
        Set(ByVal value As Integer)
            IpadPresenterPort = value
        End Set
    End Property
    Private Property AW_BonjourName As String Implements SyraTix.iTTTPAWSettings.BonjourName
        Get
            Return BonjourName
        End Get
        Set(ByVal value As String)
            BonjourName = value
        End Set
    End Property
    Private Property AW_ParticipantCount_FastestResponders As Integer Implements SyraTix.iTTTPAWSettings.ParticipantCount_FastestResponders
        Get
            Return ParticipantCount_FastestResponders
        End Get
        Set(ByVal value As Integer)
            ParticipantCount_FastestResponders = value
        End Set
    End Property
    Private Property AW_ParticipantCount_ParticipantScores As Integer Implements SyraTix.iTTTPAWSettings.ParticipantCount_ParticipantScores
        Get
            Return ParticipantCount_ParticipantScores
        End Get
        Set(ByVal value As Integer)
            ParticipantCount_ParticipantScores = value
        End Set
    End Property
    Private Property AW_TeamDisplayCount As Integer Implements SyraTix.iTTTPAWSettings.TeamDisplayCount
        Get
            Return TeamDisplayCount
        End Get
        Set(ByVal value As Integer)
            TeamDisplayCount = value
        End Set
    End Property
    Private Property AW_ShortcutKey_RepollSlide As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_RepollSlide
        Get
            Return ShortcutKey_RepollSlide
        End Get
        Set(ByVal value As String)
            ShortcutKey_RepollSlide = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHideCountdownTimer As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideCountdownTimer
        Get
            Return ShortcutKey_ShowHideCountdownTimer
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHideCountdownTimer = value
        End Set
    End Property
    Private Property AW_ShortcutKey_PlayPauseCountdownTimer As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_PlayPauseCountdownTimer
        Get
            Return ShortcutKey_PlayPauseCountdownTimer
        End Get
        Set(ByVal value As String)
            ShortcutKey_PlayPauseCountdownTimer = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHideResponseGrid As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideResponseGrid
        Get
            Return ShortcutKey_ShowHideResponseGrid
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHideResponseGrid = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHideConnectionInfo As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideConnectionInfo
        Get
            Return ShortcutKey_ShowHideConnectionInfo
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHideConnectionInfo = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHideChart As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideChart
        Get
            Return ShortcutKey_ShowHideChart
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHideChart = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHidePresentationWindow As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHidePresentationWindow
        Get
            Return ShortcutKey_ShowHidePresentationWindow
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHidePresentationWindow = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ShowHideShowbar As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ShowHideShowbar
        Get
            Return ShortcutKey_ShowHideShowbar
        End Get
        Set(ByVal value As String)
            ShortcutKey_ShowHideShowbar = value
        End Set
    End Property
    Private Property AW_ShortcutKey_StartStopPolling As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_StartStopPolling
        Get
            Return ShortcutKey_StartStopPolling
        End Get
        Set(ByVal value As String)
            ShortcutKey_StartStopPolling = value
        End Set
    End Property
    Private Property AW_ShortcutKey_ToggleResponses As String Implements SyraTix.iTTTPAWSettings.ShortcutKey_ToggleResponses
        Get
            Return ShortcutKey_ToggleResponses
        End Get
        Set(ByVal value As String)
            ShortcutKey_ToggleResponses = value
        End Set
    End Property

End Class
