Imports Lorvonia
Imports Lorvonia.TTResponseSources
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.Xml
Imports System.Reflection
Imports System.Threading
Imports System.Runtime.InteropServices

Partial Friend Module ResponseDevices

#Region "Fields"

    ''' <summary>
    ''' The response source that Initialize assigns and that most members here read or call.
    ''' PollingAvailable, Capacity, LoginInfo, IsValidDevice and the polling methods use it
    ''' directly, so they need Initialize to have run first. The getters in the Public Properties
    ''' region return a default when it is Nothing.
    ''' </summary>
    Friend WithEvents m_oResponseSource As Lorvonia.TTResponseSources.TTResponseSource
    ''' <summary>
    ''' Taken from the response source in Initialize so that its DevicesChanged event refreshes the
    ''' connection info panel.
    ''' </summary>
    Friend WithEvents m_oChannelManager As Lorvonia.TTResponseSources.TTChannelManager
    ''' <summary>
    ''' Taken from the response source in Initialize. Each of its request events is answered by one
    ''' handler in the Presenterware region, which builds a small XML reply and sends it back
    ''' through this object.
    ''' </summary>
    Friend WithEvents m_oPresenterware As Lorvonia.TTResponseSources.TTPresenterWare

    Private _bOverWriteUserData As Boolean

    ''' <summary>
    ''' The question that EndPolling last closed with at least one response. RePoll copies it back
    ''' into the session to poll it again.
    ''' </summary>
    Private oLastQuestion As Lorvonia.TTSessionLibrary.TTQuestion
    ''' <summary>
    ''' True when a quick-poll method built the question on the fly, and False when PollQuestion
    ''' copied it from the loaded test. EndPolling and CanRepoll touch the test's Asked flags only
    ''' when this is False.
    ''' </summary>
    Private bUseDefaultQuestion As Boolean

#End Region

#Region "Delegates"

    ''' <summary>
    ''' Delegate signatures for marshalling calls onto the main form's thread with Invoke. The
    ''' PresenterWare handlers near the end use ToggleCountdown, ToggleResponseGrid and
    ''' ToggleNonResponseGrid.
    ''' </summary>
    Private Delegate Sub ChangeWindowMode()
    Private Delegate Sub DisplayQuestion(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion)
    Private Delegate Function DetectCanFocus() As Boolean
    Private Delegate Sub MakeAnonymous()
    Private Delegate Sub PollPWEssayQuestion()
    Private Delegate Sub PollPWMultiChoiceQuestion(ByVal AnswerCount As Integer)
    Private Delegate Sub PollPWMultiChoiceQuestionCustom(ByVal QuestionTitle As String, ByVal Answers As String())
    Private Delegate Sub PollPWNumericResponseQuestion()
    Private Delegate Sub PollPWShortAnswerQuestion()
    Private Delegate Sub SetQLlistComboIndex(ByVal index As Integer)
    Private Delegate Sub ToggleChartWindow(ByVal ShowChart As Boolean)
    Private Delegate Sub ToggleCountdown()
    Private Delegate Sub ToggleCountdownMain()
    Private Delegate Sub ToggleNonResponseGrid(ByVal bDoNotToggle As Boolean)
    Private Delegate Sub TogglePolling()
    Private Delegate Sub TogglePresWindowVisibility()
    Private Delegate Sub ToggleResponseGrid(ByVal bDoNotToggle As Boolean)

#End Region

#Region "ResponseSource Setup..."

    ''' <summary>
    ''' Forwards the ISynchronizeInvoke target that the response source uses to raise its events.
    ''' Before Initialize has set the source, the call does nothing.
    ''' </summary>
    Public Sub ChangeSyncObject(ByVal oSync As System.ComponentModel.ISynchronizeInvoke)
        If Not m_oResponseSource Is Nothing Then
            m_oResponseSource.ChangeSyncSource(oSync)
        End If
    End Sub

    ''' <summary>
    ''' Hands the session's participant list to the response source. Before Initialize the list is
    ''' ignored.
    ''' </summary>
    Public Sub SetParticipantList(ByVal oList As Lorvonia.TTSessionLibrary.TTParticipantList)
        If Not m_oResponseSource Is Nothing Then
            m_oResponseSource.ParticipantList = oList
        End If
    End Sub

    ''' <summary>
    ''' A test poll opens the response source as usual, but StartPolling and the vp2VLHELLO reply
    ''' then skip sending the question and mode to remote clients, and StateRequest reports polling
    ''' as closed.
    ''' </summary>
    Public Sub SetPollTest(ByVal bIsPollTest As Boolean)
        If Not m_oResponseSource Is Nothing Then
            m_oResponseSource.PollTest = bIsPollTest
        End If
    End Sub

    ''' <summary>
    ''' Reads False when no response source is set, so callers can query it at any time.
    ''' </summary>
    Public ReadOnly Property PollTest() As Boolean
        Get
            Return Not m_oResponseSource Is Nothing AndAlso m_oResponseSource.PollTest
        End Get
    End Property

    ''' <summary>
    ''' Polling is possible when the simulated source is in use or a real source is present. For
    ''' example, UseSimulated False with HasResponseSource False gives False, and every other
    ''' combination gives True. The source must already be set.
    ''' </summary>
    Public ReadOnly Property PollingAvailable() As Boolean
        Get
            If Not m_oResponseSource.UseSimulated AndAlso Not m_oResponseSource.HasResponseSource Then
                Return False
            End If
            Return True
        End Get
    End Property

#End Region

