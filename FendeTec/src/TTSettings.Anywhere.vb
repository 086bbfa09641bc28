Imports Lorvonia.TTResponseSources.Settings

''' <summary>
''' iTTTPAWSettings, the settings of anywhere polling (002, "DraleZa.exe anywhere"). What it shares
''' with iTTTPSettings by name and type is the same member, which implements both; the rest is its own.
''' </summary>
Partial Public Class TTSettings
    Implements SyraTix.iTTTPAWSettings

    ''' <summary>
    ''' Private, so it is reachable only through iTTTPAWSettings; AW_OnPWPropertyChanged raises it
    ''' whenever the class's own PW_PropertyChanged is raised, so subscribers on either contract
    ''' receive the same name and value.
    ''' </summary>
    Private Event AW_PW_PropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Implements SyraTix.iTTTPAWSettings.PW_PropertyChanged
    ''' <summary>
    ''' Interface-only counterpart of ShortcutKeyChanged, fed by AW_OnShortcutKeyChanged below; the
    ''' self-paced part re-raises the same class event under its own interface, so one raise reaches
    ''' all three subscriber lists.
    ''' </summary>
    Private Event AW_ShortcutKeyChanged() Implements SyraTix.iTTTPAWSettings.ShortcutKeyChanged

    Private Sub AW_OnPWPropertyChanged(ByVal PropertyName As String, ByVal PropertyValue As String) Handles Me.PW_PropertyChanged
        ' Forwards both arguments unchanged; without this handler, code that holds the object only
        ' as iTTTPAWSettings would never be notified.
        RaiseEvent AW_PW_PropertyChanged(PropertyName, PropertyValue)
    End Sub

    Private Sub AW_OnShortcutKeyChanged() Handles Me.ShortcutKeyChanged
        RaiseEvent AW_ShortcutKeyChanged()
    End Sub

    ''' <summary>
    ''' These initial values are what a new TTSettings holds until something assigns the property;
    ''' each of these members implements only iTTTPAWSettings, unlike the members of the other parts
    ''' that list several interfaces.
    ''' </summary>
    Public Property DisplayConnectionInfo As Boolean = True Implements SyraTix.iTTTPAWSettings.DisplayConnectionInfo
    Public Property ShowBarExpanded As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowBarExpanded
    Public Property IncludeScreenshots As Boolean = False Implements SyraTix.iTTTPAWSettings.IncludeScreenshots
    Public Property ShowStatusItem As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowStatusItem
    Public Property ShowBalloonTip As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowBalloonTip
    Public Property DefaultNumericBulletFormat As Boolean = False Implements SyraTix.iTTTPAWSettings.DefaultNumericBulletFormat
    Public Property DisplayFullScreen As Boolean = False Implements SyraTix.iTTTPAWSettings.DisplayFullScreen
    ''' <summary>
    ''' Each instance constructs its own Font objects, so new instances start with separate fonts
    ''' rather than a shared one.
    ''' </summary>
    Public Property DefaultQuestionFont As Font = New Font("Arial", 24) Implements SyraTix.iTTTPAWSettings.DefaultQuestionFont
    Public Property DefaultAnswerFont As Font = New Font("Arial", 20) Implements SyraTix.iTTTPAWSettings.DefaultAnswerFont
    Public Property DefaultAnswersCount As Integer = 4 Implements SyraTix.iTTTPAWSettings.DefaultAnswersCount
    Public Property DefaultResponseLimit As Integer = 1 Implements SyraTix.iTTTPAWSettings.DefaultResponseLimit
    Public Property DefaultAllowDuplicates As Boolean = False Implements SyraTix.iTTTPAWSettings.DefaultAllowDuplicates
    Public Property DisplayChartMenu As Boolean = True Implements SyraTix.iTTTPAWSettings.DisplayChartMenu
    Public Property DefaultResultsDisplay As SyraTix.iTTTPAWSettings.ResultsDisplay = SyraTix.iTTTPAWSettings.ResultsDisplay.Chart Implements SyraTix.iTTTPAWSettings.DefaultResultsDisplay
    Public Property IncludeTeamPointsLessThanOne As Boolean = False Implements SyraTix.iTTTPAWSettings.IncludeTeamPointsLessThanOne
    ''' <summary>
    ''' The quick poll font is kept as a family name and a point size rather than as a Font, unlike
    ''' DefaultQuestionFont and DefaultAnswerFont.
    ''' </summary>
    Public Property QuickPollFontFamily As String = "Arial" Implements SyraTix.iTTTPAWSettings.QuickPollFontFamily
    Public Property QuickPollFontSize As Integer = 24 Implements SyraTix.iTTTPAWSettings.QuickPollFontSize
    Public Property QuickPollMultipleResponses As Boolean = False Implements SyraTix.iTTTPAWSettings.QuickPollMultipleResponses
    Public Property ShowQuestionList As Boolean = True Implements SyraTix.iTTTPAWSettings.ShowQuestionList
    Public Property ShowPresentationWindow As Boolean = False Implements SyraTix.iTTTPAWSettings.ShowPresentationWindow

    ''' <summary>
    ''' The members whose type differs from iTTTPSettings' member of that name.
    ''' </summary>
    Public Property AWCountdownTimer As Boolean = False Implements SyraTix.iTTTPAWSettings.CountdownTimer
    ''' <summary>
    ''' AW-prefixed so the Visual Basic names stay distinct from the iTTTPSettings members of the
    ''' same interface name, which use iTTTPSettings' enums; the Implements clause still exposes
    ''' these under the unprefixed interface names.
    ''' </summary>
    Public Property AWParticipantInfo_FastestResponders As SyraTix.iTTTPAWSettings.TTParticipantInfo = SyraTix.iTTTPAWSettings.TTParticipantInfo.Name Implements SyraTix.iTTTPAWSettings.ParticipantInfo_FastestResponders
    Public Property AWParticipantInfo_ParticipantScores As SyraTix.iTTTPAWSettings.TTParticipantInfo = SyraTix.iTTTPAWSettings.TTParticipantInfo.Name Implements SyraTix.iTTTPAWSettings.ParticipantInfo_ParticipantScores
    Public Property AWScoreCalculation_ParticipantScores As SyraTix.iTTTPAWSettings.TTScoreCalculation = SyraTix.iTTTPAWSettings.TTScoreCalculation.Cumulative Implements SyraTix.iTTTPAWSettings.ScoreCalculation_ParticipantScores
    Public Property AWScoreCalculation_TeamScores As SyraTix.iTTTPAWSettings.TTScoreCalculation = SyraTix.iTTTPAWSettings.TTScoreCalculation.Cumulative Implements SyraTix.iTTTPAWSettings.ScoreCalculation_TeamScores

    ''' <summary>
    ''' Anywhere polling's preferences window (presenter card, its buttons, presentation window,
    ''' countdown); what it saves is written to the file.
    ''' </summary>
    Private Sub AW_DisplaySettings() Implements SyraTix.iTTTPAWSettings.DisplaySettings
        ' Using disposes the form once ShowDialog returns, and ShowDialog returns only after the
        ' window is closed.
        Using oForm As New SyraTix.frmSettings
            oForm.ShowDialog()
        End Using
        ' Runs after the form is disposed and however the dialog was closed, because ShowDialog's
        ' result is never checked.
        SaveFile()
    End Sub

End Class
