Imports System.Globalization
Imports System.Threading
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' TTSession.xml save and load.
''' </summary>
Public Class SessionXmlTests

    ''' <summary>
    ''' Builds seven questions, one of each type used here, answered by devices 11 and 12, so that
    ''' the round trip covers every response format. Question 4, the priority ranking, shares group
    ''' "Unit 1" with question 1, the short answer. Every question is scored before the session is
    ''' returned.
    ''' </summary>
    Friend Shared Function BuildSession() As TTSession
        Dim t0 = ScoringTests.T0
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.Name = "Week 1"
        Dim mc = ScoringTests.MakeMC(s, "Color?")
        mc.ScoringInfo.Correct = 2.5
        mc.AddResponse("11", "2", t0)
        mc.AddResponse("12", "1", t0.AddSeconds(2))
        Dim sa As ShortAnswerQuestion = CType(s.AddQuestion(eQuestionType.ShortAnswer), ShortAnswerQuestion)
        sa.Text = "Capital?"
        sa.AddKeyword("Paris")
        sa.AddResponse("11", "Paris", t0)
        Dim nr As NumericResponseQuestion = CType(s.AddQuestion(eQuestionType.Numeric), NumericResponseQuestion)
        nr.SetAnswers({"1.5", "1", "2"})
        nr.ScoringInfo.KeywordValueType = eValueType.Correct
        nr.AddResponse("12", "2", t0)
        Dim es = s.AddQuestion(eQuestionType.Essay)
        es.AddResponse("11", "Long text", t0)
        Dim pr As PriorityRankingQuestion = CType(s.AddQuestion(eQuestionType.PriorityRanking), PriorityRankingQuestion)
        pr.AddAnswer("A") : pr.AddAnswer("B")
        pr.ResponseLimit = 2
        pr.AddResponse("12", "21", t0)
        Dim m2m As M2MQuestion = CType(s.AddQuestion(eQuestionType.M2M), M2MQuestion)
        m2m.PeriodLength = 1000
        m2m.StartTime = t0
        m2m.AddResponse("11", "4", t0.AddSeconds(1))
        Dim ma As MatchingQuestion = CType(s.AddQuestion(eQuestionType.Matching), MatchingQuestion)
        Dim a = ma.AddAnswer("A"), b = ma.AddAnswer("B")
        ma.ResponseLimit = 2
        ' The correct matches are B first and A second. The response "22" therefore gets the first
        ' match right and the second wrong, which is what the counts 1 and 0 after loading
        ' reflect.
        ma.SetMatch(0, "b", "", b)
        ma.SetMatch(1, "a", "", a)
        ma.AddResponse("12", "22", t0)
        Dim g = s.AddGroup()
        g.Name = "Unit 1"
        ' The file is given with a backslash and is expected to load back as "content/unit1.ppt".
        g.AddFile("content\unit1.ppt")
        sa.Group = g
        pr.Group = g
        For Each q In s.Questions
            q.Score()
        Next
        Return s
    End Function

    <Fact>
    Public Sub SaveAndLoad_GivesTheSameSession_AndKeepsTheUsersCulture()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma for decimals, which tests that values such as 2.5 and 1.5 are saved
        ' and loaded without depending on the culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim s = BuildSession()
            Dim xml As String = s.GetXMLString()
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name)

            Dim ms = s.Save()
            ms.Position = 0
            Dim loaded As New TTSession()
            Assert.True(loaded.Load(ms))
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name)

            ' The XML of the loaded session has to match the original exactly, which covers
            ' everything the individual checks below do not.
            Assert.Equal(xml, loaded.GetXMLString())
            Assert.Equal(7, loaded.QuestionCount)
            Dim mc As MultiChoiceQuestion = CType(loaded.Question(0), MultiChoiceQuestion)
            Assert.Equal("Green", mc.Answers(1).Text)
            Assert.Equal(2.5, mc.ScoringInfo.Correct)
            Assert.Equal(2.5, mc.Responses("11").Points)
            Assert.Equal(eValueType.Correct, loaded.Question(2).Responses("12").State)
            ' AcceptableValue is the first value passed to SetAnswers. Device 12's response of 2
            ' lies in the range 1 to 2, so it loads as Correct.
            Assert.Equal(1.5, CType(loaded.Question(2), NumericResponseQuestion).AcceptableValue)
            Assert.Equal({1.0, 0.0}, loaded.Question(6).GetResults().GetCounts())
            Assert.Equal(2, loaded.ResponderCount)
            Assert.Equal("Unit 1", loaded.Group(0).Name)
            Assert.Equal({"content/unit1.ppt"}, loaded.Group(0).Files)
            Assert.Same(loaded.Group(0), loaded.Question(4).Group)
            Assert.Equal(2, loaded.Group(0).QuestionCount)
            ' After loading, the responder and the question share one response object, not two
            ' copies.
            Assert.Same(loaded.Question(1).Responses("11"), loaded.Responder("11")(loaded.Question(1).Key))
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    <Fact>
    Public Sub M2MTags_SurviveSaveAndLoad()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As M2MQuestion = CType(s.AddQuestion(eQuestionType.M2M), M2MQuestion)
        q.PeriodLength = 2000
        q.AddTag("Intro", 7)
        Dim ms = s.Save()
        ms.Position = 0
        Dim loaded As New TTSession()
        Assert.True(loaded.Load(ms))
        Assert.Equal(7, CType(loaded.Question(0), M2MQuestion).FindTag("Intro").Period)
    End Sub

    <Fact>
    Public Sub Wager_SavedBeforeScoring_IsAppliedAfterLoad()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q1 = ScoringTests.MakeMC(s, "Color?")
        q1.AddResponse("1", "2", ScoringTests.T0)
        q1.Score()
        Dim q2 = ScoringTests.MakeMC(s, "Again?")
        ' The wager is saved while question 2 is still unscored. Scoring it after loading gives
        ' device 1 150 points.
        q2.Wager = New OriginalWager(q2)
        q2.Wager("1") = 0.5
        q2.AddResponse("1", "2", ScoringTests.T0)
        Dim ms = s.Save()
        ms.Position = 0
        Dim loaded As New TTSession()
        Assert.True(loaded.Load(ms))
        loaded.Question(1).Score()
        Assert.Equal(150.0, loaded.Question(1).Responses("1").Points)
    End Sub

    <Fact>
    Public Sub ExtractQuestionList_CopiesQuestionAndAnswerFilesWithoutResponses()
        Dim root = IO.Path.Combine(IO.Path.GetTempPath(), "tt021-" & Guid.NewGuid().ToString("N"))
        Try
            IO.Directory.CreateDirectory(IO.Path.Combine(root, "work", "images"))
            IO.File.WriteAllText(IO.Path.Combine(root, "work", "images", "q.png"), "q")
            IO.File.WriteAllText(IO.Path.Combine(root, "work", "images", "a.png"), "a")
            Dim s As New TTSession(TTSessionType.DraleZa)
            ' The working directory ends with a backslash, and the extracted session's
            ' WorkingDirectory is expected to equal the target exactly, with no separator added.
            s.WorkingDirectory = IO.Path.Combine(root, "work") & "\"
            Dim q = ScoringTests.MakeMC(s, "Color?")
            q.AddFile("images\q.png")
            q.Answers(0).AddFile("images\a.png")
            q.AddResponse("1", "2", ScoringTests.T0)

            Dim target = IO.Path.Combine(root, "list")
            ' The extracted list keeps the questions and answers and copies their files under the
            ' same relative paths into the target folder, but it carries no responses.
            Dim extracted = s.ExtractQuestionList(target)
            Assert.Equal(target, extracted.WorkingDirectory)
            Assert.Equal("Green", CType(extracted.Question(0), MultiChoiceQuestion).Answers(1).Text)
            Assert.Equal(0, extracted.Question(0).ResponseCount)
            Assert.Equal("q", IO.File.ReadAllText(IO.Path.Combine(target, "images", "q.png")))
            Assert.Equal("a", IO.File.ReadAllText(IO.Path.Combine(target, "images", "a.png")))
        Finally
            ' The whole temp tree is deleted recursively, including the extracted copy.
            IO.Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub AnonymousSession_SavesAndLoads_AndKeepsTheUsersCulture()
        Dim oldCulture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Dim s As New TTSession(TTSessionType.DraleZa)
            s.MakeAnonymous()
            Dim q = ScoringTests.MakeMC(s, "Color?")
            q.AddResponse("5", "2", ScoringTests.T0)
            q.AddResponse("6", "2", ScoringTests.T0)
            Dim ms = s.Save()
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name)

            ms.Position = 0
            Dim loaded As New TTSession()
            loaded.Load(ms)
            Assert.Equal("de-DE", Thread.CurrentThread.CurrentCulture.Name)
            Assert.True(loaded.IsAnonymous)
            ' Both anonymous responses picked Green, so the counts survive even though no
            ' responder names are kept.
            Assert.Equal({0.0, 2.0, 0.0}, loaded.Question(0).GetResults().GetCounts())
        Finally
            Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    ''' <summary>The question as the presentation window shows it: the question's and answers' HTML with their images
    ''' under the session's folder, the correct answer ticked only when asked.</summary>
    <Fact>
    Public Sub GetQuestionHTML_ShowsTheTextsWithFullImagePaths_AndTicksTheCorrectAnswer()
        Dim s As New TTSession(TTSessionType.DraleZa)
        s.WorkingDirectory = IO.Path.Combine(IO.Path.GetTempPath(), "work") & IO.Path.DirectorySeparatorChar
        Dim q = ScoringTests.MakeMC(s, "Color?")
        q.HTML = "<p>Which leaf? <img src=""images\leaf.png"" /></p>"
        q.Answers(2).HTML = "<b>Blue</b>"
        ' The question's relative image path, written with a backslash, is expected to show up as
        ' the absolute file URI under the working directory.
        Dim sImage As String = New Uri(s.WorkingDirectory & "images/leaf.png").AbsoluteUri

        ' Passing True marks the correct answer. The regex expects exactly one tick, in the row
        ' with bullet "2. " for Green, while Blue shows its own HTML instead of its text.
        Dim sShown As String = q.GetQuestionHTML(True)
        Assert.Contains("<p>Which leaf? <img src=""" & sImage & """ /></p>", sShown)
        Assert.Matches("TPCorrectAnswerIndicator"">&#x2713;</td>\s*<td class=""TPAnswerBullet"">2\. </td>\s*<td>Green</td>", sShown)
        Assert.Single(Text.RegularExpressions.Regex.Matches(sShown, "&#x2713;"))
        Assert.Contains("<td><b>Blue</b></td>", sShown)
        Assert.DoesNotContain("&#x2713;", q.GetQuestionHTML(False))

        ' A question of another type without HTML shows its text.
        Dim sa = s.AddQuestion(eQuestionType.ShortAnswer)
        ' A question with no HTML set is shown by its plain text.
        sa.Text = "Capital of France?"
        Assert.Contains("Capital of France?", sa.GetQuestionHTML())
    End Sub

End Class
