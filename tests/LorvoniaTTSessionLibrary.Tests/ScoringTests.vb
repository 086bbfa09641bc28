Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' Response intake, scoring and results of each question type.
''' </summary>
Public Class ScoringTests

    ''' <summary>
    ''' A fixed time stamp keeps response times, and any ordering by time, the same on every run.
    ''' </summary>
    Friend Shared ReadOnly T0 As New Date(2024, 3, 1, 10, 0, 0)

    ''' <summary>
    ''' Answers are keyed by their 1-based position, so a response of "2" picks Green, the only
    ''' correct answer. The optional type lets MultiResponse questions share the same three answers.
    ''' </summary>
    Friend Shared Function MakeMC(s As TTSession, text As String, Optional qType As eQuestionType = eQuestionType.SingleResponse) As MultiChoiceQuestion
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(qType), MultiChoiceQuestion)
        q.Text = text
        q.AddAnswer("Red", eValueType.Incorrect)
        q.AddAnswer("Green", eValueType.Correct)
        q.AddAnswer("Blue", eValueType.Incorrect)
        Return q
    End Function

    <Fact>
    Public Sub MultiChoice_ScoresAndCountsResponsesOfSeveralDevices()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q = MakeMC(s, "Color?")
        ' Devices "0001", "1" and "001" all name one device, which is why the response is later
        ' looked up as "1" and "001".
        q.AddResponse("0001", "2", T0)
        q.AddResponse("2", "1", T0)
        q.AddResponse("3", "2", T0)
        ' Key 7 matches no answer, so this device is left out of Responders and the counts, giving
        ' 3 responders.
        q.AddResponse("4", "7", T0)        ' names no answer
        q.Score()

        Dim r As TTResults = q.GetResults()
        Assert.Equal(3, r.Responders)
        Assert.Equal({1.0, 2.0, 0.0}, r.GetCounts())
        ' The mean is taken over the chosen answer positions: one Red (1) and two Green (2) give
        ' (1 + 2 + 2) / 3 = 5/3, and the median is 2.
        Assert.Equal(5 / 3, r.Mean, 6)
        Assert.Equal(2.0, r.Median)
        Assert.Equal(2, r.TotalCorrect)
        Assert.Equal(2, q.TotalCorrect())
        ' With no points set, a correct answer is worth 100 and a wrong one 0, which also makes
        ' MaxPoints 100.
        Assert.Equal(100, q.Responses("1").Points)
        Assert.Equal(eValueType.Correct, q.Responses("001").State)
        Assert.Equal(eValueType.Incorrect, q.Responses("2").State)
        Assert.Equal(0, q.Responses("2").Points)
        Assert.Equal(100, q.MaxPoints)
    End Sub

    <Fact>
    Public Sub MultiChoice_SingleKeyUsesAnswerPointsOrFixedValueUnderAllOrNothing()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q = MakeMC(s, "Color?")
        ' With points set on Green, that value becomes both the response's points and the
        ' question's MaxPoints. "None" is added without a value type, so picking it leaves the
        ' state as NoValue.
        q.Answers(1).SetPoints(5)
        q.AddAnswer("None")
        q.AddResponse("1", "2", T0)
        q.AddResponse("2", "4", T0)
        q.Score()
        Assert.Equal(5, q.Responses("1").Points)
        Assert.Equal(eValueType.NoValue, q.Responses("2").State)
        Assert.Equal(5, q.MaxPoints)

        ' All-or-nothing scoring ignores the answer's own 5 points and gives the fixed 100 for
        ' correct, 0 otherwise. The response of "4" is then scored 0 as well.
        q.AllOrNothingScoring = True
        q.Score()
        Assert.Equal(100, q.Responses("1").Points)
        Assert.Equal(eValueType.Correct, q.Responses("1").State)
        Assert.Equal(0, q.Responses("2").Points)
    End Sub

    <Fact>
    Public Sub MultiResponse_NeedsExactlyTheCorrectKeys()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q = MakeMC(s, "Pick two", eQuestionType.MultiResponse)
        ' Green and Blue are now both correct, so only "23" matches the key set exactly. "12" has
        ' one right key and one wrong, and under all-or-nothing it is simply Incorrect.
        q.Answers(2).ValueType = eValueType.Correct
        q.ResponseLimit = 2
        q.AllOrNothingScoring = True
        q.AddResponse("1", "23", T0)
        q.AddResponse("2", "12", T0)
        q.Score()

        Assert.Equal(eValueType.Correct, q.Responses("1").State)
        Assert.Equal(100, q.Responses("1").Points)
        Assert.Equal(eValueType.Incorrect, q.Responses("2").State)
        Dim r = q.GetResults()
        Assert.Equal(2, r.Responders)
        ' Responses counts keys, not devices: two devices times two keys gives 4, spread over Red
        ' once, Green twice and Blue once.
        Assert.Equal(4, r.Responses)
        Assert.Equal({1.0, 2.0, 1.0}, r.GetCounts())
        Assert.Equal(1, r.TotalCorrect)
    End Sub

    <Fact>
    Public Sub MultiResponse_CountsTheTenthKeyAsTenInTheMean()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.MultiResponse), MultiChoiceQuestion)
        For i = 1 To 10
            q.AddAnswer(CStr(i), eValueType.Incorrect)
        Next
        q.ResponseLimit = 2
        ' With ten answers, the key "0" stands for the tenth, so the values are 10 and 9. Their
        ' mean is 9.5, and the variance is ((0.5)² + (0.5)²) / 2 = 0.25.
        q.AddResponse("1", "0", T0)
        q.AddResponse("2", "9", T0)

        Dim r = q.GetResults()
        Assert.Equal(9.5, r.Mean, 6)
        Assert.Equal(0.25, r.Variance, 6)
    End Sub

    <Fact>
    Public Sub Version_RoutesResponsesToTheBaseQuestion_AndRemovesThemEverywhere()
        ' A TorleVia session is used here because it is the one this test gives versions.
        Dim s As New TTSession(TTSessionType.TorleVia)
        Dim q = MakeMC(s, "Color?")
        Dim v = s.AddVersion("A")
        ' The versioned question wraps the base question: it is reachable by the base key or by
        ' index, its Parent is the version, and its Base is q.
        Dim vq As ITTQuestion = v.AddQuestion(q)
        Assert.Same(vq, v(q.Key))
        Assert.Same(vq, v(0))
        Assert.Same(v, vq.Parent)
        Assert.Same(q, vq.Base)
        Assert.True(CType(vq, ITTMultiChoiceQuestion).IsGraded)

        ' The responder is put on version A before the response arrives, so the response is given
        ' through that version's question.
        s.AddResponder("5", "Ann", "Lee", "u1").SetVersion(v)
        Dim r = CType(vq, TTVersionedQuestion).AddResponse("5", "2", T0)
        q.Score()
        ' The response lands in the base question and in the responder's own map, as the same
        ' object in both.
        Assert.Same(r, q.Responses("5"))
        Assert.Same(r, s.Responder("5")(q.Key))
        Assert.Equal(1, vq.TotalCorrect())
        Assert.Equal(1, v.HighestResponseCount)

        ' Clearing the base question removes the response from the responder and from the
        ' versioned view too.
        q.ClearResponses()
        Assert.Equal(0, q.ResponseCount)
        Assert.Null(s.Responder("5")(q.Key))
        Assert.Equal(0, vq.ResponseCount)
    End Sub

    <Fact>
    Public Sub Numeric_ScoresByRangeAndGivesMean()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As NumericResponseQuestion = CType(s.AddQuestion(eQuestionType.Numeric), NumericResponseQuestion)
        ' The first value is the acceptable answer and the other two bound the range, so 4.5 and 5
        ' fall inside 4 to 6 and 7 falls outside.
        q.SetAnswers({"5", "4", "6"})
        q.ScoringInfo.KeywordValueType = eValueType.Correct
        q.AddResponse("1", "4.5", T0)
        q.AddResponse("2", "7", T0)
        ' "05" is stored normalised as "5".
        q.AddResponse("3", "05", T0)
        q.Score()

        Assert.Equal(NumericResponseValueType.CorrectAndRange, q.NumericValueType)
        Assert.Equal(eValueType.Correct, q.Responses("1").State)
        Assert.Equal(eValueType.Incorrect, q.Responses("2").State)
        Assert.Equal("5", q.Responses("3").Response)
        Dim r = q.GetResults()
        ' The mean of 4.5, 7 and 5 is 16.5 / 3 = 5.5, and the median is 5.
        Assert.Equal(5.5, r.Mean, 6)
        Assert.Equal(5.0, r.Median)
        Assert.Equal(2, r.TotalCorrect)
        Assert.Equal(2, q.GetMatchCount(r))
    End Sub

    <Fact>
    Public Sub ShortAnswer_MatchesKeywordsIgnoringCase()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As ShortAnswerQuestion = CType(s.AddQuestion(eQuestionType.ShortAnswer), ShortAnswerQuestion)
        q.AddKeyword("Paris")
        q.ScoringInfo.KeywordValueType = eValueType.Correct
        q.AddResponse("1", "paris", T0)
        q.AddResponse("2", "PARIS", T0)
        q.AddResponse("3", "Rome", T0)
        q.Score()

        Assert.Equal(eValueType.Correct, q.Responses("1").State)
        Assert.Equal(eValueType.Incorrect, q.Responses("3").State)
        Dim r = q.GetResults()
        ' "paris" and "PARIS" land in one result row, which can be looked up in any case.
        Assert.Equal(2, r.ResultByName("PARIS").Count)
        Assert.Equal(2, r.TotalCorrect)
        Assert.Equal(3, r.Responders)
    End Sub

    <Fact>
    Public Sub Matching_ScoresEachMatch()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MatchingQuestion = CType(s.AddQuestion(eQuestionType.Matching), MatchingQuestion)
        Dim a = q.AddAnswer("A"), b = q.AddAnswer("B"), c = q.AddAnswer("C")
        q.ResponseLimit = 3
        ' The correct matches are 0 with B, 1 with C and 2 with A, so the response "231" is all
        ' correct and scores 3 × 10 = 30.
        q.SetMatch(0, "a", "", b)
        q.SetMatch(1, "b", "", c)
        q.SetMatch(2, "c", "", a)
        q.ScoringInfo.Correct = 10
        q.AddResponse("1", "231", T0)
        ' In "213" only the first match, B, is right, so it scores 10 and the whole response is
        ' Incorrect. Per match that gives correct counts of 2, 1 and 1.
        q.AddResponse("2", "213", T0)
        q.Score()

        Assert.Equal(30, q.Responses("1").Points)
        Assert.Equal(eValueType.Correct, q.Responses("1").State)
        Assert.Equal(10, q.Responses("2").Points)
        Assert.Equal(eValueType.Incorrect, q.Responses("2").State)
        Dim r = q.GetResults()
        Assert.Equal({2.0, 1.0, 1.0}, r.GetCounts())
        ' Six is the number of keys: two devices times three matches.
        Assert.Equal(6, r.Responses)
    End Sub

    <Fact>
    Public Sub PriorityRanking_WeighsKeysByPosition()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As PriorityRankingQuestion = CType(s.AddQuestion(eQuestionType.PriorityRanking), PriorityRankingQuestion)
        q.AddAnswer("A") : q.AddAnswer("B") : q.AddAnswer("C")
        q.ResponseLimit = 3
        q.AddResponse("1", "123", T0)
        q.AddResponse("2", "213", T0)

        Dim r = q.GetResults()
        ' Each answer gets a weighted total that depends on the positions it was ranked in, not a
        ' plain count. Responses is the sum of those weights, 19 + 19 + 16 = 54.
        Assert.Equal({19.0, 19.0, 16.0}, r.GetCounts())
        Assert.Equal(2, r.Responders)
        Assert.Equal(54, r.Responses)
    End Sub

    <Fact>
    Public Sub M2M_AveragesEachPeriod()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As M2MQuestion = CType(s.AddQuestion(eQuestionType.M2M), M2MQuestion)
        ' Periods of 1000 ms from T0 to T0 plus 3 seconds give three periods.
        q.PeriodLength = 1000
        q.StartTime = T0
        q.EndTime = T0.AddSeconds(3)
        q.AddResponse("1", "5", T0)
        q.AddResponse("2", "2", T0)
        ' Device 2 changes from 2 to 4 in the second period. The expected values work out only if
        ' each device's latest value carries forward. Period 0 averages 5 and 2 to get 3.5.
        ' Periods 1 and 2 average 5 and 4 to get 4.5.
        q.AddResponse("2", "4", T0.AddSeconds(1.5))
        ' A value of 9 is refused, so only devices 1 and 2 count toward ResponseCount.
        q.AddResponse("3", "9", T0)              ' outside 1 to 5

        Assert.Equal({3.5, 4.5, 4.5}, q.GetM2MResults())
        Assert.Equal(2, q.ResponseCount)
    End Sub

End Class
