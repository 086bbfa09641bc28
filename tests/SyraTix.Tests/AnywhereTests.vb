Imports System.IO
Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary
Imports FTD2XXStandIn
Imports Xunit

' One polling bar for the process (the program's modules are shared): the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Anywhere polling as "DraleZa.exe anywhere" starts it (Program.Main on a thread of its own), with no
''' question list and a participant list file of the keypads' owners, and with the stand-in RF receiver
''' plugged in; the tests work its bar as a user does, through its menus.
''' </summary>
Public Class AnywhereFixture
    Implements IDisposable

    ''' <summary>
    ''' The thread that runs Program.Main. It ends when Main returns after Exit, and Dispose joins
    ''' it.
    ''' </summary>
    Private ReadOnly oThread As Thread
    ''' <summary>
    ''' Poll presses Keys(i) on Devices(i), so a single poll takes at most three keys. Each device
    ''' gets its own participant in the list.
    ''' </summary>
    Public ReadOnly Devices() As String = {"1A2B3C", "00FF07", "123456"}

    Public Sub New()
        ' The program's folder is this one (the runner, started with -noappdomain, has its own).
        Dim oSetup As Reflection.PropertyInfo = GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' The non-public SetupInformationNoCopy returns the current domain's own setup, so setting
        ' ApplicationBase here changes where the program finds its folder. It is set to the test
        ' assembly's folder, with a trailing separator.
        CType(oSetup.GetValue(AppDomain.CurrentDomain), AppDomainSetup).ApplicationBase = Path.GetDirectoryName(GetType(AnywhereFixture).Assembly.Location) & Path.DirectorySeparatorChar
        ' The receiver is attached before Main starts, so the program finds it when it looks for
        ' devices. Dispose detaches it again.
        FTDIStandIn.Attach(True)
        Dim oList As New TTParticipantList With {.Name = "Period 3"}
        oList.AddHeader(TTParticipantList.kFirstName)
        For Each sDevice As String In Devices
            With oList.AddParticipant()
                ' Each keypad's owner is named after its device ID, and every device that presses
                ' during a poll is already assigned.
                .FirstName = "Owner of " & sDevice
                .AssignDeviceID(sDevice)
            End With
        Next
        ' A GUID in the file name gives each run its own participant list file in the temp folder.
        Dim sList As String = Path.Combine(Path.GetTempPath(), "syratix-" & Guid.NewGuid().ToString("N") & ".tplx")
        oList.SaveFile(sList)
        ' Main is found by reflection in the assembly that holds FendeTec.TTSettings. It is called
        ' with the arguments the command line would give it: "anywhere", a second argument, and
        ' the list file path.
        Dim oMain As Reflection.MethodInfo = GetType(FendeTec.TTSettings).Assembly.GetType("FendeTec.Program").GetMethod("Main")
        ' Main blocks for as long as the program runs, so it gets its own STA thread. Marking it
        ' background means a hung program can't keep the test process alive.
        oThread = New Thread(Sub() oMain.Invoke(Nothing, {New String() {"anywhere", "", sList}}))
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.IsBackground = True
        oThread.Start()
        ' Waits up to 30 s for the bar to exist, be shown and have a handle, because Invoke on the
        ' bar needs the handle. It then waits up to 20 s, checking on the bar's thread, for a
        ' response source with polling available and a capacity above zero.
        Assert.True(WaitFor(Function() SyraTix.ControlModule.m_ofrmMain IsNot Nothing AndAlso SyraTix.ControlModule.m_ofrmMain.Visible AndAlso SyraTix.ControlModule.m_ofrmMain.IsHandleCreated, 30000), "no polling bar")
        Assert.True(WaitFor(Function() OnUI(Function() SyraTix.ResponseDevices.m_oResponseSource IsNot Nothing AndAlso SyraTix.ResponseDevices.PollingAvailable AndAlso SyraTix.ResponseDevices.Capacity > 0), 20000), "no receiver")
    End Sub

    Public ReadOnly Property Bar As SyraTix.frmMain
        Get
            Return SyraTix.ControlModule.m_ofrmMain
        End Get
    End Property

    ''' <summary>
    ''' Runs fn on the bar's thread through Invoke and returns its result. The program's modules are
    ''' read this way because their state belongs to that thread.
    ''' </summary>
    Public Function OnUI(Of T)(ByVal fn As Func(Of T)) As T
        Return CType(Bar.Invoke(fn), T)
    End Function

    ''' <summary>
    ''' Checks Condition on the calling thread every 50 ms until it holds or the time runs out. For
    ''' example, 10000 gives up after about 200 checks. Conditions that read program state wrap the
    ''' read in OnUI.
    ''' </summary>
    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Milliseconds As Integer) As Boolean
        Dim oWatch As Stopwatch = Stopwatch.StartNew()
        While Not Condition()
            If oWatch.ElapsedMilliseconds > Milliseconds Then Return False
            Thread.Sleep(50)
        End While
        Return True
    End Function

    ''' <summary>
    ''' Runs a menu action on the bar's thread; a dialog it opens gets Answer (none may open when
    ''' Answer is Nothing).
    ''' </summary>
    Public Sub Run(ByVal Action As Action, Optional ByVal Answer As Action(Of Form) = Nothing)
        Dim bDone As Boolean = False
        Dim oError As Exception = Nothing
        ' BeginInvoke is used, not Invoke, because a modal dialog opened by Action blocks that
        ' call until it closes. This thread must be free to find and answer the dialog meanwhile.
        Bar.BeginInvoke(Sub()
                            Try
                                Action()
                            Catch ex As Exception
                                ' The exception is kept and thrown on the test thread after the
                                ' waits, so a failing action fails the test and not the bar's
                                ' message loop.
                                oError = ex
                            End Try
                            bDone = True
                        End Sub)
        Dim oDialog As Form = Nothing
        ' The wait ends when the action has finished, when the bar's handle is gone (as after
        ' Exit), or when a modal dialog is open.
        Assert.True(WaitFor(Function() bDone OrElse Not Bar.IsHandleCreated OrElse TryGet(oDialog), 10000), "the action hung")
        If oDialog IsNot Nothing Then
            Assert.True(Answer IsNot Nothing, "unexpected dialog " & oDialog.Text)
            ' Answer runs on the dialog's own thread. The action completes only once that dialog
            ' has closed, hence the second wait.
            oDialog.Invoke(Sub() Answer(oDialog))
            Assert.True(WaitFor(Function() bDone, 10000), "the dialog didn't close")
        End If
        If oError IsNot Nothing Then Throw oError
    End Sub

    ''' <summary>
    ''' Runs a menu action on the bar's thread whose dialogs open one after another; each gets the
    ''' next of Answers in turn.
    ''' </summary>
    Public Sub RunThrough(ByVal Action As Action, ByVal ParamArray Answers() As Action(Of Form))
        Dim bDone As Boolean = False
        Dim oError As Exception = Nothing
        Bar.BeginInvoke(Sub()
                            Try
                                Action()
                            Catch ex As Exception
                                oError = ex
                            End Try
                            bDone = True
                        End Sub)
        ' A dialog counts only if it differs from the one just answered, so a closing dialog still
        ' listed in OpenForms isn't answered twice. The wait also fails if the action finishes
        ' before every Answer has been used.
        Dim oLast As Form = Nothing
        For Each Answer As Action(Of Form) In Answers
            Dim oDialog As Form = Nothing
            Assert.True(WaitFor(Function() Not bDone AndAlso TryGet(oDialog) AndAlso oDialog IsNot oLast, 10000), "no dialog to answer")
            oDialog.Invoke(Sub() Answer(oDialog))
            oLast = oDialog
        Next
        ' After the last answer, the action itself must finish.
        Assert.True(WaitFor(Function() bDone, 10000), "the dialogs didn't close")
        If oError IsNot Nothing Then Throw oError
    End Sub

    ''' <summary>
    ''' Looks, on the bar's thread, for a visible modal form other than the bar. Invoke throws
    ''' InvalidOperationException once the bar's handle is gone; that case leaves oDialog as it was.
    ''' </summary>
    Private Function TryGet(ByRef oDialog As Form) As Boolean
        Try
            oDialog = OnUI(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Modal AndAlso x.Visible AndAlso x IsNot Bar))
        Catch ex As InvalidOperationException
            ' The bar has closed.
        End Try
        Return oDialog IsNot Nothing
    End Function

    ''' <summary>
    ''' Opens polling with a menu action, the keypads press Keys (one each), and polling is closed
    ''' with the poll button; returns the question polled.
    ''' </summary>
    Public Function Poll(ByVal Open As Action, ByVal ParamArray Keys() As String) As TTQuestion
        ' Run is given no Answer, so opening the poll must not show a dialog. The current question
        ' is read only after this, so it is the question being polled.
        Run(Open)
        Assert.True(OnUI(Function() SyraTix.ResponseDevices.IsPolling))
        Dim oQuestion As TTQuestion = OnUI(Function() SyraTix.ControlModule.m_oSession.CurrentQuestion)
        ' The receiver passes presses on once the response source has switched it to polling.
        Assert.True(WaitFor(Function() FTDIStandIn.PressKey(Devices(0), Keys(0)) > 0, 10000))
        For i As Integer = 1 To Keys.Length - 1
            FTDIStandIn.PressKey(Devices(i), Keys(i))
        Next
        ' The responses must reach one per key, which shows each device was counted once.
        Assert.True(WaitFor(Function() OnUI(Function() oQuestion.ResponseCount) = Keys.Length, 5000), "responses missing")
        Run(Sub() Bar.btnPoll.PerformClick())
        Assert.False(OnUI(Function() SyraTix.ResponseDevices.IsPolling))
        Return oQuestion
    End Function

    ''' <summary>Exit from the menu, the session's results not kept.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exit opens the unsaved-results prompt, and No closes the program without saving. The
        ' thread is then given up to 20 s to return from Main before the receiver is detached.
        Run(Sub() Bar.mnuExit.PerformClick(), Sub(oDialog) oDialog.DialogResult = DialogResult.No)
        oThread.Join(20000)
        FTDIStandIn.Attach(False)
    End Sub
End Class

''' <summary>
''' One running program serves every test in the "Anywhere" collection. Later tests see the session
''' and settings earlier ones left behind, which is why several tests reset or restore what they
''' change.
''' </summary>
<CollectionDefinition("Anywhere")>
Public Class AnywhereCollection
    Implements ICollectionFixture(Of AnywhereFixture)