#Region "Response Source Events..."
    ''' <summary>
    ''' Accepts or rejects a connecting web device purely by the participant-list rule in
    ''' IsValidRWDevice. The name, user info and license arguments play no part in the decision.
    ''' </summary>
    Private Sub m_oResponseSource_ConnectionRequest( _
            ByVal Source As String, _
            ByVal DeviceID As String, _
            ByVal FirstName As String, _
            ByVal LastName As String, _
            ByVal UserInfo As String, _
            ByVal IsLicensed As Boolean) _
            Handles m_oResponseSource.ConnectionRequest

        If IsValidRWDevice(DeviceID) Then
            m_oResponseSource.RWWAccept(DeviceID)
        Else
            m_oResponseSource.RWWRejct(DeviceID)
        End If

    End Sub

    Private Sub m_oResponseSource_WarningMessage(ByVal Message As String) _
            Handles m_oResponseSource.WarningMessage
    End Sub

    ''' <summary>
    ''' The four login and licensing codes are written to the session's event log with the current
    ''' time, but only when a session exists. Every other code is logged nowhere; it raises a dialog
    ''' only when the message text is the host-disconnect token below.
    ''' </summary>
    Private Sub m_oResponseSource_ErrorMessage(ByVal ErrorCode As Lorvonia.TTResponseSources.TTResponseSourceCodes, _
                                               ByVal Message As String) Handles m_oResponseSource.ErrorMessage
        Select Case ErrorCode

            Case Lorvonia.TTResponseSources.TTResponseSourceCodes.LoginInvalid
                If Not ControlModule.m_oSession Is Nothing Then
                    ControlModule.m_oSession.AddEvent(Message, Now())
                End If
            Case Lorvonia.TTResponseSources.TTResponseSourceCodes.AccountDisabled
                If Not ControlModule.m_oSession Is Nothing Then
                    ControlModule.m_oSession.AddEvent(Message, Now())
                End If
            Case Lorvonia.TTResponseSources.TTResponseSourceCodes.AccountNotLicensed
                If Not ControlModule.m_oSession Is Nothing Then
                    ControlModule.m_oSession.AddEvent(Message, Now())
                End If
            Case Lorvonia.TTResponseSources.TTResponseSourceCodes.EventUnlicensed
                If Not ControlModule.m_oSession Is Nothing Then
                    ControlModule.m_oSession.AddEvent(Message, Now())
                End If
            Case Else
                Select Case Message
                    ' This is an exact, case-sensitive string match on the message text, not on
                    ' the error code.
                    Case "RWHOSTDISCONNECT"
                        ControlModule.DisplayError(My.Resources.Main.RWWDisconnectMsg, "", MessageBoxButtons.OK, "DraleZa")
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Device IDs that have already sent "?" feedback in the current poll. Only the keys matter;
    ''' every value is 0. Initialize creates the list, and StartPolling and ClearFeedback empty it.
    ''' </summary>
    Private oGaveFeedbackList As SortedList(Of String, Int32)
    ''' <summary>
    ''' Returns True the first time a device asks and records that device, so a second call for the
    ''' same ID returns False until the list is cleared. It needs Initialize to have created the
    ''' list.
    ''' </summary>
    Private Function AllowFeedback(ByVal DeviceID As String) As Boolean
        If oGaveFeedbackList.ContainsKey(DeviceID) Then Return False
        oGaveFeedbackList.Add(DeviceID, 0)
        Return True
    End Function

    ''' <summary>
    ''' Checks for Nothing so it can be called before Initialize has created the list.
    ''' </summary>
    Public Sub ClearFeedback()
        If Not oGaveFeedbackList Is Nothing Then oGaveFeedbackList.Clear()
    End Sub

    ''' <summary>
    ''' Routes one feedback message. An attached polling object takes it as is. Otherwise the device
    ''' is validated, and the feedback is stored in the session and shown in the messaging form. The
    ''' remote-poll tick handler also calls this directly with a Source of Nothing, so that traffic
    ''' takes the non-web branch.
    ''' </summary>
    Public Sub m_oResponseSource_NewFeedback(ByVal Source As String, _
                                             ByVal DeviceID As String, _
                                             ByVal Feedback As String) _
                                             Handles m_oResponseSource.NewFeedback

        ' Feedback is dropped when messaging is turned off in settings or when the text is empty.
        If Not ControlModule.g_oSettings.AllowMessaging Or Feedback = "" Then Exit Sub

        ' The ID is normalized before any check, so the validation caches, the session and the
        ' messaging form all see the same form that NewResponse and UserData use.
        DeviceID = NewDeviceID(DeviceID)

        ' While a polling object is attached it receives the feedback without validation, and the
        ' session is not touched.
        If Not oPollingObject Is Nothing Then
            oPollingObject.Feedback(Source, DeviceID, Feedback)

        Else

            ' Web-device feedback is checked against the participant list only. Every other source
            ' also passes through the capacity-limited admission in IsValidDevice.
            If Source = "ResponseWare" Then
                If Not IsValidRWDevice(DeviceID) Then Exit Sub
            Else
                If Not IsValidDevice(DeviceID) Then Exit Sub
                ' Only the "?" text is limited, to one per device per poll. For example, a device
                ' that sends "?" twice in one poll has only the first recorded, while any other
                ' text passes every time.
                If Feedback = "?" AndAlso Not AllowFeedback(DeviceID) Then Exit Sub
            End If

            ' The messaging button shows the exclamation image when the messaging form is hidden
            ' or lacks focus, so new feedback stays noticeable.
            If Not MessagingForm.MessagingForm.FormVisible() OrElse Not MessagingForm.MessagingForm.HasFocus() Then
                ControlModule.m_ofrmMain.btnMessaging.Image = My.Resources.Resources.showbar_messaging_exclamation
            End If

            ' The feedback is stored in two places: in the session, where it is saved with the
            ' question data, and in the messaging form's list.
            ControlModule.m_oSession.AddFeedback(DeviceID, Feedback, Now())
            MessagingForm.MessagingForm.AddFeedback(DeviceID, "", Feedback)

        End If
    End Sub


    ''' <summary>
    ''' Routes one response. Responses are dropped while polling is closed. Otherwise an attached
    ''' polling object takes them, or they are validated, added to the current question, counted on
    ''' the main form and toggled on the response grid. The parameters are ByRef, and the
    ''' remote-poll tick handler calls this directly.
    ''' </summary>
    Public Sub m_oResponseSource_NewResponse(ByRef Source As String, _
                                             ByRef DeviceID As String, _
                                             ByRef Response As String) _
                                             Handles m_oResponseSource.NewResponse

        ' The ID is normalized first so that the participant keys and grid cells match those made
        ' from feedback and user data.
        DeviceID = NewDeviceID(DeviceID)

        ' The closed check comes before the polling-object branch, so even an attached polling
        ' object gets nothing while the response source is closed.
        If m_oResponseSource.PollingMode = TTResponseSource.TPPollingMode.Closed Then Exit Sub

        ' A polling object receives the raw response, and the session's question is left alone.
        If Not oPollingObject Is Nothing Then
            oPollingObject.Response(Source, DeviceID, Response)
        Else

            If Source = "ResponseWare" Then
                If Not IsValidRWDevice(DeviceID) Then Exit Sub
            Else
                If Not IsValidDevice(DeviceID) Then Exit Sub
            End If

            Dim oResponse As Lorvonia.TTSessionLibrary.TTResponse
            ' AddResponse returns the stored response. The grid is updated only when an object
            ' comes back, but the count label below is refreshed either way.
            oResponse = ControlModule.m_oSession.CurrentQuestion.AddResponse(DeviceID, Response, Now())
            ' The label shows the question's total ResponseCount after the add, not a running
            ' tally kept here.
            ControlModule.m_ofrmMain.lblResponses.Text = ControlModule.m_oSession.CurrentQuestion.ResponseCount
            If Not ControlModule.m_oGrid Is Nothing Then
                If Not oResponse Is Nothing Then
                    ControlModule.m_oGrid.Toggle(oResponse.Responder.Participant.Key, oResponse.Response)
                End If
            End If
            ' The chart is not redrawn here. The flag only marks it as stale so that the main form
            ' redraws it.
            ControlModule.m_ofrmMain.UpdateChartFlag = True
        End If
    End Sub


    ''' <summary>
    ''' Removes the device's current answer from the question and clears that participant's grid
    ''' cell by passing Nothing. A device with no stored response is a no-op.
    ''' </summary>
    Private Sub m_oResponseSource_ClearResponse(ByRef DeviceID As String) Handles m_oResponseSource.ClearResponse
        Dim oResponse As TTResponse = ControlModule.m_oSession.CurrentQuestion.Responses(DeviceID)
        If Not oResponse Is Nothing Then
            oResponse.Remove()
            If Not ControlModule.m_oGrid Is Nothing Then
                ControlModule.m_oGrid.Toggle(oResponse.Responder.Participant.Key, Nothing)
            End If
        End If
    End Sub


    Private bPresenterCardShowHide As Boolean
    ''' <summary>
    ''' Time of the last presenter-card command that was accepted. It starts at DateTime.MinValue,
    ''' so the first press is always accepted.
    ''' </summary>
    Private oPresenterCardLastKeyPress As DateTime
    ''' <summary>
    ''' Debounce for presenter-card keys. With the last accepted press at t=0 ms, a press at 300 ms
    ''' is rejected and leaves the reference unchanged, while a press at 600 ms exceeds 500 and is
    ''' accepted, becoming the new reference. Rejected presses do not extend the window.
    ''' </summary>
    Private Function presenterCardCheckTime() As Boolean
        If Now().Subtract(oPresenterCardLastKeyPress).TotalMilliseconds > 500 Then
            oPresenterCardLastKeyPress = Now()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Handles a presenter-card key. The data must be one of the seven command characters. While
    ''' the pairing form is open, a key pairs the sending device. Otherwise only the paired device,
    ''' and only when the main form can take focus, runs the command after the debounce, with slide
    ''' paging sent either to the foreground process named AcroRd32 or through helper scripts.
    ''' </summary>
    Private Sub m_oResponseSource_PresentationData(ByRef Source As String, ByRef DeviceID As String, _
            ByRef PresentationData As String) Handles m_oResponseSource.NewPresentationData

        ' Presentation card key press
        Dim sPresenterCardCommand As String = PresentationData.ToLower
        ' Only the device whose ID matches this setting drives the commands. Keys from other
        ' devices are ignored unless the pairing form is open.
        Dim oPresenterDeviceID As Object = ControlModule.g_oSettings.PresentationCardPairedDeviceId

        Dim AcrobatRdr As System.Diagnostics.Process = Nothing
        Dim bAcrobatRdrActive As Boolean = False

        ' validate data is one of our characters
        Dim validList As ArrayList = New ArrayList()
        ' The data is lowercased before the lookup, so it must be exactly one of these single
        ' characters. Anything longer or different returns at once.
        validList.AddRange(New String() {"2", "4", "6", "7", "8", "9", ":"})
        If Not validList.Contains(sPresenterCardCommand) Then Exit Sub

        ' While the pairing form is open, any valid key pairs the sending device, and the key's
        ' command is not executed.
        If Not ControlModule.m_ofrmPresenterCardPair Is Nothing AndAlso Not ControlModule.m_ofrmPresenterCardPair.IsDisposed Then
            ControlModule.m_ofrmPresenterCardPair.PairNewPresenterCard(DeviceID)

        ElseIf Not ControlModule.m_ofrmMain Is Nothing AndAlso Not ControlModule.m_ofrmMain.IsDisposed AndAlso ControlModule.m_ofrmMain.CanFocus AndAlso _
                                            DeviceID = oPresenterDeviceID Then

            ' only accept commands if not less than 500 ms of the previous.
            If Not presenterCardCheckTime() Then Exit Sub

            'Is Adobe Acrobat Reader in focus
            Dim iWinID As IntPtr
            Dim ProcessID As Integer

            ' Finds the process that owns the foreground window. Any failure, such as the process
            ' having exited before GetProcessById runs, leaves the flag False, so the key is
            ' handled on the main form's path.
            Try
                iWinID = GetForegroundWindow()
                GetWindowThreadProcessId(iWinID, ProcessID)
                AcrobatRdr = Process.GetProcessById(ProcessID)
                If Not AcrobatRdr Is Nothing Then
                    ' When that process is in front, paging goes to it as keystrokes, and the main
                    ' form is neither activated nor raised, so the reader keeps focus.
                    If AcrobatRdr.ProcessName = "AcroRd32" Then
                        bAcrobatRdrActive = True
                    End If
                End If

            Catch ex As Exception
            End Try

            ' The main form is activated before the command, so that the button clicks below act
            ' while it is in front.
            If Not bAcrobatRdrActive Then
                ' if main form does not have focus, give focus since auto focus is off now
                ControlModule.m_ofrmMain.Activate()
            End If

            Select Case sPresenterCardCommand

                Case "2"        ' Activate the main window - poll main button
                    ControlModule.m_ofrmMain.btnPoll.PerformClick()

                Case "4"        ' Backward

                    HandleForwardBack(False, bAcrobatRdrActive)

                Case "6"        ' Forward

                    HandleForwardBack(True, bAcrobatRdrActive)

                ' The three programmable keys each run whatever action the settings assign to
                ' them, through DoActionProgButton.
                Case "7"        ' btnProg1
                    DoActionProgButton(ControlModule.g_oSettings.PresentationCardProg1)

                Case "8"        ' btnProg2
                    DoActionProgButton(ControlModule.g_oSettings.PresentationCardProg2)

                Case "9"        ' btnProg3
                    DoActionProgButton(ControlModule.g_oSettings.PresentationCardProg3)

                Case ":"        ' Pinky Switch
                    PresenterCardShowHide()

            End Select

            ' The presentation and results windows are raised first and the main form is activated
            ' last, so the main form ends up holding focus above them.
            If Not bAcrobatRdrActive Then
                ' Bring presentation window to front if not Adobe reader
                PresentationWindowsBringToFront()
                ' if main form does not have focus, give focus since auto focus is off now
                ControlModule.m_ofrmMain.Activate()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Raises and activates each of the two windows only when it exists and is not disposed.
    ''' </summary>
    Private Sub PresentationWindowsBringToFront()
        If Not ControlModule.m_ofrmPresentation Is Nothing AndAlso Not ControlModule.m_ofrmPresentation.IsDisposed Then
            ControlModule.m_ofrmPresentation.BringToFront()
            ControlModule.m_ofrmPresentation.Activate()
        End If
        If Not ControlModule.oResultsForm Is Nothing AndAlso Not ControlModule.oResultsForm.IsDisposed Then
            ControlModule.oResultsForm.BringToFront()
            ControlModule.oResultsForm.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the main form between Normal and Minimized. Any other state, such as Maximized, is
    ''' assigned back unchanged, and none of the closing below runs.
    ''' </summary>
    Private Sub PresenterCardShowHide()
        ' Show hide main form
        ' When main form is minimized, PowerPoint can be run in full screen as the button bar is hidden, just the PPT toolbar shows

        Dim sWinState As System.Windows.Forms.FormWindowState = ControlModule.m_ofrmMain.WindowState
        ' For example, a Normal window becomes Minimized here, and the block below then closes the
        ' satellite windows.
        If sWinState = FormWindowState.Normal Then
            sWinState = FormWindowState.Minimized
        ElseIf sWinState = FormWindowState.Minimized Then
            sWinState = FormWindowState.Normal
        End If

        ControlModule.m_ofrmMain.WindowState = sWinState

        ' On minimizing, the presentation, results and countdown windows are closed and the grid
        ' is hidden. Each matching toolbar button is deselected so the button bar agrees with what
        ' is on screen.
        If sWinState = FormWindowState.Minimized Then
            If Not ControlModule.m_ofrmPresentation Is Nothing Then
                ControlModule.m_ofrmPresentation.Close()
                ControlModule.m_ofrmMain.btnPresentation.Selected = False
            End If
            If Not ControlModule.oResultsForm Is Nothing Then
                ControlModule.oResultsForm.Close()
                ControlModule.m_ofrmMain.btnCharts.Selected = False
            End If
            If Not ControlModule.m_ofrmCountdown Is Nothing Then
                ControlModule.m_ofrmCountdown.Close()
                ControlModule.m_ofrmMain.btnTimer.Selected = False
            End If
            If Not ControlModule.m_oGrid Is Nothing Then
                ControlModule.m_oGrid.Visible = False
                ControlModule.m_ofrmMain.btnResponseGrid.Selected = False
            End If
            ' give a way to hide connection info window without using main button bar, but only if the button was toggled on by the user
            TPLoginInfo.LoginInfo.HideLoginInfo()
            ' The connection info button is deselected only when that window is not docked.
            If Not TPLoginInfo.LoginInfo.IsDocked Then
                ControlModule.m_ofrmMain.btnConnInfo.Selected = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a programmable key's configured action to its effect. None, and any value not listed,
    ''' does nothing. Most actions click the main form's own buttons or menu items, so they follow
    ''' the same path and update the same button state as a mouse click. The argument is only read.
    ''' </summary>
    Private Sub DoActionProgButton(ByRef PresCardProgButtonPressed As Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions)
        Select Case PresCardProgButtonPressed

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.None
                Exit Select
            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideChartWindow
                ControlModule.m_ofrmMain.ToggleChart(Not ControlModule.m_ofrmMain.b_ShowCharts)

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowPausePlayCountdown
                ToggleCountdownTimer()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideResponseGrid
                ControlModule.m_ofrmMain.btnResponseGrid.PerformClick()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHidePresentationWindow
                ControlModule.m_ofrmMain.btnPresentation.PerformClick()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.MarkQuestionAnon
                ControlModule.m_ofrmMain.mnuAnonymousQuestion.PerformClick()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.ShowHideConnInfo
                ControlModule.m_ofrmMain.btnConnInfo.PerformClick()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.MarkCorrectAnswer
                MarkCorrectAnswer()

            Case Lorvonia.TTResponseSources.Settings.TPPresentationCardProgOptions.TogglePercentCount
                TogglePercentCount()

        End Select

    End Sub

    ''' <summary>
    ''' Which answer the next MarkCorrectAnswer press marks as correct. StartPolling resets it to 0.
    ''' </summary>
    Dim iCorrectButtonPressCount As Integer
    ''' <summary>
    ''' Cycles the correct answer on a closed single-response or true/false question that is shown
    ''' on the visible results form. Team and group questions are excluded. For three answers,
    ''' presses one to three mark answers 0, 1 and 2 correct in turn and the rest incorrect. The
    ''' fourth press clears every mark and restarts at 0.
    ''' </summary>
    Private Sub MarkCorrectAnswer()
        ' check if question is multichoice
        If Not IsPolling AndAlso Not ControlModule.oResultsForm Is Nothing AndAlso ControlModule.oResultsForm.Visible Then
            If Not ControlModule.m_oSession.CurrentQuestion Is Nothing Then
                If ControlModule.m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.SingleResponse Or _
                                ControlModule.m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.TrueFalse Then
                    ' The type check just above is what limits this cast to the two
                    ' multiple-choice question types.
                    Dim oMCQuestion As TTSessionLibrary.MultiChoiceQuestion = DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion)
                    If oMCQuestion.Team Or oMCQuestion.GroupAssignment Then Return
                    ' The results form is switched to edit mode first, so the UpdateData calls
                    ' below run and show the new marks.
                    If Not ControlModule.oResultsForm.EditMode Then ControlModule.oResultsForm.ToggleEditMode()

                    Dim i As Integer
                    ' For example, with AnswerCount 4 and the counter at 2, answer 2 becomes
                    ' correct, answers 0, 1 and 3 become incorrect, and the counter moves to 3.
                    If iCorrectButtonPressCount < oMCQuestion.AnswerCount Then
                        For i = 0 To oMCQuestion.AnswerCount - 1
                            If i = iCorrectButtonPressCount Then
                                oMCQuestion.Answers(i).ValueType = eValueType.Correct
                            Else
                                oMCQuestion.Answers(i).ValueType = eValueType.Incorrect
                            End If
                        Next
                        iCorrectButtonPressCount += 1
                        If ControlModule.oResultsForm.EditMode Then
                            ControlModule.oResultsForm.UpdateData(ControlModule.m_oSession.CurrentQuestion, Nothing, True)
                        End If
                    ElseIf iCorrectButtonPressCount = oMCQuestion.AnswerCount Then
                        ' The press after the last answer clears every mark and restarts the
                        ' cycle, giving a no-answer-marked state between rounds.
                        For i = 0 To oMCQuestion.AnswerCount - 1
                            oMCQuestion.Answers(i).ValueType = eValueType.NoValue
                        Next
                        iCorrectButtonPressCount = 0
                        If ControlModule.oResultsForm.EditMode Then
                            ControlModule.oResultsForm.UpdateData(ControlModule.m_oSession.CurrentQuestion, Nothing, True)
                        End If
                    Else
                        ' A counter above AnswerCount resets to 0 without changing any marks, so
                        ' the next press starts again at answer 0.
                        iCorrectButtonPressCount = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The presenter card's countdown button: opens the countdown when none is shown, otherwise
    ''' pauses or resumes it.
    ''' </summary>
    Private Sub ToggleCountdownTimer()
        ' A disposed form counts as no countdown, so after the window is closed the next press
        ' reopens it instead of calling into the dead form.
        If ControlModule.m_ofrmCountdown Is Nothing OrElse ControlModule.m_ofrmCountdown.IsDisposed Then
            ControlModule.m_ofrmMain.ToggleCountdown(False)
        Else
            ControlModule.m_ofrmCountdown.ToggleTimer()
        End If
    End Sub

    ''' <summary>
    ''' Switches the results chart between percentages and counts. Nothing happens unless the
    ''' results form exists, is not disposed and is visible.
    ''' </summary>
    Private Sub TogglePercentCount()
        If Not IsNothing(ControlModule.oResultsForm) Then
            If Not ControlModule.oResultsForm.IsDisposed Then
                If ControlModule.oResultsForm.Visible Then
                    ControlModule.oResultsForm.TogglePercentCount()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pages forward or back. When the AcroRd32 process is in front it gets Page Down or Page Up
    ''' keystrokes. Otherwise a helper VBScript is started from the VBScripts folder under the
    ''' install path, through the shell's file association. Any failure, such as a missing script,
    ''' is swallowed so that the key press does not raise out of the event handler. Both arguments
    ''' are only read.
    ''' </summary>
    Private Sub HandleForwardBack(ByRef bForward As Boolean, ByRef bAcrobatReaderActive As Boolean)
        Try
            If bForward Then ' Forward
                If bAcrobatReaderActive Then
                    SendKeys.Send("{PGDN}")
                Else
                    System.Diagnostics.Process.Start(ControlModule.g_oSettings.EXECPATH() & "\VBScripts\PresenterCardKeyPressForward.vbs")
                End If
            Else ' Backward
                If bAcrobatReaderActive Then
                    SendKeys.Send("{PGUP}")
                Else
                    System.Diagnostics.Process.Start(ControlModule.g_oSettings.EXECPATH() & "\VBScripts\PresenterCardKeyPressBack.vbs")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when at least one process named POWERPNT is running.
    ''' </summary>
    Private Function IsPowerPointRunning() As Boolean
        Dim ProcessName As String = "POWERPNT"
        Dim Apps() As Process = Process.GetProcessesByName(ProcessName)

        If Apps.Length = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Records a device's name and user info. Web devices are checked against the participant list,
    ''' and other sources are checked by IsValidDevice, which also receives the user info. Without a
    ''' polling object, the responder is created with the data or has the data added. With a polling
    ''' object attached, only an unnamed responder is created.
    ''' </summary>
    Public Sub m_oResponseSource_UserData(ByVal Source As String, _
            ByVal DeviceID As String, _
            ByVal FirstName As String, _
            ByVal LastName As String, _
            ByVal UserInfo As String) Handles m_oResponseSource.UserData

        DeviceID = NewDeviceID(DeviceID)

        If Source = "ResponseWare" Then
            If Not IsValidRWDevice(DeviceID) Then Exit Sub
        Else
            ' Passing UserInfo lets a device that is not on the participant list still be admitted
            ' when that value matches a participant who has no assigned device.
            If Not IsValidDevice(DeviceID, UserInfo) Then Exit Sub
        End If

        ' With a polling object attached, the responder is created if it is missing, but the name
        ' and user info are not stored.
        If Not oPollingObject Is Nothing Then
            If ControlModule.m_oSession.Responder(DeviceID) Is Nothing Then
                ControlModule.m_oSession.AddResponder(DeviceID, "", "", "")
            End If
        Else
            ' An existing responder receives the data through AddUserData instead of being
            ' replaced, so its stored responses stay attached.
            If ControlModule.m_oSession.Responder(DeviceID) Is Nothing Then
                ControlModule.m_oSession.AddResponder(DeviceID, FirstName, LastName, UserInfo)
            Else
                ControlModule.m_oSession.Responder(DeviceID).AddUserData(FirstName, LastName, UserInfo)
            End If
        End If

    End Sub

#End Region

#Region "TPW..."

    ''' <summary>
    ''' IDs of devices already admitted in this session. An admitted device skips every later check,
    ''' and Count is what license capacity is measured against. Initialize creates it, and
    ''' ResetSession clears it.
    ''' </summary>
    Private oValidDevices As Dictionary(Of String, String)

    ''' <summary>
    ''' Decides whether a non-web device may take part. A device admitted before is accepted at
    ''' once. A new device needs free license capacity, and, when the participant list is enforced
    ''' in a session that is neither auto-list nor anonymous, a list entry or a matching unassigned
    ''' user ID. Only acceptances are cached, so a rejected device is checked again on each message.
    ''' </summary>
    Private Function IsValidDevice(ByVal DeviceID As String, Optional ByVal UserId As String = Nothing) As Boolean
        Dim IsValid As Boolean = True

        ' The ID is normalized with Common.LTrimZeros for the cache and the participant lookup.
        ' Because DeviceID is passed ByVal, the caller keeps the form it passed in.
        DeviceID = Common.LTrimZeros(DeviceID)
        If oValidDevices.ContainsKey(DeviceID) Then Return True

        ' For example, with Capacity 3, no unlimited license and three devices already admitted,
        ' the test reads Not (False OrElse 3 > 3), so the fourth new device is rejected. With two
        ' admitted it passes and becomes the third.
        If Not (m_oResponseSource.Unlimited OrElse m_oResponseSource.Capacity > oValidDevices.Count) Then
            IsValid = False

        ElseIf ControlModule.g_oSettings.EnforceParticipantList Then

            ' Auto-list and anonymous sessions skip the participant check, so any device within
            ' capacity is admitted.
            If Not ControlModule.m_oSession.IsAutoList AndAlso Not ControlModule.m_oSession.Anonymous Then

                If ControlModule.m_oSession.ParticipantList.Participants(DeviceID) Is Nothing Then
                    IsValid = False

                    If UserId IsNot Nothing Then

                        Dim oPart As TTSessionLibrary.TTParticipant
                        oPart = ControlModule.m_oSession.ParticipantList.FindParticipantByUserID(UserId)
                        If Not oPart Is Nothing Then
                            ' The user-ID fallback admits the device only for a participant with
                            ' no assigned device. A participant who already has a device keeps
                            ' this device rejected.
                            If oPart.AssignedDeviceID Is Nothing OrElse oPart.AssignedDeviceID = "" Then
                                IsValid = True
                            End If
                        End If

                    End If
                End If
            End If
        End If

        ' Only acceptances are added, so Count grows by one for each distinct admitted device.
        If IsValid Then
            oValidDevices.Add(DeviceID, "")
        End If

        Return IsValid
    End Function

    ''' <summary>
    ''' Decides whether a web device may take part, using only the response source's
    ''' EnforceParticipantList flag, which ReadSettings copies from the settings, and the
    ''' participant list. It applies no capacity limit and caches nothing.
    ''' </summary>
    Private Function IsValidRWDevice(ByVal DeviceID As String) As Boolean
        If m_oResponseSource.EnforceParticipantList Then
            If Not ControlModule.m_oSession.IsAutoList AndAlso Not ControlModule.m_oSession.Anonymous Then
                If ControlModule.m_oSession.ParticipantList.Participants(DeviceID) Is Nothing Then Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies the enforcement and notification settings onto the response source. User data is
    ''' accepted only for non-anonymous sessions.
    ''' </summary>
    Private Sub ReadSettings()
        m_oResponseSource.EnforceParticipantList = ControlModule.g_oSettings.EnforceParticipantList
        m_oResponseSource.InvalidResponseNotification = ControlModule.g_oSettings.InvalidResponseNotification
        m_oResponseSource.AcceptUserData = Not ControlModule.m_oSession.Anonymous
        If Not ControlModule.m_oSession Is Nothing Then
            ' The session's AcceptNewDevices is the inverse of enforcement: while the participant
            ' list is enforced, the session is told not to add unknown devices.
            ControlModule.m_oSession.AcceptNewDevices = Not m_oResponseSource.EnforceParticipantList
        End If
    End Sub

    ''' <summary>
    ''' Set by PollQuestion so that StartPolling keeps the stored question's own settings instead of
    ''' applying defaults, and so that EndPolling advances the question list. StartPolling and
    ''' EndPolling each clear it.
    ''' </summary>
    Dim bPollingFromQuestionList As Boolean

    ''' <summary>
    ''' True after EndPolling saved a question with responses, and False after a poll closed empty.
    ''' It is read through HasFreshData.
    ''' </summary>
    Dim bHasFreshData As Boolean

    ''' <summary>
    ''' Incremented by every call to StartPolling and sent as a field of each vp2VLQNA message,
    ''' giving every poll its own number even when the same question is polled again.
    ''' </summary>
    Private m_iPollIndex As Integer
    ''' <summary>
    ''' Set by the group and team assignment polls. EndPolling then removes the unused trailing
    ''' answers and clears the flag.
    ''' </summary>
    Private m_bOnTheFlyTeamSlide As Boolean
    ''' <summary>
    ''' Opens a poll on the session's current question. It applies default settings to quick polls,
    ''' shows the question, picks the response source's polling mode from the question type,
    ''' collects the answer texts and starts the source. It then informs remote clients, resets the
    ''' grid and results form, and logs the opening.
    ''' </summary>
    Private Sub StartPolling()

        ControlModule.m_ofrmMain.DisplayStopPollingButton()

        ' The index is bumped before SendRPQnA below, so remote clients receive the new number
        ' with this question.
        m_iPollIndex += 1

        ' Each new poll restarts the correct-answer cycle at the first answer.
        iCorrectButtonPressCount = 0

        ' Defaults are applied only to quick polls. A question copied from the test list keeps the
        ' settings stored with it.
        If Not bPollingFromQuestionList Then
            ControlModule.m_oSession.CurrentQuestion.ShowResults = ControlModule.g_oSettings.AWShowResults
            ControlModule.m_oSession.CurrentQuestion.ScoringInfo.Correct = ControlModule.g_oSettings.DefaultCorrectPointValue
            ControlModule.m_oSession.CurrentQuestion.ScoringInfo.Incorrect = ControlModule.g_oSettings.DefaultIncorrectPointValue

            If ControlModule.m_oSession.CurrentQuestion.BaseQuestionType = eQuestionType.SingleResponse Or _
                    ControlModule.m_oSession.CurrentQuestion.BaseQuestionType = eQuestionType.TrueFalse Then

                Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
                oMCQ = DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion)
                oMCQ.BulletStyle = ControlModule.g_oSettings.DefaultBulletStyle
                oMCQ.AllowDuplicates = ControlModule.g_oSettings.DefaultAllowDuplicates
                oMCQ.AllOrNothingScoring = ControlModule.g_oSettings.AllOrNothingScoring
            ElseIf ControlModule.m_oSession.CurrentQuestion.BaseQuestionType = eQuestionType.Matching Then
                Dim oMatchQ As Lorvonia.TTSessionLibrary.MatchingQuestion
                oMatchQ = DirectCast(ControlModule.m_oSession.CurrentQuestion, MatchingQuestion)
                oMatchQ.BulletStyle = ControlModule.g_oSettings.DefaultBulletStyle
                ' Matching questions allow duplicate answers regardless of the default setting.
                oMatchQ.AllowDuplicates = True
            End If

            ' More Defaults
            ControlModule.m_oSession.CurrentQuestion.CountdownTime = ControlModule.g_oSettings.DefaultCountdownTime
            ControlModule.m_oSession.CurrentQuestion.FirstResponseOnly = ControlModule.g_oSettings.AcceptFirstResponseOnly
        End If

        ' The presentation window shows the question when a test is loaded and the setting asks
        ' for it, or when the window is already visible.
        If Not ControlModule.m_oTest Is Nothing AndAlso ControlModule.g_oSettings.ShowPresentationWindow Then
            frmPresentation.DisplayQuestion(ControlModule.m_oSession.CurrentQuestion, False)
        Else
            If frmPresentation.IsVisible = True Then
                frmPresentation.DisplayQuestion(ControlModule.m_oSession.CurrentQuestion, False)
            End If
        End If

        ' Detaches any polling object. Because the field is declared WithEvents, its events are
        ' unhooked too, and responses go back to the session path.
        oPollingObject = Nothing

        ' Question-specific stuff..

        ControlModule.m_ofrmMain.lblResponses.Text = "0"

        Dim sAnswerText As String()
        sAnswerText = Nothing

        Dim m_eMode As Lorvonia.TTResponseSources.TTResponseSource.TPPollingMode

        ' Chooses the response source's mode. The text types (short answer, numeric, essay) turn
        ' the chart off and disable its button. Any type not listed returns before the poll is
        ' opened on the response source.
        Select Case ControlModule.m_oSession.CurrentQuestion.TPQuestionType
            Case eQuestionType.ShortAnswer
                m_eMode = TTResponseSource.TPPollingMode.Essay
                ControlModule.m_ofrmMain.ToggleChart(False)
                ControlModule.m_ofrmMain.btnCharts.Enabled = False
            Case eQuestionType.Numeric
                m_eMode = TTResponseSource.TPPollingMode.Numeric
                ControlModule.m_ofrmMain.ToggleChart(False)
                ControlModule.m_ofrmMain.btnCharts.Enabled = False
            Case eQuestionType.SingleResponse
                m_eMode = TTResponseSource.TPPollingMode.SingleResponse
                Dim i As Integer = 0
                ' The answer texts are copied in order into an array sized to AnswerCount. For
                ' example, 4 answers fill indices 0 to 3.
                ReDim sAnswerText(DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount - 1)
                For Each oAnswer As TTAnswer In DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).Answers
                    sAnswerText(i) = oAnswer.Text
                    i += 1
                Next
            ' True/false and matching questions are opened in multi-response mode.
            Case eQuestionType.TrueFalse, eQuestionType.Matching
                m_eMode = TTResponseSource.TPPollingMode.MultiResponse
                Dim i As Integer = 0
                ReDim sAnswerText(DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount - 1)
                For Each oAnswer As TTAnswer In DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).Answers
                    sAnswerText(i) = oAnswer.Text
                    i += 1
                Next
            Case eQuestionType.Essay
                m_eMode = TTResponseSource.TPPollingMode.Essay
                ControlModule.m_ofrmMain.ToggleChart(False)
                ControlModule.m_ofrmMain.btnCharts.Enabled = False
            Case eQuestionType.MultiResponse
                ' For example, a question with ResponseLimit 3 opens in MultiResponse mode, and
                ' one with limit 1 opens in SingleResponse mode.
                If DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).ResponseLimit > 1 Then
                    m_eMode = TTResponseSource.TPPollingMode.MultiResponse
                Else
                    m_eMode = TTResponseSource.TPPollingMode.SingleResponse
                End If
                Dim i As Integer = 0
                ReDim sAnswerText(DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount - 1)
                For Each oAnswer As TTAnswer In DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).Answers
                    sAnswerText(i) = oAnswer.Text
                    i += 1
                Next
            Case Else
                Exit Sub
        End Select

        ' The start time is stamped only once the mode is known, after the early return for
        ' unknown types.
        ControlModule.m_oSession.CurrentQuestion.StartTime = Now()


        ' A new poll lets every device send one "?" again.
        oGaveFeedbackList.Clear()

        ControlModule.m_ofrmMain.btnMessaging.Image = My.Resources.Resources.showbar_messaging

        If ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked Then OverlayForm.ShowOverlay(My.Resources.Main.plwiz_Anon)

        ' Multiple-choice questions also pass their bullet style, response limit and duplicate
        ' setting. Other questions pass only the text and the answer array, which stays Nothing
        ' for the text types.
        Dim oMCQuestion As MultiChoiceQuestion = TryCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion)
        If oMCQuestion Is Nothing Then
            m_oResponseSource.StartPolling(m_eMode, ControlModule.m_oSession.CurrentQuestion.Text, sAnswerText)
        Else
            m_oResponseSource.StartPolling(m_eMode, oMCQuestion.Text, sAnswerText, oMCQuestion.BulletStyle(), oMCQuestion.ResponseLimit, oMCQuestion.AllowDuplicates)
        End If

        ' Remote clients receive the question and the mode only for real polls, not test polls.
        If Not m_oResponseSource.PollTest Then
            SendRPQnA()
            SendPollMode()
        End If

        ' The grid is emptied so that cells from the previous poll do not carry over.
        If Not ControlModule.m_oGrid Is Nothing Then
            ControlModule.m_oGrid.Clear()
        End If

        ' The results form drops any leaderboard view and leaves edit mode for the new poll.
        If Not ControlModule.oResultsForm Is Nothing AndAlso Not ControlModule.oResultsForm.IsDisposed Then
            ControlModule.oResultsForm.LeaderBoard = frmResults.TPLeaderBoard.None
            ControlModule.oResultsForm.EditMode = False
        End If

        ' With charts shown, the chart is flagged as stale and the results form is refreshed.
        ' Otherwise the results form is destroyed.
        If ControlModule.m_ofrmMain.b_ShowCharts Then
            ControlModule.m_ofrmMain.UpdateChartFlag = True
            ControlModule.m_ofrmMain.UpdatePollingStatus()
            ControlModule.m_ofrmMain.UpdateResultsForm(True)
        Else
            ControlModule.m_ofrmMain.UpdateChartFlag = False
            ControlModule.m_ofrmMain.UpdatePollingStatus()
            ControlModule.m_ofrmMain.DestroyResultsForm()
        End If

        ' Clears the flag for the next poll. PollQuestion sets it again after this call returns.
        bPollingFromQuestionList = False

        ' The logged question number is the session's QuestionCount at the moment of opening.
        ControlModule.m_oSession.AddEvent(Common.DisplayString("Question {1} polling opened", ControlModule.m_oSession.QuestionCount), Now())

    End Sub

    ''' <summary>
    ''' Closes the current poll. It stops the response source, tells remote clients the new mode,
    ''' and tidies the overlay, countdown and button state. A list poll advances the question list.
    ''' A question that received responses is stamped, trimmed for team slides, marked asked, scored
    ''' and saved to disk; one with no responses is removed.
    ''' </summary>
    Public Sub EndPolling()
        ControlModule.m_ofrmMain.DisplayStartPollingButton()

        ' SendPollMode reads the response source's polling mode, so it runs after EndPolling in
        ' order to broadcast whatever mode the source reports once closed.
        m_oResponseSource.EndPolling()
        SendPollMode()

        OverlayForm.HideOverlay()

        ' The countdown form is closed and its reference cleared, so the next toggle builds a new
        ' one.
        If Not ControlModule.m_ofrmCountdown Is Nothing Then
            If Not ControlModule.m_ofrmCountdown.IsDisposed() Then
                ControlModule.m_ofrmCountdown.Close()
            End If
            ControlModule.m_ofrmCountdown = Nothing
        End If
        ControlModule.m_ofrmMain.btnTimer.Selected = False

        ControlModule.m_bShowPresentation = False

        ' When the polled question was the last one (Index equals QuestionCount), the combo box is
        ' moved to its last item, with bPopulatingQuestionListCombo raised around the change.
        ' Otherwise the question list steps to the next question and refreshes.
        If bPollingFromQuestionList Then
            If TTQuestionInfo.QuestionInfo.Index = ControlModule.m_oTest.QuestionCount Then
                ControlModule.m_ofrmMain.bPopulatingQuestionListCombo = True
                ControlModule.m_ofrmMain.cmbQuestionList.SelectedIndex = ControlModule.m_ofrmMain.cmbQuestionList.Items.Count - 1
                ControlModule.m_ofrmMain.bPopulatingQuestionListCombo = False
            Else
                TTQuestionInfo.QuestionInfo.NextQuestion()
                TTQuestionInfo.QuestionInfo.RefreshQuestions()
            End If
        End If
        ' Cleared even when it was not set, so the next quick poll does not advance the list.
        bPollingFromQuestionList = False

        ' The count is captured before the question may be removed below, so the closing log entry
        ' carries the same number as the opening one.
        Dim iQcount As Integer = ControlModule.m_oSession.QuestionCount

        If Not ControlModule.m_oSession.CurrentQuestion Is Nothing Then

            ' Only questions that received at least one response are kept. An empty one is removed
            ' from the session, and its test question is marked as not asked.
            If ControlModule.m_oSession.CurrentQuestion.ResponseCount > 0 Then
                ControlModule.m_oSession.CurrentQuestion.EndTime = Now()
                ' GetResults refreshes HighestResponse, and the loop then deletes every answer
                ' above it, working from the end so the lower indices stay valid. For example,
                ' with 10 answers and HighestResponse 3, indices 9 down to 4 are removed, leaving
                ' answers 0 to 3.
                If m_bOnTheFlyTeamSlide Then
                    Dim i As Integer
                    With CType(ControlModule.m_oSession.CurrentQuestion, Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
                        ' HighestResponse is that of the last results taken, so they are taken now.
                        .GetResults()
                        For i = .AnswerCount - 1 To .HighestResponse + 1 Step -1
                            .RemoveAnswer(i)
                        Next
                    End With
                End If
                m_bOnTheFlyTeamSlide = False

                ' CurrentPolledQuestion is 1-based, hence the minus one. The Asked flag is set
                ' only for questions that came from the test.
                If Not bUseDefaultQuestion AndAlso Not ControlModule.m_oTest Is Nothing AndAlso _
                                            Not ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.CurrentPolledQuestion - 1) Is Nothing Then
                    ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.CurrentPolledQuestion - 1).Asked = True
                End If

                oLastQuestion = ControlModule.m_oSession.CurrentQuestion
                ' The anonymous menu item strips identities before scoring and before the question
                ' is added to the participant list.
                If ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked AndAlso Not oLastQuestion Is Nothing Then
                    oLastQuestion.MakeAnonymous()
                End If
                ' The question is scored first, so the results are in place before it is added to
                ' the participant list.
                oLastQuestion.Score()
                If oLastQuestion.IncludeinParticipantList Then
                    oLastQuestion.AddToParticipantList()
                End If

                ControlModule.m_oSession.MakeDirty()
                ' Each poll that received responses saves the whole session to TTSession.xml in
                ' the working directory.
                ControlModule.m_oSession.SaveFile(ControlModule.m_oSession.WorkingDirectory & "TTSession.xml")
                bHasFreshData = True

            Else
                ' The team-slide flag is cleared on the empty path as well, so it cannot leak into
                ' the next poll.
                m_bOnTheFlyTeamSlide = False
                If Not bUseDefaultQuestion AndAlso Not ControlModule.m_oTest Is Nothing Then
                    ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.CurrentPolledQuestion - 1).Asked = False
                End If
                ControlModule.m_oSession.CurrentQuestion.Remove()
                bHasFreshData = False
            End If

        End If

        ' Clears the flag that RePoll sets, so it stays True only between a RePoll and the next
        ' EndPolling.
        bRePoll = False

        ' Processes pending UI messages before the status refresh.
        Application.DoEvents()

        ControlModule.m_ofrmMain.UpdatePollingStatus()

        ' Uses iQcount from before any removal, so the number matches the "opened" entry even when
        ' the question was discarded.
        ControlModule.m_oSession.AddEvent(Common.DisplayString("Question {1} polling closed", iQcount), Now())

    End Sub

    ''' <summary>
    ''' Set by RePoll after it starts polling, and cleared by EndPolling.
    ''' </summary>
    Private bRePoll As Boolean

#End Region

#Region "Public Members..."

    ''' <summary>
    ''' Sets up the module for a response source. The admission and feedback collections are created
    ''' first, then the device layer is started and the settings applied. Next the admission cache
    ''' is cleared without resetting the web session, and finally the channel manager and
    ''' PresenterWare objects are hooked. It must run before the members that use the source
    ''' directly.
    ''' </summary>
    Public Sub Initialize(ByVal oRS As Lorvonia.TTResponseSources.TTResponseSource)

        oValidDevices = New Dictionary(Of String, String)
        oGaveFeedbackList = New SortedList(Of String, Int32)
        m_oResponseSource = oRS
        ' Starts the response source's device handling.
        m_oResponseSource.RIDeviceStart()

        ReadSettings()
        ' Passing True clears the admission cache but skips RWWReset, so the web session stays in
        ' place while connecting.
        ResetSession(True)

        ' Assigning these WithEvents fields hooks their event handlers below.
        m_oChannelManager = m_oResponseSource.ChannelManager
        m_oPresenterware = m_oResponseSource.PresenterWare

        ' Identifies this application to PresenterWare. Whether it accepts data follows the
        ' tablet-presenter setting.
        m_oPresenterware.PollingApp = TTResponseSources.TTPresenterWare.ePollingApp.ZENRODOR
        m_oPresenterware.AcceptData = ControlModule.g_oSettings.EnableiPadPresenter
    End Sub

    ''' <summary>
    ''' Releases the response source and the channel manager, which also unhooks their WithEvents
    ''' handlers, and then shuts down PresenterWare, whose field is still set.
    ''' </summary>
    Public Sub Terminate()
        m_oResponseSource = Nothing
        m_oChannelManager = Nothing
        m_oPresenterware.Shutdown()
    End Sub

    ''' <summary>
    ''' Clears the admission cache, so license capacity counting starts again from zero. The web
    ''' session is reset as well unless the caller is connecting.
    ''' </summary>
    Public Sub ResetSession(Optional ByVal IsConnecting As Boolean = False)

        oValidDevices.Clear()
        If Not IsConnecting Then
            m_oResponseSource.RWWReset()
        End If

    End Sub

    ''' <summary>
    ''' Shuts down remote polling. Each connected remote poll client and monitor client is sent a
    ''' plain disconnect message, and then each listening host is shut down. Send failures are
    ''' swallowed so that the shutdown still runs. Finally the info timer is stopped and disposed,
    ''' and the web session is reset when one exists.
    ''' </summary>
    Public Sub Dispose()
        If Not m_oRPHost Is Nothing AndAlso m_oRPHost.Listening Then
            Try
                ' Connection IDs start at 1 and go up to the highest one seen. The bytes are sent
                ' raw rather than through Send, so they are not encrypted.
                For nConn As Integer = 1 To m_iRPConnectionsAllocated
                    If m_oRPHost.Connected(nConn) Then
                        m_oRPHost.Send(nConn, System.Text.Encoding.UTF8.GetBytes("VPAD_DISCONNECT"))
                    End If
                Next
            Catch ex As Exception
            End Try
            ' Shutdown runs after the loop, even when a send threw part way through.
            m_oRPHost.Shutdown(True)
        End If
        If Not m_oRPMonitorHost Is Nothing AndAlso m_oRPMonitorHost.Listening Then
            Try
                For nConn As Integer = 1 To m_iRPMonitorConnectionsAllocated
                    If m_oRPMonitorHost.Connected(nConn) Then
                        m_oRPMonitorHost.Send(nConn, System.Text.Encoding.UTF8.GetBytes("<disconnect />"))
                    End If
                Next
            Catch ex As Exception
            End Try
            m_oRPMonitorHost.Shutdown(True)
        End If
        Try
            If Not tmrManageRPInfo Is Nothing Then
                tmrManageRPInfo.Stop()
                tmrManageRPInfo.Dispose()
            End If
        Catch ex As Exception
        End Try
        ' A non-empty SessionID means a web session exists to reset.
        If m_oResponseSource.SessionID <> "" Then
            m_oResponseSource.RWWReset()
        End If
    End Sub

