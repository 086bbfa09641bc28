Imports System.IO
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports FendeTec
Imports FTD2XXStandIn
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTNamedPipe.Messages
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The core's jobs, driven through the pipe as the add-in drives them, and through the show bar.
''' Each test has keypads of its own, so the session they share holds no answers of theirs before.
''' </summary>
<Collection("Core")>
Public Class CoreTests
    Private ReadOnly F As CoreFixture

    ''' <summary>
    ''' xUnit hands every test in the "Core" collection the same CoreFixture instance, and tests in
    ''' one collection run one at a time. The session, the show bar and the pipe therefore carry
    ''' over from test to test, which is why each test uses keypad IDs of its own.
    ''' </summary>
    Public Sub New(ByVal Fixture As CoreFixture)
        F = Fixture
    End Sub

    Private Shared Function NewSlide() As String
        ' The "N" format gives 32 hex digits with no hyphens, and upper-casing them gives a fresh
        ' slide ID on each call. No test can then find answers that another test left on the same
        ' slide.
        Return Guid.NewGuid.ToString("N").ToUpper()
    End Function

    <Fact>
    Public Sub APolledSlideReturnsScoredResultsAndKeepsTheSessionFile()
        Dim q As TTQuestion = CoreFixture.Question(eQuestionType.SingleResponse, "Colour?", "Red", "Green", "Blue")
        Dim oResults As TTResults = F.PollSlide(NewSlide, q, {"A10001", "A10002", "A10003"}, "1", "2", "2")
        ' The counts follow the presses: one on key 1, two on key 2 and none on key 3, so Red,
        ' Green and Blue get 1, 2 and 0.
        Assert.Equal(New Double() {1, 2, 0}, oResults.GetCounts())
        Assert.Equal(1, oResults.TotalCorrect)

        ' The session file in the working folder is the recovery data the add-in is told about.
        Dim sWork As String = F.OnUI(Function() ControlModule.m_oSession.WorkingDirectory)
        Dim oSaved As New TTSession
        ' WorkingDirectory is joined directly to the file name, so it must already end with a
        ' directory separator.
        Using oStream As New FileStream(sWork & "TTSession.xml", FileMode.Open, FileAccess.Read)
            Assert.True(oSaved.Load(oStream))
        End Using
        Assert.Equal(New Double() {1, 2, 0}, oSaved.LastQuestion.GetResults().GetCounts())
        ' The StartingContent reply reports backup data as the string "True", not as a Boolean.
        Assert.Equal("True", F.Ask(ClientMessages.StartingContent).Value("HasBackupData"))
    End Sub

    <Fact>
    Public Sub MomentToMomentPollingStreamsPeriodsOfTheSimulatedResponses()
        F.ShowSlide(NewSlide, 105)
        ' Simulated polling stays switched on for the shared session until the Finally block
        ' switches back to live polling. Without that, later tests would get simulated responses.
        F.Post(ClientMessages.SimulatedPolling)
        Try
            ' SentCount is taken before the request, so NextSent only matches messages sent after
            ' this point and ignores earlier M2MResults.
            Dim iSince As Integer = F.SentCount
            F.Post(ClientMessages.PollM2M, "Question", CoreFixture.Xml(CoreFixture.Question(eQuestionType.M2M, "How is it going?")), "SlideIndex", "2")
            Dim oPeriod As TTMessage = F.NextSent(ServerMessages.M2MResults, iSince)
            Assert.NotNull(oPeriod)
            Assert.True(CInt(oPeriod.Value("Seconds")) >= 1)
            ' Nothing presses keys here; the responses come from the simulator. WaitFor polls the
            ' response count on the UI thread for up to 10000 ms.
            Assert.True(CoreFixture.WaitFor(Function() F.OnUI(Function() ControlModule.m_oSession.CurrentQuestion.ResponseCount) > 0, 10000))
            ' The final results of a moment-to-moment question are its period averages.
            iSince = F.SentCount
            F.Client.SendMessage(F.Msg(ClientMessages.ClosePolling))
            Dim oFinal As TTMessage = F.NextSent(ServerMessages.FinalResults, iSince)
            Assert.NotNull(oFinal)
            ' The expected text is built on the UI thread by joining the question's M2M results
            ' with tabs. It must match the Results field of FinalResults exactly.
            Assert.Equal(F.OnUI(Function() String.Join(vbTab, CType(ControlModule.m_oSession.LastQuestion, M2MQuestion).GetM2MResults())), oFinal.Value("Results"))
            ' The session is still simulated at this point, because the Finally block has not yet
            ' run.
            Assert.True(F.OnUI(Function() ControlModule.m_oSession.Simulated))
        Finally
            F.Post(ClientMessages.LivePolling)
        End Try
    End Sub

    <Fact>
    Public Sub AWagerStakesTheEarlierPointsOnTheNextQuestion()
        Dim oDevices As String() = {"B20001", "B20002"}
        ' Both devices press key 1 here, so they come into the wager with the same points.
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "First?", "Yes", "No"), oDevices, "1", "1")

        F.ShowSlide(NewSlide, 301)
        F.Post(ClientMessages.PollWager, "Question", CoreFixture.Xml(CoreFixture.Question(eQuestionType.SingleResponse, "Wager")), "SlideIndex", "3")
        ' All (key 5) and half (key 3) of the points so far.
        F.Press(oDevices, {"5", "3"}, Function() ControlModule.m_oActiveWager.WagerCount)
        ' The wager poll must be closed before the next question is polled, so that the stakes are
        ' settled on that next question.
        F.ClosePolling()

        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Second?", "Yes", "No"), oDevices, "1", "2")
        ' Each device's points are read from its response to the last question, in the same order
        ' as oDevices.
        Dim oPoints As Double() = F.OnUI(Function() oDevices.Select(Function(d) ControlModule.m_oSession.LastQuestion.Responses(d).Points).ToArray())
        ' B20001, which staked everything and pressed key 1 again, expects 200. B20002, which
        ' staked half and pressed key 2, expects -50.
        Assert.Equal(New Double() {200, -50}, oPoints)
    End Sub

    <Fact>
    Public Sub LeaderboardsAndFastestRespondersComeInOrder()
        Dim oDevices As String() = {"C30001", "C30002", "C30003"}
        ' Across the two questions the devices press 1,1 and 1,2 and 2,2, so C30001, C30002 and
        ' C30003 differ by one press each on key 1.
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "One?", "Yes", "No"), oDevices, "1", "1", "2")
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Two?", "Yes", "No"), oDevices, "1", "2", "2")

        ' A count of 1000 is large enough for every participant in the session to appear on the
        ' board.
        Dim oBoard As TTResults = CoreFixture.Results(F.Ask(ClientMessages.GetParticipantLeaders, "Count", "1000", "ParticipantDisplay", "3", "ScoreCalculation", "1"))
        Dim oNames As List(Of String) = oBoard.Results.Select(Function(r) r.Name).ToList()
        ' The joined names are the failure message, so a failed run shows the whole order it got.
        Assert.True(oNames.IndexOf("C30001") < oNames.IndexOf("C30002") AndAlso oNames.IndexOf("C30002") < oNames.IndexOf("C30003"), String.Join(",", oNames))
        Assert.Equal(200, oBoard.Results.First(Function(r) r.Name = "C30001").Count)

        ' The last question alone: the correct responders, the fastest first.
        Dim oFastest As TTResults = CoreFixture.Results(F.Ask(ClientMessages.GetFastest, "Count", "5", "CorrectOnly", "True", "ParticipantDisplay", "3"))
        Assert.Equal({"C30001"}, oFastest.Results.Select(Function(r) r.Name).ToArray())
    End Sub

    <Fact>
    Public Sub TeamsRankByTheirMembersPoints()
        Dim oDevices As String() = {"D40001", "D40002", "D40003"}
        ' oTeams is declared as Object so that Team and Answers(0).ValueType can be set late-bound
        ' on whatever Question returns.
        Dim oTeams As Object = CoreFixture.Question(eQuestionType.SingleResponse, "Team?", "Owls", "Larks")
        oTeams.Team = True
        oTeams.Answers(0).ValueType = eValueType.NoValue
        ' Key 1 puts D40001 in Owls, and key 2 puts D40002 and D40003 in Larks.
        F.PollSlide(NewSlide, oTeams, oDevices, "1", "2", "2")
        ' On the scored question, D40001 presses 2 while both Larks members press 1, so Larks must
        ' rank ahead of Owls.
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Score?", "Yes", "No"), oDevices, "2", "1", "1")

        Dim oBoard As TTResults = CoreFixture.Results(F.Ask(ClientMessages.GetTeamLeaderboard, "Count", "10", "ScoreCalculation", "1", "DisplayPointsLessThanOne", "True"))
        Assert.Equal({"Larks", "Owls"}, oBoard.Results.Select(Function(r) r.Name).ToArray())
        Dim oMVP As TTResults = CoreFixture.Results(F.Ask(ClientMessages.GetTeamMVP, "Count", "10", "ParticipantDisplay", "3", "ScoreCalculation", "1", "DisplayPointsLessThanOne", "False"))
        ' The MVP board has one entry, and its team sits in SecondaryName.
        Assert.Equal({"Larks"}, oMVP.Results.Select(Function(r) r.SecondaryName).ToArray())
    End Sub

    <Fact>
    Public Sub ComparisonsGroupsAndRankingsAreBuiltFromPolledSlides()
        Dim oDevices As String() = {"E50001", "E50002", "E50003"}
        Dim oGroup As Object = CoreFixture.Question(eQuestionType.SingleResponse, "Year?", "First", "Second")
        ' GroupAssignment together with GroupName makes this slide's answers a demographic group
        ' named "Year" that later requests can refer to.
        oGroup.GroupAssignment = True
        oGroup.GroupName = "Year"
        Dim sGroupSlide As String = NewSlide(), sSlide As String = NewSlide()
        ' E50001 goes into First, and E50002 and E50003 go into Second. On the pet question,
        ' E50001 and E50002 pick Cat and E50003 picks Dog.
        F.PollSlide(sGroupSlide, oGroup, oDevices, "1", "2", "2")
        Dim q As TTQuestion = CoreFixture.Question(eQuestionType.SingleResponse, "Pet?", "Cat", "Dog")
        F.PollSlide(sSlide, q, oDevices, "1", "1", "2")

        Dim sTable As String = F.Ask(ClientMessages.GetCompartiveResults, "PrimaryGUID", sGroupSlide, "SecondaryGUID", sSlide, "NumberFormat", CStr(TTChart.ITTChartSettings.DataValueFormat.AbsCount)).Value("ComparisonData")
        ' Skip(1) drops the header line. The rows give the group slide's counts (1 First, 2
        ' Second), then the pet slide's counts (2 Cat, 1 Dog).
        Assert.Equal({"First Slide" & vbTab & "1" & vbTab & "2", "Second Slide" & vbTab & "2" & vbTab & "1"}, sTable.Split({vbNewLine}, StringSplitOptions.None).Skip(1).ToArray())

        ' Each demographic group arrives as its name followed by its answer texts, separated by
        ' tabs.
        Assert.Contains("Year" & vbTab & "First" & vbTab & "Second", F.Ask(ClientMessages.GetDemographicGroups).Value("DemographicGroups"))
        sTable = F.Ask(ClientMessages.GetDemographicComparisonResults, "DemoSlideGUID", sGroupSlide, "QuestionGUID", sSlide, "NumberFormat", CStr(TTChart.ITTChartSettings.DataValueFormat.AbsCount)).Value("DemographicData")
        ' First holds only E50001, who picked Cat, so it gives 1 and 0. Second holds one Cat and
        ' one Dog, so it gives 1 and 1.
        Assert.Contains("First" & vbTab & "1" & vbTab & "0", sTable)
        Assert.Contains("Second" & vbTab & "1" & vbTab & "1", sTable)

        Dim oCat As New TTRankingItem("Cats"), oDog As New TTRankingItem("Dogs")
        ' The ranking data ties the pet question, by its GUID, to the two items, so that the reply
        ' can give each item its share of the responses.
        Dim oRanking As New TTRankingData(Nothing, New List(Of TTRankingItem) From {oCat, oDog}, New List(Of TTRankingQuestionInfo) From {New TTRankingQuestionInfo(q.GUID.ToString, 0, oCat, oDog)}, {"Liked"})
        ' The ranking travels as text both ways: SaveText on the request and LoadText on the
        ' reply.
        Dim oItems As List(Of TTRankingItem) = TTRankingItem.LoadText(F.Ask(ClientMessages.GetRankingResults, "RankingData", oRanking.SaveText()).Value("Results"))
        ' Cats: 2 of 3 responders; dogs: 1 of 3.
        Assert.Equal({0.667, 0.333}, oItems.Select(Function(i) Math.Round(i.X, 3)))
    End Sub

    <Fact>
    Public Sub TheShowBarShowsTheStateAndSendsItsCommands()
        Dim sSlide As String = NewSlide()
        F.ShowSlide(sSlide)
        Dim oBar As frmShowbar = F.OnUI(Function() ControlModule.m_ofrmMain)
        ' Showing a slide makes the show bar visible; this test does not open it in any other way.
        Assert.True(F.OnUI(Function() oBar.Visible))
        ' No title bar takes the bar's height, and a click on each button lands on it, left of the status panels.
        Assert.True(F.OnUI(Function() oBar.ClientSize.Height >= oBar.pnlCenter.Bottom))
        ' For each tool strip item, a hit test at its centre must return that same item, and its
        ' right edge, shifted by pnlCenter.Left, must not pass pnlRight.Left. Every item that
        ' fails adds its name to the array, so an empty result means all items passed.
        Assert.Empty(F.OnUI(Function() oBar.tspToolStripMain.Items.Cast(Of ToolStripItem).Where(Function(i) oBar.tspToolStripMain.GetItemAt(i.Bounds.X + i.Bounds.Width \ 2, i.Bounds.Y + i.Bounds.Height \ 2) IsNot i OrElse
                                                                                       oBar.pnlCenter.Left + i.Bounds.Right > oBar.pnlRight.Left).Select(Function(i) i.Name).ToArray()))
        F.Post(ClientMessages.PollQuestion, "Question", CoreFixture.Xml(CoreFixture.Question(eQuestionType.SingleResponse, "Bar?", "Yes", "No")), "SlideIndex", "2")
        ' Press is given the response count as the value to watch after the single press on key 2.
        F.Press({"F60001"}, {"2"}, Function() ControlModule.m_oSession.CurrentQuestion.ResponseCount)
        ' The status the add-in gets twice a second, and the bar's own.
        Dim iSince As Integer = F.SentCount
        ' The keys of the status message are lower case, and their values are strings.
        Assert.True(CoreFixture.WaitFor(Function() F.Sent(ServerMessages.StatusUpdate, iSince).Any(Function(m) m.Value("ispolling") = "True" AndAlso m.Value("responsecount") = "1"), 5000))
        ' The bar's own labels are checked separately from the pipe status, because they are
        ' updated on their own timing.
        Assert.True(CoreFixture.WaitFor(Function() F.OnUI(Function() oBar.lblPollingStatus.Text = "Polling Open" AndAlso oBar.lblResponses.Text = "1"), 5000))

        ' Anonymous: the question, the notice and the add-in's PresenterWare.
        iSince = F.SentCount
        ' PerformClick runs on the UI thread through OnUI, as the controls require.
        F.OnUI(Sub() oBar.tsbAnonymous.PerformClick())
        Assert.True(F.OnUI(Function() ControlModule.m_oSession.CurrentQuestion.Anonymous))
        Assert.NotNull(F.OpenForm(Of frmAnonymousQuestion)())
        ' Going anonymous is also passed to the add-in as a PresenterWare command.
        Assert.Equal("BEGINANONYMOUS", F.NextSent(ServerMessages.PresenterWareCommand, iSince).Value("Command"))
        F.ClosePolling()

        iSince = F.SentCount
        F.OnUI(Sub()
                   ' UpdateStatus runs in the same UI call just before the three clicks.
                   oBar.UpdateStatus()
                   oBar.tsbRepoll.PerformClick()
                   oBar.tsbToggleResponse.PerformClick()
                   oBar.tsbShowChart.PerformClick()
               End Sub)
        ' The test waits until exactly three PresenterCommand messages have arrived, then checks
        ' that they came in the order of the clicks.
        Assert.True(CoreFixture.WaitFor(Function() F.Sent(ServerMessages.PresenterCommand, iSince).Length = 3, 5000))
        Assert.Equal({"REPOLL", "TOGGLECHARTVALUE", "SHOWORIGINALCHARTVALUE"}, F.Sent(ServerMessages.PresenterCommand, iSince).Select(Function(m) m.Value("Command")).ToArray())

        Dim iWidth As Integer = F.OnUI(Function() oBar.Width)
        ' The expand/collapse button toggles: the first click must shrink the bar, and the second
        ' must widen it again.
        F.OnUI(Sub() oBar.tsbExpandCollapse.PerformClick())
        Dim iCollapsed As Integer = F.OnUI(Function() oBar.Width)
        Assert.True(iCollapsed < iWidth)
        F.OnUI(Sub() oBar.tsbExpandCollapse.PerformClick())
        Assert.True(F.OnUI(Function() oBar.Width) > iCollapsed)

        F.OnUI(Sub() oBar.tsbConnectionInformation.PerformClick())
        Assert.NotNull(F.OpenForm(Of frmConnectionInfo)())
        ' A second click on the same button closes the connection information form, so OpenForm
        ' then finds none.
        F.OnUI(Sub() oBar.tsbConnectionInformation.PerformClick())
        Assert.Null(F.OpenForm(Of frmConnectionInfo)())

        ' Insert a slide on the fly: the add-in is asked, and the bar waits for its answer.
        iSince = F.SentCount
        F.OnUI(Sub() oBar.mnu4Answers.PerformClick())
        Dim oInsert As TTMessage = F.NextSent(ServerMessages.PresenterWareRequest, iSince)
        Assert.Equal("InsertSlide", oInsert.Value("Command"))
        ' The four-answer item only sends a request for the add-in to insert a slide, with its
        ' fixed data.
        Assert.Equal("<insertslide id=""3"" />", oInsert.Value("Data"))
        ' A custom one: its title and answers typed in.
        iSince = F.SentCount
        ' Dialogs runs the first action and hands each dialog that opens to the next handler in
        ' turn. Here one handler fills in the custom-slide dialog.
        F.Dialogs(Sub() F.OnUI(Sub() oBar.mnuCustom.PerformClick()),
                  Sub(d)
                      CoreFixture.Find(Of TextBox)(d, "txtTitle").Text = "Cats & dogs?"
                      CoreFixture.Find(Of TextBox)(d, "txtBody").Text = "Yes" & vbCrLf & "No"
                      CoreFixture.Click(d, "btnStartPolling")
                  End Sub)
        ' The ampersand in the title comes back escaped as &amp;, and each CrLf-separated line of
        ' txtBody becomes one answer element.
        Assert.Equal("<insertslide><slide type=""1""><title>Cats &amp; dogs?</title><answers><answer>Yes</answer><answer>No</answer></answers></slide></insertslide>",
                     F.NextSent(ServerMessages.PresenterWareRequest, iSince).Value("Data"))
    End Sub

    <Fact>
    Public Sub TheParticipantMonitorListsTheSession()
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Monitored?", "Yes", "No"), {"AA7001"}, "1")
        F.Post(ClientMessages.ShowParticipantMonitor)
        Dim oMonitor As frmParticipantMonitor = F.OpenForm(Of frmParticipantMonitor)()
        Assert.NotNull(oMonitor)
        ' The monitor has one question row for each question in the session.
        Assert.Equal(F.OnUI(Function() ControlModule.m_oSession.QuestionCount), F.OnUI(Function() CoreFixture.Find(Of DataGridView)(oMonitor, "dgvQuestions").Rows.Count))
        ' Column 2 of the participant grid holds the device ID.
        Assert.Contains("AA7001", F.OnUI(Function() CoreFixture.Find(Of DataGridView)(oMonitor, "dgvParticipants").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(2).Value)).ToList()))
        ' ShowParticipantMonitor toggles the monitor, so posting it again closes the form.
        F.Post(ClientMessages.ShowParticipantMonitor)
        Assert.Null(F.OpenForm(Of frmParticipantMonitor)())
    End Sub

    <Fact>
    Public Sub TheParticipantMonitorShowsTheAnswersOfTheChosenParticipant()
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Chosen?", "Yes", "No"), {"AA7101", "AA7102"}, "1", "2")
        F.Post(ClientMessages.ShowParticipantMonitor)
        Dim oMonitor As frmParticipantMonitor = F.OpenForm(Of frmParticipantMonitor)()
        Dim oAnswers As New List(Of String)
        For Each sDevice As String In {"AA7102", "AA7101"}
            oAnswers.Add(F.OnUI(Function()
                                    Dim oParticipants As DataGridView = CoreFixture.Find(Of DataGridView)(oMonitor, "dgvParticipants")
                                    ' Setting CurrentCell selects that participant's row, and this
                                    ' should refill the details grid for them.
                                    oParticipants.CurrentCell = oParticipants.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(2).Value) = sDevice).Cells(0)
                                    Dim oDetails As DataGridView = CoreFixture.Find(Of DataGridView)(oMonitor, "dgvQuestionDetails")
                                    ' The details are read from the last row, which should be the
                                    ' question just polled, in column 1.
                                    Return CStr(oDetails.Rows(oDetails.Rows.Count - 1).Cells(1).Value)
                                End Function))
        Next
        ' Each participant's own key, as the second participant was chosen first.
        Assert.Equal({"2", "1"}, oAnswers)
        ' Posting the message again closes the monitor, so no form is left open for the next test.
        F.Post(ClientMessages.ShowParticipantMonitor)
    End Sub

    <Fact>
    Public Sub DataSlicingSendsTheResultsOfAGroup()
        Dim oDevices As String() = {"AB8001", "AB8002", "AB8003"}
        Dim sSlide As String = NewSlide()
        F.PollSlide(sSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Sliced?", "Yes", "No"), oDevices, "1", "2", "2")
        Dim oBar As frmShowbar = F.OnUI(Function() ControlModule.m_ofrmMain)
        F.OnUI(Sub()
                   ' UpdateStatus runs before the data slicing click, in the same UI call.
                   oBar.UpdateStatus()
                   oBar.tsbDataSlicing.PerformClick()
               End Sub)
        Dim oSlicing As frmDataSlicing = F.OpenForm(Of frmDataSlicing)()
        Assert.NotNull(oSlicing)
        ' The group of those who answered "No" to this question.
        Dim iSince As Integer = F.SentCount
        F.OnUI(Sub()
                   Dim oTree As TreeView = CoreFixture.Find(Of TreeView)(oSlicing, "trvQuestions")
                   ' Last takes the newest top-level node whose text ends with the question. Its
                   ' second child, index 1, is the "No" answer.
                   oTree.SelectedNode = oTree.Nodes.Cast(Of TreeNode).Last(Function(n) n.Text.EndsWith("Sliced?")).Nodes(1)
                   CoreFixture.Click(oSlicing, "btnSelect")
               End Sub)
        ' Two devices pressed key 2, so the "No" group's results are 0 for Yes and 2 for No.
        Assert.Equal(New Double() {0, 2}, CoreFixture.Results(F.NextSent(ServerMessages.DataSlicingResults, iSince)).GetCounts())
        Assert.NotNull(F.OpenForm(Of frmDataSlicingBar)())
        ' HideForm is called on the form class itself, so the slicing bar is hidden without
        ' keeping an instance of it.
        F.OnUI(Sub() frmDataSlicingBar.HideForm())
    End Sub

    <Fact>
    Public Sub ParticipantListsAreCreatedEditedRegisteredChangedAndBrowsed()
        ' Six hex characters taken from a fresh GUID keep the list name apart from lists made by
        ' earlier runs.
        Dim sName As String = "Period " & Guid.NewGuid.ToString("N").Substring(0, 6)
        Dim oReply As TTMessage = Nothing
        ' Create: the list's name, then the editor (008), where two participants are entered and saved.
        Dim oTypes As Type() = F.Dialogs(Sub() oReply = F.Ask(ClientMessages.CreateParticipantList),
            Sub(d)
                CoreFixture.Find(Of TextBox)(d, "txtName").Text = sName
                CoreFixture.Click(d, "btnOK")
            End Sub,
            Sub(d)
                Dim oEditor As TTParticipantEditor.frmParticipantEditor = CType(d, TTParticipantEditor.frmParticipantEditor)
                Dim g As DataGridView = CoreFixture.Find(Of DataGridView)(oEditor.oTTParticipantEditor, "TtDataGridView1")
                ' AddRow(2) adds the two rows. Columns 0, 1 and 2 then take the device ID, the
                ' last name and the first name.
                oEditor.oTTParticipantEditor.AddRow(2)
                g(0, 0).Value = "AC9001" : g(1, 0).Value = "Smith" : g(2, 0).Value = "Ann"
                g(0, 1).Value = "AC9002" : g(1, 1).Value = "Jones" : g(2, 1).Value = "Bob"
                CoreFixture.Click(oEditor.oTTParticipantEditor, "btnSave")
                d.Close()
            End Sub)
        Assert.Equal(GetType(TTParticipantEditor.frmParticipantEditor), oTypes(1))
        ' The reply lists every participant list, one per line, and names the current one
        ' separately.
        Assert.Contains(sName, oReply.Value("participantlists").Split({vbNewLine}, StringSplitOptions.None))
        Assert.Equal(sName, oReply.Value("participantlist"))
        ' The session's earlier responders stay in it beside the list's participants.
        Assert.Subset(F.OnUI(Function() ControlModule.m_oSession.ParticipantList.Participants.Select(Function(p) p.LastName).ToList()).ToHashSet(), {"Smith", "Jones"}.ToHashSet())

        ' Edit it and register devices in real time; both open on this list.
        Assert.Equal({GetType(TTParticipantEditor.frmParticipantEditor)}, F.Dialogs(Sub() F.Ask(ClientMessages.EditCurrentParticipantList), Sub(d) d.Close()))
        ' Real-time registration opens as a single dialog, which is closed unchanged.
        Assert.Equal({GetType(SolveTor.frmRegistration)}, F.Dialogs(Sub() F.Ask(ClientMessages.ShowRealTimeRegistration), Sub(d) d.Close()))

        ' Back to the automatic list, then a list file browsed for.
        Assert.Equal("auto", F.Ask(ClientMessages.ParticipantListChange, "id", "auto").Value("participantlisttype"))
        Dim sFile As String = Path.Combine(F.Home, "Browsed.tplx")
        Dim oList As New TTParticipantList With {.Name = "Browsed"}
        ' The list file needs a deviceid header and a last-name header before participants can
        ' carry those values.
        oList.AddHeader("deviceid") : oList.AddHeader(TTParticipantList.kLastName)
        Dim oPart As TTParticipant = oList.AddParticipant()
        oPart.SetHeader("deviceid", "AC9003") : oPart.LastName = "Brown"
        oList.SaveFile(sFile)
        ' The browse request opens a file dialog, which is answered with the list file just
        ' written.
        F.Dialogs(Sub() oReply = F.Ask(ClientMessages.ParticipantListBrowse), Sub(d) FileDialogs.ChooseFile(d, sFile))
        Assert.Equal("Browsed", oReply.Value("participantlist"))
        Assert.Contains("Brown", F.OnUI(Function() ControlModule.m_oSession.ParticipantList.Participants.Select(Function(p) p.LastName).ToArray()))
        ' The list is switched back to automatic so that later tests in the shared session do not
        ' use the browsed list.
        Assert.Equal("auto", F.Ask(ClientMessages.ParticipantListChange, "id", "auto").Value("participantlisttype"))
    End Sub

    <Fact>
    Public Sub ASavedSessionIsResumedAfterAReset()
        ' Both devices press key 2, which gives counts of 0 and 2 that the resumed session must
        ' bring back.
        F.PollSlide(NewSlide, CoreFixture.Question(eQuestionType.SingleResponse, "Kept?", "Yes", "No"), {"AD1001", "AD1002"}, "2", "2")
        Dim iQuestions As Integer = F.OnUI(Function() ControlModule.m_oSession.QuestionCount)
        Dim sFile As String = Path.Combine(F.Home, "class.tpzx")
        ' SaveAs "True" makes the save ask for a file name, and the dialog is answered with
        ' class.tpzx in the test's home folder.
        F.Dialogs(Sub() F.Ask(ClientMessages.SaveSession, "SaveAs", "True", "Files", ""), Sub(d) FileDialogs.ChooseFile(d, sFile))
        Assert.True(File.Exists(sFile))

        ' The reset reports success as the string "True", and it empties the session of questions.
        Assert.Equal("True", F.Ask(ClientMessages.ResetSession, "Files", "").Value("Reset"))
        Assert.Equal(0, F.OnUI(Function() ControlModule.m_oSession.QuestionCount))

        ' Continuing opens a file dialog, which is answered with the same file, so the question
        ' count and the results can be compared with those from before the reset.
        F.Dialogs(Sub() F.Ask(ClientMessages.ContinueSession, "Files", ""), Sub(d) FileDialogs.ChooseFile(d, sFile))
        Assert.Equal(iQuestions, F.OnUI(Function() ControlModule.m_oSession.QuestionCount))
        Assert.Equal(New Double() {0, 2}, F.OnUI(Function() ControlModule.m_oSession.LastQuestion.GetResults().GetCounts()))
        ' A resumed session brings its source (simulated or live) back; the keypads go on.
        F.Post(ClientMessages.LivePolling)
    End Sub

    <Fact>
    Public Sub ASessionThatCouldNotBeWrittenIsNotReportedAsSaved()
        ' The presentation list goes to a working folder that is gone.
        Dim oSession As New TTSession(TTSessionType.DraleZa) With {.WorkingDirectory = Path.Combine(F.Home, "Gone") & Path.DirectorySeparatorChar, .FileName = Path.Combine(F.Home, "gone.tpzx")}
        oSession.AddQuestion(eQuestionType.SingleResponse)
        ' SaveSession must return False here, because the presentation list cannot be written to
        ' the missing folder.
        Assert.False(F.OnUI(Function()
                                Dim oKept As TTSession = ControlModule.m_oSession
                                ' The shared global session and settings are swapped for this one.
                                ' The Finally block puts them back even if SaveSession throws, so
                                ' later tests are not affected.
                                ControlModule.m_oSession = oSession
                                ControlModule.g_oSettings.IncludePPPresentation = True
                                ControlModule.m_oPresentations = {Path.Combine(F.Home, "talk.pptx")}
                                Try
                                    Return Common.SaveSession()
                                Finally
                                    ControlModule.m_oSession = oKept
                                    ControlModule.g_oSettings.IncludePPPresentation = False
                                    ControlModule.m_oPresentations = Nothing
                                End Try
                            End Function))
    End Sub

    <Theory>
    <InlineData(ClientMessages.ShowReports, GetType(frmReports))>
    <InlineData(ClientMessages.ShowSettings, GetType(frmTTSettings))>
    <InlineData(ClientMessages.ShowReceivers, GetType(frmTTSettings))>
    <InlineData(ClientMessages.ShowStandards, GetType(frmTPStandards))>
    Public Sub DialogsOfTheAddInOpenInTheCore(ByVal eMsg As ClientMessages, ByVal oType As Type)
        Dim oReply As TTMessage = Nothing
        Dim oSession As New TTSession(TTSessionType.DraleZa)
        ' Each message must open exactly one dialog of the given type; ShowSettings and
        ' ShowReceivers both open frmTTSettings. The reply is checked only after Dialogs has
        ' returned.
        Assert.Equal({oType}, F.Dialogs(Sub() oReply = F.Ask(eMsg, "Session", oSession.GetXMLString()), Sub(d) d.Close()))
        Assert.NotNull(oReply)
    End Sub

    <Fact>
    Public Sub TheMessagingWindowAndTheResponseGridsOpenFromTheShow()
        Dim oBar As frmShowbar = F.OnUI(Function() ControlModule.m_ofrmMain)
        ' The message window button toggles, so a second click must hide the messaging form again.
        F.OnUI(Sub() oBar.tsbMessageWindow.PerformClick())
        Assert.True(F.OnUI(Function() SolveTor.MessagingForm.MessagingForm.FormVisible()))
        F.OnUI(Sub() oBar.tsbMessageWindow.PerformClick())
        Assert.False(F.OnUI(Function() SolveTor.MessagingForm.MessagingForm.FormVisible()))

        F.ShowSlide(NewSlide)
        F.Post(ClientMessages.PollQuestion, "Question", CoreFixture.Xml(CoreFixture.Question(eQuestionType.SingleResponse, "Grid?", "Yes", "No")), "SlideIndex", "2")
        F.Press({"AE2001"}, {"1"}, Function() ControlModule.m_oSession.CurrentQuestion.ResponseCount)
        F.Post(ClientMessages.ShowResponseGrid)
        ' ShowResponseGrid both makes a grid visible and sets its type to the response grid.
        Assert.True(F.OnUI(Function() ResponseGrids.IsResponseGridVisible() AndAlso ResponseGrids.GetResponseGridType() = TTQuestion.eResponseGrid.ResponseGrid))
        F.Post(ClientMessages.ShowNonResponseGrid)
        ' ShowNonResponseGrid switches the grid that is already open to the non-response type.
        Assert.Equal(TTQuestion.eResponseGrid.NonResponseGrid, F.OnUI(Function() ResponseGrids.GetResponseGridType()))
        F.ClosePolling()
        ' Closing the poll also closes the response grid.
        Assert.False(F.OnUI(Function() ResponseGrids.IsResponseGridVisible()))
    End Sub

    <Fact>
    Public Sub ShortcutsAndTheIPadDriveTheShow()
        ' A shortcut key the add-in passes on (Ctrl+F5 repolls).
        Dim iSince As Integer = F.SentCount
        F.Post(ClientMessages.FunnelKeyStroke, "Key", "CTRL+F5")
        ' The shortcut is passed on as the same REPOLL command that the show bar's repoll button
        ' sends.
        Assert.Equal("REPOLL", F.NextSent(ServerMessages.PresenterCommand, iSince).Value("Command"))

        ' The iPad presenter connects, is let in and moves the show on.
        Using oIPad As New TcpClient("127.0.0.1", F.IPadPort)
            Dim oStream As NetworkStream = oIPad.GetStream()
            ' Say writes the text as ASCII and then makes a single read of up to 4096 bytes,
            ' decoded as UTF-8. The whole reply must therefore arrive in one chunk within the 10
            ' second timeout.
            Dim Say = Function(s As String) As String
                          Dim b As Byte() = Text.Encoding.ASCII.GetBytes(s)
                          oStream.Write(b, 0, b.Length)
                          Dim oBuffer(4095) As Byte
                          oStream.ReadTimeout = 10000
                          Return Text.Encoding.UTF8.GetString(oBuffer, 0, oStream.Read(oBuffer, 0, oBuffer.Length))
                      End Function
            Assert.StartsWith("<accept type=""1""", Say("<connect version=""1"" />"))
            ' A new iPad is paired: its challenge code entered under PresenterWare in the settings.
            Assert.StartsWith("<challengeaccepted", Say("<challenge code=""4071"" />"))
            F.Dialogs(Sub() F.Ask(ClientMessages.ShowSettings),
                      Sub(d) d.BeginInvoke(New Action(Sub() CoreFixture.Click(d, "btnPresenterWare"))),
                      Sub(a)
                          For i As Integer = 1 To 4
                              ' Each combo box gets one digit of the challenge code as its
                              ' selected index, so "4071" sets indexes 4, 0, 7 and 1 for boxes 1
                              ' to 4.
                              CoreFixture.Find(Of ComboBox)(a, "cmbCode" & i).SelectedIndex = CInt("4071".Substring(i - 1, 1))
                          Next
                          CoreFixture.Click(a, "btnAccept")
                      End Sub,
                      Sub(d) d.Close())
            ' After the code is accepted in the settings, the iPad's status request reports that
            ' the challenge was met.
            Assert.Equal("<challengemet />", Say("<challengestatus />"))
            iSince = F.SentCount
            Assert.Equal("<acknowledge />", Say("<moveforward />"))
            Assert.Equal("FORWARD", F.NextSent(ServerMessages.PresenterCommand, iSince).Value("Command"))
            ' The slide titles and notes the add-in gives reach the iPad as they are written.
            F.Reply = {"XML", "<slidelist><slide><title>Café – Ωmega</title></slide></slidelist>"}
            Assert.Equal("<slidelist><slide><title>Café – Ωmega</title></slide></slidelist>", Say("<slidelistrequest />"))
            F.Reply = {"XML", "<slide><notes>Größe</notes></slide>"}
            Assert.Equal("<slide><notes>Größe</notes></slide>", Say("<sliderequest index=""0"" />"))
            ' An empty Reply stops later requests from getting the slide data.
            F.Reply = {}

            ' Anonymous from the iPad while a question is polled.
            F.ShowSlide(NewSlide)
            F.Post(ClientMessages.PollQuestion, "Question", CoreFixture.Xml(CoreFixture.Question(eQuestionType.SingleResponse, "iPad?", "Yes", "No")), "SlideIndex", "2")
            iSince = F.SentCount
            Assert.Equal("<acknowledge />", Say("<beginanonymous />"))
            Assert.True(F.OnUI(Function() ControlModule.m_oSession.CurrentQuestion.Anonymous))
            Assert.Equal("BEGINANONYMOUS", F.NextSent(ServerMessages.PresenterWareCommand, iSince).Value("Command"))
            ' The response grid, which the iPad toggles without an answer.
            oStream.Write(Text.Encoding.ASCII.GetBytes("<responsegrid />"), 0, 16)
            Assert.True(CoreFixture.WaitFor(Function() F.OnUI(Function() ResponseGrids.IsResponseGridVisible()), 5000))
            ' Polling is closed before the iPad connection is disposed.
            F.Post(ClientMessages.ClosePolling)
        End Using
    End Sub

    <Fact>
    Public Sub APresenterCardPairedInTheHardwareSettingsMovesTheShow()
        ' ShowReceivers blocks until the settings dialog closes, so it runs on its own task while
        ' the test drives the dialog.
        Dim oOpen As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() F.Ask(ClientMessages.ShowReceivers))
        Assert.True(CoreFixture.WaitFor(Function() F.OpenForm(Of frmTTSettings)() IsNot Nothing, 20000), "no settings")
        Dim oSettings As frmTTSettings = F.OpenForm(Of frmTTSettings)()
        ' It shows the hardware settings alone.
        Assert.Equal({"Hardware"}, F.OnUI(Function() oSettings.Controls.OfType(Of PropertyGrid).First().SelectedGridItem.Parent.Parent.GridItems.Cast(Of GridItem).Select(Function(g) g.Label).ToArray()))
        ' The click is queued with BeginInvoke so that the modal pairing dialog does not block the
        ' OnUI call.
        F.OnUI(Sub() oSettings.BeginInvoke(New Action(Sub() CoreFixture.Click(oSettings, "btnPresenterCard"))))
        Assert.True(CoreFixture.WaitFor(Function() F.OpenForm(Of PresenterCardPair)() IsNot Nothing, 20000), "no pairing")
        Dim oPair As PresenterCardPair = F.OpenForm(Of PresenterCardPair)()
        ' The card presses a key until it is seen (the receiver may be starting up).
        Dim Press = Function(sKey As String, Seen As Func(Of Boolean)) CoreFixture.WaitFor(Function() FTDIStandIn.PressPresenterKey("AG4001", sKey) > 0 AndAlso CoreFixture.WaitFor(Seen, 1000), 10000)
        ' Its key reaches the open pairing dialog, which takes the card's ID.
        Assert.True(Press("2", Function() F.OnUI(Function() oPair.sCurrentDeviceId = "AG4001")), "not paired")
        F.OnUI(Sub() CoreFixture.Click(oPair, "btnPresPair"))
        ' AcceptButton closes the settings, which lets the ShowReceivers request on the task
        ' finish.
        F.OnUI(Sub() oSettings.AcceptButton.PerformClick())
        Assert.True(oOpen.Wait(20000))
        Assert.Equal("AG4001", F.OnUI(Function() ControlModule.g_oSettings.PresentationCardPairedDeviceId))

        ' The paired card moves the show on.
        Dim iSince As Integer = F.SentCount
        ' Key 6 on the paired card must produce a PresenterCommand, and its text is "Forward".
        Assert.True(Press("6", Function() F.Sent(ServerMessages.PresenterCommand, iSince).Any()), "no command")
        Assert.Equal("Forward", F.Sent(ServerMessages.PresenterCommand, iSince)(0).Value("Command"))
    End Sub

    <Fact>
    Public Sub APerSlideSettingIsAppliedToAllSlidesFromTheSettings()
        Dim iSince As Integer = F.SentCount
        F.Dialogs(Sub() F.Ask(ClientMessages.ShowSettings),
                  Sub(d)
                      Dim g As PropertyGrid = d.Controls.OfType(Of PropertyGrid).First()
                      Dim oItem As GridItem = g.SelectedGridItem
                      ' The tree is climbed to its root so that the search below covers every
                      ' category.
                      While oItem.Parent IsNot Nothing
                          oItem = oItem.Parent
                      End While
                      Dim Walk As Func(Of GridItem, IEnumerable(Of GridItem)) = Nothing
                      ' Walk is declared as Nothing first because the lambda calls itself. It
                      ' yields each item and then all of its descendants.
                      Walk = Function(i) {i}.Concat(i.GridItems.Cast(Of GridItem).SelectMany(Walk))
                      oItem = Walk(oItem).First(Function(i) i.PropertyDescriptor IsNot Nothing AndAlso i.PropertyDescriptor.Name = "DefaultCountdownTime")
                      ' The value is set through the property descriptor on the selected object,
                      ' the same object the grid edits.
                      oItem.PropertyDescriptor.SetValue(g.SelectedObject, 45)
                      ' Selecting the item tells Apply All which setting to send.
                      g.SelectedGridItem = oItem
                      CoreFixture.Click(d, "btnApplyAll")
                      d.Close()
                  End Sub)
        Dim oApply As TTMessage = F.NextSent(ServerMessages.ApplySetting, iSince)
        ' The setting reaches the add-in under a name with a TP prefix, with its value as text.
        Assert.Equal({"TPDefaultCountdownTime", "45"}, {oApply.Value("Setting"), oApply.Value("Value")})
    End Sub

    <Fact>
    Public Sub RemotePollClientsAnswerAnOpenPoll()
        Using oRemote As New TcpClient("127.0.0.1", F.RemotePollPort)
            Dim oStream As NetworkStream = oRemote.GetStream()
            Dim oBuffer(4095) As Byte
            oStream.ReadTimeout = 10000
            ' The remote poll server greets each new connection before anything is sent to it.
            Assert.StartsWith("vp2ACCEPT_|3_|", Text.Encoding.UTF8.GetString(oBuffer, 0, oStream.Read(oBuffer, 0, oBuffer.Length)))

            ' Polling opens in full (its response grid too) with a remote client there.
            Dim q As TTQuestion = CoreFixture.Question(eQuestionType.SingleResponse, "Remote?", "Yes", "No", "Maybe")
            ' The question asks for a response grid, which must already be open when polling
            ' starts while a remote client is connected.
            q.ResponseGrid = TTQuestion.eResponseGrid.ResponseGrid
            F.ShowSlide(NewSlide)
            F.Post(ClientMessages.PollQuestion, "Question", CoreFixture.Xml(q), "SlideIndex", "2")
            Assert.True(F.OnUI(Function() ResponseGrids.IsResponseGridVisible()))
            ' Two records, each ending in "_]", come from devices AF3001 and AF3002, and both
            ' carry key 3.
            Dim b As Byte() = Text.Encoding.UTF8.GetBytes("vp2VLDATA_|AF3001_|3_]vp2VLDATA_|AF3002_|3_]")
            oStream.Write(b, 0, b.Length)
            Assert.True(CoreFixture.WaitFor(Function() F.OnUI(Function() ControlModule.m_oSession.CurrentQuestion.ResponseCount) = 2, 10000), "no remote responses")
            ' Both remote responses chose key 3, so the third answer, Maybe, gets 2 and the others
            ' get 0.
            Assert.Equal(New Double() {0, 0, 2}, F.ClosePolling().GetCounts())
        End Using
    End Sub

End Class
