Imports System.Threading
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.ResultsUtilities
Imports SyraTix.TTQuestionInfo
Imports SyraTix.TPLoginInfo
Imports SyraTix.SatelliteForm
Imports System.Drawing.Drawing2D
Imports SolveTor

Partial Public Class frmMain
    Inherits CYVIRO.PillBoxForm

#Region "Animation"

    ''' <summary>
    ''' Tick handler for the collapse. Once 250 ms have passed since tStart, it stops tMoveUp and
    ''' applies the fixed collapsed sizes and positions.
    ''' </summary>
    Private Sub collapseHeight(ByVal sender As System.Object, ByVal e As System.EventArgs)
        isAnimating = True
        Dim elapsed As Object = (Now - tStart).TotalMilliseconds

        If elapsed < 250 Then
            tTime += tMoveUp.Interval
        Else
            hTime = 0
            tTime = 0
            tMoveUp.Stop()
            isAnimating = False

            lblResponseCount.Location = New Point(33, 28)
            lblResponseCount.Visible = True
            btnPoll.Size = New Size(16, 19)
            btnPoll.Location = New Point(4, 4)
            btnPoll.Highlight = False
            gbPoll.Size = New Size(24, 26)

            ' The poll button's look depends on the polling state, so it is set again after every
            ' size change.
            If IsPolling Then
                DisplayStopPollingButton()
            Else
                DisplayStartPollingButton()
            End If

            gbPoll.Visible = True
            ' Moves the expand group up 2 pixels, and expandHeight moves it back down 2. The two
            ' shifts must stay paired, or each collapse and expand cycle leaves the group offset.
            gbExpand.Location = New Point(gbExpand.Location.X, gbExpand.Location.Y - 2)
        End If
    End Sub

    Private Sub moveLeftAndDown(ByVal sender As System.Object, ByVal e As System.EventArgs)
        isAnimating = True
        Dim elapsed As Double = (Now - lStart).TotalMilliseconds

        If elapsed < 250 Then
            lTime += tCollapse.Interval
            ' Linear move over 250 ms. With initialLeft 800 and leftDelta 300, 125 ms elapsed
            ' gives Left = 800 - 300 * 0.5 = 650. The final tick snaps to targetLeft so rounding
            ' in CInt cannot leave the form short.
            Me.Left = CInt(initialLeft - leftDelta * (elapsed / 250))
        Else
            Me.Left = CInt(targetLeft)
            lTime = 0
            wTime = 0
            wStart = Now
            tExpand.Stop()

            ' Chains to the width step on a new timer. wStart was reset just above, so expandWidth
            ' measures its own 250 ms window from here.
            tMoveLeft = New System.Windows.Forms.Timer()
            tMoveLeft.Interval = CInt(kLEFT_TICK)
            AddHandler tMoveLeft.Tick, AddressOf expandWidth
            tMoveLeft.Start()
        End If
    End Sub

    Private Sub expandWidth(ByVal sender As System.Object, ByVal e As System.EventArgs)
        isAnimating = True
        Dim elapsed As Object = (Now - wStart).TotalMilliseconds

        If elapsed < 250 Then
            If tMoveRight Is Nothing Then
                tMoveRight = New System.Windows.Forms.Timer()
                tMoveRight.Interval = CInt(kRIGHT_TICK)
            End If
            wTime += tMoveRight.Interval
            ' Same linear form as the move. With initialWidth 400 and widthDelta 100, 50 ms
            ' elapsed gives 400 - 100 * 0.2 = 380. The last tick snaps to targetWidth.
            Me.Width = CInt(initialWidth - widthDelta * (elapsed / 250))
        Else
            Me.Width = CInt(targetWidth)
            wTime = 0
            lTime = 0

            setInfoVisible(True)

            If m_oTest IsNot Nothing Then
                setCurrentQuestion(QuestionInfo.CurrentQuestion)
            End If

            If IsPolling Then
                FormTitle = My.Resources.Main.PollingOpen
            Else
                FormTitle = My.Resources.Main.PollingClosed
            End If

            tMoveLeft.Stop()
            Me.Invalidate()

            ' The height step starts only when 250 ms have passed since tStart. Otherwise this
            ' tick only adds to tTime and no height timer is created.
            elapsed = (Now - tStart).TotalMilliseconds
            If elapsed < 250 Then
                tTime += tCollapse.Interval
            Else
                tTime = 0
                hTime = 0
                lStart = Now

                tMoveDown = New System.Windows.Forms.Timer()
                tMoveDown.Interval = CInt(kDOWN_TICK)
                AddHandler tMoveDown.Tick, AddressOf expandHeight
                tMoveDown.Start()
            End If

            ' isAnimating is cleared here even when the height timer was just started;
            ' expandHeight sets it again on its first tick.
            isAnimating = False
        End If
    End Sub

    Private Sub expandHeight(ByVal sender As System.Object, ByVal e As System.EventArgs)
        isAnimating = True
        Dim elapsed As Object = (Now - hStart).TotalMilliseconds

        If elapsed < 250 Then
            If tMoveDown Is Nothing Then
                tMoveDown = New System.Windows.Forms.Timer()
                tMoveDown.Interval = CInt(kDOWN_TICK)
            End If
            hTime += tMoveDown.Interval
            ' Height follows the same 250 ms linear form, measured from hStart, and snaps to
            ' targetHeight on the last tick.
            Me.Height = CInt(initialHeight - heightDelta * (elapsed / 250))
        Else
            Me.Height = CInt(targetHeight)
            hTime = 0
            tTime = 0

            If btnConnInfo.Selected Then
                TPLoginInfo.LoginInfo.DisplayLoginInfo()
            End If

            ShowExpandedControls()

            lblResponseCount.Visible = False
            ' Undoes the 2-pixel upward shift made in collapseHeight.
            gbExpand.Location = New Point(gbExpand.Location.X, gbExpand.Location.Y + 2)
            gbPoll.Size = New Size(96, 53)
            btnPoll.Size = New Size(76, 51)
            btnPoll.Highlight = True
            btnPoll.Location = New Point(0, 2)

            If IsPolling Then
                DisplayStopPollingButton()
            Else
                DisplayStartPollingButton()
            End If

            ' The question list is reopened only when a loaded list has at least one question and
            ' the View menu item is still checked.
            If m_oTest IsNot Nothing AndAlso m_oTest.QuestionCount <> 0 AndAlso
               mnuViewQuestionList.Checked Then
                QuestionInfo.ShowQuestionInfo()
            End If

            tMoveDown.Stop()
            Me.Invalidate()
            isAnimating = False
        End If
    End Sub

    Private Sub setInfoVisible(ByVal visible As Boolean)
        lblResponsesCaption.Visible = visible
    End Sub

