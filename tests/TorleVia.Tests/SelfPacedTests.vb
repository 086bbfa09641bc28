Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports TorleVia
Imports Xunit

''' <summary>
''' Self-paced testing as DraleZa.exe selfpaced runs it: TKShowBar.Show with a question list, driven through the
''' main window's own handlers, with the stand-in RF receiver's keypads sending their tests.
''' </summary>
Public Class SelfPacedTests
    Implements IClassFixture(Of SelfPacedFixture)

    Private ReadOnly F As SelfPacedFixture

    Public Sub New(ByVal Fixture As SelfPacedFixture)
        F = Fixture
        F.Settings.ShowLoginWindow = False
        F.Settings.TKTimeLimit = 0
        F.Messages.Clear()
    End Sub

    ''' <summary>
    ''' Three questions (correct answers A, B, C); version 1 asks them in order, version 2 as 3, 1, 2.
    ''' </summary>
    Private Function QuestionList() As String
        Dim oList As New TTSession(TTSessionType.QuestionList)
        oList.WorkingDirectory = Path.Combine(F.Root, "list" & Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Dim aQuestions As New List(Of TTQuestion)
        For q As Integer = 0 To 2
            Dim oQ As MultiChoiceQuestion = oList.AddQuestion(eQuestionType.SingleResponse)
            oQ.Text = "Question " & (q + 1)
            For a As Integer = 0 To 3
                oQ.AddAnswer("Answer " & a, If(a = q, eValueType.Correct, eValueType.Incorrect))
            Next
            aQuestions.Add(oQ)
        Next
        For Each iOrder In {New Integer() {0, 1, 2}, New Integer() {2, 0, 1}}
            Dim oVersion As TTVersion = oList.AddVersion(CStr(oList.VersionCount + 1))
            For Each i In iOrder
                oVersion.AddQuestion(aQuestions(i))
            Next
        Next
        Dim sFile As String = Path.Combine(F.Root, "Three Questions.tpqx")
        Assert.True(Repository.SaveQuestionListFile(oList, sFile))
        Return sFile
    End Function

    ''' <summary>The keypad sends its test: the answers in the order of its version, under a control code.</summary>
    Private Sub SendTest(ByVal sDevice As String, ByVal sControl As String, ByVal ParamArray aAnswers() As String)
        Assert.True(FTD2XXStandIn.FTDIStandIn.SendTest(sDevice, sControl, String.Join(vbTab, aAnswers)) > 0)
    End Sub

    Private Function State() As TTPollingState
        Return F.Run(Function() ResponseDevices.PollingState)
    End Function

    <Fact>
    Public Sub ATestWithTwoVersions_ScoresEachDevice_AndReScoresAnInvalidVersion()
        Dim oMain As frmMain = F.Show(QuestionList())
        Try
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.AcceptingLogins, State())
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.PollingOpen, State())
            ' The live results monitor follows the tests as they come in.
            F.Click(oMain, "ShowProgressMonitor", frmProgressMonitor.ActivePanel.IndividualProgress)

            SendTest("00A001", "V1", "1", "2", "3")
            SendTest("00A002", "V2", "3", "1", "4")
            SendTest("00A003", "V7", "1", "4", "3")
            ' Each test is received (the one of an unknown version too), and the status grid shows them.
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() ControlModule.m_oSession.CompletedTests = 3), 10000))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oMain.dgvParticipants.Rows.Count = 3), 5000))
            Dim Marks = Function() F.Run(Function() ControlModule.m_ofrmProgress.dgvIndividual.Rows.Cast(Of DataGridViewRow).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)).Count(Function(c) "✓".Equals(c.Value)))
            Assert.True(SelfPacedFixture.WaitFor(Function() Marks() = 5, 5000), "live results: " & Marks())
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.PollingClosed, State())

            Dim oSession As TTSession = ControlModule.m_oSession
            Dim Part = Function(sDevice As String) oSession.ParticipantList.Participants(sDevice)
            Assert.Equal(TTSubmitStatus.SubmitValid, F.Run(Function() Part("A001").TestSubmitStatus))
            Assert.Equal(3, F.Run(Function() Part("A001").TotalCorrect))
            Assert.Equal("2", F.Run(Function() Part("A002").ValidVersionRef.Code))
            Assert.Equal(2, F.Run(Function() Part("A002").TotalCorrect))
            ' The unknown version is prompted for and the test kept as invalid ...
            Assert.True(F.Run(Function() Application.OpenForms.OfType(Of frmInvalidVersion).Any(Function(x) x.Visible)))
            Assert.Equal(TTSubmitStatus.SubmitInvalid, F.Run(Function() Part("A003").TestSubmitStatus))

            ' ... until it is scored under the version the presenter picks: version 1 gives 2 of 3.
            F.Run(Sub()
                      Using oValidate As New frmValidateVersion(Part("A003"))
                          oValidate.Show()
                          oValidate.cboVersions.SelectedIndex = 0
                          Assert.Equal("66.67%", oValidate.lblPercentageData.Text)
                          Assert.Equal(TTSubmitStatus.SubmitInvalid, Part("A003").TestSubmitStatus)
                          oValidate.btnOK.PerformClick()
                      End Using
                  End Sub)
            Assert.Equal(TTSubmitStatus.SubmitValid, F.Run(Function() Part("A003").TestSubmitStatus))
            Assert.Equal(2, F.Run(Function() Part("A003").TotalCorrect))
        Finally
            F.Close(oMain)
        End Try
        ' Closing saved the session (auto-save) in the repository's session folder.
        Assert.Single(Directory.GetFiles(Repository.SessionDirectory, "Three Questions*.tpzx"))
    End Sub

    <Fact>
    Public Sub TheTimer_ClosesPollingAtZero()
        F.Settings.TKTimeLimit = 1
        F.Settings.TKHours = 0
        F.Settings.TKMinutes = 1
        Dim oMain As frmMain = F.Show(QuestionList())
        Try
            ' The poll menu's time limit (its saved choice, as the menu isn't shown) sets the test timer.
            F.Click(oMain, "TogglePolling")
            Assert.Equal(New TimeSpan(0, 1, 0), F.Run(Function() ControlModule.oTestDuration))
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.PollingOpen, State())
            ' The minus button takes the last minute; the next tick finds no time left and closes polling.
            F.Click(oMain, "btnRemoveTime_MouseDown", Nothing, Nothing)
            F.Click(oMain, "btnRemoveTime_MouseUp", Nothing, Nothing)
            Assert.True(SelfPacedFixture.WaitFor(Function() State() = TTPollingState.PollingClosed, 5000))
            Assert.Equal(TimeSpan.Zero, F.Run(Function() ControlModule.oTestDuration))
        Finally
            F.Close(oMain)
        End Try
    End Sub

    ''' <summary>Tools > Connect to Integrations, signed in to Acuity (the remembered server and user).</summary>
    Private Function SignIn(ByVal oMain As frmMain) As frmNewLMS
        F.Run(Sub() oMain.BeginInvoke(Sub() oMain.mnuIntegrations.PerformClick()))
        Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Application.OpenForms.OfType(Of frmNewLMS).Any(Function(x) x.Visible)), 10000))
        Dim oWizard As frmNewLMS = F.Run(Function() Application.OpenForms.OfType(Of frmNewLMS).First(Function(x) x.Visible))
        ' Its Load ends on the login panel, with the remembered server and user name.
        Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Not oWizard.pnlSelectAction.Visible), 10000))
        F.Run(Sub()
                  oWizard.txtPwd.Text = "secret"
                  oWizard.btnConnect.PerformClick()
              End Sub)
        Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oWizard.pnlSelectAction.Visible), 10000))
        Return oWizard
    End Function

    <Fact>
    Public Sub Acuity_ImportsTheAnswerKeyAndRoster_AndExportsTheResponses()
        Dim oFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oFree.Start()
        Dim iPort As Integer = CType(oFree.LocalEndpoint, Net.IPEndPoint).Port
        oFree.Stop()
        Using oServer As New AcuityServer.ClickerServer(Path.Combine(Path.GetDirectoryName(GetType(AcuityServer.ClickerServer).Assembly.Location), "acuity.xml"))
            oServer.Start(iPort)
            F.Settings.RememberLMS = "Acuity"
            F.Settings.RememberServer = oServer.Url
            F.Settings.RememberUsername = "teacher"
            Dim oMain As frmMain = F.Show("")
            Try
                ' The import: the teacher's one district, school, class, subject and assessment are picked, with both
                ' assignments.
                Dim oWizard As frmNewLMS = SignIn(oMain)
                F.Run(Sub()
                          oWizard.rdoSelectAssessment.Checked = True
                          oWizard.btnPerformAction.PerformClick()
                      End Sub)
                Assert.Equal(2, F.Run(Function() oWizard.AcuityImportControl.dgvAssignments.Rows.Count))
                F.Run(Sub() oWizard.btnAcuityImport.PerformClick())
                Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Not oWizard.Visible), 10000))
                Assert.Contains("The data has been imported successfully.", F.Messages)

                ' The main window takes the test once the wizard's dialog has returned: one question per item (the
                ' open item holds its place), one version ...
                Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() ControlModule.m_oSession.QuestionListSource("testid") = "T-500"), 10000))
                Dim oTest As TTSession = F.Run(Function() ControlModule.m_oSession)
                Assert.Equal({4, 4, 5}, oTest.Questions.Take(3).Select(Function(q) CType(q, MultiChoiceQuestion).AnswerCount))
                Assert.Equal(eQuestionType.Unknown, oTest.Question(3).TPQuestionType)
                Assert.Equal(4, oTest.Version("1").QuestionCount)
                ' ... and the class roster, with each student's queue key.
                Assert.Equal({"Ada Lovelace S-1001 7001", "Alan Turing S-1002 7002", "Grace Hopper S-1003 7003"},
                             oTest.ParticipantList.Participants.Select(Function(p) p.FirstName & " " & p.LastName & " " & p.Userinfo & " " & p.Header("Acuity ID")).OrderBy(Function(x) x))

                ' The export: a student who logged in with her ID answered two questions.
                F.Run(Sub()
                          oTest.AddResponder("00A001", "Ada", "Lovelace", "S-1001")
                          oTest.Question(0).AddResponse("00A001", "2", Now)
                          oTest.Question(2).AddResponse("00A001", "1", Now)
                      End Sub)
                oWizard = SignIn(oMain)
                F.Run(Sub()
                          oWizard.rdoExportTest.Checked = True
                          oWizard.btnPerformAction.PerformClick()
                          oWizard.rdoCurrentSession.Checked = True
                          oWizard.btnExport.PerformClick()
                      End Sub)
                Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Not oWizard.Visible), 10000))
                Assert.Equal({"T-500", "S-1001", "7001", "B", "", "A", ""}, oServer.Responses.Single())
            Finally
                F.Close(oMain)
            End Try
        End Using
    End Sub

End Class