#End Region

#Region "Public Properties..."

    ''' <summary>
    ''' Returns Nothing before Initialize instead of throwing.
    ''' </summary>
    Public ReadOnly Property ChannelManager() As TTResponseSources.TTChannelManager
        Get
            If m_oResponseSource Is Nothing Then Return Nothing
            Return m_oResponseSource.ChannelManager
        End Get
    End Property

    ''' <summary>
    ''' Builds the connection info text. For example, with session "ABC" and RF channels 41 and 42,
    ''' it is the SessionID resource label, " = ABC", a line break, then the Channels resource label
    ''' followed by " 41 42". The simulated source gets its own fixed text. Empty info falls back to
    ''' the IR-only or no-source text.
    ''' </summary>
    Public ReadOnly Property LoginInfo() As String
        Get
            If m_oResponseSource.UseSimulated Then
                Return My.Resources.Main.Simulated
            End If

            ' The session ID line appears only when the ID is non-empty.
            Dim sInfo As String = m_oResponseSource.SessionID
            If sInfo <> "" Then
                sInfo = My.Resources.Main.SessionID & " = " & sInfo
            End If

            Dim oRX As TTResponseSources.TPReceiverInfo
            ' The line break is added only when a session line precedes the channels.
            If m_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
                If sInfo <> "" Then sInfo += vbCrLf
                sInfo += My.Resources.Main.Channels
                For Each oRX In m_oResponseSource.ChannelManager.RFReceivers
                    sInfo = sInfo & " " & oRX.Channel
                Next
            End If

            ' With no session ID and no RF receivers, IR receivers alone give the IR-only text.
            ' Otherwise the no-source text is returned.
            If sInfo = "" Then
                If m_oResponseSource.ChannelManager.IRReceivers.Count > 0 Then
                    Return My.Resources.Main.IROnly
                Else
                    Return My.Resources.Main.NoResponseSource
                End If
            Else
                Return sInfo
            End If
        End Get
    End Property

    ''' <summary>
    ''' Joins the RF channels with ", ". For example, channels 41 and 42 give "41, 42". The result
    ''' is an empty string without a source or without RF receivers.
    ''' </summary>
    Public ReadOnly Property Channels() As String
        Get
            Dim sValue As String = "", oRX As TTResponseSources.TPReceiverInfo
            If Not m_oResponseSource Is Nothing AndAlso m_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then
                For Each oRX In m_oResponseSource.ChannelManager.RFReceivers
                    sValue = sValue & oRX.Channel & ", "
                Next
                ' Removes the trailing ", " added after the last channel. The guard above ensures
                ' there is at least one.
                sValue = sValue.Substring(0, sValue.Length - 2)
            End If
            Return sValue
        End Get
    End Property

    Public ReadOnly Property Session() As String
        Get
            If m_oResponseSource Is Nothing Then Return ""
            Return m_oResponseSource.SessionID
        End Get
    End Property

    Public ReadOnly Property Simulated() As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.UseSimulated
        End Get
    End Property

    Public ReadOnly Property UsingIR() As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return (m_oResponseSource.ChannelManager.IRReceivers.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' False before Initialize. After it, this reads the response source's own polling state.
    ''' </summary>
    Public ReadOnly Property IsPolling() As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.IsPolling
        End Get
    End Property

    Public ReadOnly Property UnlimitedLicense() As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.Unlimited
        End Get
    End Property

    Public ReadOnly Property PresenterLicense() As Boolean
        Get
            If m_oResponseSource Is Nothing Then Return False
            Return m_oResponseSource.LabEnabled
        End Get
    End Property

    ''' <summary>
    ''' Reads the source directly, so it needs Initialize to have run.
    ''' </summary>
    Public ReadOnly Property Capacity() As Integer
        Get
            Return m_oResponseSource.Capacity
        End Get
    End Property

#End Region

#Region "Public Sub's"

    ''' <summary>
    ''' Opens the web-session form, passing the repository's FIPS flag, and then refreshes the
    ''' connection info with whatever session it produced.
    ''' </summary>
    Public Sub ShowResponseWare()
        m_oResponseSource.ShowResponseWareForm(Lorvonia.Repository.Repository.FIPSEnabled)
        TPLoginInfo.LoginInfo.UpdateLoginInfo()
    End Sub


    ''' <summary>
    ''' The quick polls below share one pattern. They check the session, mark the question as a
    ''' default one, add a question of the given type, apply the anonymous menu state and the
    ''' default text, wrap the text in the quick-poll font, and then start polling.
    ''' </summary>
    Public Sub PollEssayQuestion()
        If Not IsSessionReady() Then
            Exit Sub
        End If

        bUseDefaultQuestion = True
        ControlModule.m_oSession.AddQuestion(eQuestionType.Essay)
        ControlModule.m_oSession.CurrentQuestion.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked
        ControlModule.m_oSession.CurrentQuestion.FirstResponseOnly = ControlModule.g_oSettings.AcceptFirstResponseOnly
        ' The default question text is formatted with the session's question count.
        ControlModule.m_oSession.CurrentQuestion.Text = Common.DisplayString(My.Resources.Main.DefQuestText, ControlModule.m_oSession.QuestionCount)
        ApplyQuickPollHTMLFont()
        StartPolling()

    End Sub

    Public Sub PollShortAnswerQuestion()
        If Not IsSessionReady() Then
            Exit Sub
        End If

        bUseDefaultQuestion = True
        ControlModule.m_oSession.AddQuestion(eQuestionType.ShortAnswer)
        ControlModule.m_oSession.CurrentQuestion.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked
        ControlModule.m_oSession.CurrentQuestion.UseCorrectAnswerIndicator = True
        ControlModule.m_oSession.CurrentQuestion.Text = Common.DisplayString(My.Resources.Main.DefQuestText, ControlModule.m_oSession.QuestionCount)
        ApplyQuickPollHTMLFont()
        StartPolling()

    End Sub

    Public Sub PollNumericResponseQuestion()
        If Not IsSessionReady() Then
            Exit Sub
        End If

        bUseDefaultQuestion = True
        ControlModule.m_oSession.AddQuestion(eQuestionType.Numeric)
        ControlModule.m_oSession.CurrentQuestion.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked
        ControlModule.m_oSession.CurrentQuestion.UseCorrectAnswerIndicator = True
        ControlModule.m_oSession.CurrentQuestion.Text = Common.DisplayString(My.Resources.Main.DefQuestText, ControlModule.m_oSession.QuestionCount)
        ApplyQuickPollHTMLFont()
        StartPolling()

    End Sub

    ''' <summary>
    ''' Quick multiple-choice poll with AnswerCount placeholder answers. Each answer is labelled
    ''' with its bullet, and the response limit follows the quick-poll multiple-responses setting.
    ''' </summary>
    Public Sub PollMultiChoiceQuestion(ByVal AnswerCount As Integer)

        bUseDefaultQuestion = True

        If Not IsSessionReady() Then
            Exit Sub
        End If

        Dim oQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
        oQ = DirectCast(ControlModule.m_oSession.AddQuestion(eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)

        oQ.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked

        ' With the setting off, the limit is 1, and StartPolling then opens the poll in
        ' SingleResponse mode.
        If ControlModule.g_oSettings.QuickPollMultipleResponses Then
            oQ.ResponseLimit = ControlModule.g_oSettings.DefaultResponseLimit
        Else
            oQ.ResponseLimit = 1
        End If

        ' The bullet style is set before the answers are added, so GetBullet below uses it.
        oQ.BulletStyle = ControlModule.g_oSettings.DefaultBulletStyle
        oQ.AllowDuplicates = ControlModule.g_oSettings.DefaultAllowDuplicates
        oQ.AllOrNothingScoring = ControlModule.g_oSettings.AllOrNothingScoring
        oQ.FirstResponseOnly = ControlModule.g_oSettings.AcceptFirstResponseOnly

        ControlModule.m_oSession.CurrentQuestion.Text = Common.DisplayString(My.Resources.Main.DefQuestText, ControlModule.m_oSession.QuestionCount)

        Dim i As Integer
        ' For example, an AnswerCount of 4 adds four answers, numbered 0 to 3, each with no value
        ' and labelled with its own bullet.
        For i = 0 To AnswerCount - 1
            oQ.AddAnswer(Common.DisplayString(My.Resources.Main.DefAnswerText, oQ.GetBullet(i)), Lorvonia.TTSessionLibrary.eValueType.NoValue)
        Next
        ApplyQuickPollHTMLFont()
        StartPolling()
    End Sub

    ''' <summary>
    ''' Wraps the current question's text, and for the multiple-choice types each answer's text, in
    ''' a SPAN that carries the quick-poll font. For example, family Serif and size 24 give
    ''' "&lt;SPAN style='FONT-FAMILY: Serif; FONT-SIZE: 24px;'&gt;text&lt;/SPAN&gt;". It does
    ''' nothing when there is no current question.
    ''' </summary>
    Private Sub ApplyQuickPollHTMLFont()
        If IsNothing(ControlModule.m_oSession.CurrentQuestion) Then Exit Sub
        Dim oQ As TTSessionLibrary.TTQuestion
        Dim oA As TTSessionLibrary.TTAnswer
        oQ = ControlModule.m_oSession.CurrentQuestion

        oQ.HTML = "<SPAN style='FONT-FAMILY: " & ControlModule.g_oSettings.QuickPollFontFamily & "; FONT-SIZE: " & ControlModule.g_oSettings.QuickPollFontSize & "px;'>" & ControlModule.m_oSession.CurrentQuestion.Text & "</SPAN>"

        ' Only the single-response, true/false and multi-response types have their answers
        ' wrapped.
        If ControlModule.m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse _
                ControlModule.m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.TrueFalse OrElse _
                ControlModule.m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.MultiResponse Then
            Dim oQM As TTSessionLibrary.MultiChoiceQuestion = DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion)
            For Each oA In oQM.Answers
                oA.HTML = "<SPAN style='FONT-FAMILY: " & ControlModule.g_oSettings.QuickPollFontFamily & "; FONT-SIZE: " & ControlModule.g_oSettings.QuickPollFontSize & "px;'>" & oA.Text & "</SPAN>"
            Next
        End If

        ' The session template fonts are changed only when no test is loaded, so a loaded test
        ' keeps its own fonts.
        If IsNothing(ControlModule.m_oTest) Then
            ControlModule.m_oSession.Template.QuestionFont = ControlModule.g_oSettings.QuickPollFontFamily
            ControlModule.m_oSession.Template.QuestionFontSize = ControlModule.g_oSettings.QuickPollFontSize
            ControlModule.m_oSession.Template.AnswerFont = ControlModule.g_oSettings.QuickPollFontFamily
            ControlModule.m_oSession.Template.AnswerFontSize = ControlModule.g_oSettings.QuickPollFontSize
        End If
    End Sub

    ''' <summary>
    ''' Group-assignment poll with ten numbered groups. The on-the-fly flag makes EndPolling delete
    ''' the groups above the highest one chosen.
    ''' </summary>
    Public Sub PollGroupAssignmentQuestion()
        bUseDefaultQuestion = True
        m_bOnTheFlyTeamSlide = True

        If Not IsSessionReady() Then Exit Sub

        Dim oQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
        oQ = DirectCast(ControlModule.m_oSession.AddQuestion(eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        oQ.FirstResponseOnly = ControlModule.g_oSettings.AcceptFirstResponseOnly
        ControlModule.m_oSession.CurrentQuestion.GroupAssignment = True
        ControlModule.m_oSession.CurrentQuestion.Text = My.Resources.Main.PleaseSelectGroup

        ' Labels run from 1 to 10 and are stored at answer indices 0 to 9.
        For i As Integer = 1 To 10
            oQ.AddAnswer(Common.DisplayString(My.Resources.Main.GroupSpaceNumber, i), Lorvonia.TTSessionLibrary.eValueType.NoValue)
        Next
        ApplyQuickPollHTMLFont()
        StartPolling()
    End Sub

    ''' <summary>
    ''' Team-assignment poll. It works like the group poll, but the question is marked as both a
    ''' team question and a group assignment, and FirstResponseOnly is left at the question's
    ''' default.
    ''' </summary>
    Public Sub PollTeamAssignmentQuestion()
        bUseDefaultQuestion = True
        m_bOnTheFlyTeamSlide = True

        If Not IsSessionReady() Then Exit Sub

        Dim oQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
        oQ = DirectCast(ControlModule.m_oSession.AddQuestion(eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        ControlModule.m_oSession.CurrentQuestion.GroupAssignment = True
        ' Team and group questions are excluded from MarkCorrectAnswer's cycling.
        ControlModule.m_oSession.CurrentQuestion.Team = True
        ControlModule.m_oSession.CurrentQuestion.Text = My.Resources.Main.PleaseSelectTeam

        For i As Integer = 1 To 10
            oQ.AddAnswer(Common.DisplayString(My.Resources.Main.TeamSpaceNumber, i), Lorvonia.TTSessionLibrary.eValueType.NoValue)
        Next
        ApplyQuickPollHTMLFont()
        StartPolling()
    End Sub

    ''' <summary>
    ''' Multiple-choice poll with a caller-supplied title and answers. No bullet style is set, so
    ''' the question keeps its default.
    ''' </summary>
    Public Sub PollMultiChoiceQuestion(ByVal QuestionTitle As String, ByVal Answers() As String)

        ' Returns before any state changes when no answer array is given. An empty array still
        ' builds and polls a question with no answers.
        If Answers Is Nothing Then Return

        bUseDefaultQuestion = True

        If Not IsSessionReady() Then Exit Sub

        Dim i As Integer
        Dim oQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
        oQ = DirectCast(ControlModule.m_oSession.AddQuestion(eQuestionType.SingleResponse), Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        oQ.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked

        If ControlModule.g_oSettings.QuickPollMultipleResponses Then
            oQ.ResponseLimit = ControlModule.g_oSettings.DefaultResponseLimit
        Else
            oQ.ResponseLimit = 1
        End If

        oQ.AllowDuplicates = ControlModule.g_oSettings.DefaultAllowDuplicates
        oQ.AllOrNothingScoring = ControlModule.g_oSettings.AllOrNothingScoring
        oQ.FirstResponseOnly = ControlModule.g_oSettings.AcceptFirstResponseOnly
        ControlModule.m_oSession.CurrentQuestion.Text = QuestionTitle

        ' Answers are added in array order, each with no value.
        For i = 0 To Answers.Length - 1
            oQ.AddAnswer(Answers(i), Lorvonia.TTSessionLibrary.eValueType.NoValue)
        Next
        ApplyQuickPollHTMLFont()
        StartPolling()

    End Sub

    ''' <summary>
    ''' Polls the last closed question again, but only when CanRepoll allows it. CopyQuestion makes
    ''' the copy the session's current question, which StartPolling then opens.
    ''' </summary>
    Public Sub RePoll()
        If Not CanRepoll Then Exit Sub
        ControlModule.m_oSession.CopyQuestion(oLastQuestion)
        StartPolling()
        ' The flag is set after StartPolling, so it marks the poll now running as a repoll.
        bRePoll = True
    End Sub

    ''' <summary>
    ''' Polls the question selected in the loaded test. It copies the question into the session,
    ''' applies the anonymous state, starts the countdown when the question has one, and opens the
    ''' poll with the list flag set.
    ''' </summary>
    Public Sub PollQuestion()
        bUseDefaultQuestion = False
        If Not IsSessionReady() Then
            Exit Sub
        End If

        ' Index is the 1-based selection. Storing it lets EndPolling and CanRepoll reach the
        ' polled question even if the selection moves during the poll.
        TTQuestionInfo.QuestionInfo.CurrentPolledQuestion = TTQuestionInfo.QuestionInfo.Index
        ControlModule.m_oSession.CopyQuestion(ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.Index - 1))
        ControlModule.m_oSession.MakeDirty()

        ControlModule.m_oSession.CurrentQuestion.Anonymous = ControlModule.m_ofrmMain.mnuAnonymousQuestion.Checked
        ' The countdown starts automatically only when the question has a positive time and its
        ' timer is turned on.
        If ControlModule.m_oSession.CurrentQuestion.CountdownTime > 0 AndAlso ControlModule.m_oSession.CurrentQuestion.CountdownTimer Then
            ControlModule.m_ofrmMain.btnTimer.Selected = True
            ControlModule.m_ofrmMain.ToggleCountdown(True)
        End If

        ' Set before StartPolling so that the question's stored settings are not overwritten with
        ' defaults.
        bPollingFromQuestionList = True
        StartPolling()
        ' StartPolling clears the flag at its end, so it is set again here for EndPolling to
        ' advance the question list when this poll closes.
        bPollingFromQuestionList = True

    End Sub

    ''' <summary>
    ''' Attaching a polling object sends later responses and feedback to it instead of to the
    ''' session, until StartPolling without arguments detaches it.
    ''' </summary>
    Public Sub SetPollingObject(ByVal oPollObject As SolveTor.TTPollingObject)
        oPollingObject = oPollObject
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that the polling object's own start and end events drive this
    ''' module's polling.
    ''' </summary>
    Private WithEvents oPollingObject As SolveTor.TTPollingObject
    Private Sub oPollingObject_EndPolling() Handles oPollingObject.EndPolling
        EndPolling()
    End Sub

    Private Sub oPollingObject_StartPolling(ByVal oPollingObject As SolveTor.TTPollingObject) Handles oPollingObject.StartPolling
        StartPolling(oPollingObject)
    End Sub

    ''' <summary>
    ''' Opens the response source for a polling object. It uses single-response mode, the object's
    ''' title, no answer texts, one response and no duplicates. The session, remote clients and UI
    ''' are not touched.
    ''' </summary>
    Public Sub StartPolling(ByVal oPollObject As SolveTor.TTPollingObject)
        Dim m_eMode As TTResponseSource.TPPollingMode = TTResponseSource.TPPollingMode.SingleResponse
        Dim sAnswerText(0) As String

        ' The bullet style is UpperAlpha when the DefaultNumericBulletFormat setting is True, and
        ' LowerAlpha otherwise.
        If ControlModule.g_oSettings.DefaultNumericBulletFormat Then
            m_oResponseSource.StartPolling(m_eMode, oPollObject.Title, Nothing, eBulletStyle.UpperAlpha, 1, False)
        Else
            m_oResponseSource.StartPolling(m_eMode, oPollObject.Title, Nothing, eBulletStyle.LowerAlpha, 1, False)
        End If
    End Sub

    ''' <summary>
    ''' Sends results out through the response source, divided by participants or responses as the
    ''' setting asks. Any other setting value divides by responders.
    ''' </summary>
    Public Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults)
        ' An essay question has no results to send.
        If oResults Is Nothing Then Exit Sub
        Select Case ControlModule.g_oSettings.AWResponseDivisor
            Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                ControlModule.g_oResponseSource.ShowResults(oResults, oResults.Participants)
            Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                ControlModule.g_oResponseSource.ShowResults(oResults, oResults.Responses)
            Case Else
                ControlModule.g_oResponseSource.ShowResults(oResults, oResults.Responders)
        End Select
    End Sub

    ''' <summary>
    ''' Forwards a message to the whole session. The single-device variant below forwards to one
    ''' destination ID.
    ''' </summary>
    Public Sub SendSessionMessage(ByVal Message As String)
        m_oResponseSource.SendSessionMessage(Message)
    End Sub

    Public Sub SendDeviceMessage(ByVal Destination As String, ByVal Message As String)
        m_oResponseSource.SendDeviceMessage(Destination, Message)
    End Sub

#End Region

#Region "Property Editors..."

    ''' <summary>
    ''' A repoll needs a loaded test, a poll that came from the test rather than a quick poll, and
    ''' an existing question at the polled position that is marked Asked. For example,
    ''' CurrentPolledQuestion 3 checks Question(2).
    ''' </summary>
    Public ReadOnly Property CanRepoll() As Boolean
        Get
            Return Not ControlModule.m_oTest Is Nothing AndAlso Not bUseDefaultQuestion AndAlso _
                            Not ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.CurrentPolledQuestion - 1) Is Nothing AndAlso _
                            ControlModule.m_oTest.Question(TTQuestionInfo.QuestionInfo.CurrentPolledQuestion - 1).Asked
        End Get
    End Property

    ''' <summary>
    ''' True only after the last EndPolling saved a question with responses.
    ''' </summary>
    Public ReadOnly Property HasFreshData() As Boolean
        Get
            Return bHasFreshData
        End Get
    End Property

#End Region

#Region "Question Initialization for ResponseWhere"

    ''' <summary>
    ''' Gets the session ready for a poll. It creates an Unknown-type session when none is open,
    ''' refuses a simulated session when the real source is in use, waits until the device list is
    ''' up to date, and requires a response source unless the source is simulated. It warns and
    ''' returns False on each refusal.
    ''' </summary>
    Public Function IsSessionReady() As Boolean
        ' Static, so the value lasts across calls. Once the wait has finished once, later calls
        ' skip it, even after ReadDevices raises the flag again.
        Static bSessionReady As Boolean
        If ControlModule.m_oSession Is Nothing Then
            'initializing as sims if no session is open
            ControlModule.m_oSession = New Lorvonia.TTSessionLibrary.TTSession(Lorvonia.TTSessionLibrary.TTSessionType.Unknown)
        End If

        ' A simulated session cannot be polled with a real source.
        If ControlModule.m_oSession.Simulated AndAlso Not m_oResponseSource.UseSimulated Then
            ControlModule.DisplayWarning(My.Resources.Main.SimulatedWarning, MessageBoxButtons.OK, "DraleZa")
            Return False
        End If

        ' Blocks the caller, pumping UI messages every 100 ms, until the response source stops
        ' reporting that its device work needs updating.
        While Not bSessionReady
            Application.DoEvents()
            If Not m_oResponseSource.WorkNeedsUpdated Then bSessionReady = True
            Thread.Sleep(100)
        End While

        ' The source check comes after the wait, so devices found during the wait count.
        If Not m_oResponseSource.UseSimulated AndAlso Not m_oResponseSource.HasResponseSource Then
            ControlModule.DisplayWarning(My.Resources.Main.NoResponseSourceWarning, MessageBoxButtons.OK, "DraleZa")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reports My.Computer.Network.IsAvailable, which is whether any network connection is up.
    ''' </summary>
    Public ReadOnly Property HasNetworkConnection() As Boolean
        Get
            Return My.Computer.Network.IsAvailable
        End Get
    End Property

    ''' <summary>
    ''' In right-to-left mode, each device ID is prefixed with the Unicode left-to-right mark
    ''' U+200E. Since the prefixed form is what gets stored in the session, grid and messaging form,
    ''' every handler applies this function before using an ID.
    ''' </summary>
    Private Function NewDeviceID(ByVal sDeviceID As String) As String
        If Common.m_bRightToLeft Then
            Return ChrW(&H200E) & sDeviceID
        End If
        Return sDeviceID
    End Function

    ''' <summary>
    ''' Raises the flag that IsSessionReady waits on.
    ''' </summary>
    Public Sub ReadDevices()
        m_oResponseSource.WorkNeedsUpdated = True
    End Sub

