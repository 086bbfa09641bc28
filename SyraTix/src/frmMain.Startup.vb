' Sets up the main showbar form at startup and animates it between an expanded panel and a small
' collapsed bar. The load handler places the form at the top right of the primary screen and sets
' the starting state through ToggleShowbarInformation without animation. It then applies the
' session's participant list, loads any question list file and prepares a hidden results form. On
' an animated collapse, ToggleShowbarInformation records start times, initial values and deltas in
' shared fields, and a chain of timers reads them: moveRightAndUp handles width, then
' collapseWidth handles the left edge and height. isAnimating blocks new toggles while that chain
' runs, and the Activated handler keeps this form's TopMost setting in step with the login info
' window.
Imports System.Collections.Generic
Imports System.Collections
Imports System.Drawing
Imports System.Web.Services
Imports Lorvonia
Imports Lorvonia.ResponseDevice
Imports System.Xml.Serialization
Imports System.Net.Sockets
Imports TTSessionLibrary
Imports TTResponseSources
Imports VelmeNix
Imports CYVIRO
Imports System.Management

Partial Public Class frmMain

    Inherits PillBoxForm

#Region "Properties"
#Region "Form"
    ''' <summary>
    ''' Style singleton read on every activation for the gradient and corner radius settings.
    ''' </summary>
    Private WithEvents tpStyle As TTStyle
#End Region

    ''' <summary>
    ''' The shared style, the backup timer that runs while polling is open, and the timer ticks of
    ''' the expand and collapse animations (25 ticks to each 250 ms stage).
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        tpStyle = TTStyle.GetInstance()
        oUnsavedDataTimer = New System.Windows.Forms.Timer()
        oUnsavedDataTimer.Interval = 30000
        ' Integer division drops any remainder, so 25 ticks of this interval can fall slightly
        ' short of the stage duration.
        kEXPAND_TICK = EXPAND_DURATION \ 25
        kCOLLAPSE_TICK = MOVE_DURATION \ 25
        kUP_TICK = MOVE_DURATION \ 25
        kDOWN_TICK = MOVE_DURATION \ 25
        kRIGHT_TICK = MOVE_DURATION \ 25
        kLEFT_TICK = MOVE_DURATION \ 25
    End Sub

#Region "Controls"

#End Region

#End Region

