' A small always-on-top tool bar for running a polling session: it shows polling status and the
' response count, enables its toolbar buttons from the polling state, the slide type and the
' current question, and opens, toggles or reuses companion windows held in shared module fields.
' Actions leave through SendPresenterCommand, SendPresenterWareCommand, SendPresenterWareRequest
' or the pipe server. The left panel is a drag handle, and dragging into an 80-px zone near a
' screen corner snaps the bar there. Positions are saved and restored through g_oSettings.
' Visibility depends on both CanShow and TryShow. Most handlers note whether the bar had focus and
' give it back after opening another window.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.ControlModule
Imports FendeTec.frmShowbar.eDisplayState
Imports FendeTec.frmShowbar.eShowbarDock
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Lorvonia.VelmeNix.ResponseGrids
Imports Lorvonia.VelmeNix.iTTGridSettings
Imports FendeTec.ShowbarModule
Imports SolveTor.MessagingForm
Imports FendeTec.TPShowBar
Imports Lorvonia.TTSessionLibrary.TTQuestion

Public Class frmShowbar
    #Region "  Member Variables  "
    ''' <summary>
    ''' Values start at 1, so a zero state matches neither branch of ExpandCollapse and the bar's
    ''' width is then left unchanged.
    ''' </summary>
    Public Enum eDisplayState
        Expanded = 1
        Collapsed = 2
    End Enum

    ''' <summary>
    ''' None means the bar is not snapped. DockShowbar only moves the bar while the dock is None, so
    ''' a corner must be cleared by dragging out of every zone before another snap can happen.
    ''' </summary>
    Public Enum eShowbarDock
        None
        TopLeft
        BottomLeft
        TopRight
        BottomRight
    End Enum

    Public ReadOnly Property DisplayState() As eDisplayState
        Get
            Return _DisplayState
        End Get
    End Property
    Public ReadOnly Property ShowbarDock() As eShowbarDock
        Get
            Return _ShowbarDock
        End Get
    End Property
    ''' <summary>
    ''' Starts as Expanded, so the first ExpandCollapse collapses the bar.
    ''' </summary>
    Private _DisplayState As eDisplayState = eDisplayState.Expanded
    ''' <summary>
    ''' Visibility is only applied in the TryShow setter, as CanShow And TryShow, so both flags must
    ''' be True for the bar to appear.
    ''' </summary>
    Private _CanShow As Boolean = False
    Private _TryShow As Boolean = False
    ''' <summary>
    ''' Starts as None so the TopRight dock made during Load takes effect.
    ''' </summary>
    Private _ShowbarDock As eShowbarDock = eShowbarDock.None

    ''' <summary>
    ''' Extended window style added in CreateParams so clicking the bar does not activate it or take
    ''' the foreground from the window the user is working in.
    ''' </summary>
    Const WS_EX_NOACTIVATE As Int32 = &H8000000

    ''' <summary>
    ''' Drag is set on mouse down over pnlLeft and cleared on mouse up or by a snap. mousex and
    ''' mousey hold the cursor's offset from the form's top-left corner, so the bar keeps the same
    ''' grip point: form at (100,50) and cursor at (110,60) give (10,10), and a cursor at (300,200)
    ''' then puts the form at (290,190).
    ''' </summary>
    Private drag As Boolean
    Private mousex As Integer
    Private mousey As Integer
#End Region

    Public Sub New()
        InitializeComponent()
        ' Windows shows no title bar on a tool window with no text and no control box; Mono draws one
        ' inside the 34-px bar, so there the bar has no border.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then FormBorderStyle = FormBorderStyle.None
        pnlResponseCount.Invalidate()
        pnlPollingStatus.Invalidate()
    End Sub