#End Region ' Animation

#Region "Properties"

    Public ReadOnly Property ShowbarExpanded() As Boolean
        Get
            Return _ShowbarInfoEnabled
        End Get
    End Property

    Public Property CourseID() As String
        Get
            Return _CourseID
        End Get
        Set(ByVal Value As String)
            _CourseID = Value
        End Set
    End Property

    Public Property CourseName() As String
        Get
            Return _CourseName
        End Get
        Set(ByVal Value As String)
            _CourseName = Value
        End Set
    End Property

#End Region

#Region "Events"

    Private Sub mnuSettings_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) _
                              Handles mnuSettings.Click

        ' Launch the general settings window.
        g_oSettings.DisplaySettings()

    End Sub

    Private Sub mnuAnswers_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) _
                             Handles mnu2Answer.Click, mnu3Answer.Click,
                                     mnu4Answer.Click, mnu5Answer.Click,
                                     mnu6Answer.Click, mnu7Answer.Click,
                                     mnu8Answer.Click, mnu9Answer.Click,
                                     mnu10Answer.Click

        Dim oMenuItem As ToolStripMenuItem
        Dim intAnswers As Integer

        ' The fourth character of the name gives the answer count, so "mnu4Answer" gives 4.
        ' "mnu10Answer" gives 1 and is told apart by the "0" in the fifth character. Renaming
        ' these menu items changes the count that is polled, and CType throws if a sender other
        ' than a ToolStripMenuItem is wired here.
        oMenuItem = CType(sender, ToolStripMenuItem)
        ' The fourth character in the name corresponds to # of answers.
        intAnswers = Val(oMenuItem.Name.Chars(3))

        ' We want to show the question in the presentation window.
        m_bShowPresentation = True

        ' Account for control being 0 to 10
        If intAnswers = 1 AndAlso oMenuItem.Name.Chars(4).ToString = "0" Then
            ' This was the 10 menu item, set it up.
            PollMultiChoiceQuestion(10)
        Else
            PollMultiChoiceQuestion(intAnswers)
        End If


        ' These steps run only if polling actually started. The presentation window shows the
        ' question only when a question list is loaded and the setting allows it.
        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.
            ' Display the question in the presentation window.

            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If
            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)

            ' The grid button is enabled only when neither the session nor the current question is
            ' anonymous. The settings grid type is applied before the grid is shown.
            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous
            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()
            End If
        End If

    End Sub

