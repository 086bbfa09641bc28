Imports Lorvonia.SoldeTec
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' A session of three participants (devices 7, 8, 9; teams Red and Blue) and two multiple choice
''' questions with answers Red, Green, Blue. Q1 (Green correct): 7 and 9 answer Green, 8 Red.
''' Q2 (Blue correct): 7 answers Blue, 8 and 9 Red. Log: the session starts, 7 joins, 8 sends "Too fast".
''' </summary>
Friend Module ReportSession

    ''' <summary>
    ''' The one shared start time: every response is stamped T0, and the log entries sit at T0, T0+1
    ''' and T0+2 minutes.
    ''' </summary>
    Friend ReadOnly T0 As New Date(2024, 3, 1, 10, 0, 0)

    Friend Function Build() As TTSession
        Dim l As New TTParticipantList()
        l.Name = "Class A"
        l.AddHeader(TTParticipantList.kFirstName)
        l.AddHeader(TTParticipantList.kLastName)
        l.AddHeader(TTParticipantList.kUserID)
        ' The group header's choices are Red and Blue, and each participant's Team header takes
        ' one of them: devices 7 and 8 Red, device 9 Blue.
        Dim team = l.AddGroupHeader("Team", True)
        team.AddChoice("Red") : team.AddChoice("Blue")
        For Each p In {({"Ann", "Lee", "u1", "7", "Red"}), ({"Bob", "Kim", "u2", "8", "Red"}), ({"Cy", "Fox", "u3", "9", "Blue"})}
            Dim oPart = l.AddParticipant()
            ' IDs follow the pattern user info plus "-id", so "u2" becomes "u2-id".
            oPart.ID = p(2) & "-id"
            oPart.FirstName = p(0)
            oPart.LastName = p(1)
            oPart.Userinfo = p(2)
            oPart.Register(p(3))
            oPart.AssignDeviceID(p(3))
            oPart.Header("Team") = p(4)
        Next

        Dim s As New TTSession(TTSessionType.DraleZa)
        s.Name = "Week 3 Quiz"
        ' Only a name is set; no file is written.
        s.FileName = "Week 3 Quiz.tpzx"
        s.ApplyParticipantList(l)
        Dim q1 = AddMC(s, "Which color is grass?", 2)
        Dim q2 = AddMC(s, "Which color is the sky?", 3)
        ' Each triple is question, device and answer number, with answers numbered from 1 (1 Red,
        ' 2 Green, 3 Blue). The array holds objects, so the question is cast back and the strings
        ' are read with CStr.
        For Each r In {({q1, "7", "2"}), ({q1, "8", "1"}), ({q1, "9", "2"}), ({q2, "7", "3"}), ({q2, "8", "1"}), ({q2, "9", "1"})}
            CType(r(0), MultiChoiceQuestion).AddResponse(CStr(r(1)), CStr(r(2)), T0)
        Next
        ' The feedback and events are added out of time order ("joined" at T0+1 before "Session
        ' started" at T0).
        s.AddFeedback("8", "Too fast", T0.AddMinutes(2))
        s.AddEvent("joined", T0.AddMinutes(1), "7")
        s.AddEvent("Session started", T0)
        ' Scoring runs after all six responses are in, so each question's points come from its
        ' complete set of responses.
        For i As Integer = 0 To s.QuestionCount - 1
            s.Question(i).Score()
        Next
        Return s
    End Function

    ''' <summary>
    ''' An answer is marked correct when its number, AnswerCount + 1 at the moment it is added,
    ''' equals the correct argument. With 2: Red gives 0+1=1, Incorrect; Green gives 1+1=2, Correct;
    ''' Blue gives 3, Incorrect.
    ''' </summary>
    Private Function AddMC(ByVal s As TTSession, ByVal text As String, ByVal correct As Integer) As MultiChoiceQuestion
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.Text = text
        For Each a In {"Red", "Green", "Blue"}
            q.AddAnswer(a, If(q.AnswerCount + 1 = correct, eValueType.Correct, eValueType.Incorrect))
        Next
        Return q
    End Function

End Module

''' <summary>
''' The settings the host hands in (017's settings class in the program).
''' </summary>
Friend Class Settings
    Implements ISoldeTecettings
    ''' <summary>
    ''' Properties without an initializer start False, and the two enum properties start at their
    ''' zero value.
    ''' </summary>
    Public Property ShowQuestionStats As Boolean = True Implements ISoldeTecettings.ShowQuestionStats
    Public Property ShowDifficultyIndex As Boolean = True Implements ISoldeTecettings.ShowDifficultyIndex
    Public Property ShowScreenshots As Boolean Implements ISoldeTecettings.ShowScreenshots
    Public Property ResultsByQuestion_ShowOverallStandards As Boolean Implements ISoldeTecettings.ResultsByQuestion_ShowOverallStandards
    Public Property ShowCorrectAnswers As Boolean = True Implements ISoldeTecettings.ShowCorrectAnswers
    Public Property ShowAnswerChoices As Boolean = True Implements ISoldeTecettings.ShowAnswerChoices
    Public Property ShowResponseHistory As Boolean Implements ISoldeTecettings.ShowResponseHistory
    Public Property ShowResponseTimes As Boolean Implements ISoldeTecettings.ShowResponseTimes
    Public Property ResultsByParticipant_ShowOverallStandards As Boolean Implements ISoldeTecettings.ResultsByParticipant_ShowOverallStandards
    Public Property ShowActiveParticipantsOnly As Boolean Implements ISoldeTecettings.ShowActiveParticipantsOnly
    Public Property ParticipantInfoType As TTResultsDetailReport.ParticipantInformationType Implements ISoldeTecettings.ParticipantInfoType
    Public Property ActiveParticipantsOnly As Boolean Implements ISoldeTecettings.ActiveParticipantsOnly
    Public Property ShowAnswers As Boolean = True Implements ISoldeTecettings.ShowAnswers
    Public Property AnswersExpanded As Boolean = True Implements ISoldeTecettings.AnswersExpanded
    Public Property ShowTotalPoints As Boolean = True Implements ISoldeTecettings.ShowTotalPoints
    Public Property ShowScore As Boolean = True Implements ISoldeTecettings.ShowScore
    Public Property Demographic_ShowQuestionStats As Boolean = True Implements ISoldeTecettings.Demographic_ShowQuestionStats
    Public Property Demographic_ShowDifficultyIndex As Boolean Implements ISoldeTecettings.Demographic_ShowDifficultyIndex
    Public Property Demographic_ShowScreenshots As Boolean Implements ISoldeTecettings.Demographic_ShowScreenshots
    Public Property Demographic_ShowOverallStandards As Boolean Implements ISoldeTecettings.Demographic_ShowOverallStandards
    Public Property ShowFirstQuestion As Boolean = True Implements ISoldeTecettings.ShowFirstQuestion
    Public Property ShowSecondQuestion As Boolean = True Implements ISoldeTecettings.ShowSecondQuestion
    Public Property ShowSessionEvents As Boolean = True Implements ISoldeTecettings.ShowSessionEvents
    Public Property ShowMessaging As Boolean = True Implements ISoldeTecettings.ShowMessaging
    Public Property ParticipantInfo_SessionLogReport As TTSessionLogReport.eParticipantInfo Implements ISoldeTecettings.ParticipantInfo_SessionLogReport
End Class