#Region " API/WndProc Items "
    ''' <summary>
    ''' Only suspend and standby broadcasts are acted on, and only while polling. Every message,
    ''' these included, still reaches the base WndProc, so default handling is kept.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' End polling when the system is suspending or going to standby.

        Const WM_POWERBROADCAST As Int32 = &H218
        Const PBT_APMSUSPEND As Int32 = &H4
        Const PBT_APMSTANDBY As Int32 = &H5
        Select Case m.Msg
            Case WM_POWERBROADCAST
                ' WParam is an IntPtr, so the cases are built as IntPtr values to compare like
                ' with like.
                Select Case m.WParam
                    Case New IntPtr(PBT_APMSUSPEND), New IntPtr(PBT_APMSTANDBY)
                        If ControlModule.IsPolling = True Then ResponseDevices.EndPolling()
                End Select
        End Select

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Read when the window handle is created. The OR keeps every base style and only adds
    ''' no-activate.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim parms As CreateParams = MyBase.CreateParams
            parms.ExStyle = parms.ExStyle Or WS_EX_NOACTIVATE
            Return parms
        End Get
    End Property
#End Region

#Region " Form Events "
    ''' <summary>
    ''' Docks to the top right of the screen from GetScreen without saving, then loads the saved
    ''' location, which can override that position. _ShowbarDock stays TopRight even if the restored
    ''' location is elsewhere, until a drag clears it.
    ''' </summary>
    Private Sub frmShowbar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        DockShowbar(GetScreen, eShowbarDock.TopRight, False)
        LoadWindowInformation()
        ' Before the handle exists Mono measures the buttons wider and moves the last two to the
        ' overflow; they come back without a place of their own until the strip is laid out again.
        tspToolStripMain.PerformLayout()
        ToolTip1.Active = True
        ToolTip1.SetToolTip(pnlLeft, "Move Showbar")
    End Sub

    ''' <summary>
    ''' The icon is only swapped while the messaging window is hidden. When it is visible, new
    ''' feedback is already in view.
    ''' </summary>
    Public Sub Feedback_NewFeedback()
        If MessagingForm.FormVisible() = False Then
            tsbMessageWindow.Image = My.Resources.WithFeedback
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the status panel and the button states from ControlModule.IsPolling, TPSlideType
    ''' and the current question. SuspendLayout and ResumeLayout batch the changes into one layout
    ''' pass.
    ''' </summary>
    Public Sub UpdateStatus()
        Me.SuspendLayout()
        If ControlModule.IsPolling = True Then
            lblPollingStatus.Text = "Polling Open"
            pnlPollingStatus.BackColor = Color.Chartreuse
            lblPollingStatus.ForeColor = Color.Black
            tsbToggleResponse.Enabled = False
            tsbShowChart.Enabled = False
            tsbResponseGrid.Enabled = True
            tsbRepoll.Enabled = False
            tsbDataSlicing.Enabled = False
            tsbRepoll.Enabled = False
            ' While polling, Anonymous is enabled only for a slide other than group assignment or
            ' M2M whose current question exists and is not yet anonymous. For example, a
            ' multi-choice slide with Anonymous = False enables it, and a missing question
            ' disables it.
            If TPSlideType <> eTPSlideType.GroupAssignmentSlide AndAlso _
              TPSlideType <> eTPSlideType.M2MSlide Then
                ' Defaults to True, so when there is no current question the button stays
                ' disabled.
                Dim bIsAnonymous As Boolean = True
                If m_oSession.CurrentQuestion IsNot Nothing Then
                    bIsAnonymous = m_oSession.CurrentQuestion.Anonymous
                End If
                If Not bIsAnonymous Then
                    tsbAnonymous.Enabled = True
                Else
                    tsbAnonymous.Enabled = False
                End If
            Else
                tsbAnonymous.Enabled = False
            End If

            ' The data slicing window cannot stay open while polling is open.
            If (Not m_ofrmDataSlicing Is Nothing) AndAlso (Not m_ofrmDataSlicing.IsDisposed) Then m_ofrmDataSlicing.Hide()
        Else
            lblPollingStatus.Text = "Polling Closed"
            pnlPollingStatus.BackColor = Color.IndianRed
            lblPollingStatus.ForeColor = Color.White

            ' On an M2M slide ShowChart is not touched here, so it keeps the disabled state set
            ' while polling was open.
            If TPSlideType <> eTPSlideType.M2MSlide Then
                tsbShowChart.Enabled = True
            End If
            
            tsbToggleResponse.Enabled = True
            tsbResponseGrid.Enabled = False
            tsbRepoll.Enabled = True
            tsbAnonymous.Enabled = False

            tsbRepoll.Enabled = True
            ' Data slicing needs at least one question in the session and one of the six listed
            ' slide types. Otherwise it is disabled.
            If m_oSession.QuestionCount > 0 Then
                If TPSlideType = eTPSlideType.MultiChoiceSlide OrElse _
                  TPSlideType = eTPSlideType.TrueFalse OrElse _
                  TPSlideType = eTPSlideType.GroupAssignmentSlide OrElse _
                  TPSlideType = eTPSlideType.ShortAnswerSlide OrElse _
                  TPSlideType = eTPSlideType.NumericSlide OrElse _
                        TPSlideType = eTPSlideType.RankingDataSlide Then
                    tsbDataSlicing.Enabled = True
                Else
                    tsbDataSlicing.Enabled = False
                End If
            Else
                tsbDataSlicing.Enabled = False
            End If
        End If

        ' This is re-read from settings on every update. The feedback icon is only ever set to
        ' WithFeedback here, never reset.
        tsbMessageWindow.Enabled = g_oSettings.AllowMessaging
        lblResponses.Text = ResponseCount
        If DisplayNewFeedback = True Then
            tsbMessageWindow.Image = My.Resources.WithFeedback
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub frmShowbar_Activated(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles Me.Activated
        ' Raised whenever the form becomes active, and keeps the bar above its sibling windows.
        BringToFront()
    End Sub

    Private Sub frmShowbar_FormClosing(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.FormClosingEventArgs) _
      Handles Me.FormClosing
        ' Stores the current location so the next Load can restore it.
        SaveWindowInformation()
    End Sub

    Private Sub frmShowbar_KeyDown(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        'keyhandler
        m_oKeyStrokes.HandleKeyDown(e)
    End Sub
#End Region

#Region " Toolstrip Events "
    Private Sub tsbAnonymous_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbAnonymous.Click
        MakeAnonymous()
    End Sub

    ''' <summary>
    ''' Does nothing unless polling. A visible grid is hidden. Otherwise the grid type reported by
    ''' ResponseGrids is shown, and settings supply the type when none is reported. Any type other
    ''' than the three listed shows nothing.
    ''' </summary>
    Public Sub ToggleGrids()
        Dim oResponseGridType As TTQuestion.eResponseGrid
        Dim bHadFocus As Boolean = Me.Focused
        If ResponseDevices.IsPolling = False Then
            Exit Sub
        End If

        If ResponseGrids.IsResponseGridVisible Then
            ResponseGrids.HideResponseGrid()
        Else
            oResponseGridType = ResponseGrids.GetResponseGridType()
            ' For an enum, Nothing compares equal to zero, so a zero type falls back to
            ' g_oSettings.TPResponseGridType.
            If oResponseGridType = Nothing Then
                oResponseGridType = g_oSettings.TPResponseGridType
            End If
            Select Case oResponseGridType
                Case TTQuestion.eResponseGrid.ResponseTable
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.ResponseTable)
                Case TTQuestion.eResponseGrid.ResponseGrid
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.ResponseGrid)
                Case TTQuestion.eResponseGrid.NonResponseGrid
                    ResponseGrids.ShowResponseGrid(TTQuestion.eResponseGrid.NonResponseGrid)
            End Select

        End If
        If bHadFocus = True Then
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Applies only to a slide other than M2M whose session and current question exist and whose
    ''' question is not a group assignment. While polling only the flag is set; otherwise the
    ''' question's own MakeAnonymous runs. After that the command is sent, the button is disabled
    ''' and the notice form is shown, reused unless it was never created or has been disposed.
    ''' </summary>
    Public Sub MakeAnonymous()
        Dim bHadFocus As Boolean = Me.Focused

        If Not TPSlideType = eTPSlideType.M2MSlide AndAlso _
         (Not m_oSession Is Nothing) AndAlso Not m_oSession.CurrentQuestion Is Nothing AndAlso _
          m_oSession.CurrentQuestion.GroupAssignment = False Then
            If ResponseDevices.IsPolling = True Then
                m_oSession.CurrentQuestion.Anonymous = True
            Else
                m_oSession.CurrentQuestion.MakeAnonymous()
            End If

            SendPresenterWareCommand("BEGINANONYMOUS", "")

            tsbAnonymous.Enabled = False
            If m_ofrmAnonymousQuestion Is Nothing OrElse m_ofrmAnonymousQuestion.IsDisposed = True Then
                m_ofrmAnonymousQuestion = New frmAnonymousQuestion("Anonymous")
            End If
            m_ofrmAnonymousQuestion.Show()
        End If
        If bHadFocus = True Then
            Me.Focus()
        End If
    End Sub

    Private Sub tsbConnectionInformation_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbConnectionInformation.Click
        ToggleConnectionInformation()
    End Sub

    ''' <summary>
    ''' Does nothing while CanShow is False. The connection form is recreated only if it is missing
    ''' or disposed, so an existing one keeps its state between toggles.
    ''' </summary>
    Public Sub ToggleConnectionInformation()
        Dim bHadFocus As Boolean = Me.Focused

        If CanShow = False Then
            Exit Sub
        End If

        If m_ofrmConnectionInfo Is Nothing OrElse m_ofrmConnectionInfo.IsDisposed Then
            m_ofrmConnectionInfo = New frmConnectionInfo()
        End If
        m_ofrmConnectionInfo.ToggleVisibilty()
        If bHadFocus = True Then
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A new or disposed form is built with the session and shown. A hidden form is shown and then
    ''' given the current session. A visible form is hidden.
    ''' </summary>
    Private Sub tsbDataSlicing_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbDataSlicing.Click
        If m_ofrmDataSlicing Is Nothing OrElse m_ofrmDataSlicing.IsDisposed Then
            m_ofrmDataSlicing = New frmDataSlicing(m_oSession)
            m_ofrmDataSlicing.Show()
        Else
            If m_ofrmDataSlicing.Visible = False Then
                m_ofrmDataSlicing.Show()
                m_ofrmDataSlicing.SetSession(m_oSession)
            Else
                m_ofrmDataSlicing.Hide()
            End If
        End If
    End Sub

    Private Sub tsbExpandCollapse_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbExpandCollapse.Click
        ExpandCollapse()
    End Sub

    ''' <summary>
    ''' The expanded width is the sum of the three panels. The collapsed width drops the centre
    ''' panel and adds the button width plus 5. With panels of 20, 300 and 120 and a 24-px button,
    ''' that gives 440 expanded and 169 collapsed.
    ''' </summary>
    Public Sub ExpandCollapse()
        If _DisplayState = eDisplayState.Collapsed Then
            'Changing from Collapsed to Expanded
            _DisplayState = eDisplayState.Expanded
            tsbExpandCollapse.Image = My.Resources.Collapse
            tsbExpandCollapse.ToolTipText = "Minimize Showbar"
            pnlDivider1.Visible = True
            Me.Width = pnlLeft.Width + pnlCenter.Width + pnlRight.Width
        ElseIf _DisplayState = eDisplayState.Expanded Then
            'Changing from Expanded to Collapsed
            _DisplayState = eDisplayState.Collapsed
            tsbExpandCollapse.Image = My.Resources.Expand
            tsbExpandCollapse.ToolTipText = "Maximize Showbar"
            pnlDivider1.Visible = False
            Me.Width = pnlLeft.Width + pnlRight.Width + tsbExpandCollapse.Width + 5
        End If
    End Sub

    Private Sub tsbInsertSlideOnFly_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs)
    End Sub

    Private Sub tsbMessageWindow_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbMessageWindow.Click
        Dim bHadFocus As Boolean
        bHadFocus = Me.Focused

        ' Toggles the shared messaging window, then gives focus back if the bar had it.
        If MessagingForm.FormVisible() = False Then
            MessagingForm.Display()
        Else
            MessagingForm.Hide()
        End If

        If bHadFocus = True Then
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' An open monitor is closed rather than hidden, so each open starts with a fresh form.
    ''' </summary>
    Private Sub tsbParticipantMonitor_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbParticipantMonitor.Click
        Dim bHadFocus As Boolean
        bHadFocus = Me.Focused

        If Not m_frmPMonitor Is Nothing AndAlso Not m_frmPMonitor.IsDisposed Then
            m_frmPMonitor.Close()
        Else
            m_frmPMonitor = New frmParticipantMonitor()
            m_frmPMonitor.Show()
        End If
        If bHadFocus = True Then
            Me.Focus()
        End If
    End Sub

    Private Sub tsbRepoll_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbRepoll.Click
        ' Sends the REPOLL command; this button is only enabled while polling is closed.
        SendPresenterCommand("REPOLL")
    End Sub

    Private Sub tsbResponseGrid_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbResponseGrid.Click
        ToggleGrids()
    End Sub

    Private Sub tsbShowChart_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbShowChart.Click
        ' The data slicing bar is hidden before the original chart values are requested.
        frmDataSlicingBar.HideForm()
        SendPresenterCommand("SHOWORIGINALCHARTVALUE")
    End Sub

    Private Sub tsbToggleResponse_Click(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles tsbToggleResponse.Click
        SendPresenterCommand("TOGGLECHARTVALUE")
    End Sub
#End Region

#Region " Panel Mouse Events "
    ''' <summary>
    ''' Records the grip offset and starts a drag. Only pnlLeft acts as the handle.
    ''' </summary>
    Private Sub pnlLeft_MouseDown(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) _
      Handles pnlLeft.MouseDown
        drag = True
        mousex = Cursor.Position.X - Me.Left
        mousey = Cursor.Position.Y - Me.Top
    End Sub

    ''' <summary>
    ''' For each screen, the bar first follows the cursor and is then tested against that screen's
    ''' zones. Its right edge must be within the screen's last 80 px, or its left edge within the
    ''' first 80 px. Its top must also be within 80 px of the screen's top, or below the screen's
    ''' bottom minus 80. On a 1920x1080 screen, a 440-wide bar at Left 1450 and Top 30 snaps
    ''' TopRight to (1480, 0), and the snap clears drag. The first matching screen wins.
    ''' </summary>
    Private Sub pnlLeft_MouseMove(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlLeft.MouseMove
        Dim oScreen As Screen

        If drag = True Then
            For Each oScreen In Screen.AllScreens
                Me.Top = Cursor.Position.Y - mousey
                Me.Left = Cursor.Position.X - mousex
                If (Me.Left + Me.Width) > (oScreen.Bounds.Left + oScreen.Bounds.Width - 80) AndAlso _
                  (Me.Left + Me.Width) <= (oScreen.Bounds.Left + oScreen.Bounds.Width) Then
                    ' Even when the bar is already docked, the match still saves the position and
                    ' exits, so the dock value stays set while the bar follows the cursor.
                    If Me.Top < (oScreen.Bounds.Top + 80) Then
                        DockShowbar(oScreen, eShowbarDock.TopRight)
                        Exit Sub
                    ElseIf Me.Top > (oScreen.Bounds.Top + oScreen.Bounds.Height - 80) Then
                        DockShowbar(oScreen, eShowbarDock.BottomRight)
                        Exit Sub
                    End If
                ElseIf Me.Left < (oScreen.Bounds.Left + 80) AndAlso _
                  Me.Left >= (oScreen.Bounds.Left) Then
                    If Me.Top < (oScreen.Bounds.Top + 80) Then
                        DockShowbar(oScreen, eShowbarDock.TopLeft)
                        Exit Sub
                    ElseIf Me.Top > (oScreen.Bounds.Top + oScreen.Bounds.Height - 80) Then
                        DockShowbar(oScreen, eShowbarDock.BottomLeft)
                        Exit Sub
                    End If
                End If
            Next oScreen
            ' Reached only when no screen matched, which frees the bar to snap to the next zone it
            ' enters.
            _ShowbarDock = eShowbarDock.None

        End If

    End Sub

    Private Sub pnlLeft_MouseUp(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlLeft.MouseUp
        drag = False
    End Sub

    ''' <summary>
    ''' Each corner places the bar flush with the screen bounds using its own Width and Height, and
    ''' only when it is undocked. Clearing drag ends the move until the next mouse down. The
    ''' position is saved by default; Load passes False because the saved location is loaded right
    ''' after.
    ''' </summary>
    Private Sub DockShowbar(ByRef oScreen As Screen, ByVal ShowbarDock As eShowbarDock, Optional ByVal bSavePosition As Boolean = True)
        Select Case ShowbarDock
            Case eShowbarDock.TopLeft
                If _ShowbarDock = eShowbarDock.None Then
                    _ShowbarDock = eShowbarDock.TopLeft
                    Me.Left = oScreen.Bounds.Left
                    Me.Top = oScreen.Bounds.Top
                    drag = False
                End If
            Case eShowbarDock.BottomLeft
                If _ShowbarDock = eShowbarDock.None Then
                    _ShowbarDock = eShowbarDock.BottomLeft
                    Me.Left = oScreen.Bounds.Left
                    Me.Top = oScreen.Bounds.Top + oScreen.Bounds.Height - Me.Height
                    drag = False
                End If
            Case eShowbarDock.TopRight
                If _ShowbarDock = eShowbarDock.None Then
                    _ShowbarDock = eShowbarDock.TopRight
                    Me.Left = oScreen.Bounds.Left + oScreen.Bounds.Width - Me.Width
                    Me.Top = oScreen.Bounds.Top
                    drag = False
                End If
            Case eShowbarDock.BottomRight
                If _ShowbarDock = eShowbarDock.None Then
                    _ShowbarDock = eShowbarDock.BottomRight
                    Me.Left = oScreen.Bounds.Left + oScreen.Bounds.Width - Me.Width
                    Me.Top = oScreen.Bounds.Top + oScreen.Bounds.Height - Me.Height
                    drag = False
                End If
        End Select

        If bSavePosition = True Then
            SaveWindowInformation()
        End If
    End Sub

    Private Sub LoadWindowInformation()
        g_oSettings.LoadFormLocation(Me)
    End Sub

    Private Sub SaveWindowInformation()
        g_oSettings.SaveFormLocation(Me)
    End Sub

#End Region

#Region " OnTheFly menustrip items "
    ''' <summary>
    ''' Shows the custom question dialog, then gives focus back to the bar.
    ''' </summary>
    Private Sub mnuCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustom.Click
        InsertCustomQuestion()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Each menu item sends an InsertSlide request with its own fixed id. The quadruple quotes
    ''' produce literal quotes, so this builds &lt;insertslide id="1" /&gt;. Focus is moved through
    ''' WindowsAPI and then taken back by the bar.
    ''' </summary>
    Private Sub mnu2Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "1" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu3Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu3Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "2" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu4Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu4Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "3" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu5Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu5Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "4" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu6Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu6Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "5" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu7Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu7Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "6" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu8Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu8Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "7" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu9Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu9Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "8" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnu10Answers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu10Answers.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "9" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuFastestResponders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFastestResponders.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "15" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuNumericResponse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNumericResponse.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "11" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuParticipantLeaderBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuParticipantLeaderBoard.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "16" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuShortAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShortAnswer.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "10" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuTeamLeaderBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamLeaderBoard.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "17" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    Private Sub mnuTeamMVPBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamMVPBoard.Click
        SendPresenterWareRequest("InsertSlide", "<insertslide id=" & """" & "18" & """" & " />")
        WindowsAPI.FocusPowerPoint()
        Me.Focus()
    End Sub

    ''' <summary>
    ''' Any open custom form is closed and a new one is created with its button relabelled Insert,
    ''' then shown modally and owned by m_ofrmMain. A request is built only when the dialog returns
    ''' OK, both title and body are non-empty, and a pipe server exists.
    ''' </summary>
    Private Sub InsertCustomQuestion()
        Dim oMsgOut As Lorvonia.TTNamedPipe.TTMessage
        Dim oMsg As Lorvonia.TTNamedPipe.TTMessage
        Dim sXML As String = ""
        Dim iAnswer As Integer
        Dim MsgArray() As String

        If Not m_frmCustom Is Nothing AndAlso Not m_frmCustom.IsDisposed = True Then
            m_frmCustom.Close()
        End If
        m_frmCustom = New CYVIRO.frmCustomQuestion()
        m_frmCustom.btnStartPolling.Text = "Insert"

        m_frmCustom.ShowDialog(m_ofrmMain)
        If m_frmCustom.DialogResult = System.Windows.Forms.DialogResult.OK AndAlso _
          Not m_frmCustom.Title = "" AndAlso Not m_frmCustom.Body = "" Then
            If Not g_oPipeServer Is Nothing Then
                oMsgOut = g_oPipeServer.CreateMessage(Lorvonia.TTNamedPipe.Messages.ServerMessages.PresenterWareRequest, 0)
                oMsgOut.Value("Command") = "InsertSlide"
                ' The slide is sent as type 1 with the title and one answer per body line.
                sXML = "<insertslide><slide type=" & """" & "1" & """" & ">"
                ' SecurityElement.Escape turns &, <, >, quote and apostrophe into entities, so
                ' user text cannot break the XML.
                sXML = sXML & "<title>" & System.Security.SecurityElement.Escape(m_frmCustom.Title) & "</title>"
                ' The body is split on CRLF, so "Yes", CRLF, "No" gives two answers, and a
                ' trailing CRLF adds an empty last answer.
                MsgArray = Split(m_frmCustom.Body, vbCrLf)
                If MsgArray.Length > 0 Then
                    sXML = sXML & "<answers>"
                    For iAnswer = 0 To MsgArray.Length - 1
                        sXML = sXML & "<answer>" & System.Security.SecurityElement.Escape(MsgArray(iAnswer)) & "</answer>"
                    Next iAnswer
                    sXML = sXML & "</answers>"                    
                End If
                sXML = sXML & "</slide>"
                sXML = sXML & "</insertslide>"
                oMsgOut.Value("Data") = sXML
                ' The request is sent through the pipe server with a timeout argument of 30000.
                oMsg = g_oPipeServer.WaitForResponse(oMsgOut, 30000)
            End If
        End If
        WindowsAPI.FocusPowerPoint()
    End Sub
#End Region

#Region "  Form Properties  "

    ''' <summary>
    ''' Setting this alone never changes visibility; it takes effect on the next change of TryShow.
    ''' </summary>
    Public Property CanShow() As Boolean
        Get
            Return _CanShow
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _CanShow Then
                _CanShow = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Visibility is reapplied only when the value actually changes. If CanShow is False and
    ''' TryShow becomes True, the bar stays hidden, and a later CanShow of True does not show it
    ''' until TryShow changes again.
    ''' </summary>
    Public Property TryShow() As Boolean
        Get
            Return _TryShow
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _TryShow Then
                _TryShow = Value
                Me.Visible = _CanShow And _TryShow
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Hiding the bar also hides the data slicing bar and any live data slicing window, so neither
    ''' is left open without it.
    ''' </summary>
    Private Sub frmShowbar_VisibleChanged(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            frmDataSlicingBar.HideForm()
            If m_ofrmDataSlicing IsNot Nothing Then
                If Not m_ofrmDataSlicing.IsDisposed Then
                    m_ofrmDataSlicing.Hide()
                End If
            End If
        End If
    End Sub

End Class
