' Drives the main toolbar form: on/off toggles for the login info, countdown and response grid
' windows, menu and button handlers, painting and dragging of its custom title bar, and resetting
' or saving the polling session. Each button's Selected flag acts as the shared on/off state.
' Click handlers pass that flag to the Toggle methods, which open or hide the matching window and
' then write the flag back to match what happened. Session data lives in m_oSession and m_oTest.
' ResetSession first runs CheckForUnsavedData, which may autosave or ask the user, and only then
' replaces the session and clears the windows tied to the old one.
Imports System.IO
Imports Microsoft.Win32
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports SyraTix.Common
Imports SyraTix.MessagingForm
Imports SyraTix.frmPresentation
Imports SyraTix.ControlModule
Imports Lorvonia.TTResponseSources

Partial Public Class frmMain
    Inherits CYVIRO.PillBoxForm

#Region " Subs/Functions "

#Region " Toggles "

    ''' <summary>
    ''' Shows or hides the login info window, keeps the button's Selected state in step, and stores
    ''' the choice in the settings so it carries over.
    ''' </summary>
    Public Sub ToggleLoginInfo(ByVal MakeVisible As Boolean)
        If MakeVisible Then
            If Me.WindowState = FormWindowState.Minimized Then TPLoginInfo.LoginInfo.DisplayLoginInfo()
            btnConnInfo.Selected = True
            TPLoginInfo.LoginInfo.DisplayLoginInfo()
        Else
            btnConnInfo.Selected = False
            TPLoginInfo.LoginInfo.HideLoginInfo()
        End If
        g_oSettings.DisplayConnectionInfo = MakeVisible
    End Sub

    ''' <summary>
    ''' Flips the timer button here, then calls ToggleCountdown with bDoNotToggle so the flag is not
    ''' flipped a second time; the new flag is the requested state.
    ''' </summary>
    Public Sub ChangeCountdownMenuCheck()
        If btnTimer.Selected Then
            btnTimer.Selected = False
        Else
            btnTimer.Selected = True
        End If
        ToggleCountdown(True)
    End Sub

    ''' <summary>
    ''' By default this flips the timer flag first. With bDoNotToggle set to True, the button's
    ''' current Selected value is taken as the requested state, as the click handler does.
    ''' </summary>
    Public Sub ToggleCountdown(Optional ByVal bDoNotToggle As Boolean = False)
        If Not bDoNotToggle Then
            btnTimer.Selected = Not btnTimer.Selected
        End If
        ' A closed countdown form is disposed, so a new one is built when the timer is switched on;
        ' switching it off then leaves none. It uses the current question's time only when that
        ' question has its timer on and a positive time, and 0 otherwise.
        If m_ofrmCountdown Is Nothing OrElse m_ofrmCountdown.IsDisposed Then
            If Not btnTimer.Selected Then
                m_ofrmCountdown = Nothing
            ElseIf Not m_oSession Is Nothing AndAlso Not m_oSession.CurrentQuestion Is Nothing AndAlso m_oSession.CurrentQuestion.CountdownTimer AndAlso m_oSession.CurrentQuestion.CountdownTime > 0 Then
                m_ofrmCountdown = New frmCountdown(Me, m_oSession.CurrentQuestion.CountdownTime)

            Else
                m_ofrmCountdown = New frmCountdown(Me, 0)
            End If
            ' A failure to show the form is swallowed; the flag is still set from whether a form
            ' object exists.
            Try
                If btnTimer.Selected Then
                    m_ofrmCountdown.Show()
                End If
            Catch ex As Exception

            End Try
        Else
            ' A live form is closed only when the flag now says off; if the flag is on and the
            ' form is already open, nothing changes.
            If Not btnTimer.Selected Then
                m_ofrmCountdown.Close()
                m_ofrmCountdown = Nothing
            End If
        End If
        ' Writes the real outcome back to the button, so it reads selected exactly when a
        ' countdown form object is held.
        btnTimer.Selected = (Not m_ofrmCountdown Is Nothing)
    End Sub

    ''' <summary>
    ''' bDoNotToggle = True shows or hides by the button's current Selected state; otherwise the
    ''' opposite state is applied.
    ''' </summary>
    Public Sub ToggleResponseGrid(Optional ByVal bDoNotToggle As Boolean = False)
        Dim bToggle As Boolean = btnResponseGrid.Selected
        If Not bDoNotToggle Then
            bToggle = Not bToggle
        End If
        If bToggle Then
            ShowResponseGrid()
        Else
            HideResponseGrid()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the question whose responses to show. While polling, it is the session's current
    ''' question. Otherwise it is the test question the question list points at, unless the last
    ''' list entry is selected, which has no question. With no question, the grid stays as it was.
    ''' </summary>
    Private Sub ShowResponseGrid()
        Dim oQuestion As TTQuestion = Nothing
        If ResponseDevices.IsPolling Then
            oQuestion = m_oSession.CurrentQuestion
        ElseIf cmbQuestionList.SelectedIndex <> cmbQuestionList.Items.Count - 1 Then
            oQuestion = m_oTest.Question(TTQuestionInfo.QuestionInfo.Index - 1)
        End If
        If oQuestion Is Nothing Then Exit Sub
        ' The grid is shown only when neither the whole session nor the question is anonymous;
        ' otherwise the method returns without changing the button.
        If Not m_Anonymous Then
            If Not oQuestion.Anonymous Then
                btnResponseGrid.Selected = True
                m_oGrid.UpdateSettings()
                'Determine the ResponseGridType based on the Question and g_oSettings.
                If IsNothing(oQuestion) OrElse oQuestion.ResponseGrid = TTQuestion.eResponseGrid.None Then
                    If g_oSettings.ZENRODORResponseGridType <> TTQuestion.eResponseGrid.ResponseTable Then
                        m_oGrid.SetDisplayType(g_oSettings.ZENRODORCellText)
                    End If
                    m_oGrid.ResponseGridType = g_oSettings.ZENRODORResponseGridType
                ElseIf oQuestion.ResponseGrid = TTQuestion.eResponseGrid.ResponseGrid Then
                    m_oGrid.ResponseGridType = TTQuestion.eResponseGrid.ResponseGrid
                    m_oGrid.SetDisplayType(g_oSettings.ZENRODORCellText)
                ElseIf oQuestion.ResponseGrid = TTQuestion.eResponseGrid.ResponseTable Then
                    m_oGrid.ResponseGridType = TTQuestion.eResponseGrid.ResponseTable
                ElseIf oQuestion.ResponseGrid = TTQuestion.eResponseGrid.NonResponseGrid Then
                    m_oGrid.ResponseGridType = TTQuestion.eResponseGrid.NonResponseGrid
                    m_oGrid.SetDisplayType(g_oSettings.ZENRODORCellText)
                End If
                m_oGrid.Show()
                m_oGrid.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid may be Nothing or disposed if it was never built or was closed, so only the button
    ''' is reset in that case.
    ''' </summary>
    Public Sub HideResponseGrid()
        btnResponseGrid.Selected = False
        If Not IsNothing(m_oGrid) AndAlso Not m_oGrid.IsDisposed Then
            m_oGrid.Visible = False
        End If
    End Sub

#End Region

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        m_oKeyStrokes.HandleKeyDown(e)
    End Sub

    ''' <summary>
    ''' Fills a 50-character buffer through the two-argument GetUserName overload and returns the
    ''' text before the first null character, which ends the name written into the buffer.
    ''' </summary>
    Public Function GetUserName() As String
        Dim lResult As Integer
        Dim sBuffer As String = New String(" "c, 50)
        Dim nSize As Integer = 50
        lResult = GetUserName(sBuffer, nSize)
        Return sBuffer.Substring(0, sBuffer.IndexOf(ControlChars.NullChar))
    End Function

#Region " Balloon Text "

    ''' <summary>
    ''' Builds the tray balloon for the current question and shows it; without a current question no
    ''' balloon is shown. The participant list label is Anonymous, Auto, or the list's name, in that
    ''' order of precedence.
    ''' </summary>
    Private Sub SetBalloonText(ByVal bPollingOpen As Boolean)
        Dim sList As String = ""
        Dim sPollStatus As String = ""
        Dim sResponses As String = ""
        Dim sFeedback As String = ""
        Dim sQuestionType As String = ""

        If m_oSession.Anonymous Then
            sList = My.Resources.Main.plwiz_Anon
        ElseIf m_oSession.IsAutoList Then
            sList = My.Resources.Main.plwiz_Auto
        Else
            sList = m_oSession.ParticipantList.Name
        End If

        If Not m_oSession.CurrentQuestion Is Nothing Then
            sResponses = m_oSession.CurrentQuestion.ResponseCount.ToString
            sFeedback = m_oSession.UserSubmittedFeedbackCount()
            ' Short answer, numeric and essay questions are named directly. Any other type is cast
            ' to MultiChoiceQuestion and described by its answer count, with singular or plural
            ' wording: 1 uses NumberAnswer and 3 uses NumberAnswers.
            If m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
                sQuestionType = My.Resources.Main.ShortAnswer
            ElseIf m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Numeric Then
                sQuestionType = My.Resources.Main.NumericResponse
            ElseIf m_oSession.CurrentQuestion.TPQuestionType = eQuestionType.Essay Then
                sQuestionType = My.Resources.Main.Essay
            ElseIf DirectCast(m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount > 1 Then
                sQuestionType = Common.DisplayString(My.Resources.Main.NumberAnswers, DirectCast(m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount)
            Else
                sQuestionType = Common.DisplayString(My.Resources.Main.NumberAnswer, DirectCast(m_oSession.CurrentQuestion, MultiChoiceQuestion).AnswerCount)
            End If


            ' While polling is open, only type, status and list are shown. Once polling is closed,
            ' the response and feedback counts are added, since they are final then.
            If bPollingOpen Then
                sPollStatus = My.Resources.Main.PollingOpen_ShowbarCollapsed
                nicoZENRODOR.BalloonTipText = Common.DisplayString(My.Resources.Main.QuesTypeColonParam, sQuestionType) & vbCrLf & Common.DisplayString(My.Resources.Main.PollStatusColonParam, sPollStatus) & vbCrLf & Common.DisplayString(My.Resources.Main.ParticipantListColonParam, sList)
            Else
                sPollStatus = My.Resources.Main.PollingClosed_ShowbarCollapsed
                nicoZENRODOR.BalloonTipText = Common.DisplayString(My.Resources.Main.QuesTypeColonParam, sQuestionType) & vbCrLf & Common.DisplayString(My.Resources.Main.PollStatusColonParam, sPollStatus) & vbCrLf & Common.DisplayString(My.Resources.Main.ParticipantListColonParam, sList) & _
                vbCrLf & Common.DisplayString(My.Resources.Main.ResponsesColonParam, sResponses) & vbCrLf & Common.DisplayString(My.Resources.Main.FeedbackColonParam, sFeedback)

            End If

            nicoZENRODOR.ShowBalloonTip(5)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Does nothing when CheckForUnsavedData returns False, meaning the user cancelled. Otherwise
    ''' it backs up the old session first, then builds a fresh session in the working folder and
    ''' empties that folder.
    ''' </summary>
    Public Sub ResetSession()
        If CheckForUnsavedData() = False Then
            Exit Sub
        End If
        Dim bOK As DialogResult = DialogResult.Yes

        If bOK <> DialogResult.Cancel Then
            SetBackupFile()
            m_oSession = New TTSession(TTSessionType.TestingPoint)
            m_oSession.WorkingDirectory = m_WorkingSessionPath
            m_oSession.ProductName = "DraleZa"
            TTDirectory.ClearFolder(m_oSession.WorkingDirectory)
            ResponseDevices.ResetSession(False)
            ' The new session copies the participant mode: auto list first, then anonymous, then a
            ' stored list; with none of these it has no list applied.
            If m_Auto Then
                m_oSession.MakeAutoList()
            ElseIf m_Anonymous Then
                m_oSession.MakeAnonymous()
            ElseIf Not m_ParticipantList Is Nothing Then
                m_oSession.ApplyParticipantList(m_ParticipantList, Nothing, False)
            End If
            m_ofrmMain.bShowLastPolled = False

            ' With a loaded test, selecting index 0 goes back to the first question through the
            ' combo's change handler; without a test, a blank question is shown instead.
            If Not m_oTest Is Nothing Then
                m_ofrmMain.cmbQuestionList.SelectedIndex = 0
            Else
                m_ofrmMain.SetBlankQuestion()
            End If
            lblResponses.Text = "0"
            MessagingForm.MessagingForm.ClearFeedback()
            If Not m_ofrmPresentation Is Nothing Then m_ofrmPresentation.Close()
            m_oScreenshots.Clear()
            If Not b_ShowCharts Then
                If Not oResultsForm Is Nothing AndAlso Not oResultsForm.IsDisposed Then
                    oResultsForm.Close()
                End If
            End If

            ' The results form is disposed and dropped whatever b_ShowCharts says, so no results
            ' from the old session carry over.
            If Not oResultsForm Is Nothing Then
                oResultsForm.Dispose()
                oResultsForm = Nothing
            End If

            If Not m_oTest Is Nothing AndAlso m_oTest.QuestionCount > 0 Then
                TTQuestionInfo.QuestionInfo.ResetQuestionInfo()
            End If

            m_ofrmMain.btnCharts.Selected = False
            ' The new session takes the test's read-only flag and a copy of its question list
            ' source, so edits to the session do not reach the test's own list.
            If Not IsNothing(m_oTest) Then
                m_oSession.IsReadOnly = m_oTest.IsReadOnly
                m_oSession.SetQuestionListSource(m_oTest.CopyQuestionListSource)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on and False only when the user cancels. Sessions with
    ''' no questions, no changes, or a single question with no responses count as nothing to save.
    ''' </summary>
    Public Function CheckForUnsavedData() As Boolean
        If Not m_oSession Is Nothing AndAlso m_oSession.QuestionCount > 0 AndAlso m_oSession.IsDirty Then
            If m_oSession.QuestionCount = 1 AndAlso Not m_oSession.CurrentQuestion Is Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0 Then
                Return True
            End If
            Dim oUnsaved As SolveTor.frmUnsavedSession
            Dim oResult As DialogResult
            ' With autosave on and no file name yet, a name is made from the question list name,
            ' or New Session, plus the date and time with slashes and colons turned into dashes.
            ' If Quiz_<date> <time>.tpzx exists, _2.tpzx is tried next, then _3.tpzx, until a free
            ' name is found.
            If g_oSettings.AutoSaveSessions Then
                If m_oSession.FileName = "" Then
                    Dim iCount As Integer
                    Dim sExtension As String
                    If Not m_QuestionListName Is Nothing AndAlso m_QuestionListName <> "" Then
                        m_oSession.FileName = Repository.SessionDirectory & m_QuestionListName & "_" & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
                    Else
                        m_oSession.FileName = Repository.SessionDirectory & "New Session " & Now.ToShortDateString.Replace("/", "-") & " " & Now.ToShortTimeString.Replace(":", "-")
                    End If
                    sExtension = ".tpzx"
                    iCount = 1
                    While File.Exists(m_oSession.FileName & sExtension)
                        iCount += 1
                        sExtension = "_" & CStr(iCount) & ".tpzx"
                    End While
                    m_oSession.FileName = m_oSession.FileName & sExtension
                End If
                ' A successful autosave ends here. A failed one falls through to the prompt, so
                ' the user can still decide.
                If Common.SaveSession() Then
                    Return True
                End If
            End If
            oUnsaved = New SolveTor.frmUnsavedSession
            oUnsaved.Text = "DraleZa"
            oResult = oUnsaved.ShowDialog(Me)
            oUnsaved.Dispose()
            ' Yes saves after dropping a current question that got no responses. No discards,
            ' keeping a backup only if the settings ask for one, and returns True. Cancel stops
            ' the caller.
            If oResult = DialogResult.Yes Then
                If Not m_oSession.CurrentQuestion Is Nothing AndAlso m_oSession.CurrentQuestion.ResponseCount = 0 Then
                    m_oSession.CurrentQuestion.Remove()
                End If
                Return Common.SaveSession()
            ElseIf oResult = DialogResult.No Then
                If g_oSettings.BackupSessions Then
                    Repository.SaveBackupSessionFile(m_oSession, Nothing)
                End If
            ElseIf oResult = DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The tooltip always reads Open Polling, while the image uses the full or collapsed variant
    ''' depending on whether the toolbar info area is enabled.
    ''' </summary>
    Public Sub DisplayStartPollingButton()
        ToolTip1.SetToolTip(btnPoll, "Open Polling")
        If _ShowbarInfoEnabled Then
            btnPoll.Image = My.Resources.poll_small4
        Else
            btnPoll.Image = My.Resources.poll_collapsed
        End If
    End Sub

    ''' <summary>
    ''' Same as DisplayStartPollingButton but with the stop images and the Close Polling tooltip.
    ''' </summary>
    Public Sub DisplayStopPollingButton()
        ToolTip1.SetToolTip(btnPoll, "Close Polling")
        If _ShowbarInfoEnabled Then
            btnPoll.Image = My.Resources.stop_small
        Else
            btnPoll.Image = My.Resources.stop_collapsed
        End If
    End Sub


#End Region

#Region " TPW Style "

    ''' <summary>
    ''' Copies the gradient and corner radius from the style, then invalidates so the form repaints
    ''' with them.
    ''' </summary>
    Private Sub handleStyleChanged() Handles tpStyle.StyleChanged
        Me.DrawGlossGradient = tpStyle.ShowbarDrawGradient
        Me.CornerRadius = tpStyle.ShowbarCornerRadius
        Me.Invalidate()
    End Sub

#End Region

#Region " Menu Clicks "

    ''' <summary>
    ''' Needs a response source before the dialog opens. Both a title and a body must be given; each
    ''' CRLF-separated line of the body becomes one answer choice of the polled multiple-choice
    ''' question.
    ''' </summary>
    Private Sub mnuCustomQuestion_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCustomQuestion.Click
        Dim oCustom As New CYVIRO.frmCustomQuestion
        If Not ResponseDevices.PollingAvailable Then
            DisplayWarning(My.Resources.Main.NoResponseSourceWarning, MessageBoxButtons.OK, "DraleZa")
            Exit Sub
        End If
        oCustom.ShowDialog()
        If oCustom.Title <> "" And oCustom.Body <> "" Then
            m_bShowPresentation = True
            ResponseDevices.PollMultiChoiceQuestion(oCustom.Title, Split(oCustom.Body, vbCrLf))
            ' The follow-up steps run only if polling really started: presenting the question,
            ' starting the countdown when the settings ask for it, loading participants into the
            ' grid, and enabling the grid button only for non-anonymous questions.
            If ResponseDevices.IsPolling Then
                frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
                If g_oSettings.CountdownTimer Then
                    ToggleCountdown()
                End If
                m_oGrid.LoadParticipants(m_oSession.ParticipantList)
                btnResponseGrid.Enabled = Not m_Anonymous AndAlso Not m_oSession.CurrentQuestion.Anonymous
            End If
        End If
        oCustom.Dispose()
        oCustom = Nothing
    End Sub


    ''' <summary>
    ''' The oQuestion argument is not read; the session's current question is what gets presented.
    ''' </summary>
    Public Sub DisplayQuestion(ByVal oQuestion As TTQuestion)
        btnPresentation.Enabled = True
        frmPresentation.DisplayQuestion(m_oSession.CurrentQuestion, False)
    End Sub


    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        Me.Focus()
    End Sub

    ''' <summary>
    ''' The top 26 pixels across the full width count as the title bar for dragging and for the
    ''' style shortcut.
    ''' </summary>
    Private ReadOnly Property TitleBar() As Region
        Get
            Return New Region(New Rectangle(0, 0, Me.Width, 26))
        End Get
    End Property

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnMinimize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Releasing capture and sending WM_NCLBUTTONDOWN with HT_CAPTION makes Windows run its normal
    ''' caption drag, so this borderless form moves when dragged by its title strip.
    ''' </summary>
    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        FormDrag = ((e.Button = Windows.Forms.MouseButtons.Left) AndAlso TitleBar.IsVisible(e.X, e.Y))
        If FormDrag Then
            Me.Capture = False
            WndProc(Message.Create(Me.Handle, WM_NCLBUTTONDOWN, CType(HT_CAPTION, IntPtr), IntPtr.Zero))
        End If
        ' Shift+Alt clicked on the title bar switches the style between flat and non-flat.
        If TitleBar.IsVisible(e.X, e.Y) Then
            If My.Computer.Keyboard.ShiftKeyDown And My.Computer.Keyboard.AltKeyDown Then
                tpStyle.FlatStyle = Not tpStyle.FlatStyle
            End If
        End If
        Me.Invalidate()
    End Sub

    Private Sub frmMain_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        FormDrag = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Reads the user's DoubleClickSpeed value from the registry and converts it with CDbl, so the
    ''' stored text must be numeric.
    ''' </summary>
    Private Function GetMouseDoubleClickSpeed() As Double
        Dim OurKey As Microsoft.Win32.RegistryKey
        Dim OurKeyValue As String
        OurKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel\\Mouse", True)
        OurKeyValue = OurKey.GetValue("DoubleClickSpeed")
        Return CDbl(OurKeyValue)
    End Function

    ''' <summary>
    ''' Makes TopMost follow CanFocus and applies the same value to the login info window. When this
    ''' form cannot take focus, such as while a modal window disables it, focus goes to the first
    ''' open form that can take it.
    ''' </summary>
    Private Sub frmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Me.TopMost <> Me.CanFocus Then
            Me.TopMost = Me.CanFocus

            TPLoginInfo.LoginInfo.TopMost = Me.TopMost
            If Not Me.CanFocus Then
                For x As Integer = 0 To Application.OpenForms.Count - 1

                    If Application.OpenForms(x).CanFocus Then
                        Application.OpenForms(x).Focus()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region " Exit Confirmation "

    ''' <summary>
    ''' Returns True as soon as one participant has a non-empty first name, last name or user info.
    ''' A null or empty list, or one where all three fields are blank for everyone, gives False.
    ''' </summary>
    Public Function ValidRegistrationParticipants(ByVal oPartList As TTParticipantList) As Boolean
        If Not oPartList Is Nothing Then
            If oPartList.Count > 0 Then
                For i As Integer = 0 To oPartList.Count - 1
                    If (Not oPartList.Participants(i).FirstName Is Nothing AndAlso oPartList.Participants(i).FirstName <> "") Or _
                    (Not oPartList.Participants(i).LastName Is Nothing AndAlso oPartList.Participants(i).LastName <> "") Or _
                    (Not oPartList.Participants(i).Userinfo Is Nothing AndAlso oPartList.Participants(i).Userinfo <> "") Then
                        Return True
                    End If
                Next
            End If
        End If
        Return False
    End Function
#End Region

#Region " Main Form Buttons Clicks "

    ''' <summary>
    ''' The dialog is made the polling object only while it is open and is reset to Nothing once it
    ''' closes, before it is disposed. It is owned by the main form when that form is alive.
    ''' </summary>
    Private Sub mnuRegistrationTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegistrationTool.Click
        Dim oReg As New SolveTor.frmRegistration(m_oSession.ParticipantList, ResponseDevices.m_oResponseSource)
        ResponseDevices.SetPollingObject(oReg)
        If (Not m_ofrmMain Is Nothing AndAlso Not m_ofrmMain.IsDisposed) Then
            oReg.ShowDialog(m_ofrmMain)
        Else
            oReg.ShowDialog()
        End If
        ResponseDevices.SetPollingObject(Nothing)
        oReg.Dispose()
    End Sub

    Private Sub mnuAnonymousQuestion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnonymousQuestion.Click
        MakeAnonymous()
    End Sub

    ''' <summary>
    ''' While polling, the current question is made anonymous at once and the menu item is locked as
    ''' checked. When not polling, only the check is flipped.
    ''' </summary>
    Public Sub MakeAnonymous()
        If ResponseDevices.IsPolling Then
            Me.mnuAnonymousQuestion.Checked = True
            Me.mnuAnonymousQuestion.Enabled = False
            OverlayForm.ShowOverlay(My.Resources.Main.plwiz_Anon)
            SetAnonymous(True)
        Else
            Me.mnuAnonymousQuestion.Checked = Not Me.mnuAnonymousQuestion.Checked
        End If
    End Sub

    Private Sub btnTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTimer.Click
        ToggleCountdown(True)
    End Sub

    ''' <summary>
    ''' A click on a disabled button only clears its selection, so it never shows a grid it should
    ''' not.
    ''' </summary>
    Private Sub btnResponseGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResponseGrid.Click
        If btnResponseGrid.Enabled Then
            ToggleResponseGrid(True)
        Else
            btnResponseGrid.Selected = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the button's current Selected state, which ToggleLoginInfo takes as the state to
    ''' apply.
    ''' </summary>
    Private Sub btnConnInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnInfo.Click
        ToggleLoginInfo(btnConnInfo.Selected)
    End Sub

    Private Sub btnMessaging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessaging.Click
        If btnMessaging.Selected Then
            MessagingForm.MessagingForm.Display()
        Else
            MessagingForm.MessagingForm.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Puts back the plain messaging image once messages are marked as viewed.
    ''' </summary>
    Private Sub HandleMessagesViewed()
        btnMessaging.Image = My.Resources.showbar_messaging
    End Sub

    ''' <summary>
    ''' Opens the poll menu right under the button, aligned to its left edge.
    ''' </summary>
    Private Sub btnInsertMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertMenu.Click
        mnuPoll.Show(btnInsertMenu, 0, btnInsertMenu.Height)
        ToolTip1.Active = True
    End Sub

    Private Sub cmbQuestionList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbQuestionList.SelectedIndexChanged
        ' The list index is 0-based, so index 2 selects question 3. The second argument is False
        ' while the combo is being filled, so filling it is not treated as a user choice.
        setQuestionNumber(cmbQuestionList.SelectedIndex + 1, Not bPopulatingQuestionListCombo)
        ' Keeps the anonymous menu check in line with the chosen question, but only for user
        ' selections of a question; the last entry gives none and leaves the check as it is.
        If Not bPopulatingQuestionListCombo AndAlso cmbQuestionList.SelectedIndex <> cmbQuestionList.Items.Count - 1 Then
            If m_oTest.Question(TTQuestionInfo.QuestionInfo.Index - 1).Anonymous Then
                m_ofrmMain.mnuAnonymousQuestion.Checked = True
            Else
                m_ofrmMain.mnuAnonymousQuestion.Checked = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Paints an 18-pixel dark title strip with the centered bold title, a vertical grey gradient
    ''' below it, and a border. The border rectangle is 1 pixel smaller in width and height because
    ''' DrawRectangle draws one pixel past its size: a 300x100 client area gives a 300x18 bar, a
    ''' 300x82 body at y 18 and a 299x81 border.
    ''' </summary>
    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim barRect As Rectangle = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width, 18)
        Dim clientRect As Rectangle = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y + barRect.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - barRect.Height)
        Dim bodyRectangle As Rectangle = New Rectangle(clientRect.X, clientRect.Y, clientRect.Width - 1, clientRect.Height - 1)
        Using barBrush As New SolidBrush(Color.FromArgb(67, 67, 67))
            e.Graphics.FillRectangle(barBrush, barRect)
        End Using
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Using titleFont As New Font(Me.Font, FontStyle.Bold), titleBrush As New SolidBrush(Color.FromArgb(190, 190, 190))
            e.Graphics.DrawString(FormTitle, titleFont, titleBrush, barRect, sf)
        End Using
        sf.Dispose()

        Dim pt1 As New Point(clientRect.X, clientRect.Y)
        Dim pt2 As New Point(clientRect.X, clientRect.Y + clientRect.Height)
        Dim linearBrush As New Drawing2D.LinearGradientBrush(pt1, pt2, Color.FromArgb(215, 217, 215), Color.FromArgb(180, 180, 180))
        e.Graphics.FillRectangle(linearBrush, clientRect)
        linearBrush.Dispose()
        Using borderPen As New Pen(Color.FromArgb(136, 136, 136))
            e.Graphics.DrawRectangle(borderPen, bodyRectangle)
        End Using
    End Sub

    ''' <summary>
    ''' Mirrors the response total into lblResponseCount, so code only needs to set lblResponses.
    ''' </summary>
    Private Sub lblResponses_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblResponses.TextChanged
        Me.lblResponseCount.Text = lblResponses.Text
    End Sub

#End Region

    ''' <summary>
    ''' Passes the repository's FIPS flag on to the response source's form.
    ''' </summary>
    Private Sub mnuResponseWare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuResponseWare.Click
        g_oResponseSource.ShowResponseWareForm(Repository.FIPSEnabled)
    End Sub
End Class