#End Region

#Region "Remote Poll"

    ''' <summary>
    ''' Host for remote poll clients. It numbers connections from 1 and raises the connection and
    ''' data events handled below.
    ''' </summary>
    Public WithEvents m_oRPHost As TTResponseSources.RemotePoll
    ''' <summary>
    ''' The highest connection ID seen. It sizes m_sRPBuffer and bounds the broadcast loops.
    ''' </summary>
    Public m_iRPConnectionsAllocated As Integer
    ''' <summary>
    ''' Per-connection text left over after the last complete command, indexed by connection ID and
    ''' carried from one tick to the next. OnConnected resizes it.
    ''' </summary>
    Private m_sRPBuffer As String()
    ''' <summary>
    ''' Drains m_oRPData on the UI thread. StartListeningRP starts it, and StopListeningRP stops it.
    ''' </summary>
    Private WithEvents tmrProcessRPData As System.Windows.Forms.Timer
    ''' <summary>
    ''' FIFO queue of received chunks. OnDataIn appends to it, and the tick handler drains it from
    ''' the front.
    ''' </summary>
    Private m_oRPData As List(Of RPData)
    ''' <summary>
    ''' Maps connections to device IDs. Disconnects and errors remove entries by connection.
    ''' </summary>
    Private m_oRPs As RPInfoList
    Private ReadOnly bKey As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    Private ReadOnly bIV As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
    ''' <summary>
    ''' Cipher used by Send to wrap outgoing commands and by the tick handler to unwrap incoming
    ''' vp2SECURE commands.
    ''' </summary>
    Private DES As New DESEncryption(bKey, bIV)

    ''' <summary>
    ''' Wire format: a message is a run of commands, each ending in "_]". Within a command, the
    ''' fields are separated by "_|", and field 0 names the command.
    ''' </summary>
    Private Const kVPadAccept As String = "vp2ACCEPT"
    ''' <summary>
    ''' Separates the fields inside one command.
    ''' </summary>
    Private Const kVPadParameterDelimiter As String = "_|"
    Private Const kVPadCommandDelimiter As String = "_]"
    Private Const kVPadProtocolVersion As String = "3"

    ''' <summary>
    ''' A vp2SECURE command carries one encrypted field. Its plaintext is the sender's tick count,
    ''' "_]", and then a complete inner command.
    ''' </summary>
    Private Const kVPadSecure As String = "vp2SECURE"
    Private Const kVPadGoodbye As String = "vp2GOODBYE"
    Private Const kVPadHello As String = "vp2HELLO"
    Private Const kVPadInfo As String = "vp2INFO"

    ''' <summary>
    ''' Client greeting. It is answered with vp2WELCOME and, unless the poll is a test, the current
    ''' mode and question.
    ''' </summary>
    Private Const kvLinksHello As String = "vp2VLHELLO"
    Private Const kVPadWelcome As String = "vp2WELCOME"
    Private Const kVPadUserInfo As String = "vp2PI"
    Private Const kVPadData As String = "vp2DATA"
    Private Const kVPadCommand As String = "vp2CMD"

    ''' <summary>
    ''' Incoming user data, response and feedback commands, each carrying three fields: name, device
    ''' ID and payload.
    ''' </summary>
    Private Const kvLinksUserInfo As String = "vp2VLPI"
    Private Const kvLinksData As String = "vp2VLDATA"
    Private Const kvLinksFeedback As String = "vp2VLFEEDBACK"
    Private Const kVPadFlag As String = "vp2FLAG"

    ''' <summary>
    ''' vp2VLQNA carries the question and its answers to clients.
    ''' </summary>
    Private Const kVPadQuestion As String = "vp2QUES"
    Private Const kvLinksQuestionAnswers As String = "vp2VLQNA"


    ''' <summary>
    ''' Written as a literal field label in vp2VLQNA messages, placed just before the question's
    ''' GUID.
    ''' </summary>
    Private Const kvLinksSlideIDDelimiter As String = "vp2VLQID"

    ''' <summary>
    ''' Tells clients the polling mode, the response limit, the bullet flag and the text mode.
    ''' </summary>
    Private Const kVPadSetMode As String = "vp2SETMODE"

    ''' <summary>
    ''' Sent as its integer value in vp2SETMODE: pmSilent 0, pmSingle 1, pmMulti 2, pmMtoM 3, pmText
    ''' 4.
    ''' </summary>
    Private Enum PollingMode
        pmSilent
        pmSingle
        pmMulti
        pmMtoM
        pmText
    End Enum

    ''' <summary>
    ''' Sent in vp2SETMODE's last field to tell the text poll kinds apart. It is None for the choice
    ''' modes.
    ''' </summary>
    Private Enum TextPollMode
        None = 0
        Essay = 1
        FIB = 2
        Numeric = 3
    End Enum

    Public Sub InitializeRP(Optional ByVal ForceListen As Boolean = False, Optional ByVal Reset As Boolean = False)

    End Sub

    ''' <summary>
    ''' Starts both remote-poll timers and turns listening on. It does nothing when already
    ''' listening, and on failure it shows the server-connect error box.
    ''' </summary>
    Public Sub StartListeningRP()

        If Not m_oRPHost.Listening Then
            Try
                tmrManageRPInfo.Start()
                tmrProcessRPData.Start()
                m_oRPHost.Listening = True

            Catch ex As Exception
                ControlModule.TPMessageBox(My.Resources.Main.Setup_ErrVPServerConnect, "DraleZa", _
                    Windows.Forms.MessageBoxButtons.OK, _
                    Windows.Forms.MessageBoxIcon.Exclamation, _
                    Windows.Forms.MessageBoxDefaultButton.Button1, Nothing)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Drains queued remote-poll data. For each chunk, the connection's leftover text is prepended
    ''' and the text is cut into complete commands on "_]", with any incomplete tail kept for the
    ''' next tick. Each command is unwrapped if encrypted and dispatched, first by field count and
    ''' then by name. For closed connections, only goodbye is processed.
    ''' </summary>
    Private Sub tmrProcessRPData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProcessRPData.Tick

        Dim i, nSocket As Integer
        Dim oRPDatum As RPData
        Dim m_ePM As PollingMode
        m_ePM = PollingMode.pmSilent

        Dim sDeviceID As String, sGUID As String
        Dim sCommands() As String, sParts() As String
        Dim sText As String
        Dim oRPInfo As RemotePollInfo

        ' An empty queue returns at once on each tick.
        If m_oRPData.Count = 0 Then
            Exit Sub
        End If

        Try
            ' Items are removed before processing, so a chunk that throws is not retried. The
            ' outer Try means any exception ends the drain, leaving the rest of the queue for the
            ' next tick.
            Do While m_oRPData.Count > 0
                oRPDatum = m_oRPData(0)
                m_oRPData.RemoveAt(0)

                ' Open connections get full processing. Closed ones only have their pending
                ' goodbye handled in the Else branch.
                If m_oRPHost.Connected(oRPDatum.Index) Then

                    sText = ""
                    nSocket = oRPDatum.Index

                    ' The slot at the connection ID must exist, which OnConnected ensures by
                    ' resizing the buffer.
                    If m_sRPBuffer(nSocket) <> "" Then
                        sText = m_sRPBuffer(nSocket)
                        m_sRPBuffer(nSocket) = ""
                    End If

                    Try
                        sText = sText & oRPDatum.Data
                    Catch ex As Exception

                    End Try

                    Try
                        Select Case m_oResponseSource.PollingMode
                            Case TTResponseSource.TPPollingMode.Closed
                            Case TTResponseSource.TPPollingMode.Essay
                                m_ePM = PollingMode.pmText
                            Case TTResponseSource.TPPollingMode.FIB
                                m_ePM = PollingMode.pmText
                            Case TTResponseSource.TPPollingMode.MomentToMoment
                                m_ePM = PollingMode.pmMtoM
                            Case TTResponseSource.TPPollingMode.MultiResponse
                                m_ePM = PollingMode.pmMulti
                            Case TTResponseSource.TPPollingMode.Numeric
                                m_ePM = PollingMode.pmText
                            Case TTResponseSource.TPPollingMode.SingleResponse
                                m_ePM = PollingMode.pmSingle
                        End Select
                    Catch ex As Exception

                    End Try

                    ' For example, a connection with no leftover receiving
                    ' "vp2PING_|A1_]vp2VLDATA_|A1_|" splits into "vp2PING_|A1" and
                    ' "vp2VLDATA_|A1_|". Because the text does not end in "_]", the second part is
                    ' buffered and blanked, and only the first part is processed now.
                    If Len(sText) > 1 Then
                        sCommands = Split(sText, kVPadCommandDelimiter)
                        ' When the text does end in "_]", Split leaves a trailing empty element,
                        ' and the loop bound of UBound minus one skips it.
                        If sText.Substring(sText.Length - 2) <> kVPadCommandDelimiter Then
                            m_sRPBuffer(nSocket) = sCommands(UBound(sCommands))
                            sCommands(UBound(sCommands)) = ""
                        End If

                        ' Processes every complete command, stopping before the last element,
                        ' which is either empty or the buffered tail.
                        For i = LBound(sCommands) To UBound(sCommands) - 1
                            sParts = Split(sCommands(i), kVPadParameterDelimiter)

                            ' The inner command is recovered from the decrypted text. For example,
                            ' the plaintext "12345_]vp2VLDATA_|A1_|B_]" yields "vp2VLDATA_|A1_|B",
                            ' which becomes the fields vp2VLDATA, A1 and B and is then handled
                            ' like an unencrypted command.
                            If sParts(0) = kVPadSecure Then
                                sParts = Split(DES.Decrypt(sParts(1)), kVPadCommandDelimiter)
                                sParts = Split(sParts(1), kVPadParameterDelimiter)
                            End If

                            Try
                                ' Field 1 is the device ID, upper-cased and passed through
                                ' Common.LTrimZeros. A command without it gets the Unknown
                                ' resource text instead.
                                sDeviceID = Common.LTrimZeros(sParts(1).ToUpper)
                            Catch ex As Exception
                                sDeviceID = My.Resources.Main.Unknown
                            End Try

                            ' UBound 2 means three fields: name, device and payload. UBound 1
                            ' means name and one value. UBound 3 means four fields.
                            Select Case UBound(sParts)
                                Case 2

                                    Select Case Trim(sParts(0))
                                        Case kvLinksData

                                            ' Passing a Source of Nothing sends the response
                                            ' through the non-web validation in IsValidDevice,
                                            ' with the same normalization and closed-poll drop as
                                            ' any other response.
                                            m_oResponseSource_NewResponse(Nothing, sDeviceID, Trim(sParts(2)))

                                        Case kvLinksFeedback

                                            ' Feedback takes the same route, including the
                                            ' messaging setting and the once-per-poll limit on
                                            ' "?".
                                            m_oResponseSource_NewFeedback(Nothing, sDeviceID, Trim(sParts(2)))

                                        Case kvLinksUserInfo
                                            Dim oUserInfo As String()
                                            ' The payload holds first name, last name and user
                                            ' info, separated by tabs. With fewer than three
                                            ' pieces, the indexing throws and the outer Catch ends
                                            ' this tick's drain.
                                            oUserInfo = Split(sParts(2), vbTab)
                                            m_oResponseSource_UserData(Nothing, sDeviceID, oUserInfo(0), oUserInfo(1), oUserInfo(2))

                                    End Select

                                ' Two-field commands carry a location GUID or an XML status block.
                                Case 1

                                    Select Case Trim(sParts(0))
                                        ' Goodbye keeps the location in the collection but marks
                                        ' it disconnected, using -1 for signal and response count.
                                        Case kVPadGoodbye
                                            sGUID = sParts(1)
                                            If m_oRPInfoCollection.ContainsKey(sGUID) Then
                                                oRPInfo = m_oRPInfoCollection(sGUID)
                                                oRPInfo.Connected = False
                                                oRPInfo.SignalStrength = -1
                                                oRPInfo.ResponseCount = -1
                                            End If

                                        ' vp2INFO carries an XML status with guid, name, ip,
                                        ' responsecount and strength elements. Parse errors or
                                        ' missing elements are swallowed, and the collection is
                                        ' left as it was.
                                        Case kVPadInfo
                                            Dim xml As New XmlDocument
                                            ' With no resolver, no external resources are fetched
                                            ' while parsing.
                                            xml.XmlResolver = Nothing
                                            Try
                                                xml.LoadXml(sParts(1))
                                                sGUID = xml.DocumentElement.SelectSingleNode("guid").InnerText
                                                If sGUID <> "" Then
                                                    ' A known GUID is refreshed in place. A new one is
                                                    ' added, keyed by GUID, with its IP stored. In both
                                                    ' cases a blank name falls back to the IP.
                                                    If m_oRPInfoCollection.Count > 0 AndAlso m_oRPInfoCollection.ContainsKey(sGUID) Then
                                                        oRPInfo = m_oRPInfoCollection.Item(sGUID)
                                                        oRPInfo.ConnectType = RemotePollInfo.ConnectionType.IP
                                                        oRPInfo.Time = Now()
                                                        oRPInfo.LocationName = xml.DocumentElement.SelectSingleNode("name").InnerText
                                                        If oRPInfo.LocationName = "" Then oRPInfo.LocationName = oRPInfo.IP
                                                        ' Val reads only the leading number. For example,
                                                        ' "12abc" gives 12 and non-numeric text gives 0.
                                                        oRPInfo.ResponseCount = CInt(Val(xml.DocumentElement.SelectSingleNode("responsecount").InnerText))
                                                        oRPInfo.SignalStrength = CInt(Val(xml.DocumentElement.SelectSingleNode("strength").InnerText))
                                                        oRPInfo.Connected = True
                                                    Else
                                                        oRPInfo = New RemotePollInfo
                                                        oRPInfo.ConnectType = RemotePollInfo.ConnectionType.IP
                                                        oRPInfo.ID = sGUID
                                                        oRPInfo.IP = xml.DocumentElement.SelectSingleNode("ip").InnerText
                                                        oRPInfo.LocationName = xml.DocumentElement.SelectSingleNode("name").InnerText
                                                        If oRPInfo.LocationName = "" Then oRPInfo.LocationName = oRPInfo.IP
                                                        oRPInfo.ResponseCount = CInt(Val(xml.DocumentElement.SelectSingleNode("responsecount").InnerText))
                                                        oRPInfo.SignalStrength = CInt(Val(xml.DocumentElement.SelectSingleNode("strength").InnerText))
                                                        oRPInfo.Time = Now()
                                                        oRPInfo.Connected = True
                                                        m_oRPInfoCollection.Add(oRPInfo.ID, oRPInfo)
                                                    End If
                                                End If
                                            Catch ex As Exception
                                            Finally
                                                xml = Nothing
                                            End Try

                                    End Select

                                ' Four-field commands: user info from a pad client.
                                Case 3

                                    Select Case Trim(sParts(0))
                                        Case kVPadUserInfo
                                            Dim sData As String()
                                            ReDim sData(2)
                                            sData(0) = sDeviceID
                                            sData(1) = sParts(2)
                                            sData(2) = sParts(3)

                                            ' The current poll mode is sent back to that one
                                            ' connection only.
                                            SendPollMode(nSocket)
                                    End Select


                            End Select

                            ' A second dispatch by name runs for every command, whatever its field
                            ' count.
                            Select Case Trim(sParts(0))

                                Case kvLinksHello

                                    m_oRPHost.SetAsvLinksConnection(nSocket)

                                    ' The welcome goes through Send without ForceOpen, so it is
                                    ' encrypted.
                                    Send(nSocket, kVPadWelcome & kVPadCommandDelimiter)

                                    ' The mode is sent before the question, and neither is sent
                                    ' during a test poll.
                                    If Not m_oResponseSource.PollTest Then
                                        SendPollMode(nSocket)
                                        SendRPQnA(nSocket)
                                    End If

                                ' Pings are accepted with no reply.
                                Case "vp2PING"

                            End Select

                        Next
                    End If

                Else
                    ' not connected, currently not doing anything
                    sText = ""
                    ' Closed connections use the same buffering, so a goodbye split across chunks
                    ' is still reassembled.
                    nSocket = oRPDatum.Index

                    If m_sRPBuffer(nSocket) <> "" Then
                        sText = m_sRPBuffer(nSocket)
                        m_sRPBuffer(nSocket) = ""
                    End If

                    Try
                        sText = sText & oRPDatum.Data
                    Catch ex As Exception
                    End Try


                    If Len(sText) > 1 Then
                        sCommands = Split(sText, kVPadCommandDelimiter)
                        If sText.Substring(sText.Length - 2) <> kVPadCommandDelimiter Then
                            m_sRPBuffer(nSocket) = sCommands(UBound(sCommands))
                            sCommands(UBound(sCommands)) = ""
                        End If

                        For i = LBound(sCommands) To UBound(sCommands) - 1
                            sParts = Split(sCommands(i), kVPadParameterDelimiter)

                            ' Only goodbye is handled here. Every other command from a closed
                            ' connection is dropped.
                            Select Case Trim(sParts(0))
                                Case kVPadGoodbye
                                    sGUID = sParts(1)
                                    If m_oRPInfoCollection.ContainsKey(sGUID) Then
                                        oRPInfo = m_oRPInfoCollection(sGUID)
                                        oRPInfo.Connected = False
                                        oRPInfo.SignalStrength = -1
                                        oRPInfo.ResponseCount = -1
                                    End If
                            End Select
                        Next
                    End If

                End If
            Loop
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' On each new connection, grows the allocated count and the buffer array, then sends the plain
    ''' accept handshake. For example, it sends "vp2ACCEPT_|3_|False_|False_]", since VB writes each
    ''' Boolean False as the text "False".
    ''' </summary>
    Private Sub m_oRPHost_OnConnected(ByVal e As Lorvonia.TTResponseSources.RemotePoll.ConnectedEventArgs) _
                Handles m_oRPHost.OnConnected
        Dim s As String
        If e.connectionId > m_iRPConnectionsAllocated Then m_iRPConnectionsAllocated = e.connectionId
        ' Preserve keeps the leftover text of existing connections. Indices run from 0 to the
        ' highest ID, so each ID addresses its own slot and slot 0 is unused.
        ReDim Preserve m_sRPBuffer(0 To m_iRPConnectionsAllocated)
        ' The handshake is sent with ForceOpen, so it is the one message here that goes out
        ' unencrypted.
        s = kVPadAccept & kVPadParameterDelimiter & kVPadProtocolVersion & kVPadParameterDelimiter & False & kVPadParameterDelimiter & False & kVPadCommandDelimiter
        Send(e.connectionId, s, True)

    End Sub

    Private Sub m_oRPHost_OnConnectionRequest(ByVal e As Lorvonia.TTResponseSources.RemotePoll.ConnectionRequestEventArgs) _
            Handles m_oRPHost.OnConnectionRequest
    End Sub

    ''' <summary>
    ''' Only queues the chunk with its connection ID. Parsing waits for the timer tick, which runs
    ''' on the UI thread where the form-touching handlers belong.
    ''' </summary>
    Private Sub m_oRPHost_OnDataIn(ByVal e As Lorvonia.TTResponseSources.RemotePoll.DataInEventArgs) _
            Handles m_oRPHost.OnDataIn
        m_oRPData.Add(New RPData(e.text, e.connectionId))
    End Sub

    ''' <summary>
    ''' Drops the connection's device mapping. Errors below do the same.
    ''' </summary>
    Private Sub m_oRPHost_OnDisconnected(ByVal e As Lorvonia.TTResponseSources.RemotePoll.DisconnectedEventArgs) _
            Handles m_oRPHost.OnDisconnected
        m_oRPs.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPHost_OnError(ByVal e As Lorvonia.TTResponseSources.RemotePoll.ErrorEventArgs) _
            Handles m_oRPHost.OnError
        m_oRPs.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPHost_OnReadyToSend(ByVal e As Lorvonia.TTResponseSources.RemotePoll.ReadyToSendEventArgs) _
            Handles m_oRPHost.OnReadyToSend

    End Sub

    ''' <summary>
    ''' Sends one message. Unless ForceOpen is set, it is wrapped as "vp2SECURE_|", then the
    ''' encryption of the current ticks, "_]" and the data, then "_]". A CID of -1 sends to every
    ''' connected ID from 1 to the host's ConnectionCount. Text goes out as UTF-8.
    ''' </summary>
    Private Sub Send(ByVal CID As Integer, ByVal Data As String, Optional ByVal ForceOpen As Boolean = False)
        If Not ForceOpen Then
            ' Wrapping happens once, before the loop, so a broadcast sends the same bytes to each
            ' client.
            Data = kVPadSecure & kVPadParameterDelimiter & DES.Encrypt(Now.Ticks.ToString() & kVPadCommandDelimiter & Data) & kVPadCommandDelimiter
        End If
        ' For example, SendPollMode passes -1 to reach every client, while the vp2VLHELLO reply
        ' passes the single requesting connection.
        If CID = -1 Then
            Dim i As Integer
            For i = 1 To m_oRPHost.ConnectionCount
                If m_oRPHost.Connected(i) Then
                    m_oRPHost.Send(i, System.Text.Encoding.UTF8.GetBytes(Data))
                End If
            Next
        Else
            m_oRPHost.Send(CID, System.Text.Encoding.UTF8.GetBytes(Data))
        End If
    End Sub

    ''' <summary>
    ''' Sends the current question to remote clients. The message holds the question text with its
    ''' line breaks flattened, each answer on its own line, the literal vp2VLQID label, the GUID, a
    ''' one-letter type, the poll index and a bullet flag. A CID of -1 sends to every connected ID
    ''' up to the highest seen. Nothing is sent without a session or question.
    ''' </summary>
    Private Sub SendRPQnA(Optional ByVal CID As Integer = -1)
        Dim bBulletFormat As Boolean = False
        If Not ControlModule.m_oSession Is Nothing Then
            If Not ControlModule.m_oSession.CurrentQuestion Is Nothing Then
                ' Line breaks inside the question become spaces, so the answers appended below
                ' with vbCrLf are the only lines after the first.
                Dim strQuestion As String = Replace(ControlModule.m_oSession.CurrentQuestion.Text, vbCrLf, " ")
                Dim i As Integer
                Dim oMCQuestion As MultiChoiceQuestion = TryCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion)
                'If the question has an answer
                If oMCQuestion IsNot Nothing AndAlso oMCQuestion.AnswerCount > 0 Then
                    ' For example, "Pick one" with answers Red and Blue gives "Pick one", CRLF,
                    ' "Red", CRLF, "Blue".
                    For i = 0 To oMCQuestion.AnswerCount - 1
                        strQuestion = strQuestion & vbCrLf & oMCQuestion.Answers(i).Text
                    Next
                End If
                Dim sQuestionType As String
                ' Types not listed here, such as multi-response or matching, leave the letter
                ' unset, which the concatenation below writes as an empty field.
                Select Case ControlModule.m_oSession.CurrentQuestion.TPQuestionType
                    Case TTSessionLibrary.eQuestionType.Essay
                        sQuestionType = "E"
                    Case TTSessionLibrary.eQuestionType.ShortAnswer
                        sQuestionType = "F"
                    Case TTSessionLibrary.eQuestionType.PriorityRanking
                        sQuestionType = "M"
                    Case TTSessionLibrary.eQuestionType.TrueFalse
                        sQuestionType = "Z"
                    Case TTSessionLibrary.eQuestionType.Numeric
                        sQuestionType = "N"
                    Case TTSessionLibrary.eQuestionType.SingleResponse
                        sQuestionType = "Q"
                    Case TTSessionLibrary.eQuestionType.Survey
                        sQuestionType = "Q"
                End Select

                ' The flag is True only for a multiple-choice question whose bullet style is
                ' Normal.
                If oMCQuestion IsNot Nothing AndAlso oMCQuestion.BulletStyle = TTSessionLibrary.eBulletStyle.Normal Then
                    bBulletFormat = True
                End If
                ' Both branches build the same message and differ only in which connections
                ' receive it.
                If CID = -1 Then
                    For i = 1 To m_iRPConnectionsAllocated
                        If m_oRPHost.Connected(i) Then
                            Send(i, kvLinksQuestionAnswers & kVPadParameterDelimiter & strQuestion & kVPadParameterDelimiter & kvLinksSlideIDDelimiter & kVPadParameterDelimiter & ControlModule.m_oSession.CurrentQuestion.GUID.ToString & kVPadParameterDelimiter & sQuestionType & kVPadParameterDelimiter & m_iPollIndex & kVPadParameterDelimiter & bBulletFormat & kVPadCommandDelimiter, False)
                        End If
                    Next
                Else
                    Send(CID, kvLinksQuestionAnswers & kVPadParameterDelimiter & strQuestion & kVPadParameterDelimiter & kvLinksSlideIDDelimiter & kVPadParameterDelimiter & ControlModule.m_oSession.CurrentQuestion.GUID.ToString & kVPadParameterDelimiter & sQuestionType & kVPadParameterDelimiter & m_iPollIndex & kVPadParameterDelimiter & bBulletFormat & kVPadCommandDelimiter, False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tells remote clients the current polling mode. The vp2SETMODE fields are the mode number,
    ''' the response limit (sent only for pmMulti, otherwise 0), the bullet flag and the text mode
    ''' number. For example, a multi-response question with limit 3 and Normal bullets gives
    ''' "vp2SETMODE_|2_|3_|True_|0_]", and an essay poll gives "vp2SETMODE_|4_|0_|False_|1_]".
    ''' </summary>
    Public Sub SendPollMode(Optional ByVal CID As Integer = -1)
        Dim bBulletFormat As Boolean
        Dim iResources As Integer
        Dim m_ePM As PollingMode = PollingMode.pmSilent
        Dim iTextPollMode As TextPollMode = TextPollMode.None
        bBulletFormat = False
        iResources = 0
        ' A closed source, or any mode not listed, leaves pmSilent with text mode None.
        Select Case m_oResponseSource.PollingMode
            Case TTResponseSource.TPPollingMode.Closed
                iTextPollMode = TextPollMode.None
            Case TTResponseSource.TPPollingMode.Essay
                iTextPollMode = TextPollMode.Essay
                m_ePM = PollingMode.pmText
            Case TTResponseSource.TPPollingMode.FIB
                iTextPollMode = TextPollMode.FIB
                m_ePM = PollingMode.pmText
            Case TTResponseSource.TPPollingMode.MomentToMoment
                iTextPollMode = TextPollMode.None
                m_ePM = PollingMode.pmMtoM
            Case TTResponseSource.TPPollingMode.MultiResponse
                iTextPollMode = TextPollMode.None
                m_ePM = PollingMode.pmMulti
            Case TTResponseSource.TPPollingMode.Numeric
                iTextPollMode = TextPollMode.Numeric
                m_ePM = PollingMode.pmText
            Case TTResponseSource.TPPollingMode.SingleResponse
                iTextPollMode = TextPollMode.None
                m_ePM = PollingMode.pmSingle
        End Select

        ' TypeOf is False for a missing question, so the bullet flag and the limit stay False and
        ' 0 without a multiple-choice question.
        If Not ControlModule.m_oSession Is Nothing AndAlso TypeOf ControlModule.m_oSession.CurrentQuestion Is MultiChoiceQuestion Then
            If DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).BulletStyle = TTSessionLibrary.eBulletStyle.Normal Then
                bBulletFormat = True
            End If
            iResources = DirectCast(ControlModule.m_oSession.CurrentQuestion, MultiChoiceQuestion).ResponseLimit
        End If

        If CID = -1 Then
            Dim i As Integer
            For i = 1 To m_iRPConnectionsAllocated
                If m_oRPHost.Connected(i) Then
                    ' A limit of 0 is sent for every mode except multi-response.
                    If m_ePM <> PollingMode.pmMulti Then
                        Send(i, kVPadSetMode & kVPadParameterDelimiter & CInt(m_ePM) & kVPadParameterDelimiter & 0 & kVPadParameterDelimiter & bBulletFormat & kVPadParameterDelimiter & iTextPollMode & kVPadCommandDelimiter, False)
                    Else
                        Send(i, kVPadSetMode & kVPadParameterDelimiter & CInt(m_ePM) & kVPadParameterDelimiter & iResources.ToString() & kVPadParameterDelimiter & bBulletFormat & kVPadParameterDelimiter & iTextPollMode & kVPadCommandDelimiter, False)
                    End If
                End If
            Next
        Else
            If m_ePM <> PollingMode.pmMulti Then
                Send(CID, kVPadSetMode & kVPadParameterDelimiter & CInt(m_ePM) & kVPadParameterDelimiter & 0 & kVPadParameterDelimiter & bBulletFormat & kVPadParameterDelimiter & iTextPollMode & kVPadCommandDelimiter, False)
            Else
                Send(CID, kVPadSetMode & kVPadParameterDelimiter & CInt(m_ePM) & kVPadParameterDelimiter & iResources.ToString() & kVPadParameterDelimiter & bBulletFormat & kVPadParameterDelimiter & iTextPollMode & kVPadCommandDelimiter, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stops processing queued data and turns listening off. The info-ageing timer keeps running.
    ''' Errors are swallowed.
    ''' </summary>
    Public Sub StopListeningRP()
        Try
            tmrProcessRPData.Stop()
            If Not m_oRPHost Is Nothing AndAlso m_oRPHost.Listening Then
                m_oRPHost.Listening = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' One received chunk and the connection it came from, as queued by OnDataIn.
    ''' </summary>
    Public Structure RPData
        Public Data As String
        Public Index As Integer
        Public Sub New(ByVal Text As String, ByVal ConnectionID As Integer)
            Data = Text
            Index = ConnectionID
        End Sub
    End Structure

    ''' <summary>
    ''' A device ID paired with its connection, as returned by the list lookups below.
    ''' </summary>
    Public Structure RPInfo
        Public DeviceID As String
        Public Socket As String
        Public Sub New(ByVal DevID As String, ByVal Sckt As String)
            DeviceID = DevID
            Socket = Sckt
        End Sub
    End Structure

    ''' <summary>
    ''' Keeps a one-to-one map between device IDs and connections as two parallel lists, aligned by
    ''' index and stored upper-cased. Initialize must run before any other member.
    ''' </summary>
    Public Structure RPInfoList
        Private DeviceIDs As List(Of String)
        Private Sockets As List(Of Integer)
        ''' <summary>
        ''' Both an existing entry for the device and an existing entry for the connection are
        ''' removed first. For example, adding A1 on connection 5 drops any earlier A1 entry and any
        ''' earlier entry for connection 5, keeping the map one-to-one.
        ''' </summary>
        Public Sub Add(ByVal DeviceID As String, ByVal Socket As Integer)
            Dim i As Integer
            If DeviceIDs.Contains(UCase(DeviceID)) Then
                i = DeviceIDs.IndexOf(UCase(DeviceID))
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
            ' IndexOf is taken after the first removal, so the indices are still correct.
            If Sockets.Contains(Socket) Then
                i = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
            DeviceIDs.Add(UCase(DeviceID))
            Sockets.Add(Socket)
        End Sub

        Public Sub RemoveBySocket(ByVal Socket As Integer)
            Dim i As Integer
            If Sockets.Contains(Socket) Then
                i = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
        End Sub

        ''' <summary>
        ''' RPInfo is a structure, so Return Nothing gives an RPInfo whose fields are both Nothing
        ''' rather than a null reference. Callers must test a field, not the result.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal Index As Integer) As RPInfo
            Get
                Dim i As Integer
                If Sockets.Contains(Index) Then
                    i = Sockets.IndexOf(Index)
                    Return (New RPInfo(DeviceIDs(i), Sockets(i)))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Device IDs are compared upper-cased, so the lookup ignores case.
        ''' </summary>
        Default Public ReadOnly Property Value(ByVal DeviceID As String) As RPInfo
            Get
                Dim i As Integer
                If DeviceIDs.Contains(UCase(DeviceID)) Then
                    i = DeviceIDs.IndexOf(UCase(DeviceID))
                    Return (New RPInfo(DeviceIDs(i), Sockets(i)))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Contains(ByVal DeviceID As String) As Boolean
            Return DeviceIDs.Contains(UCase(DeviceID))
        End Function

        Public Function Contains(ByVal Index As Integer) As Boolean
            Return Sockets.Contains(Index)
        End Function

        ''' <summary>
        ''' Creates both lists. Without it, every other member meets Nothing lists.
        ''' </summary>
        Public Sub Initialize()
            DeviceIDs = New List(Of String)
            Sockets = New List(Of Integer)
        End Sub

        Public Sub Clear()
            DeviceIDs.Clear()
            Sockets.Clear()
        End Sub
    End Structure

#End Region

#Region "Remote Poll Monitor"

    ''' <summary>
    ''' Host for monitor clients. Its data is queued and drained like the remote poll data.
    ''' </summary>
    Public WithEvents m_oRPMonitorHost As TTResponseSources.RemotePollMonitor
    ''' <summary>
    ''' The highest monitor connection ID seen. It sizes m_sRPMonitorBuffer and bounds Dispose's
    ''' disconnect loop.
    ''' </summary>
    Public m_iRPMonitorConnectionsAllocated As Integer

    ''' <summary>
    ''' Remote poll locations keyed by GUID. vp2INFO creates and refreshes entries, goodbye marks
    ''' them disconnected, and tmrManageRPInfo ages them out to disconnected. Entries are not
    ''' removed.
    ''' </summary>
    Public m_oRPInfoCollection As SortedList(Of String, RemotePollInfo)

    ''' <summary>
    ''' Drains m_oRPMonitorData. InitializeRPMonitor creates it at 500 ms.
    ''' </summary>
    Private WithEvents tmrProcessRPMonitorData As System.Windows.Forms.Timer
    ''' <summary>
    ''' Periodically marks locations as disconnected once their last update is older than
    ''' tsDisconnected. StartListeningRP starts it.
    ''' </summary>
    Private WithEvents tmrManageRPInfo As System.Windows.Forms.Timer

    ''' <summary>
    ''' FIFO queue of monitor chunks, filled by the monitor's OnDataIn.
    ''' </summary>
    Private m_oRPMonitorData As List(Of RPMonitorData)
    Private m_oRPMonitors As RPMonitorInfoList

    ''' <summary>
    ''' Monitor counterpart of m_sRPBuffer, resized on each monitor connection.
    ''' </summary>
    Private m_sRPMonitorBuffer As String()

    ''' <summary>
    ''' One chunk received by the monitor host, with the ID of the connection that sent it.
    ''' </summary>
    Public Structure RPMonitorData
        Public Data As String
        Public Index As String
        Public Sub New(ByVal Text As String, ByVal ConnectionID As Integer)
            Data = Text
            Index = ConnectionID
        End Sub
    End Structure

    ''' <summary>
    ''' Same pairing as RPInfo, for monitor connections.
    ''' </summary>
    Public Structure RPMonitorInfo
        Public DeviceID As String
        Public Socket As String
        Public Sub New(ByVal DevID As String, ByVal Sckt As String)
            DeviceID = DevID
            Socket = Sckt
        End Sub
    End Structure

    ''' <summary>
    ''' Same parallel-list, one-to-one map as RPInfoList, for monitor connections.
    ''' </summary>
    Public Structure RPMonitorInfoList
        Private DeviceIDs As List(Of String)
        Private Sockets As List(Of Integer)
        Public Sub Add(ByVal DeviceID As String, ByVal Socket As Integer)
            Dim i As Integer
            If DeviceIDs.Contains(UCase(DeviceID)) Then
                i = DeviceIDs.IndexOf(UCase(DeviceID))
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
            If Sockets.Contains(Socket) Then
                i = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
            DeviceIDs.Add(UCase(DeviceID))
            Sockets.Add(Socket)
        End Sub

        Public Sub RemoveBySocket(ByVal Socket As Integer)
            Dim i As Integer
            If Sockets.Contains(Socket) Then
                i = Sockets.IndexOf(Socket)
                DeviceIDs.RemoveAt(i)
                Sockets.RemoveAt(i)
            End If
        End Sub

        Default Public ReadOnly Property Value(ByVal Index As Integer) As RPMonitorInfo
            Get
                Dim i As Integer
                If Sockets.Contains(Index) Then
                    i = Sockets.IndexOf(Index)
                    Return (New RPMonitorInfo(DeviceIDs(i), Sockets(i)))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Default Public ReadOnly Property Value(ByVal DeviceID As String) As RPMonitorInfo
            Get
                Dim i As Integer
                If DeviceIDs.Contains(UCase(DeviceID)) Then
                    i = DeviceIDs.IndexOf(UCase(DeviceID))
                    Return (New RPMonitorInfo(DeviceIDs(i), Sockets(i)))
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Contains(ByVal DeviceID As String) As Boolean
            Return DeviceIDs.Contains(UCase(DeviceID))
        End Function

        Public Function Contains(ByVal Index As Integer) As Boolean
            Return Sockets.Contains(Index)
        End Function

        Public Sub Initialize()
            DeviceIDs = New List(Of String)
            Sockets = New List(Of Integer)
        End Sub

        Public Sub Clear()
            DeviceIDs.Clear()
            Sockets.Clear()
        End Sub
    End Structure

    ''' <summary>
    ''' Sets up the monitor host. It creates the processing timer, initializes the connection map,
    ''' optionally resets, creates the host on first use, and follows a port change from settings,
    ''' restarting listening when the change forced it off. ForceListen starts listening in any
    ''' case.
    ''' </summary>
    Public Sub InitializeRPMonitor(Optional ByVal ForceListen As Boolean = False, Optional ByVal Reset As Boolean = False)

        Dim bListen As Boolean = False

        tmrProcessRPMonitorData = New System.Windows.Forms.Timer
        ' Each call builds a new timer at 500 ms.
        tmrProcessRPMonitorData.Interval = 500

        m_oRPMonitors.Initialize()

        ' Reset shuts the host down and forgets every monitor connection.
        If Reset Then
            m_oRPMonitorHost.Shutdown(False)
            m_oRPMonitors.Clear()
        End If

        ' The host is created once and reused. Later calls only adjust its port.
        If m_oRPMonitorHost Is Nothing Then
            m_oRPMonitorHost = New TTResponseSources.RemotePollMonitor
            m_oRPMonitorHost.ConnectionBacklog = 100
            m_oRPMonitorHost.KeepAlive = True
            m_oRPMonitorHost.Linger = False
        End If

        ' Val turns the port setting into a number. For example, a host on 5000 with the setting
        ' "5001" stops listening, moves to 5001, and is restarted below.
        If m_oRPMonitorHost.LocalPort <> Val(ControlModule.g_oSettings.RemotePollMonitorPort) Then
            If m_oRPMonitorHost.Listening Then
                m_oRPMonitorHost.Listening = False
                bListen = True
            End If
            m_oRPMonitorHost.LocalPort = Val(ControlModule.g_oSettings.RemotePollMonitorPort)
        End If

        ' Listening resumes when the port change stopped it, or when the caller forces it.
        If bListen Or ForceListen Then
            StartListeningRPMonitor()
        End If

    End Sub

    ''' <summary>
    ''' Starts the processing timer and turns on monitor listening. It does nothing when already
    ''' listening, and on failure it shows the server-connect error box.
    ''' </summary>
    Public Sub StartListeningRPMonitor()
        If Not m_oRPMonitorHost.Listening Then
            Try
                tmrProcessRPMonitorData.Start()
                m_oRPMonitorHost.Listening = True
            Catch ex As Exception
                ControlModule.TPMessageBox(My.Resources.Main.Setup_ErrVPServerConnect, "DraleZa", _
                    Windows.Forms.MessageBoxButtons.OK, _
                    Windows.Forms.MessageBoxIcon.Exclamation, _
                    Windows.Forms.MessageBoxDefaultButton.Button1, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Drains the monitor queue in order, removing each chunk as it is taken.
    ''' </summary>
    Private Sub tmrProcessRPMonitorData_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrProcessRPMonitorData.Tick
        Dim oRMD As RPMonitorData
        ' The timer is disabled during the drain, so no further Tick runs until it is done.
        tmrProcessRPMonitorData.Enabled = False
        Do While m_oRPMonitorData.Count > 0
            oRMD = m_oRPMonitorData(0)
            Dim s As String = oRMD.Data
            m_oRPMonitorData.RemoveAt(0)
            Select Case s
                Case "connectionrequest"
                Case "disconnect"
                Case "invalid request"
            End Select
        Loop
        tmrProcessRPMonitorData.Enabled = True
    End Sub


    ''' <summary>
    ''' Age after which tmrManageRPInfo marks a location as disconnected.
    ''' </summary>
    Private tsDisconnected As TimeSpan
    Private tsRemove As TimeSpan
    ''' <summary>
    ''' Marks each location whose last update is older than tsDisconnected as disconnected, with -1
    ''' for signal and response count, the same as a goodbye. The timer is stopped during the scan
    ''' and restarted afterwards.
    ''' </summary>
    Private Sub tmrManageRPInfo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrManageRPInfo.Tick
        ' An empty collection returns before the timer is stopped, so it keeps ticking.
        If m_oRPInfoCollection.Count = 0 Then Exit Sub

        tmrManageRPInfo.Stop()

        Dim i As Integer
        Try
            For i = 0 To m_oRPInfoCollection.Values.Count - 1
                ' For example, with a 30 second threshold, an entry last updated 45 seconds ago is
                ' marked disconnected, while one updated 10 seconds ago is left as it is.
                If Now() - m_oRPInfoCollection.Values(i).Time > tsDisconnected Then
                    m_oRPInfoCollection.Values(i).Connected = False
                    m_oRPInfoCollection.Values(i).SignalStrength = -1
                    m_oRPInfoCollection.Values(i).ResponseCount = -1
                End If
            Next
        Catch ex As Exception

        End Try

        tmrManageRPInfo.Start()

    End Sub

    ''' <summary>
    ''' Grows the monitor buffer so that the new connection ID has a slot, keeping the existing
    ''' contents.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnConnected(ByVal e As TTResponseSources.RemotePollMonitor.ConnectedEventArgs) Handles m_oRPMonitorHost.OnConnected
        If e.connectionId > m_iRPMonitorConnectionsAllocated Then m_iRPMonitorConnectionsAllocated = e.connectionId
        ReDim Preserve m_sRPMonitorBuffer(0 To m_iRPMonitorConnectionsAllocated)
    End Sub

    ''' <summary>
    ''' Drops the monitor connection's mapping. Errors do the same.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnDisconnected(ByVal e As TTResponseSources.RemotePollMonitor.DisconnectedEventArgs) Handles m_oRPMonitorHost.OnDisconnected
        m_oRPMonitors.RemoveBySocket(e.connectionId)
    End Sub

    Private Sub m_oRPMonitorHost_OnError(ByVal e As TTResponseSources.RemotePollMonitor.ErrorEventArgs) Handles m_oRPMonitorHost.OnError
        m_oRPMonitors.RemoveBySocket(e.connectionId)
    End Sub

    ''' <summary>
    ''' Only queues the monitor data. Processing waits for the monitor timer's tick.
    ''' </summary>
    Private Sub m_oRPMonitorHost_OnDataIn(ByVal e As TTResponseSources.RemotePollMonitor.DataInEventArgs) Handles m_oRPMonitorHost.OnDataIn
        m_oRPMonitorData.Add(New RPMonitorData(e.text, e.connectionId))
    End Sub