#Region "Ignore Sub"
    ''' <summary>
    ''' Window message 536 with WParam 4 or 5 closes polling through EndPolling(False); other
    ''' messages and WParam values only get the base handling.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case 536
                Select Case m.WParam
                    Case New IntPtr(4), New IntPtr(5)
                        EndPolling(False)
                End Select
        End Select
        ' Base processing runs for every message, including the ones handled above.
        MyBase.WndProc(m)
    End Sub

#End Region

#Region "Helper Functions"

#Region "Form"
    ''' <summary>
    ''' Controls are matched by Name, so renaming any of these five breaks which controls stay
    ''' visible on the collapsed bar.
    ''' </summary>
    Private Sub HideCollapsedControls()
        For Each ctl As Control In m_ofrmMain.Controls
            If ctl.Name <> "gbExpand" AndAlso ctl.Name <> "btnFormIcon" AndAlso
           ctl.Name <> "lblSeparatorTop" AndAlso ctl.Name <> "btnClose" AndAlso ctl.Name <> "btnMinimize" Then ctl.Visible = False
        Next
    End Sub
    ''' <summary>
    ''' Only pnlQuestionInfo is skipped, so its visibility has to be set separately.
    ''' </summary>
    Private Sub ShowExpandedControls()
        For Each ctl As Control In m_ofrmMain.Controls
            If ctl.Name <> "pnlQuestionInfo" Then ctl.Visible = True
        Next
    End Sub

    ''' <summary>
    ''' _ShowbarInfoEnabled holds the current state: True means expanded, so this call collapses,
    ''' and False means it expands.
    ''' </summary>
    Public Sub ToggleShowbarInformation(Optional ByVal animate As Boolean = True)
        Dim startWidth As Integer = Me.Width
        Dim startHeight As Integer = Me.Height

        ' Returning during an animation keeps a second set of timers from fighting over the form's
        ' size and position.
        If isAnimating Then Return

        Application.DoEvents()

        If _ShowbarInfoEnabled Then
            btnExpand.Image = My.Resources.showbar_expand
            ToolTip1.SetToolTip(btnExpand, "Maximize Showbar")
            HideCollapsedControls()
            TPLoginInfo.LoginInfo.HideLoginInfo()

            tCollapse = New Timer()
            tCollapse.Interval = CInt(kCOLLAPSE_TICK)
            AddHandler tCollapse.Tick, AddressOf moveRightAndUp

            targetWidth = 130
            ' Example with a 10 ms interval and width 226: (130 - 226) / 10 = -9.6, which CLng
            ' rounds to -10.
            wFrameRate = CLng((targetWidth - Me.Width) / tCollapse.Interval)
            targetHeight = 59
            hFrameRate = CLng((targetHeight - Me.Height) / tCollapse.Interval)

            Dim currentScreen As Screen = Screen.FromHandle(Me.Handle)
            ' A bar hanging more than 5 px past the right bound is pulled inside. Example: right
            ' bound 1920 and start width 226 give 1920 - 96 - 32 = 1792. Otherwise the right edge
            ' stays fixed: Left + 96.
            If Me.Location.X + Me.Width > currentScreen.Bounds.Right + 5 Then
                targetLeft = currentScreen.Bounds.Right - (startWidth - targetWidth) - 32
            Else
                targetLeft = Me.Left + startWidth - targetWidth
            End If
            ' The bottom edge is compared with the screen's bottom bound plus 5 px. Past that, the bar is
            ' pulled 32 px inside.
            If Me.Location.Y + Me.Height > currentScreen.Bounds.Bottom + 5 Then
                targetTop = currentScreen.Bounds.Bottom - (startHeight - targetHeight) - 32
            Else
                ' Keeps the bottom edge fixed while the height shrinks to 59.
                targetTop = Me.Top + startHeight - targetHeight
            End If

            lFrameRate = CLng((targetLeft - Me.Left) / tCollapse.Interval)
            tFrameRate = CLng((targetTop - Me.Top) / tCollapse.Interval)

            setInfoVisible(False)

            ' Without animation, Left and Top move by the size change so the right and bottom
            ' edges stay put. The screen-edge targets computed above are used only by the animated
            ' path.
            If Not animate Then
                Me.Width = CInt(targetWidth)
                Me.Left = CInt(Me.Left + (startWidth - targetWidth))
                Me.Height = CInt(targetHeight)
                Me.Top = CInt(Me.Top + (startHeight - targetHeight))
                lblResponseCount.Location = New System.Drawing.Point(33, 28)
                lblResponseCount.Visible = True
                btnPoll.Size = New System.Drawing.Size(16, 19)
                btnPoll.Location = New System.Drawing.Point(4, 4)
                btnPoll.Highlight = False
                gbPoll.Size = New System.Drawing.Size(24, 26)
                _ShowbarInfoEnabled = False
                If ResponseDevices.IsPolling Then
                    DisplayStopPollingButton()
                Else
                    DisplayStartPollingButton()
                End If
                gbPoll.Visible = True
                ' Each non-animated collapse moves gbExpand up by 2 px from wherever it currently
                ' is.
                gbExpand.Location = New System.Drawing.Point(gbExpand.Location.X, gbExpand.Location.Y - 2)
            ElseIf Not isAnimating Then
                ' The timer handlers interpolate as initial minus delta times the elapsed
                ' fraction, so the deltas are positive when shrinking and negative when the edge
                ' moves right or down.
                wStart = Now
                initialWidth = Me.Width
                initialLeft = Me.Left
                widthDelta = Me.Width - targetWidth
                leftDelta = Me.Left - targetLeft

                hStart = Now
                initialHeight = Me.Height
                initialTop = Me.Top
                heightDelta = Me.Height - targetHeight
                topDelta = Me.Top - targetTop
                tCollapse.Start()
            End If
        Else
            ' Expanding: the collapsed-only widgets are hidden first, before the size changes.
            lblResponseCount.Visible = False
            btnExpand.Image = My.Resources.showbar_contract
            ToolTip1.SetToolTip(btnExpand, "Minimize Showbar")
            gbPoll.Visible = False

            ' The expanded panel is 27 px taller when a non-empty question list is open and shown.
            If m_oTest IsNot Nothing AndAlso m_oTest.QuestionCount <> 0 AndAlso mnuViewQuestionList.Checked Then
                targetHeight = 142
            Else
                targetHeight = 115
            End If

            tExpand = New Timer()
            tExpand.Interval = CInt(kLEFT_TICK)
            AddHandler tExpand.Tick, AddressOf moveLeftAndDown

            targetWidth = 226
            wFrameRate = CLng((targetWidth - Me.Width) / tExpand.Interval)
            ' Shifts Left by the width gained so the right edge stays fixed. Example: 130 to 226
            ' moves Left by -96.
            targetLeft = Me.Left - (targetWidth - startWidth)
            lFrameRate = CLng((targetLeft - Me.Left) / tExpand.Interval)
            hFrameRate = CLng((targetHeight - Me.Height) / tExpand.Interval)
            targetTop = Me.Top - (targetHeight - startHeight)
            tFrameRate = CLng((targetTop - Me.Top) / tExpand.Interval)

            If animate Then
                If Not isAnimating Then
                    initialWidth = Me.Width
                    initialLeft = Me.Left
                    widthDelta = Me.Width - targetWidth
                    leftDelta = Me.Left - targetLeft
                    lStart = Now

                    initialHeight = Me.Height
                    initialTop = Me.Top
                    heightDelta = Me.Height - targetHeight
                    topDelta = Me.Top - targetTop
                    tStart = Now
                    ' tExpand drives moveLeftAndDown, which uses lStart and tStart as its stage
                    ' start times.
                    tExpand.Start()
                End If
            Else
                gbPoll.Visible = True
                setInfoVisible(True)
                If m_oTest IsNot Nothing AndAlso m_oTest.QuestionCount <> 0 AndAlso mnuViewQuestionList.Checked Then
                    TTQuestionInfo.QuestionInfo.ShowQuestionInfo()
                End If
            End If

            ' When expanding, the flag flips at once on both paths. When collapsing with
            ' animation, it flips only when moveRightAndUp finishes the width stage.
            _ShowbarInfoEnabled = True
            UpdateStatusLabel(ResponseDevices.IsPolling)
        End If
    End Sub

    ''' <summary>
    ''' Width stage of the collapse. Example: 125 ms elapsed, initialWidth 226, widthDelta 96 gives
    ''' 226 - 48 = 178. After 250 ms it sets the final width, stops tCollapse and starts the
    ''' left-edge stage with a fresh lStart.
    ''' </summary>
    Private Sub moveRightAndUp(ByVal sender As Object, ByVal e As EventArgs)
        ' Set on every tick so toggles are refused until collapseWidth clears the flag.
        isAnimating = True
        Dim elapsed As Double = (Now - wStart).TotalMilliseconds
        If elapsed < 250 Then
            wTime += tCollapse.Interval
            Me.Width = CInt(initialWidth - widthDelta * (elapsed / 250))
        Else
            Me.Width = CInt(targetWidth)
            setInfoVisible(False)
            FormTitle = ""
            _ShowbarInfoEnabled = False
            UpdateStatusLabel(ResponseDevices.IsPolling)
            tCollapse.Stop()
            lTime = 0
            wTime = 0
            lStart = Now
            tMoveRight = New Timer()
            tMoveRight.Interval = CInt(kRIGHT_TICK)
            AddHandler tMoveRight.Tick, AddressOf collapseWidth
            tMoveRight.Start()
        End If
    End Sub

    Private Sub collapseWidth(ByVal sender As Object, ByVal e As EventArgs)
        isAnimating = True
        ' Declared as Object, so the comparisons and arithmetic below on this value are late
        ' bound.
        Dim elapsed As Object = (Now - lStart).TotalMilliseconds
        If elapsed < 250 Then
            lTime += tMoveRight.Interval
            ' When moving right, leftDelta is negative. Example: initialLeft 1000, targetLeft 1096
            ' and 125 ms elapsed give 1000 + 48 = 1048.
            Me.Left = initialLeft - leftDelta * (elapsed / 250)
        Else
            wTime = 0
            lTime = 0
            Me.Left = CInt(targetLeft)
            tMoveRight.Stop()

            ' hStart was recorded together with wStart, before both 250 ms stages ran. This check
            ' therefore normally takes the Else branch, which snaps to the target height and
            ' starts collapseHeight.
            elapsed = (Now - hStart).TotalMilliseconds
            If elapsed < 250 Then
                hTime += tCollapse.Interval
                Me.Height = initialHeight - heightDelta * (elapsed / 250)
            Else
                Me.Height = CInt(targetHeight)
                tTime = 0
                hTime = 0
                tStart = Now
                tMoveUp = New Timer()
                tMoveUp.Interval = CInt(kUP_TICK)
                AddHandler tMoveUp.Tick, AddressOf collapseHeight
                tMoveUp.Start()
            End If
            ' Cleared once the left stage ends, even while tMoveUp may still be running.
            isAnimating = False
        End If
    End Sub
#End Region

#End Region

#Region "Event Handlers"
#Region "Forms"
    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Static keeps its value across calls. It lets the activation that follows this handler's
        ' own Focus call return early, once.
        Static activationLock As Boolean = False

        ' The form stays on top only while it can take focus, and the login info window is then
        ' raised to match.
        Me.TopMost = CanFocus
        If TopMost AndAlso Not TPLoginInfo.LoginInfo.TopMost Then
            TPLoginInfo.LoginInfo.TopMost = TopMost
            Me.Focus()
        End If

        'if the user has just overridden and not refocused the top window skip this event
        If activationLock Then
            activationLock = False
            Return
        End If

        'Solution to the 2 forms at top problem?
        If TPLoginInfo.LoginInfo.TopMost <> TopMost Then
            TPLoginInfo.LoginInfo.BringToFront()
            TPLoginInfo.LoginInfo.TopMost = TopMost
        End If

        'if the user clicks on another form give it topmost priority
        If Form.ActiveForm IsNot Nothing AndAlso Form.ActiveForm.Handle <> Handle Then
            ' The lock is set before Focus so that the activation this causes returns early.
            activationLock = True
            Me.Focus()
        End If

        ' Style settings are reapplied on every activation, so style changes show up the next time
        ' the form activates.
        DrawGlossGradient = tpStyle.ShowbarDrawGradient
        CornerRadius = tpStyle.ShowbarCornerRadius
        If Me.RightToLeft = RightToLeft.No Then
            Me.mnuMain.ResetRightToLeft()
        Else
            mnuMain.RightToLeft = Me.RightToLeft
        End If
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts at the top right corner of the primary screen's working area.
        Me.Top = 0
        Me.Left = Screen.PrimaryScreen.WorkingArea.Width - Me.Width

        'hook into the event to track when the user click the Refresh button in the Messaging Form
        AddHandler MessagingForm.MessagingForm.MessagesViewed, AddressOf HandleMessagesViewed

        ' Stored as the opposite of the saved setting because the toggle flips it. For example,
        ' ShowBarExpanded True makes the flag False, and the call then expands.
        _ShowbarInfoEnabled = Not g_oSettings.ShowBarExpanded
        ToggleShowbarInformation(False)
        mnuCustomQuestion.Enabled = True
        'fix for enabling custom questions
        btnTimer.Enabled = False

        'Change the renderer
        Dim renderer As New TPMenuRenderer()
        Me.mnuMain.Renderer = renderer
        Me.mnuStartPollingContainer.Renderer = renderer

        ControlModule.Initialize()

        ' Connection info is shown only when the form ends up expanded.
        If _ShowbarInfoEnabled Then
            ToggleLoginInfo(g_oSettings.DisplayConnectionInfo)
        End If

        If ShowbarExpanded Then
            If ResponseDevices.IsPolling Then
                FormTitle = My.Resources.Main.PollingOpen
            Else
                FormTitle = My.Resources.Main.PollingClosed
            End If
        Else
            FormTitle = ""
        End If

        ' Auto mode takes precedence over anonymous mode, which takes precedence over a named
        ' participant list.
        If m_Auto Then
            mnuSelectedPList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, My.Resources.Main.plwiz_Auto)
            m_oSession.MakeAutoList()
        ElseIf m_Anonymous Then
            mnuSelectedPList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, My.Resources.Main.plwiz_Anon)
            m_oSession.MakeAnonymous()
            mnuAnonymousQuestion.Enabled = False
        ElseIf m_ParticipantList IsNot Nothing Then
            mnuSelectedPList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, m_ParticipantList.Name)
            mnuRegistrationTool.Enabled = ValidRegistrationParticipants(m_ParticipantList)
            m_oSession.ApplyParticipantList(m_ParticipantList, Nothing, False)
        End If

        ' The grid reads the session's participant list after the branch above applied it, so this
        ' has to come afterward.
        m_oGrid = New frmResponseGrid(g_oSettings, frmResponseGrid.TTSettingsType.ZENRODOR)
        Dim oStudents As Lorvonia.TTSessionLibrary.TTParticipantList = m_oSession.ParticipantList

        m_oGrid.LoadParticipants(oStudents)

        ' Only files ending in ".tpqx" are loaded. The check is case-sensitive, so an upper-case
        ' extension is treated as no list.
        If (m_QuestionListFile = "") OrElse Not m_QuestionListFile.EndsWith(".tpqx") Then
            mnuSelectedQuestionList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, My.Resources.Main.None)
            SetBlankQuestion()
        Else
            Try
                '.01805
                m_oTest = Repository.Repository.LoadQuestionListFile(m_QuestionListFile, m_QuestionPath, True)

                m_QuestionListName = m_oTest.PlainFileName
                'This gets around the Save/ SaveAs problem
                m_oTest.FileName = ""
                mnuSelectedQuestionList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, m_QuestionListName)
                '.01641
                TTQuestionInfo.QuestionInfo.InitializeQuestionInfo()
                If Not IsNothing(m_oTest) Then
                    m_oSession.IsReadOnly = m_oTest.IsReadOnly
                    m_oSession.SetQuestionListSource(m_oTest.CopyQuestionListSource())
                    m_oSession.Template = m_oTest.Template.CreateCopy()
                End If
            Catch ex As Exception
                mnuSelectedQuestionList.Text = String.Format("{0} {1}", My.Resources.Main.ListColon, My.Resources.Main.None)
                SetBlankQuestion()
            End Try
        End If

        mnuCloseQuestionList.Enabled = (m_oTest IsNot Nothing)

        If IsNothing(m_oTest) Then
            QuestionPanelVisible = False
            mnuViewQuestionList.Enabled = False
            mnuViewQuestionList.Checked = False
        Else
            ' The question panel is shown only in the expanded state, but the menu check still
            ' follows the saved setting.
            If Not ShowbarExpanded Then
                QuestionPanelVisible = False
            Else
                QuestionPanelVisible = g_oSettings.ShowQuestionList
            End If
            mnuViewQuestionList.Enabled = True
            mnuViewQuestionList.Checked = g_oSettings.ShowQuestionList
        End If
        btnMessaging.Enabled = g_oSettings.AllowMessaging
        btnResponseGrid.Enabled = False

        FixResultsForm()

        lblResponseCount.Location = New System.Drawing.Point(33, 28)
        ToolTip1.SetToolTip(Me.btnPoll, "Open Polling")

    End Sub

    ''' <summary>
    ''' Showing the results form at zero opacity creates its window without a visible flash. Opacity
    ''' is then restored so later calls show it normally.
    ''' </summary>
    Private Sub FixResultsForm()
        oResultsForm = New frmResults(g_oSettings)
        oResultsForm.Opacity = 0
        oResultsForm.Show()
        oResultsForm.Visible = False
        oResultsForm.Opacity = 1
    End Sub
#End Region

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' The flag is already set when the form's closing events run.
        _ExitMenuItemClicked = True
        Me.Close()
    End Sub

    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        ' ToggleShowbarInformation returns as soon as its timer starts, so the button is enabled
        ' again before the animation ends, and extra clicks are stopped by isAnimating.
        btnExpand.Enabled = False
        ToggleShowbarInformation(True)
        btnExpand.Enabled = True
    End Sub

    Public Function ThreadCanFocus() As Boolean
        Return CanFocus
    End Function
#End Region

End Class