#Region "Menu Events"

    Private Sub btnMenu_Click(ByVal sender As System.Object,
                              ByVal e As System.EventArgs) _
                          Handles btnMenu.Click

        ' Shows the main menu.
        mnuMain.Show(btnMenu, 0, btnMenu.Height)

        ' Make sure the Tool Tip is active.
        ToolTip1.Active = True
    End Sub

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' The docked login-info form follows this form's moves and resizes until UndockCI clears it.
    ''' </summary>
    Public Sub DockCI(ByVal oForm As TPLoginInfo.frmLoginInfo)
        oDockedCI = oForm
    End Sub
    Public Sub UndockCI()
        oDockedCI = Nothing
    End Sub

    ' Used to repossition the dockable forms.
    Private Sub frmMain_LocationChanged(ByVal sender As System.Object,
                                        ByVal e As EventArgs) Handles Me.LocationChanged

        If Not IsNothing(oDockedCI) Then
            ' A disposed docked form returns early, which also skips the Refresh below.
            If oDockedCI.IsDisposed Then Return
            oDockedCI.WharfMoved(Me)
        End If

        ' Redraw the form to get the blinkers to move with the shelf.
        Me.Refresh()

    End Sub

    Private Sub TruncateAnswers(ByVal oResults As TTResults)

        ' When the question type changes, we need to reduce the number of answers
        ' to just one, before displaying the results data. Truncate the collection
        ' and remove the answers from the current question in the session.

        bStartPollingButtonFlag = False
        ' Walks backwards from the last answer and removes only trailing answers that have no
        ' responses, stopping at the first one that has any. Index 0 is never visited, so at least
        ' one answer always remains. Counts 3,0,2,0,0 leave 3,0,2. Going backwards keeps RemoveAt
        ' from shifting indexes not yet checked.
        For i As Integer = oResults.Results.Count - 1 To 1 Step -1
            If oResults.Result(i).Count = 0 Then
                oResults.Results.RemoveAt(i)
                ' The same index is removed from the session's current question so its answers
                ' stay aligned one-to-one with the results collection.
                DirectCast(m_oSession.CurrentQuestion, MultiChoiceQuestion).RemoveAnswer(i)
            Else
                Exit For
            End If
        Next

    End Sub

    Public Sub DestroyResultsForm()
        ' Called when the results chart is closed or if the display mode is
        ' already set to bar chart.

        If Not (oResultsForm Is Nothing) AndAlso Not oResultsForm.IsDisposed Then
            ' Only hides the form without disposing it, so ShowResultsForm can reuse the same
            ' instance.
            oResultsForm.Visible = False
        End If

    End Sub
    Public Sub ShowResultsForm()
        ' Called when the display mode is changed to a chart and radial charts are
        ' selected or the results chart is open when polling stops.

        If oResultsForm Is Nothing OrElse oResultsForm.IsDisposed Then
            oResultsForm = New frmResults(g_oSettings, m_oSession.CurrentQuestion)
            oResultsForm.Visible = True
        Else
            If Not oResultsForm.IsDisposed Then
                If Not (m_oSession.CurrentQuestion Is Nothing) Then
                    oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)
                End If
                oResultsForm.Visible = True
            End If
        End If

    End Sub

    Public Sub UpdateResultsForm(Optional ByVal bForceUpdate As Boolean = False)
        ' Called when responses have ended and when a new question type is
        ' polled.

        If Not oResultsForm Is Nothing AndAlso
           oResultsForm.Visible AndAlso Not m_oSession Is Nothing AndAlso
           Not m_oSession.CurrentQuestion Is Nothing Then
            ' Multiple-choice and true/false charts always refresh, while other question types
            ' refresh only when bForceUpdate is set. Nothing happens unless the chart form exists
            ' and is visible.
            If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.SingleResponse Then
                oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)
            ElseIf m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Polling_True_False Then
                oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)
            ElseIf bForceUpdate Then
                oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)
            End If
        End If

    End Sub

    Public Sub TogglePolling()
        ' Used to switch the polling status of the session. This code grew out
        ' of the btnPoll_Click event since it was used in multiple places and
        ' did not need to be duplicated.

        ' Disable the poll button so that a flurry of clicks doesn't occurr.
        btnPoll.Enabled = False

        If IsPolling Then
            EndPolling(False)

            ' Re-enable the close question list menu item since we are stopping
            ' the active polling.
            If Not m_oTest Is Nothing Then
                mnuCloseQuestionList.Enabled = True
                btnCloseQList.Enabled = True
            End If
        Else
            Dim bPolledBlank As Boolean = False

            ' If polling is not on, then turn it on according to the 
            ' current settings on the form (according to Open's code).
            If Not m_oTest Is Nothing Then
                ' A selection index equal to QuestionCount, one past the last question's index, is
                ' treated as the blank slide. It is polled as multiple choice with the default
                ' answer count.
                If cmbQuestionList.SelectedIndex = m_oTest.QuestionCount Then
                    bPolledBlank = True
                    PollMultiChoiceQuestion(g_oSettings.DefaultAnswersCount)

                    If IsPolling Then
                        bStartPollingButtonFlag = True
                    End If
                Else
                    PollQuestion()
                End If
                ' The close-list controls stay disabled while a list question is polling, and are
                ' re-enabled when polling is toggled off.
                If IsPolling Then
                    ' Since polling is now active from an active test, disable the
                    ' close questions list menu item so that it is not closed while
                    ' we are polling.
                    btnCloseQList.Enabled = False
                    mnuCloseQuestionList.Enabled = False
                End If
            Else
                bPolledBlank = True
                PollMultiChoiceQuestion(g_oSettings.DefaultAnswersCount)

                If IsPolling Then
                    bStartPollingButtonFlag = True
                End If
            End If

            ' PollQuestion and PollMultiChoiceQuestion can leave polling off, so nothing below
            ' runs unless polling actually started.
            If IsPolling Then
                ' If we are still polling then the ResponseDevice started and all
                ' is good.

                ' Load the participants for the response grid.
                m_oGrid.LoadParticipants(m_oSession.ParticipantList)

                btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                          Not m_oSession.CurrentQuestion.Anonymous

                ' For list questions the grid opens only if the question carries its own grid
                ' type. Blank slides take the grid type from settings below instead.
                If Not bPolledBlank AndAlso
                   m_oSession.CurrentQuestion.ResponseGrid <> TTQuestion.eResponseGrid.None Then

                    ShowResponseGrid()

                End If
                If bPolledBlank Then
                    If g_oSettings.CountdownTimer Then
                        ToggleCountdown(False)
                    End If
                    If g_oSettings.AWResponseGrid Then

                        m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                        ShowResponseGrid()
                    End If
                End If

            End If
        End If 'Responses are on

        ' Re-enable the poll button.
        btnPoll.Enabled = True
    End Sub

    Private Sub btnPoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPoll.Click
        ' Toggles the response device.
        TogglePolling()
    End Sub

    ' Main menu handlers for the current session.

    Private Sub mnuSaveSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveSession.Click
        SaveSession()
    End Sub

    Private Sub mnuSaveAsNewSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAsNewSession.Click
        SaveSessionPrompt()
    End Sub

    Private Sub mnuContinueSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuContinueSession.Click
        ' Use to re-open previous session
        LoadSessionPrompt()
    End Sub

    Public Sub CloseForm()
        bClosing = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the CloseReason parameter to handle the shutdown of TAW.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object,
                                    e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing through Application.Exit skips the unsaved-data prompt and all of the cleanup
        ' below.
        If e.CloseReason = Windows.Forms.CloseReason.ApplicationExitCall Then
            Return
        End If

        ' Polling is ended before the prompt, so it stays off even if the close is then cancelled.
        If IsPolling Then EndPolling(True)

        ' Stop the timer so that it doesn't fire while we are closing. This will
        ' re-start the form closing process which will lock up TAW.
        oUnsavedDataTimer.Stop()

        ' If the user doesn't care that data is not saved...
        If Not CheckForUnsavedData() Then
            ' The CheckForUnsavedData Function will prompt the user, if the answer
            ' is to cancel then the data is not saved. If this is the case the
            ' close process is halted by this code before it exits the main form.
            e.Cancel = True
            Return
        End If

        ' Save the Showbar expanded boolean
        g_oSettings.ShowBarExpanded = _ShowbarInfoEnabled

        ' Make sure all forms close if they are open so that the
        ' Application's message queue doesn't wind up with a bunch
        ' of useless messages, even though it is invisible.
        If Not IsNothing(m_oGrid) Then
            m_oGrid.Close()
        End If

        If Not oResultsForm Is Nothing Then
            oResultsForm.Close()
        End If

        If Not m_ofrmPresentation Is Nothing Then
            m_ofrmPresentation.Close()
            ' The presentation window is closed and also disposed, while the grid and results
            ' forms are only closed.
            m_ofrmPresentation.Dispose()
        End If

        TPLoginInfo.LoginInfo.HideLoginInfo()

        If btnResponseGrid.Selected Then ToggleResponseGrid(False)

        MessagingForm.Hide()

        MessagingForm.Dispose()

        If nicoZENRODOR.Visible Then
            nicoZENRODOR.Visible = False
        End If

        ' LoginInfo was hidden above and is destroyed here. The globals are disposed last so the
        ' steps above can still reach them.
        TPLoginInfo.LoginInfo.Destroy()

        ' Dispose of the globals.
        ControlModule.Dispose()
    End Sub

    Private Sub mnuResetSession_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResetSession.Click
        ResetSession()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        'Sets the window and class styles of the form
        Get
            Const DEFAULT_CLASSSTYLE As Integer = &H8

            Dim cp As CreateParams = MyBase.CreateParams
            Dim classStyle As Integer = DEFAULT_CLASSSTYLE

            ' Major * 10 + Minor turns 5.1 into 51 and 6.1 into 61. classStyle is &H8 on both branches,
            ' so ClassStyle is always &H8.
            If (Environment.OSVersion.Version.Major * 10) + Environment.OSVersion.Version.Minor >= 51 Then
                'Version is XP or later
                classStyle = DEFAULT_CLASSSTYLE
            End If
            ' Assigning replaces the style inherited from the base class rather than adding bits
            ' to it.
            cp.Style = &H20A0000
            'Make sure we're not a child window.
            cp.ClassStyle = classStyle
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Starts short answer polling on a blank slide.
    ''' used when there is no current session or the session is empty.
    ''' </summary>
    Private Sub mnuPollFIB_Click(ByVal sender As System.Object,
                                 ByVal e As System.EventArgs) _
                             Handles mnuShortAnswer.Click

        PollShortAnswerQuestion()

        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous
            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()
            End If

            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If
            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If

        End If

    End Sub

    Private Sub mnuEssay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEssay.Click
        ' This is pulled off of the MainMenu and the ContextMenu.

        PollEssayQuestion()

        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous
            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()
            End If

            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If
            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Polls a blank slide Numeric Response question.
    ''' Used when there is no current session or when a blank slide is wanted.
    ''' </summary>
    Private Sub mnuNumericResp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumericResp.Click
        ' This is pulled off of the MainMenu and the ContextMenu.

        PollNumericResponseQuestion()

        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)

            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous

            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()
            End If

            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If
            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Kicks off Group Assignment activity
    ''' </summary>
    Private Sub mnuGroupAssignment_Click(ByVal sender As System.Object,
                                         ByVal e As System.EventArgs) _
                                     Handles mnuGroupAssignment.Click

        ' This is pulled off of the MainMenu and the ContextMenu.
        ' We want to show the presentation grap for Group Assignment

        m_bShowPresentation = True

        ' m_bShowPresentation is set before polling starts, as in the multiple-choice handler; the
        ' short-answer, essay and numeric handlers leave it unchanged.
        PollGroupAssignmentQuestion()

        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.
            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If

            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous
            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Kicks off Team Assignment activity
    ''' </summary>
    Private Sub mnuTeamAssignment_Click(ByVal sender As System.Object,
                                        ByVal e As System.EventArgs) _
                                    Handles mnuTeamAssignment.Click

        ' This is pulled off of the MainMenu and the ContextMenu.
        ' We want to show the presentation grap for Group Assignment
        m_bShowPresentation = True

        PollTeamAssignmentQuestion()

        If IsPolling Then
            ' If we are still polling then the ResponseDevice started and all
            ' is good.
            ' Display the question in the presentation window.
            If Not IsNothing(m_oTest) Then
                If g_oSettings.ShowPresentationWindow Then
                    frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                End If
            End If

            If g_oSettings.CountdownTimer Then
                ToggleCountdown(False)
            End If

            ' Load the participants for the response grid.
            m_oGrid.LoadParticipants(m_oSession.ParticipantList)
            btnResponseGrid.Enabled = Not m_Anonymous AndAlso
                                      Not m_oSession.CurrentQuestion.Anonymous
            If btnResponseGrid.Enabled AndAlso
               g_oSettings.AWResponseGrid Then

                m_oSession.CurrentQuestion.ResponseGrid = g_oSettings.ZENRODORResponseGridType

                ShowResponseGrid()

            End If
        End If

    End Sub

    Private Sub mnuStopPolling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStopPolling.Click
        EndPolling(False)
    End Sub

    ' The btnCharts_Click event and the btnGrid_Click event will activate the 
    ' results display to the Presentation screen.
    Private Sub btnCharts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCharts.Click
        ToggleChart(btnCharts.Selected)
    End Sub

    Public Sub ToggleChart(ByVal ShowChart As Boolean)

        ' Disallow Toggling if we are polling a discrete data, essay or group question.
        If IsPolling Then
            ' For these types the method returns while polling without changing b_ShowCharts or
            ' the button state.
            Select Case m_oSession.CurrentQuestion.TPQuestionType
                Case eQuestionType.Discrete_Data, eQuestionType.Essay, eQuestionType.Polling_Group
                    Exit Sub
            End Select
        End If

        b_ShowCharts = ShowChart

        ' Set the charts selected value equal to the charts flag.
        btnCharts.Selected = b_ShowCharts


        ' Possibly the following code could be added in each of the question
        ' polling events (essay, group assignment, etc.) such that a charts
        ' frame is instantiated for the question type and testing here could
        ' be eliminated for multiple question types...
        If m_oSession.CurrentQuestion Is Nothing Then
            If oResultsForm Is Nothing OrElse
                oResultsForm.IsDisposed Then
                oResultsForm = New frmResults(g_oSettings)
            End If
            oResultsForm.Visible = b_ShowCharts

            Return
        End If

        If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Discrete_Data Then

            ' For Discrete Data questions, simply launch the chart
            ' in the response window.
            If b_ShowCharts Then

                ShowResultsForm()

            Else

                DestroyResultsForm()

            End If

        Else
            ' The current question is a live polling question.
            ' Note that the question polling is not started until after the
            ' polling frame is initiated.

            ' Open the Charts window
            If b_ShowCharts Then
                ShowResultsForm()

                oResultsForm.UpdateData(m_oSession.CurrentQuestion, Nothing, True)

            Else

                '  It is a poll question, and the display should go back
                ' to the polling results display.
                DestroyResultsForm()

            End If

            ' DoEvents processes pending messages, so other event handlers can run before this
            ' method returns.
            Application.DoEvents()

        End If

    End Sub

    Private Sub mnuFeedback_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFeedback.Click
        ' Launches the messaging form.
        MessagingForm.Display()
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        ' Display the user's guide
        frmHelp.DisplayHelp(frmHelp.eHelpType.Anywhere)
    End Sub

    Private Sub mnuShowbar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowbar.Click

        ' Toggles between minimized and normal; a maximized form is minimized.
        If Me.WindowState = FormWindowState.Minimized Then
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Make sure that the Polling button is refreshed to properly display
        ' based on the current polling state.
        btnPoll.Refresh()

        ' Resize docked forms
        If Not IsNothing(oDockedCI) Then
            oDockedCI.WharfResized(Me)
        End If

    End Sub

    Public WriteOnly Property UpdateChartFlag() As Boolean
        Set(ByVal Value As Boolean)
            If Value Then
                ' Enabling the timer schedules one delayed chart refresh. The tick handler
                ' disables it again, so several sets before the tick produce one update.
                tmrUpdateChart.Enabled = True
            Else
                ' reset in case frame needs updated later
                If Not oResultsForm Is Nothing Then
                    oResultsForm.Visible = False
                End If
                ' Passing False hides the chart and also cancels any pending refresh.
                tmrUpdateChart.Enabled = False
            End If
        End Set
    End Property

    Private Sub tmrUpdateChart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateChart.Tick
        tmrUpdateChart.Enabled = False

        UpdateResultsForm()
    End Sub

    Private Sub mnuViewQuestionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewQuestionList.Click
        If Not mnuViewQuestionList.Checked Then
            mnuViewQuestionList.Checked = True
            ' show list
            QuestionInfo.ShowQuestionInfo()
        Else
            mnuViewQuestionList.Checked = False
            ' hide list

            QuestionInfo.HideQuestionInfo()
        End If

    End Sub

    Private Sub mnuCloseQuestionList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCloseQuestionList.Click
        CloseQuestionList()
    End Sub

    Private Sub btnCloseQList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseQList.Click
        mnuViewQuestionList.Checked = False

        ' hide list
        QuestionInfo.HideQuestionInfo()
    End Sub

    Private Sub CloseQuestionList()

        ' The list is cleared before SetBlankQuestion runs, so the blank question is set up with
        ' no list loaded.
        m_oTest = Nothing
        mnuViewQuestionList.Checked = False
        mnuViewQuestionList.Enabled = False
        mnuCloseQuestionList.Enabled = False

        ' Set the test list to 'None'
        mnuSelectedQuestionList.Text = My.Resources.Main.ListColon & " " & My.Resources.Main.None

        ' Hide the question list info.
        QuestionInfo.HideQuestionInfo()

        ' Close the presentation window.
        If m_ofrmPresentation IsNot Nothing Then
            m_ofrmPresentation.Close()
        End If

        SetBlankQuestion()
    End Sub

    Private Sub mnuMain_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMain.Opened

        ' Disabling the main menu causes it to reset to its original size
        ' (because we auto-size the menu elsewhere). When this happens the drop 
        ' shadow disapears design-time behavior. To keep this behavior in
        ' run time, hack the AutoSize property reset the height of the menu
        ' as a result.
        If mnuMain.AutoSize Then
            ' AutoSize is turned off on the first opening only, so the extra pixel of height is
            ' added just that once.
            mnuMain.AutoSize = False
            mnuMain.Height += 1
        End If

        ' A session counts as active only when it holds at least one question. Reset and both
        ' saves also stay disabled while polling.
        Dim bActiveSession As Boolean = _
            m_oSession IsNot Nothing AndAlso m_oSession.QuestionCount > 0

        mnuResetSession.Enabled = bActiveSession AndAlso Not IsPolling

        ' Saving changes the states of the first several menu items in the 
        ' session tool strip menu item.
        mnuSaveSession.Enabled = bActiveSession AndAlso Not IsPolling

        ' And Save As...
        mnuSaveAsNewSession.Enabled = bActiveSession AndAlso Not IsPolling
    End Sub

    Private Sub mnuMain_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuMain.Opening
        If Not CanFocus Then
            ' Stops the menu from opening at an incorrect size when TAW is
            ' not the current application when the hot key is pressed.
            ' This also stops the menu from opening when the Settings dialog is
            ' displayed before the menu and after canceling the backup session 
            ' restore dialog.
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuMain_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles mnuMain.Paint
        Application.DoEvents()
    End Sub

    Private Sub backgroundChanged(newColor As Color) Handles tpStyle.BackColorChanged
        ' Display white border around the group box when the background is black.
        ' Using the poll button on a black background will make it white so we
        ' will match it with a white border to match the look in Open.
        If CYVIRO.TTStyle.IsDarkBackground(newColor) Then
            gbPoll.BorderColor = Color.White
        Else
            gbPoll.BorderColor = Color.Black
        End If
    End Sub

#End Region

End Class
