Imports Lorvonia.Repository
Imports Lorvonia.SoldeTec
Imports Lorvonia.TTSessionLibrary
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Every test builds the same sample session with ReportSession.Build and creates a SoldeTec with
''' fresh Settings before any report call; each report's markup is then read back as the string left
''' in the browser's Tag.
''' </summary>
Public Class ReportTests

    ''' <summary>
    ''' A report built from the session as SoldeTec builds it (options panel first, then the report into a browser);
    ''' the comparative report compares the two questions.
    ''' </summary>
    <Theory>
    <InlineData("ResultsByQuestion", "Green <i>( c )</i></td><td>66.67%</td><td>2</td>", "Blue <i>( c )</i></td><td class='highlightedColumn'>33.33%</td><td class='highlightedColumn'>1</td>", "Mean</td><td width='70px'>1.67</td>")>
    <InlineData("ResultsByParticipant", "Ann Lee", "<b>Total Points:</b></td><td style='padding-right: 50px;' nowrap>200.00</td>", "class='correctAnswerShaded'>2. Green<br>", "class='incorrectAnswerShaded'>1. Red<br>")>
    <InlineData("ResultsDetail", "Participant List Averages</td><td class='response'>67</td><td class='response'>33</td><td>100.00</td>", "Fox, Cy")>
    <InlineData("Demographic", "<b>Demographic(s):</b> Red (Team), Blue (Team)", "Red</td><td class='highlightedColumn'>66.67%</td><td class='highlightedColumn'>2</td>")>
    <InlineData("Comparative", "1. Which color is grass?", "2. Which color is the sky?", "Red</td><td class='highlightedColumn'>33.33%</td><td class='highlightedColumn'>1</td><td class='highlightedColumn'>66.67%</td><td class='highlightedColumn'>2</td>", "Totals</td><td class='totals'>100%</td><td class='totals'>3</td><td class='totals'>100%</td><td class='totals'>3</td>")>
    <InlineData("SessionLog", "Session started", "Lee, Ann joined", "Kim, Bob sent message: ""Too fast""")>
    <InlineData("AnswerKey", "Week 3 Quiz", "1. </td><td style='padding-bottom: 10px;'>2</td>", "2. </td><td style='padding-bottom: 10px;'>3</td>")>
    Public Sub Report_HoldsTheSessionFigures(ByVal kind As String, ByVal ParamArray fragments As String())
        ' WebBrowser needs a single-threaded apartment, so RunSta runs the body on its own STA
        ' thread, rethrows any assertion failure on the test thread and gives up after 60 seconds.
        RunSta(Sub()
                   Dim session As TTSession = ReportSession.Build()
                   Dim report As TTBaseSessionReport
                   ' Each InlineData row names a report kind; "Comparative" is the only row that
                   ' reaches Case Else, because that report needs two questions set before it
                   ' runs.
                   Select Case kind
                       Case "ResultsByQuestion" : report = New TTResultsByQuestionReport()
                       Case "ResultsByParticipant" : report = New TTResultsByParticipantReport()
                       Case "ResultsDetail" : report = New TTResultsDetailReport()
                       Case "Demographic" : report = New TTDemographicReport()
                       Case "SessionLog" : report = New TTSessionLogReport()
                       Case "AnswerKey" : report = New TTAnswerKeyQuestionListReport()
                       Case Else
                           Dim comparative As New TTComparativeResultsReport()
                           ' The session must hold at least two questions; the Comparative row
                           ' expects a column pair per question, e.g. Red 33.33% (1 of 3) for
                           ' question 1 beside 66.67% (2 of 3) for question 2, with totals of 3 in
                           ' each.
                           comparative.Question1 = session.Question(0)
                           comparative.Question2 = session.Question(1)
                           report = comparative
                   End Select
                   ' The calls run in a fixed order: host settings first, then session, options
                   ' panel and finally the report, as SoldeTec drives them.
                   Using host As New SoldeTec(), browser As New WebBrowser()
                       host.SetSettings(New Settings())
                       report.SetSession(session)
                       report.GetOptions(browser)
                       report.InitiateReport(browser, True)
                       ' CStr leaves Nothing when the report put no string in Tag, and every
                       ' fragment check below then fails.
                       Dim html As String = CStr(browser.Tag)
                       ' Fragments are raw HTML substrings, so tags, attributes and spacing must
                       ' match exactly; the figures follow from three responses, e.g. 2 of 3 for
                       ' Green gives 66.67% and 1 of 3 for Blue gives 33.33%.
                       For Each fragment As String In fragments
                           Assert.Contains(fragment, html)
                       Next
                       ' The chart images the report shows are on disk.
                       For Each image As Match In Regex.Matches(html, "src=['""](file:///[^'""]+)")
                           Assert.True(File.Exists(New Uri(image.Groups(1).Value).LocalPath), image.Value)
                       Next
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' Question lists of a question and an answer choice in plain text (no HTML) holding an angle bracket and an
    ''' ampersand: the text shows as it is.
    ''' </summary>
    <Theory>
    <InlineData("Teacher")>
    <InlineData("Student")>
    Public Sub QuestionList_ShowsPlainTextWithMarkupCharacters(ByVal kind As String)
        RunSta(Sub()
                   Dim session As TTSession = ReportSession.Build()
                   ' The question text holds all three markup characters <, & and >, so each one's
                   ' escaping is checked.
                   session.Question(0).Text = "Is 3 < 5 & 7 > 2?"
                   CType(session.Question(0), MultiChoiceQuestion).Answers(0).Text = "Yes, 3 < 5"
                   ' If needs one result type, so the first branch is cast to TTBaseSessionReport
                   ' for both report classes to fit.
                   Dim report As TTBaseSessionReport = If(kind = "Teacher", CType(New TTTeacherQuestionListReport(), TTBaseSessionReport), New TTStudentQuestionListReport())
                   Using host As New SoldeTec(), browser As New WebBrowser()
                       host.SetSettings(New Settings())
                       report.SetSession(session)
                       report.GetOptions(browser)
                       report.InitiateReport(browser, True)
                       Dim html As String = CStr(browser.Tag)
                       ' Only the escaped forms are looked for: raw text that went into the page
                       ' as markup would not contain &lt;, &amp; or &gt;.
                       Assert.Contains("Is 3 &lt; 5 &amp; 7 &gt; 2?", html)
                       Assert.Contains("Yes, 3 &lt; 5", html)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The participant report of a course whose participant joined after its session was held (no grade entry in
    ''' it) is made for all participants, without the "cannot generate" message.
    ''' </summary>
    <Fact>
    Public Sub ParticipantReport_AParticipantWhoJoinedAfterASessionIsReported()
        ' The root ends in a separator because the paths below are built from it by plain
        ' concatenation; the Finally block deletes the whole tree.
        Dim root As String = Path.Combine(Path.GetTempPath(), "SoldeTecTests-" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        ' The XDG config folder is pointed into the temporary root before Repository sets its
        ' install paths, and the save path goes there too.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", root & "config")
        Repository.SetInstallPaths()
        Repository.ChangeSavePath(root & "docs")
        ' Initialize is paired with Terminate in the Finally block, so the repository is closed
        ' even when an assertion fails.
        Repository.Initialize()
        Try
            Dim session As TTSession = ReportSession.Build()
            session.WorkingDirectory = root & "work" & Path.DirectorySeparatorChar
            Directory.CreateDirectory(session.WorkingDirectory)
            session.FileName = Repository.SessionDirectory & "Week 3 Quiz" & Repository.kSessionExt
            ' The course starts from a copy of the session's participant list, and adding the
            ' session makes it course(0).
            Dim info As TTCourseInfo = Repository.CreateCourse(session.ParticipantList.MakeCopy()).Info
            info.AddSession(session)
            Dim course As TTCourse = info.OpenCourse
            ' Dee is added to the course's master list only after the session was added, so that
            ' session holds no grade entry for her; the next line checks this precondition.
            Dim dee As TTParticipant = course.MasterList.AddParticipant()
            dee.ID = "u4-id" : dee.FirstName = "Dee" : dee.LastName = "Ray" : dee.Userinfo = "u4"
            Assert.Null(course(0).GradeEntry("u4-id"))

            Dim message As String = Nothing
            RunSta(Sub()
                       Using host As New SoldeTec(), browser As New WebBrowser()
                           host.SetSettings(New Settings())
                           ' WhenShown polls every 50 ms for a visible DradaVan form; its text is
                           ' kept and the form closed, so a modal message cannot stall the thread.
                           WhenShown(Function(f) TypeOf f Is CYVIRO.DradaVan, Sub(f)
                                                                                   message = f.Text
                                                                                   f.Close()
                                                                               End Sub)
                           Dim report As New TTParticipantReport()
                           report.Course = course
                           report.InitiateReport(browser, True)
                           ' DoEvents lets pending messages and timer ticks run before the host
                           ' and browser are disposed.
                           Application.DoEvents()
                       End Using
                   End Sub)
            ' Nothing here means no DradaVan form was shown while the report ran.
            Assert.Null(message)
        Finally
            Repository.Terminate()
            ' Cleanup failures are swallowed so they cannot replace the test's own result.
            Try
                Directory.Delete(root, True)
            Catch
            End Try
        End Try
    End Sub

End Class
