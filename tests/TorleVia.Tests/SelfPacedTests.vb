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
    Private Function QuestionList(Optional ByVal Versions As Boolean = True, Optional ByVal sName As String = "Three Questions") As String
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
        For Each iOrder In {New Integer() {0, 1, 2}, New Integer() {2, 0, 1}}.Take(If(Versions, 2, 0))
            Dim oVersion As TTVersion = oList.AddVersion(CStr(oList.VersionCount + 1))
            For Each i In iOrder
                oVersion.AddQuestion(aQuestions(i))
            Next
        Next
        Dim sFile As String = Path.Combine(F.Root, sName & ".tpqx")
        Assert.True(Repository.SaveQuestionListFile(oList, sFile))
        Return sFile
    End Function

    ''' <summary>The keypad sends its test: the answers in the order of its version, under a control code.</summary>
    Private Sub SendTest(ByVal sDevice As String, ByVal sControl As String, ByVal ParamArray aAnswers() As String)
        Assert.True(FTD2XXStandIn.FTDIStandIn.SendTest(sDevice, sControl, String.Join(vbTab, aAnswers)) > 0)
    End Sub

    ''' <summary>The keypad logs in with its name and user ID: the receiver's login packet.</summary>
    Private Sub Login(ByVal sDevice As String, ByVal sFirst As String, ByVal sLast As String, ByVal sUserID As String)
        Assert.True(FTD2XXStandIn.FTDIStandIn.Login(sDevice, sFirst, sLast, sUserID) > 0)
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

            ' ... until it is scored under the version the presenter picks, from a click on its User ID cell:
            ' version 1 gives 2 of 3.
            Dim iRow As Integer = F.Run(Function() oMain.dgvParticipants.Rows.Cast(Of DataGridViewRow).Single(Function(r) "A003".Equals(r.Cells(1).Value)).Index)
            F.Run(Sub() oMain.BeginInvoke(Sub() F.Click(oMain, "dgvParticipants_CellMouseClick", Nothing, New DataGridViewCellMouseEventArgs(4, iRow, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Application.OpenForms.OfType(Of frmValidateVersion).Any(Function(x) x.Visible)), 5000))
            F.Run(Sub()
                      Dim oValidate As frmValidateVersion = Application.OpenForms.OfType(Of frmValidateVersion).Single(Function(x) x.Visible)
                      ' The heading names the device (the auto list has no names) and the code it sent.
                      Assert.StartsWith("(A003) has submitted an invalid version code (7).", oValidate.lblDescriptionMessage.Text)
                      oValidate.cboVersions.SelectedIndex = 0
                      Assert.Equal("66.67%", oValidate.lblPercentageData.Text)
                      Assert.Equal(TTSubmitStatus.SubmitInvalid, Part("A003").TestSubmitStatus)
                      oValidate.btnOK.PerformClick()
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

    <Fact>
    Public Sub TheNumericBox_TakesTwentyFiveTyped_WithAMinimumOfTen()
        Dim sText As String = F.Run(Function()
                                        Using oBox As New TTNumericBox With {.Minimum = 10}
                                            Dim h As IntPtr = oBox.Handle
                                            ' Each key reaches the box as the window's character message.
                                            For Each c As Char In "25"
                                                Dim m As Message = Message.Create(h, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
                                                GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oBox, New Object() {m})
                                            Next
                                            Return oBox.Text
                                        End Using
                                    End Function)
        Assert.Equal("25", sText)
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

                ' The export: a student logs in on her keypad with her ID (her row shows her logged in) and sends her test,
                ' two questions answered.
                F.Click(oMain, "TogglePolling")
                Login("00A001", "Ada", "Lovelace", "S-1001")
                Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oMain.lblLoginsData.Text = "1" AndAlso oMain.dgvParticipants.Rows.Cast(Of DataGridViewRow).Any(Function(r) "A001".Equals(r.Cells(1).Value) AndAlso "S-1001".Equals(r.Cells(4).Value))), 10000))
                F.Click(oMain, "TogglePolling")
                SendTest("00A001", "V1", "2", "", "1", "")
                Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oTest.CompletedTests = 1), 10000))
                F.Click(oMain, "TogglePolling")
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

    <Fact>
    Public Sub LiveResults_ShowTheScores_AndAParticipantsMessageArrives()
        Dim oMain As frmMain = F.Show(QuestionList(sName:="Live Results"))
        Try
            F.Click(oMain, "TogglePolling")
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.PollingOpen, State())
            ' Live Results, overall panel: the version's average score once the test is in.
            F.Click(oMain, "btnLiveResults_Click")
            Dim oMonitor As frmProgressMonitor = F.Run(Function() ControlModule.m_ofrmProgress)
            F.Click(oMonitor, "btnOverall_ButtonClicked")
            SendTest("00A001", "V1", "1", "2", "4")
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() CStr(oMonitor.dgvOverall.Rows(0).Cells(2).Value)) = "66.67%", 10000))
            ' The participant raises a hand (the ? key); Messaging shows it.
            Assert.True(FTD2XXStandIn.FTDIStandIn.PressKey("00A001", "?") > 0)
            F.Click(oMain, "btnMessages_ButtonClicked")
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oMonitor.txtFeedback.Text).Contains("A001 has a question or comment."), 5000), F.Run(Function() oMonitor.txtFeedback.Text))
            Assert.True(F.Run(Function() oMonitor.pnlFeedback.Visible))
        Finally
            F.Close(oMain)
        End Try
    End Sub

    <Fact>
    Public Sub SessionFiles_SaveResetAndContinueThePriorSession()
        F.ChooseFile = Path.Combine(F.Root, "Saved " & Guid.NewGuid.ToString("N") & ".tpzx")
        Dim oMain As frmMain = F.Show(QuestionList(sName:="Session Files"))
        Dim Correct = Function() F.Run(Function() ControlModule.m_oSession.Participants.Sum(Function(p) p.TotalCorrect))
        Try
            F.Click(oMain, "TogglePolling")
            F.Click(oMain, "TogglePolling")
            SendTest("00A004", "V1", "1", "2", "4")
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() ControlModule.m_oSession.CompletedTests = 1), 10000))
            F.Click(oMain, "TogglePolling")
            ' Session > Save asks for the file (the session has none yet) and writes it.
            F.Click(oMain, "mnuSession_DropDownOpened", Nothing, Nothing)
            Assert.True(F.Run(Function() oMain.mnuSaveAnsKeySession.Enabled AndAlso oMain.mnuResetAnsKeySession.Enabled))
            F.Run(Sub() oMain.BeginInvoke(Sub() oMain.mnuSaveAnsKeySession.PerformClick()))
            Assert.True(SelfPacedFixture.WaitFor(Function() File.Exists(F.ChooseFile), 10000))
            ' Session > Reset clears the responses ...
            F.Run(Sub() oMain.mnuResetAnsKeySession.PerformClick())
            Assert.Equal(0, F.Run(Function() ControlModule.m_oSession.ResponderCount))
            ' ... and Continue Prior Session brings them back from the file.
            F.Click(oMain, "mnuSession_DropDownOpened", Nothing, Nothing)
            F.Run(Sub() oMain.BeginInvoke(Sub() oMain.mnuContinuePriorSession.PerformClick()))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() ControlModule.m_oSession.ResponderCount) = 1, 10000))
            Assert.Equal(2, Correct())
        Finally
            F.ChooseFile = Nothing
            F.Close(oMain)
        End Try
    End Sub

    <Fact>
    Public Sub CompactViewHelpPreferences_AndTheHiddenLoadTest()
        Dim oMain As frmMain = F.Show(QuestionList(False, "Load Test"))
        Try
            ' View Compact shrinks the window to its compact panel; View Full gives the old size back.
            Dim oFull As Drawing.Size = F.Run(Function() oMain.Size)
            F.Run(Sub() oMain.mnuChangeSize.PerformClick())
            Assert.True(F.Run(Function() oMain.pnlCompact.Visible AndAlso oMain.Height < oFull.Height))
            F.Run(Sub() oMain.mnuChangeSize.PerformClick())
            Assert.False(F.Run(Function() oMain.pnlCompact.Visible))
            Assert.Equal(oFull, F.Run(Function() oMain.Size))

            ' Help opens the user guide (the viewer shows it once it has loaded it).
            F.Run(Sub() oMain.mnuHelpContents.PerformClick())
            Dim oHelp As Form = F.Run(Function() Application.OpenForms.OfType(Of SolveTor.frmHelp).Single(Function(x) x.Visible))
            Assert.True(F.Run(Function() oHelp.Controls.Find("pdfViewer", True).Single().Controls.OfType(Of PdfViewer4WinNet.PdfViewer).Single().Visible))
            F.Run(Sub() oHelp.Close())

            ' Tools > Settings shows the preferences of the settings it was handed.
            F.Settings.SettingsShown = 0
            F.Run(Sub() oMain.mnuSettings.PerformClick())
            Assert.Equal(1, F.Settings.SettingsShown)

            ' The hidden load test: simulated participants, then (polling open) their answers and messages.
            F.Click(oMain, "mnuUILoadTest_Click", Nothing, Nothing)
            Dim oLoad As frmLoadTest = F.Run(Function() Application.OpenForms.OfType(Of frmLoadTest).Single(Function(x) x.Visible))
            F.Run(Sub()
                      oLoad.nudParticipants.Value = 50
                      oLoad.btnAddParticipants.PerformClick()
                  End Sub)
            Assert.Equal(50, F.Run(Function() ControlModule.m_oSession.ParticipantCount))
            F.Click(oMain, "TogglePolling")
            F.Click(oMain, "TogglePolling")
            Assert.Equal(TTPollingState.PollingOpen, State())
            F.Run(Sub()
                      oLoad.btnAddResponses.PerformClick()
                      oLoad.nudFeedback.Value = 25
                      oLoad.btnAddFeedback.PerformClick()
                  End Sub)
            Assert.Equal(50, F.Run(Function() ControlModule.m_oSession.Question(0).ResponseCount))
            Assert.Equal(25, F.Run(Function() ControlModule.m_oSession.UserSubmittedFeedbackCount))
        Finally
            F.Close(oMain)
        End Try
    End Sub

    <Fact>
    Public Sub ContinueCurrentSession_OpensLoginsAgain_NotTheTest()
        F.ChooseFile = Path.Combine(F.Root, "Continued " & Guid.NewGuid.ToString("N") & ".tpzx")
        Dim oMain As frmMain = F.Show(QuestionList(sName:="Continue Session"))
        Try
            F.Click(oMain, "TogglePolling")
            F.Click(oMain, "TogglePolling")
            SendTest("00A005", "V1", "1", "2", "3")
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() ControlModule.m_oSession.CompletedTests = 1), 10000))
            F.Click(oMain, "TogglePolling")
            ' Save writes the session to the chosen file; the button reads Accept Logins again.
            F.Run(Sub() oMain.BeginInvoke(Sub() F.Click(oMain, "TogglePolling")))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() oMain.btnPoll.ButtonText = "Accept Logins"), 10000))
            ' Accept Logins asks what to do with the polled session; continuing it opens logins, as a new start does.
            F.Run(Sub() oMain.BeginInvoke(Sub() F.Click(oMain, "TogglePolling")))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Application.OpenForms.OfType(Of frmOpenSession).Any(Function(x) x.Visible)), 10000))
            F.Run(Sub() Application.OpenForms.OfType(Of frmOpenSession).Single(Function(x) x.Visible).btnContinueSession.PerformClick())
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() State() <> TTPollingState.PollingClosed), 10000))
            Assert.Equal(TTPollingState.AcceptingLogins, State())
            Assert.Equal(TorleVia.My.Resources.Main.StartPolling, F.Run(Function() oMain.btnPoll.ButtonText))
        Finally
            F.ChooseFile = Nothing
            F.Close(oMain)
        End Try
    End Sub

    <Fact>
    Public Sub ThePollMenu_TakesABlankHoursBox_AndRemembersAnAcuityLoginChoice()
        F.Settings.ShowLoginWindow = True
        Dim oMain As frmMain = F.Show(QuestionList(sName:="Poll Menu"))
        Try
            ' A list from Acuity: its login choices leave out Off.
            F.Run(Sub() ControlModule.m_oSession.QuestionListSource("lmsname") = "Acuity")
            F.Run(Sub() oMain.BeginInvoke(Sub() F.Click(oMain, "TogglePolling")))
            Assert.True(SelfPacedFixture.WaitFor(Function() F.Run(Function() Application.OpenForms.OfType(Of frmPollMenu).Any(Function(x) x.Visible)), 10000))
            ' The presenter empties the hours box, keeps Required (Clear Previous) and no time limit, remembers the
            ' choices and presses OK.
            F.Run(Sub()
                      Dim oMenu As frmPollMenu = Application.OpenForms.OfType(Of frmPollMenu).Single(Function(x) x.Visible)
                      oMenu.tbHours.Text = ""
                      Assert.Equal(1, oMenu.cboUserID.SelectedIndex)
                      oMenu.chkRememberSelections.Checked = True
                      oMenu.btnOK.PerformClick()
                  End Sub)
            Assert.True(SelfPacedFixture.WaitFor(Function() State() = TTPollingState.AcceptingLogins, 10000))
            Assert.Equal(0, F.Run(Function() ControlModule.m_LocalSettings.Hours))
            ' The remembered login choice is Required (Clear Previous) of the full list, as the session's is.
            Assert.Equal(2, F.Run(Function() ControlModule.m_LocalSettings.UserIDLogin))
            Assert.Equal(2, F.Settings.UserIDLogin)
        Finally
            F.Settings.UserIDLogin = 0
            F.Close(oMain)
        End Try
    End Sub

End Class
