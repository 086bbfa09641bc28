' Declares a settings contract of mostly Boolean display toggles and two enum-typed choices of
' participant information, each a read-write property. It sets no defaults and no call order.
Option Explicit On
Imports System.Security.Cryptography
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.VisualBasic


Public Interface ISoldeTecettings

    Property ShowQuestionStats() As Boolean

    Property ShowDifficultyIndex() As Boolean

    Property ShowScreenshots() As Boolean

    Property ResultsByQuestion_ShowOverallStandards() As Boolean

    Property ShowCorrectAnswers() As Boolean

    Property ShowAnswerChoices() As Boolean

    Property ShowResponseHistory() As Boolean

    Property ShowResponseTimes() As Boolean

    Property ResultsByParticipant_ShowOverallStandards() As Boolean

    Property ShowActiveParticipantsOnly() As Boolean

    ''' <summary>
    ''' Typed by an enum nested in the results detail report class, so any implementer depends on
    ''' that report type.
    ''' </summary>
    Property ParticipantInfoType() As Lorvonia.SoldeTec.TTResultsDetailReport.ParticipantInformationType

    Property ActiveParticipantsOnly() As Boolean

    Property ShowAnswers() As Boolean

    Property AnswersExpanded() As Boolean

    Property ShowTotalPoints() As Boolean

    Property ShowScore() As Boolean

    ''' <summary>
    ''' These Demographic-prefixed flags repeat the question-level flags above as separate
    ''' properties, so the two groups can differ.
    ''' </summary>
    Property Demographic_ShowQuestionStats() As Boolean

    Property Demographic_ShowDifficultyIndex() As Boolean

    Property Demographic_ShowScreenshots() As Boolean

    Property Demographic_ShowOverallStandards() As Boolean

    Property ShowFirstQuestion() As Boolean

    Property ShowSecondQuestion() As Boolean

    Property ShowSessionEvents() As Boolean

    Property ShowMessaging() As Boolean 

    ''' <summary>
    ''' Uses a separate enum from the session log report class, not the one above.
    ''' </summary>
    Property ParticipantInfo_SessionLogReport() As Lorvonia.SoldeTec.TTSessionLogReport.eParticipantInfo


End Interface