#End Region

#Region "ChannelManager"

    ''' <summary>
    ''' A change in receivers refreshes the connection info, which lists channels and IR state.
    ''' </summary>
    Private Sub m_oChannelManager_DevicesChanged() Handles m_oChannelManager.DevicesChanged
        TPLoginInfo.LoginInfo.UpdateLoginInfo()
    End Sub

#End Region

#Region "Presenterware"
    Private bCountdownTimerLastState As Boolean

    ''' <summary>
    ''' Replies with the fixed list of quick-poll slide types. Ids 1 to 9 are "2 Answers" to "10
    ''' Answers", so id n means n+1 answers; ids 10 to 12 are Short Answer, Numeric Response and
    ''' Essay. An unauthenticated client gets the empty availableslides element.
    ''' </summary>
    Private Sub m_oPresenterware_AvailableSlidesRequest() Handles m_oPresenterware.AvailableSlidesRequest

        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlRoot As XmlElement = xmlDoc.CreateElement("availableslides")
        xmlDoc.AppendChild(xmlRoot)

        Dim xmlSlide As XmlElement
        Dim xmlTitle As XmlElement

        ' Every PresenterWare reply checks authentication first, so an unauthenticated client gets
        ' an empty or bare element.
        If m_oPresenterware.oClient.Authenticated Then
            xmlSlide = xmlDoc.CreateElement("slide")
            ' For example, the slide with id 1 carries the title "2 Answers".
            xmlSlide.SetAttribute("id", "1")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "2 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "2")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "3 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "3")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "4 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "4")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "5 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "5")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "6 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "6")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "7 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "7")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "8 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "8")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "9 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "9")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "10 Answers"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "10")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "Short Answer"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "11")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "Numeric Response"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
            xmlSlide = xmlDoc.CreateElement("slide")
            xmlSlide.SetAttribute("id", "12")
            xmlTitle = xmlDoc.CreateElement("title")
            xmlTitle.InnerText = "Essay"
            xmlRoot.AppendChild(xmlSlide)
            xmlSlide.AppendChild(xmlTitle)
        End If

        ' ASCII is enough here because every title is fixed ASCII text.
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)
        xmlDoc = Nothing
        xmlSlide = Nothing
        xmlTitle = Nothing
        Bytes = Nothing
        xmlRoot = Nothing
    End Sub

    ''' <summary>
    ''' Answers a PresenterWare connect command. A version attribute whose value reads as 1 is
    ''' accepted with type 2, version "1.0" and an id made of the Windows user name followed by the
    ''' first baseboard serial with its dots removed. A missing or different version is denied.
    ''' </summary>
    Private Sub m_oPresenterware_Connect(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.Connect
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlAccept As XmlElement

        ' Val reads only the leading number, so a version of "1" or "1.0" is accepted, while "2"
        ' is denied.
        If Not oCommandNode.Attributes("version") Is Nothing AndAlso Val(oCommandNode.Attributes("version").Value) = 1 Then
            Dim oWMIObject As System.Management.ManagementObject
            Dim oWMIObjectCollection As System.Management.ManagementObjectCollection
            Dim oWMIObjectSearcher As System.Management.ManagementObjectSearcher
            Dim sFingerprint As String = ""

            ' Queries the computer's baseboard through WMI.
            oWMIObjectSearcher = New System.Management.ManagementObjectSearcher("Select * From Win32_BaseBoard")
            oWMIObjectCollection = oWMIObjectSearcher.Get()

            For Each oWMIObject In oWMIObjectCollection
                ' Only the first board is used. With no board reported, the serial stays empty and
                ' the id is the user name alone.
                sFingerprint = oWMIObject("SerialNumber")
                sFingerprint = Replace(sFingerprint, ".", "")
                Exit For
            Next

            ' For example, user "pat" with serial "AB.12" gives the id "patAB12".
            sFingerprint = Environment.UserName & sFingerprint
            xmlAccept = xmlDoc.CreateElement("accept")
            xmlAccept.SetAttribute("type", "2")
            xmlAccept.SetAttribute("version", "1.0")
            xmlAccept.SetAttribute("id", sFingerprint)
            xmlDoc.AppendChild(xmlAccept)

            oWMIObjectSearcher = Nothing
            oWMIObjectCollection = Nothing
            oWMIObject = Nothing
        Else
            ' Any other version gets a bare denied element.
            xmlAccept = xmlDoc.CreateElement("denied")
            xmlDoc.AppendChild(xmlAccept)
        End If

        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        ' This goes through the response source's PresenterWare, which is the same object
        ' m_oPresenterware was set to in Initialize.
        m_oResponseSource.PresenterWare.Send(Bytes)

        xmlDoc = Nothing
        xmlAccept = Nothing
        Bytes = Nothing

    End Sub

    ''' <summary>
    ''' Replies with a connection element that lists each RF channel, plus the web session ID when
    ''' there is one. Any exception is swallowed, and whatever was built so far is still sent.
    ''' </summary>
    Private Sub m_oPresenterware_ConnectionRequest() Handles m_oPresenterware.ConnectionRequest

        Dim i As Integer
        Dim xmlDoc As XmlDocument = New XmlDocument()

        Dim xmlRoot As XmlElement = xmlDoc.CreateElement("connection")
        xmlDoc.AppendChild(xmlRoot)

        Dim xmlData As XmlElement
        Dim xmlSubData As XmlElement

        Try
            ' An unauthenticated client gets an empty connection element.
            If m_oPresenterware.oClient.Authenticated Then

                xmlData = xmlDoc.CreateElement("channels")
                If ChannelManager.RFReceivers.Count > 0 Then
                    For i = 0 To ChannelManager.RFReceivers.Count - 1
                        xmlSubData = xmlDoc.CreateElement("channel")
                        xmlSubData.InnerText = ChannelManager.RFReceivers(i).Channel
                        xmlData.AppendChild(xmlSubData)
                    Next
                End If
                xmlRoot.AppendChild(xmlData)

                ' With no session, xmlData still refers to the channels element.
                If Session <> "" Then
                    xmlData = xmlDoc.CreateElement("responsewaresession")
                    xmlData.InnerText = Session
                End If
                ' With no session, this appends the channels element that is already in the tree.
                ' The DOM moves it rather than copying it, so it still appears only once.
                xmlRoot.AppendChild(xmlData)
            End If

        Catch ex As Exception

        End Try


        ' The reply is ASCII, so any character outside ASCII in a channel or session ID is sent as
        ' "?".
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)

        xmlDoc = Nothing
        xmlData = Nothing
        xmlSubData = Nothing
        xmlRoot = Nothing
        Bytes = Nothing


    End Sub

    ''' <summary>
    ''' Replies with the current results for single-response and true/false questions: a results
    ''' element with a divisor attribute and one result child per count. Other question types, or no
    ''' question, get an empty results element. An unauthenticated client gets no element at all, so
    ''' an empty payload is sent.
    ''' </summary>
    Private Sub m_oPresenterware_ResultsRequest() Handles m_oPresenterware.ResultsRequest

        Dim i As Integer
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlData As XmlElement
        Dim xmlSubData As XmlElement

        ' The element is created here but added to the document only in the authenticated branches
        ' below.
        xmlData = xmlDoc.CreateElement("results")

        Try

            ' The results element is attached to the document only inside this block, so without
            ' authentication the sent XML is empty.
            If m_oPresenterware.oClient.Authenticated Then

                If Not ControlModule.m_oSession Is Nothing AndAlso Not ControlModule.m_oSession.CurrentQuestion Is Nothing Then

                    If ControlModule.m_oSession.CurrentQuestion.TPQuestionType = TTSessionLibrary.eQuestionType.SingleResponse OrElse _
                            ControlModule.m_oSession.CurrentQuestion.TPQuestionType = TTSessionLibrary.eQuestionType.TrueFalse Then

                        Dim oResults As TTResults = ControlModule.m_oSession.CurrentQuestion.GetResults()
                        Dim oCounts As Double() = oResults.GetCounts()

                        ' The divisor follows the chart setting. A value not listed leaves the
                        ' attribute off.
                        Select Case ControlModule.g_oSettings.AWResponseDivisor
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Participants
                                xmlData.SetAttribute("divisor", oResults.Participants)
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Responders
                                xmlData.SetAttribute("divisor", oResults.Responders)
                            Case TTChart.ITTChartSettings.TTResponseDivisor.Responses
                                xmlData.SetAttribute("divisor", oResults.Responses)
                        End Select

                        xmlDoc.AppendChild(xmlData)

                        ' One result element for each entry of GetCounts, in array order.
                        For i = 0 To oCounts.Length - 1
                            xmlSubData = xmlDoc.CreateElement("result")
                            xmlSubData.InnerText = oCounts(i)
                            xmlData.AppendChild(xmlSubData)
                        Next
                    Else
                        ' Other question types still get the empty results element, so the client
                        ' always gets a reply.
                        xmlDoc.AppendChild(xmlData)
                    End If
                Else
                    xmlDoc.AppendChild(xmlData)
                End If

            End If

        Catch ex As Exception

        End Try

        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)

        xmlDoc = Nothing
        Bytes = Nothing
        xmlData = Nothing
        xmlSubData = Nothing

    End Sub

    ''' <summary>
    ''' Replies with one slide per question of the loaded test, each titled with the question text.
    ''' With no test, no questions or no authentication, the slidelist element is empty.
    ''' </summary>
    Private Sub m_oPresenterware_SlideListRequest() Handles m_oPresenterware.SlideListRequest

        Dim i As Integer
        Dim xmlDoc As XmlDocument = New XmlDocument()


        Dim xmlRoot As XmlElement = xmlDoc.CreateElement("slidelist")
        xmlDoc.AppendChild(xmlRoot)
        Dim xmlSlide As XmlElement
        Dim xmlTitle As XmlElement

        Try
            If m_oPresenterware.oClient.Authenticated Then
                ' QuestionCount bounds the loop, and test questions are read from index 0.
                If Not ControlModule.m_oTest Is Nothing AndAlso ControlModule.m_oTest.QuestionCount > 0 Then

                    For i = 0 To ControlModule.m_oTest.QuestionCount - 1
                        xmlSlide = xmlDoc.CreateElement("slide")
                        xmlRoot.AppendChild(xmlSlide)
                        xmlTitle = xmlDoc.CreateElement("title")
                        xmlTitle.InnerText = ControlModule.m_oTest.Question(i).Text
                        xmlSlide.AppendChild(xmlTitle)
                    Next

                End If
            End If
        Catch ex As Exception

        End Try

        ' UTF-8 here, unlike the ASCII replies, so question text outside ASCII arrives intact.
        Dim Bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)

        xmlDoc = Nothing
        Bytes = Nothing
        xmlRoot = Nothing
        xmlSlide = Nothing
        xmlTitle = Nothing

    End Sub

    ''' <summary>
    ''' Answers a request for one slide. The index attribute is 1-based. When the session has a
    ''' question at that position, an empty notes element is added, and otherwise a bare slide
    ''' element is sent.
    ''' </summary>
    Private Sub m_oPresenterware_SlideRequest(ByRef oCommandNode As System.Xml.XmlNode) Handles m_oPresenterware.SlideRequest

        Dim i As Integer
        Dim xmlDoc As XmlDocument = New XmlDocument()

        Dim xmlRoot As XmlElement = xmlDoc.CreateElement("slide")

        Dim xmlData As XmlElement
        Try
            ' A missing or empty index, or an unauthenticated client, skips straight to sending
            ' the bare slide element.
            If m_oPresenterware.oClient.Authenticated AndAlso Not oCommandNode.Attributes("index") Is Nothing AndAlso oCommandNode.Attributes("index").Value <> "" Then
                i = Val(oCommandNode.Attributes("index").Value)
                ' For example, index "3" becomes 2 and looks up the session's third question.
                i = i - 1
                ' The lookup goes to the session's polled questions, not to the loaded test.
                If Not ControlModule.m_oSession Is Nothing AndAlso Not ControlModule.m_oSession.Question(i) Is Nothing Then
                    xmlData = xmlDoc.CreateElement("notes")
                    xmlRoot.AppendChild(xmlData)
                End If
            End If
        Catch ex As Exception

        End Try


        ' The root is attached only after the Try, so it is sent even when the lookup threw.
        xmlDoc.AppendChild(xmlRoot)
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)

        ' The parameter is ByRef, so clearing it also clears the caller's reference to the command
        ' node.
        oCommandNode = Nothing
        xmlDoc = Nothing
        Bytes = Nothing
        xmlRoot = Nothing
        xmlData = Nothing

    End Sub

    ''' <summary>
    ''' The iPad's countdown and grid buttons. PresenterWare raises these on its reader thread, so
    ''' the main form runs them.
    ''' </summary>
    Private Sub m_oPresenterware_CountdownTimer() Handles m_oPresenterware.CountdownTimer
        If ControlModule.m_ofrmMain Is Nothing OrElse ControlModule.m_ofrmMain.IsDisposed Then Return
        ' Invoke waits for the main thread to finish the call, so the PresenterWare thread is held
        ' until the toggle completes.
        ControlModule.m_ofrmMain.Invoke(New ToggleCountdown(AddressOf CountdownShowHide))
    End Sub

    Private Sub m_oPresenterware_ToggleResponseGrid() Handles m_oPresenterware.ToggleResponseGrid
        If ControlModule.m_ofrmMain Is Nothing OrElse ControlModule.m_ofrmMain.IsDisposed Then Return
        ' False goes in as bDoNotToggle, so the main form toggles the grid.
        ControlModule.m_ofrmMain.Invoke(New ToggleResponseGrid(AddressOf ControlModule.m_ofrmMain.ToggleResponseGrid), False)
    End Sub

    Private Sub m_oPresenterware_ToggleNonResponseGrid() Handles m_oPresenterware.ToggleNonResponseGrid
        If ControlModule.m_ofrmMain Is Nothing OrElse ControlModule.m_ofrmMain.IsDisposed Then Return
        ' False is passed through to ToggleNonResponseGridMain as bDoNotToggle.
        ControlModule.m_ofrmMain.Invoke(New ToggleNonResponseGrid(AddressOf ToggleNonResponseGridMain), False)
    End Sub

    ''' <summary>
    ''' This is the same call that the presenter card's countdown key makes when no countdown form
    ''' exists.
    ''' </summary>
    Private Sub CountdownShowHide()
        ControlModule.m_ofrmMain.ToggleCountdown(False)
    End Sub

    ''' <summary>
    ''' Shows the response grid as a non-response grid (who has not answered), or hides it when it
    ''' already shows as one.
    ''' </summary>
    Private Sub ToggleNonResponseGridMain(ByVal bDoNotToggle As Boolean)
        If ControlModule.m_oGrid Is Nothing OrElse ControlModule.m_oGrid.IsDisposed Then Return
        ' When the grid is already up as a non-response grid, the caller's flag goes to
        ' ToggleResponseGrid, and with False the grid is toggled.
        If ControlModule.m_ofrmMain.btnResponseGrid.Selected AndAlso ControlModule.m_oGrid.ResponseGridType = TTQuestion.eResponseGrid.NonResponseGrid Then
            ControlModule.m_ofrmMain.ToggleResponseGrid(bDoNotToggle)
        Else
            ' Otherwise the button's Selected state is passed as bDoNotToggle: a visible grid
            ' passes True and a hidden one passes False. If the button is selected afterwards, the
            ' grid is switched to the non-response type.
            ControlModule.m_ofrmMain.ToggleResponseGrid(ControlModule.m_ofrmMain.btnResponseGrid.Selected)
            If ControlModule.m_ofrmMain.btnResponseGrid.Selected Then ControlModule.m_oGrid.ResponseGridType = TTQuestion.eResponseGrid.NonResponseGrid
        End If
    End Sub

    ''' <summary>
    ''' Replies with a state element. Polling is reported open only for a real, non-test poll. The
    ''' response and feedback counts are 0 without a current question, and the test position and
    ''' count are included when a test is loaded. An unauthenticated client gets a bare state
    ''' element.
    ''' </summary>
    Private Sub m_oPresenterware_StateRequest() Handles m_oPresenterware.StateRequest

        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim xmlData As XmlElement

        xmlData = xmlDoc.CreateElement("state")
        Try
            If m_oPresenterware.oClient.Authenticated Then

                ' A test poll is reported as closed, even while the response source is polling.
                If IsPolling AndAlso Not PollTest Then
                    xmlData.SetAttribute("polling", "open")
                Else
                    xmlData.SetAttribute("polling", "closed")
                End If

                If Not ControlModule.m_oSession Is Nothing Then

                    If Not ControlModule.m_oSession.CurrentQuestion Is Nothing Then
                        ' These counts come from the current question and from the session's
                        ' user-submitted feedback.
                        xmlData.SetAttribute("response", ControlModule.m_oSession.CurrentQuestion.ResponseCount)
                        xmlData.SetAttribute("feedback", ControlModule.m_oSession.UserSubmittedFeedbackCount)
                    Else
                        xmlData.SetAttribute("response", "0")
                        xmlData.SetAttribute("feedback", "0")
                    End If


                    If Not ControlModule.m_oTest Is Nothing Then
                        ' Index is 1-based, so the reported index is 0-based. For example, the
                        ' second question reports index "1".
                        xmlData.SetAttribute("index", (TTQuestionInfo.QuestionInfo.Index - 1).ToString)
                        xmlData.SetAttribute("count", ControlModule.m_oTest.QuestionCount)
                    End If
                End If

            End If
        Catch ex As Exception

        End Try


        ' The element is attached after the Try, so a reply goes out even when building it threw.
        xmlDoc.AppendChild(xmlData)
        Dim Bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(xmlDoc.InnerXml)
        m_oPresenterware.Send(Bytes)

        xmlDoc = Nothing
        Bytes = Nothing

    End Sub

#End Region

#Region "Resposndevices Listening to PresenterCard commands followed by a ':'"

    ''' <summary>
    ''' Returns the handle of the window currently in the foreground. PresentationData uses it to
    ''' find the owning process.
    ''' </summary>
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    ''' <summary>
    ''' Fills lpdwProcessID with the ID of the process that owns the window. The call is declared
    ''' ByRef so that PresentationData can read it.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpdwProcessID As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32.dll" Alias "GetWindowTextLengthA" (ByVal hwnd As Long) As Integer

#End Region

End Module