End Class

<Collection("Anywhere")>
Public Class AnywhereTests

    Private ReadOnly F As AnywhereFixture

    Public Sub New(ByVal Fixture As AnywhereFixture)
        F = Fixture
    End Sub

    <Fact>
    Public Sub AMultipleChoicePollCountsTheKeypadsInTheSessionAndTheResultsWindow()
        ' Keys 2, 2 and 4 on a four-answer question give counts of 0, 2, 0 and 1.
        Dim oQuestion As TTQuestion = F.Poll(Sub() F.Bar.mnu4Answer.PerformClick(), "2", "2", "4")

        Assert.Equal(New Double() {0, 2, 0, 1}, F.OnUI(Function() oQuestion.GetResults().GetCounts()))
        Assert.Same(oQuestion, F.OnUI(Function() SyraTix.ControlModule.m_oSession.CurrentQuestion))
        ' After the poll, the session has been written into its working directory as
        ' TTSession.xml.
        Assert.True(File.Exists(F.OnUI(Function() SyraTix.ControlModule.m_oSession.WorkingDirectory) & "TTSession.xml"))

        F.Run(Sub() F.Bar.ToggleChart(True))
        Dim oResults As SyraTix.frmResults = SyraTix.ControlModule.oResultsForm
        Assert.True(F.OnUI(Function() oResults.Visible))
        Assert.Contains(oQuestion.Text, F.OnUI(Function() oResults.Text))
        ' m_oElements is read by reflection, so the values the chart draws must match the
        ' session's counts.
        Dim oBars As Reflection.FieldInfo = GetType(SyraTix.frmResults).GetField("m_oElements", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.Equal(New Double() {0, 2, 0, 1}, F.OnUI(Function() CType(oBars.GetValue(oResults), Double())))

        ' The bars are drawn, and a right click on the second marks its answer correct from the menu.
        F.Run(Sub() oResults.pnlChart.Refresh())
        ' After the Refresh, oSeriesPaths holds the drawn bar rectangles. The click goes to the
        ' centre of the second one; for example, a bar at X 40 and 30 wide is clicked at X 55.
        Dim oDrawn As FieldInfo = GetType(SyraTix.frmResults).GetField("oSeriesPaths", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim oBar As Rectangle = F.OnUI(Function() CType(oDrawn.GetValue(oResults), List(Of Rectangle))(1))
        ' The right click goes to the chart panel's native handle, which is read on the bar's
        ' thread.
        XWindows.RightClick(F.OnUI(Function() oResults.pnlChart.Handle), oBar.X + oBar.Width \ 2, oBar.Y + oBar.Height \ 2)
        Assert.True(AnywhereFixture.WaitFor(Function() F.OnUI(Function() oResults.cmsRightClick.Visible), 5000), "no menu on the bar")
        F.Run(Sub() oResults.SetAsCorrectToolStripMenuItem.PerformClick())
        F.Run(Sub() oResults.cmsRightClick.Close())
        ' Answers(1) is the answer behind the second bar, the one clicked.
        Assert.True(F.OnUI(Function() DirectCast(oQuestion, ITTMultiChoiceQuestion).Answers(1).IsCorrect))
    End Sub

    <Fact>
    Public Sub ASavedSessionIsContinuedAfterAReset()
        ' Keys 1, 3 and 3 give counts of 1, 0 and 2.
        F.Poll(Sub() F.Bar.mnu3Answer.PerformClick(), "1", "3", "3")
        ' The question count is kept so the continued session can be checked against it.
        Dim iQuestions As Integer = F.OnUI(Function() SyraTix.ControlModule.m_oSession.QuestionCount)
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "syratix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Dim sFile As String = Path.Combine(sFolder, "class.tpzx")
        Try
            F.Run(Sub() F.Bar.mnuSaveSession.PerformClick(), Sub(oDialog) FileDialogs.ChooseFile(oDialog, sFile))
            Assert.True(File.Exists(sFile))

            ' No Answer is given, so the reset must not prompt, since the session was just saved.
            F.Run(Sub() F.Bar.mnuResetSession.PerformClick())
            Assert.Equal(0, F.OnUI(Function() SyraTix.ControlModule.m_oSession.QuestionCount))

            ' Continuing from the file must bring back every question and the last one's counts.
            F.Run(Sub() F.Bar.mnuContinueSession.PerformClick(), Sub(oDialog) FileDialogs.ChooseFile(oDialog, sFile))
            Assert.Equal(iQuestions, F.OnUI(Function() SyraTix.ControlModule.m_oSession.QuestionCount))
            Assert.Equal(New Double() {1, 0, 2}, F.OnUI(Function() SyraTix.ControlModule.m_oSession.Question(iQuestions - 1).GetResults().GetCounts()))

            ' Polling goes on in the continued session, which is saved under its own name.
            F.Poll(Sub() F.Bar.mnu2Answer.PerformClick(), "2", "2")
            ' This save opens no dialog, because the continued session already has its file name.
            ' The new question therefore goes into sFile.
            F.Run(Sub() F.Bar.mnuSaveSession.PerformClick())
            ' The file is loaded on its own into a separate work folder, so the check doesn't
            ' depend on the program's state.
            Dim oSaved As TTSession = Repository.LoadSessionFile(sFile, Path.Combine(sFolder, "work") & Path.DirectorySeparatorChar, Nothing)
            ' One more question, with counts of 0 and 2 from two presses of key 2.
            Assert.Equal(iQuestions + 1, oSaved.QuestionCount)
            Assert.Equal(New Double() {0, 2}, oSaved.Question(iQuestions).GetResults().GetCounts())
        Finally
            Directory.Delete(sFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub AFailedSaveFromTheUnsavedPromptStopsTheReset()
        ' A fresh session, the results before it not kept.
        F.Run(Sub() F.Bar.mnuResetSession.PerformClick(), Sub(oDialog) oDialog.DialogResult = DialogResult.No)
        ' The session object is kept to show later that the failed reset left the same instance in
        ' place.
        Dim oSession As TTSession = F.OnUI(Function() SyraTix.ControlModule.m_oSession)
        F.Poll(Sub() F.Bar.mnu2Answer.PerformClick(), "1", "2")
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "syratix-" & Guid.NewGuid().ToString("N"))
        Dim sFile As String = Path.Combine(sFolder, "class.tpzx")
        ' The session file can't be written: a folder stands where the archive is written first.
        Directory.CreateDirectory(sFile & ".writing")
        Try
            ' Save on the prompt, a file name, then the save's error: the reset stops there.
            F.RunThrough(Sub() F.Bar.mnuResetSession.PerformClick(),
                         Sub(oDialog) oDialog.DialogResult = DialogResult.Yes,
                         Sub(oDialog) FileDialogs.ChooseFile(oDialog, sFile),
                         Sub(oDialog) oDialog.DialogResult = DialogResult.OK)
            Assert.False(File.Exists(sFile))
            Assert.Same(oSession, F.OnUI(Function() SyraTix.ControlModule.m_oSession))
            Assert.Equal(New Double() {1, 1}, F.OnUI(Function() oSession.Question(0).GetResults().GetCounts()))
        Finally
            ' Whatever happened, the session is reset without saving, so the next test starts
            ' fresh. The temp folder, including the ".writing" folder, is then deleted.
            F.Run(Sub() F.Bar.mnuResetSession.PerformClick(), Sub(oDialog) oDialog.DialogResult = DialogResult.No)
            Directory.Delete(sFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub TheConnectionStripDrawsTheChannelsOfManyReceiversAtItsNarrowestWidth()
        ' Channels as the bar lists them for 82 receivers, on a strip at its minimum width.
        Dim sChannels As String = String.Join(", ", Enumerable.Range(1, 82))
        F.Run(Sub()
                  Using oStrip As New SyraTix.TPLoginInfo.frmLoginInfo With {.Message = "", .ChannelIDs = sChannels}
                      ' The strip is narrowed to its minimum width and drawn into a bitmap. The
                      ' test passes if the layout and drawing throw nothing.
                      oStrip.Width = oStrip.MinimumSize.Width
                      Using oImage As New Bitmap(oStrip.Width, oStrip.Height)
                          oStrip.DrawToBitmap(oImage, New Rectangle(Point.Empty, oImage.Size))
                      End Using
                  End Using
              End Sub)
    End Sub

    <Fact>
    Public Sub RealTimeRegistrationOpensOnTheParticipantListNamedAtTheStart()
        ' "Period 3" is the name of the list file given to Main, so the session took its
        ' participant list from that file.
        Assert.Equal("Period 3", F.OnUI(Function() SyraTix.ControlModule.m_oSession.ParticipantList.Name))
        Dim oDialog As Form = Nothing
        ' The answer keeps the dialog and closes it, so Run can return. The form's type then shows
        ' that registration opened.
        F.Run(Sub() F.Bar.mnuRegistrationTool.PerformClick(), Sub(d)
                                                                   oDialog = d
                                                                   d.Close()
                                                               End Sub)
        Assert.IsType(Of SolveTor.frmRegistration)(oDialog)
    End Sub

    ''' <summary>A bar button clicked as the mouse does: only while it is enabled.</summary>
    Private Sub Click(ByVal oButton As CYVIRO.TTButton)
        ' Enabled is read on the bar's thread. A disabled button is skipped without error, and the
        ' asserts that follow catch it.
        F.Run(Sub() If oButton.Enabled Then oButton.PerformClick())
    End Sub

    <Fact>
    Public Sub AnOpenPollShowsInTheResponseGridAndThePresentationWindow()
        Click(F.Bar.btnPresentation)
        ' The poll is opened directly, not through Poll, so the grid and the presentation window
        ' are checked while polling is still open.
        F.Run(Sub() F.Bar.mnu2Answer.PerformClick())
        Click(F.Bar.btnResponseGrid)
        Dim oQuestion As TTQuestion = F.OnUI(Function() SyraTix.ControlModule.m_oSession.CurrentQuestion)
        Assert.True(AnywhereFixture.WaitFor(Function() FTDIStandIn.PressKey(F.Devices(0), "2") > 0, 10000))

        ' The grid lights the one keypad that answered.
        Dim oGrid As VelmeNix.frmResponseGrid = SyraTix.ControlModule.m_oGrid
        ' oList is the grid's private cell list. Each cell's public State and Participant fields
        ' are read by reflection, and a cell with State above zero counts as lit.
        Dim oCells As IList = CType(GetType(VelmeNix.frmResponseGrid).GetField("oList", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oGrid), IList)
        Dim Lit As Func(Of String()) = Function() oCells.Cast(Of Object).Where(Function(c) CInt(c.GetType().GetField("State").GetValue(c)) > 0).Select(Function(c) CType(c.GetType().GetField("Participant").GetValue(c), TTParticipant).AssignedDeviceID).ToArray()
        Assert.True(AnywhereFixture.WaitFor(Function() F.OnUI(Function() Lit().Length) > 0, 5000), "no responder in the grid")
        ' Only Devices(0) pressed, so it is the only lit cell.
        Assert.Equal({F.Devices(0)}, F.OnUI(Lit))
        Assert.True(F.OnUI(Function() oGrid.Visible))
        ' The presentation window shows the polled question (its text in place of the browser under Mono).
        Assert.StartsWith(oQuestion.Text, F.OnUI(Function() SyraTix.ControlModule.m_ofrmPresentation.Controls.OfType(Of Label).Single().Text))

        ' Closing the poll hides the grid. Clicking presentation again hides that window.
        Click(F.Bar.btnPoll)
        Assert.False(F.OnUI(Function() oGrid.Visible))
        Click(F.Bar.btnPresentation)
        Assert.False(F.OnUI(Function() SyraTix.frmPresentation.IsVisible()))
    End Sub

    <Fact>
    Public Sub TheCountdownSetInThePreferencesClosesPollingWhenItRunsOut()
        ' The program is shared across tests, so the countdown setting is saved here and restored
        ' in Finally.
        Dim iBefore As Integer = F.OnUI(Function() SyraTix.ControlModule.g_oSettings.DefaultCountdownTime)
        Try
            F.Run(Sub() F.Bar.mnuSettings.PerformClick(), Sub(oDialog)
                                                              ' The new value is saved through the dialog's own
                                                              ' Save button.
                                                              CType(oDialog, SyraTix.frmSettings).tbCountdownTime.Text = "3"
                                                              CType(oDialog, SyraTix.frmSettings).btnSave.PerformClick()
                                                          End Sub)
            Assert.Equal(3, F.OnUI(Function() SyraTix.ControlModule.g_oSettings.DefaultCountdownTime))

            F.Run(Sub() F.Bar.mnu2Answer.PerformClick())
            ' The timer starts the countdown on the poll that is open.
            Click(F.Bar.btnTimer)
            Assert.True(F.OnUI(Function() SyraTix.ControlModule.m_ofrmCountdown.Visible))
            ' Three seconds, not the default 30.
            Assert.True(AnywhereFixture.WaitFor(Function() F.OnUI(Function() Not SyraTix.ResponseDevices.IsPolling AndAlso SyraTix.ControlModule.m_ofrmCountdown Is Nothing), 10000), "polling still open")
        Finally
            F.Run(Sub() SyraTix.ControlModule.g_oSettings.DefaultCountdownTime = iBefore)
        End Try
    End Sub

    <Fact>
    Public Sub AShortAnswerPollTakesEachKeypadsTypedAnswerWhole()
        ' The three keypads type PARIS, paris and ROME.
        Dim oQuestion As TTQuestion = F.Poll(Sub() F.Bar.mnuShortAnswer.PerformClick(), "PARIS", "paris", "ROME")

        ' PARIS and paris are counted together under "PARIS", giving counts of 2 and 1.
        Dim oTop As TTResults = F.OnUI(Function() oQuestion.GetResults().ShowTopResults(6, True))
        Assert.Equal({"PARIS", "ROME"}, oTop.GetAnswers())
        Assert.Equal(New Double() {2, 1}, oTop.GetCounts())
    End Sub

    <Fact>
    Public Sub ThePollsChartsOpenAfterThePresenterCardClosedTheChartWindow()
        Dim oSettings As SyraTix.iTTTPAWSettings = SyraTix.ControlModule.g_oSettings
        F.Run(Sub()
                  ' The card is paired by its ID, and PresentationCardProg1 is set to
                  ' ShowHideChartWindow.
                  oSettings.PresentationCardPairedDeviceId = "AG4001"
                  oSettings.PresentationCardProg1 = Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideChartWindow
              End Sub)
        Try
            ' Charts on, then a fresh session.
            F.Run(Sub() F.Bar.ToggleChart(True))
            F.Run(Sub() F.Bar.mnuResetSession.PerformClick(), Sub(oDialog) oDialog.DialogResult = DialogResult.No)
            ' Press repeats a card key until it is accepted and its effect, given by Seen, shows
            ' within 1 s. The whole attempt is limited to 10 s.
            Dim Press = Function(sKey As String, Seen As Func(Of Boolean)) AnywhereFixture.WaitFor(Function() FTDIStandIn.PressPresenterKey("AG4001", sKey) > 0 AndAlso AnywhereFixture.WaitFor(Seen, 1000), 10000)
            ' The card turns the charts off, then its show/hide switch closes the chart window.
            Assert.True(Press("7", Function() F.OnUI(Function() Not F.Bar.b_ShowCharts)), "charts still on")
            Assert.True(Press(":", Function() F.OnUI(Function() SyraTix.ControlModule.oResultsForm.IsDisposed)), "chart window not closed")

            ' Closing the poll opens the charts again, on its results.
            Dim oQuestion As TTQuestion = F.Poll(Sub() F.Bar.mnu4Answer.PerformClick(), "1", "3")
            ' Once Poll has closed polling, the chart window is shown again for the polled
            ' question.
            Assert.True(F.OnUI(Function() SyraTix.ControlModule.oResultsForm.Visible))
            Assert.Contains(oQuestion.Text, F.OnUI(Function() SyraTix.ControlModule.oResultsForm.Text))
        Finally
            ' Unpairs the card, sets the bar's window state back to Normal and clears the option,
            ' so later tests see the settings as before.
            F.Run(Sub()
                      oSettings.PresentationCardPairedDeviceId = ""
                      F.Bar.WindowState = FormWindowState.Normal
                      oSettings.PresentationCardProg1 = Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.None
                  End Sub)
        End Try
    End Sub
End Class
