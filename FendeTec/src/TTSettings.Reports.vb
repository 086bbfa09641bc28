''' <summary>
''' ISoldeTecettings: what the reports (011) show, kept between runs.
''' </summary>
Partial Public Class TTSettings
    Implements Lorvonia.SoldeTec.ISoldeTecettings

    ''' <summary>
    ''' A new instance starts with these values; the results-by-question flags here and the
    ''' Demographic_ flags below have the same defaults but separate storage, so changing one
    ''' report's flag leaves the other's as it was.
    ''' </summary>
    Public Property ShowQuestionStats As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowQuestionStats
    Public Property ShowDifficultyIndex As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowDifficultyIndex
    Public Property ShowScreenshots As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowScreenshots
    Public Property ResultsByQuestion_ShowOverallStandards As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ResultsByQuestion_ShowOverallStandards
    Public Property ShowCorrectAnswers As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowCorrectAnswers
    Public Property ShowAnswerChoices As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowAnswerChoices
    Public Property ShowResponseHistory As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowResponseHistory
    Public Property ShowResponseTimes As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowResponseTimes
    ''' <summary>
    ''' A separate value from ResultsByQuestion_ShowOverallStandards and
    ''' Demographic_ShowOverallStandards, even though all three start off.
    ''' </summary>
    Public Property ResultsByParticipant_ShowOverallStandards As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ResultsByParticipant_ShowOverallStandards
    ''' <summary>
    ''' ShowActiveParticipantsOnly and ActiveParticipantsOnly are two members with their own
    ''' storage; setting one does not change the other.
    ''' </summary>
    Public Property ShowActiveParticipantsOnly As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowActiveParticipantsOnly
    ''' <summary>
    ''' Typed with the enum nested in TTResultsDetailReport; ParticipantInfo_SessionLogReport uses
    ''' TTSessionLogReport's own eParticipantInfo, so the two are different enum types even though
    ''' both start at Name.
    ''' </summary>
    Public Property ParticipantInfoType As Lorvonia.SoldeTec.TTResultsDetailReport.ParticipantInformationType = Lorvonia.SoldeTec.TTResultsDetailReport.ParticipantInformationType.Name Implements Lorvonia.SoldeTec.ISoldeTecettings.ParticipantInfoType
    Public Property ActiveParticipantsOnly As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.ActiveParticipantsOnly
    Public Property ShowAnswers As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowAnswers
    Public Property AnswersExpanded As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.AnswersExpanded
    Public Property ShowTotalPoints As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowTotalPoints
    Public Property ShowScore As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowScore
    Public Property Demographic_ShowQuestionStats As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.Demographic_ShowQuestionStats
    Public Property Demographic_ShowDifficultyIndex As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.Demographic_ShowDifficultyIndex
    Public Property Demographic_ShowScreenshots As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.Demographic_ShowScreenshots
    Public Property Demographic_ShowOverallStandards As Boolean = False Implements Lorvonia.SoldeTec.ISoldeTecettings.Demographic_ShowOverallStandards
    ''' <summary>
    ''' ShowFirstQuestion and ShowSecondQuestion are independent toggles, both on for a new
    ''' instance.
    ''' </summary>
    Public Property ShowFirstQuestion As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowFirstQuestion
    Public Property ShowSecondQuestion As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowSecondQuestion
    Public Property ShowSessionEvents As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowSessionEvents
    Public Property ShowMessaging As Boolean = True Implements Lorvonia.SoldeTec.ISoldeTecettings.ShowMessaging
    ''' <summary>
    ''' Its enum is separate from the one ParticipantInfoType uses, so a value of one type is not a
    ''' value of the other.
    ''' </summary>
    Public Property ParticipantInfo_SessionLogReport As Lorvonia.SoldeTec.TTSessionLogReport.eParticipantInfo = Lorvonia.SoldeTec.TTSessionLogReport.eParticipantInfo.Name Implements Lorvonia.SoldeTec.ISoldeTecettings.ParticipantInfo_SessionLogReport

End Class
