' Manages the main window's compact and full layouts and the life of the current session: checking
' for unsaved work, resetting, saving, loading and continuing a saved session, plus the menu and
' button handlers that start these actions. Compact mode stores each panel's anchor, location and
' size in oControlInfo under the control's name, and the form's own bounds under Me.Name; full
' mode reads those entries back and removes them, so the two modes must alternate. The session
' methods share m_oSession, the poll buttons and the progress monitor. LoadTest, ContinueSession
' and ResetSession(True) all call CheckUnsavedData before discarding anything. After a session is
' loaded, InitializeSession sets each participant's submit status, and then the grids are
' refreshed.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.Xml
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits TPForm


#Region "variables"
    Private Const kALL As String = "ABCDEFGHIJ"

    Private oProcess As Process
    ''' <summary>
    ''' Queue of participants, emptied by ResetSession along with the participant grid data.
    ''' </summary>
    Public qParticipants As Queue(Of TTParticipant)

#Region "Used for manualy resorting participant datagrid"

#End Region

#End Region

#Region "Members for participant data"
    Private aLogins() As String

#End Region

    ''' <summary>
    ''' Stopped when the form is disposed, so it cannot tick against a form that is gone.
    ''' </summary>
    Private WithEvents oUpdateTimer As System.Windows.Forms.Timer
    Private dClickTime As Date
    Private oEventQueue As Queue(Of AKProgress)
    Private bTimerCounting As Boolean
    Private bAddingTime As Boolean
    Private oHoldStamp As Date

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private iCurrentPList As Integer

#Region " Compact mode "
    ''' <summary>
    ''' True while the compact panel is shown; ToggleCompactMode flips it only after switching
    ''' layouts, so its branch always reflects the mode being left.
    ''' </summary>
    Private bCompactMode As Boolean
    ''' <summary>
    ''' Saved layout keyed by control name, plus the form's own location and size under Me.Name;
    ''' entries exist only while compact mode is active.
    ''' </summary>
    Private oControlInfo As Dictionary(Of String, TPControlInfo)
#End Region

    Private ilComplete As ImageList
    Private ilInvalid As ImageList

#Region "Control Event Handlers"

    Private Sub mnuChangeSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeSize.Click
        ToggleCompactMode()
    End Sub

#Region "Compact Mode"

    ''' <summary>
    ''' Switches between the layouts. Entering compact mode hides the four panels and sizes the form
    ''' around pnlCompact. Leaving it restores the saved form bounds first and then each panel.
    ''' </summary>
    Public Sub ToggleCompactMode()
        ' Sets the window to Normal first, so the bounds saved or restored are real window bounds
        ' rather than maximized ones.
        Me.WindowState = FormWindowState.Normal
        Me.SuspendLayout()
        If bCompactMode = False Then
            SaveWindowInformation()
            ' Clears the full-mode minimum so the form can shrink to the compact size.
            Me.MinimumSize = New Drawing.Size()
            ' This local shadows the field of the same name; the dictionary is reached through
            ' Me.oControlInfo below.
            Dim oControlInfo As New TPControlInfo()
            PrepForCompactMode(pnlToolbarLeft)
            PrepForCompactMode(pnlToolbarRight)
            PrepForCompactMode(pnlMain)
            PrepForCompactMode(pnlTime)
            oControlInfo.ControlLoc = Me.Location
            oControlInfo.ControlSize = Me.Size
            ' Dictionary.Add throws on a duplicate key, so this relies on bCompactMode keeping
            ' compact entry and full restore strictly alternating.
            Me.oControlInfo.Add(Me.Name, oControlInfo)
            pnlCompact.Visible = True
            ' The form is sized from the compact panel plus the menu. For example, a 100-high
            ' panel with a 24-high menu gives 100 + 24 + 30 = 154.
            Me.Height = pnlCompact.Height + mnuMain.Height + 30
            Me.Width = pnlCompact.Width + 7
            pnlCompact.Dock = DockStyle.Fill
            pnlCompact.BringToFront()
            mnuChangeSize.Text = My.Resources.Main.ViewFull
            Me.MinimumSize = Me.Size
            ' Lets the compact window grow to 1.5 times its width and twice its height. A 200 by
            ' 154 form can reach 300 by 308.
            Me.MaximumSize = New Size(CInt(Me.Size.Width * 1.5), Me.Size.Height * 2)
        Else
            ' Clears the compact maximum before restoring, so the saved full size is not clipped.
            Me.MaximumSize = New Drawing.Size()
            pnlCompact.Dock = DockStyle.None
            pnlCompact.Visible = False
            ' Reads the form bounds saved on entry, then removes the entry so the next compact
            ' switch can add it again.
            Me.Location = oControlInfo(Me.Name).ControlLoc
            Me.Size = oControlInfo(Me.Name).ControlSize
            oControlInfo.Remove(Me.Name)
            PrepForFullMode(pnlToolbarLeft)
            PrepForFullMode(pnlToolbarRight)
            PrepForFullMode(pnlMain)
            PrepForFullMode(pnlTime)
            mnuChangeSize.Text = My.Resources.Main.ViewCompact
            ' Restores the fixed full-mode minimum of 814 by 453.
            Me.MinimumSize = New Size(814, 453)
            Me.MaximumSize = New Drawing.Size()
        End If
        Me.ResumeLayout()
        bCompactMode = Not bCompactMode
    End Sub

    ''' <summary>
    ''' Records a control's anchor, location and size, then hides it. Anchor is set to None so the
    ''' hidden panel does not stretch with the resized form. Adding the same control twice throws.
    ''' </summary>
    Public Sub PrepForCompactMode(ByVal oControl As Control)
        Dim oControlInfo As New TPControlInfo()
        oControlInfo.ControlAnchor = oControl.Anchor
        oControlInfo.ControlLoc = oControl.Location
        oControlInfo.ControlSize = oControl.Size
        Me.oControlInfo.Add(oControl.Name, oControlInfo)
        oControl.Anchor = AnchorStyles.None
        oControl.Visible = False
    End Sub

    ''' <summary>
    ''' Restores the layout saved by PrepForCompactMode. It throws KeyNotFoundException if the
    ''' control was never prepared. The entry is removed so compact mode can be entered again.
    ''' </summary>
    Public Sub PrepForFullMode(ByVal oControl As Control)
        oControl.Location = oControlInfo(oControl.Name).ControlLoc
        oControl.Size = oControlInfo(oControl.Name).ControlSize
        oControl.Anchor = oControlInfo(oControl.Name).ControlAnchor
        oControl.Visible = True
        oControlInfo.Remove(oControl.Name)
    End Sub

#End Region

    ''' <summary>
    ''' Check for any Feedback in the current session, and ask whether to save before closing it.
    ''' </summary>
    ''' <returns>
    ''' True if no unsaved data exists, the session was successfully saved or the user elects not to save.
    ''' False if the save cannot be completed, or the user cancels the operation.
    ''' </returns>
    Public Function CheckUnsavedData() As Boolean
        ' Dialogresult will be Yes(6) if the user clicks Yes in the message box, No(7) if the user clicks No, and Cancel(2) if they cancel.

        If m_oSession Is Nothing OrElse m_oSession.IsDirty = False Then
            ' There is nothing to lose when no session exists or it has no changes.
            Return True
        End If

        ' A dirty session with no responses and no responders falls through to return True without
        ' being saved.
        If m_oSession.HasResponses OrElse m_oSession.ResponderCount > 0 Then
            ' Check for AutoSave Mode
            If g_oSettings.AutoSaveSessions AndAlso m_oSession.FileName = "" Then
                ' In auto-save mode an unnamed session gets a name in the session directory from
                ' the question list name and the current date and time. Slashes and colons are
                ' replaced with dashes so the name is a valid file name.
                m_oSession.FileName = Repository.SessionDirectory & m_QuestionListName & " " & Now.ToShortDateString().Replace("/", "-") & " " & Now.ToShortTimeString().Replace(":", "-") & ".tpzx"
            End If
            ' With a file name already set, SaveSession(False) writes without a dialog. If the
            ' auto-save fails, the user is prompted below instead.
            If g_oSettings.AutoSaveSessions AndAlso SaveSession(False) Then
                Return True 'Session save was successful, so don't prompt the user to save it again.
            End If
            Dim msg As New SolveTor.frmUnsavedSession()
            msg.Text = "DraleZa"
            Dim DR As DialogResult = msg.ShowDialog(Me)
            ' The dialog is disposed at once; only its result is kept.
            msg.Dispose()
            If DR = DialogResult.Cancel Then
                Return False
            End If
            If DR = DialogResult.Yes Then
                If SaveSession(False) = False Then
                    ' A failed or cancelled save on Yes blocks the caller, just as Cancel does.
                    Return False
                End If
            ElseIf DR = DialogResult.No Then
                ' Choosing not to save still writes a backup copy of the session before it is
                ' discarded.
                Repository.SaveBackupSessionFile(m_oSession, Nothing)
            End If
        End If

        Return True 'Ready to clean the session or otherwise move on.
    End Function

#Region "Session related Functions"

    ''' <summary>
    ''' Remove current session and responder collection
    ''' </summary>
    Private Function ResetSession(ByVal ShowSavePrompt As Boolean) As Boolean
        ' When the user cancels or the save fails, it returns False with the session untouched.
        If ShowSavePrompt AndAlso CheckUnsavedData() = False Then
            Return False 'Check for unsaved data and prompt the user to save it.
        End If
        bResetSessionPrompt = False
        ' Deletes the backup session file before the session data is cleared.
        ResetAllBackupFiles()
        m_oSession.MetaData = Nothing
        m_oSession.Clean()
        m_oSession.ClearResponses()
        m_oSession.ClearResponders()
        m_oSession.ClearUserFeedback()
        m_oSession.FileName = ""
        m_oSession.ProductName = "DraleZa"

        ' Returns both poll buttons to the accept-logins state.
        btnPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
        picPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
        picPoll.ButtonText = "Accept Logins"
        btnPoll.ButtonText = "Accept Logins"

        HasLoggedIn = False

        ParticipantData.Clear()
        dgvParticipants.Refresh()
        qParticipants.Clear()

        iFeedbackCount = 0
        If Not m_ofrmProgress Is Nothing Then m_ofrmProgress.ClearFeedback()
        m_bNewFeedback = False

        m_sCurrentFeedback = ""
        m_sCurrentFeedback = Nothing

        frmInvalidResponse.Clear()
        frmInvalidDevice.Clear()
        frmInvalidVersion.Clear()

        ' Held False while the participant list is rebuilt, then set True before the progress
        ' monitor is repopulated.
        bRepopulateProgMon = False
        ' Applies an empty list first, then either the automatic list or the stored participant
        ' list.
        m_oSession.ApplyParticipantList(New TTParticipantList(), Nothing, False)
        If m_Auto Then
            m_oSession.MakeAutoList()
        Else
            m_oSession.ApplyParticipantList(m_ParticipantList, Nothing, False)
        End If
        ' Anonymity is applied after the participant list, so it covers the list just built.
        If m_Anonymous Then
            m_oSession.MakeAnonymous()
        End If
        m_oUserIDBuffer = New List(Of String)

        UpdatePartGrid()

        ' The labels show the counts from the now-empty session.
        lblTestsReceivedData.Text = My.Resources.Main.CompletedTests & " " & m_oSession.ResponderCount

        lblLoginsData.Text = m_oSession.UserSubmittedFeedbackCount

        ' Clear the timer
        bRepopulateProgMon = True
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.RepopulateIndividualGrid()
            m_ofrmProgress.InitOverallGrid()
        End If
        ' Clears the test timer and its end time before the remaining time is recalculated.
        bTimerSet = False
        oTestDuration = Nothing
        oTestEndTime = Nothing

        ' Calculate time remaining
        CalculateTimeRemaining()
        Return True
    End Function

    ''' <summary>
    ''' Saves to the current file name. A dialog is shown only when there is no name yet or
    ''' AlwaysRename is True. It returns the result of SaveSessionFile, or False when there is no
    ''' session or no file name.
    ''' </summary>
    Private Function SaveSession(ByVal AlwaysRename As Boolean) As Boolean
        ' so the current session gets saved with the current question list name.
        If m_oSession Is Nothing Then
            Return False
        End If
        Dim sTestName As String
        Dim bQuestionListMode As Boolean
        Dim bResaveQuestionList As Boolean
        sTestName = m_oSession.Name

        bQuestionListMode = False
        bResaveQuestionList = False
        If m_oSession.FileName = "" Or AlwaysRename = True Then
            Dim sfd As New SaveFileDialog()
            sfd.InitialDirectory = Repository.SessionDirectory

            ' Save As suggests the question list name with the date and time; otherwise it
            ' suggests "New Session" with the date and time.
            If AlwaysRename = True And Not m_QuestionListName = "" Then
                sfd.FileName = m_QuestionListName & " " & Now.ToShortDateString().Replace("/", "-") & " " & Now.ToShortTimeString().Replace(":", "-")
            Else
                sfd.FileName = "New Session " & Now.ToShortDateString().Replace("/", "-") & " " & Now.ToShortTimeString().Replace(":", "-")
            End If

            sfd.Filter = "Session Files (*.tpzx)|*.tpzx"
            ' On cancel the file name is unchanged. An unnamed session then returns False below,
            ' but a Save As on a named session still saves to its existing file.
            If Not sfd.ShowDialog() = DialogResult.Cancel Then
                m_oSession.FileName = sfd.FileName
                bResaveQuestionList = True
            Else
                bQuestionListMode = True
            End If
        End If
        ' The poll buttons and HasLoggedIn are reset unless the dialog was cancelled.
        If Not bQuestionListMode Then
            btnPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
            picPoll.ButtonImage = My.Resources.Resources.acceptLogins_32
            picPoll.ButtonText = "Accept Logins"
            btnPoll.ButtonText = "Accept Logins"
            HasLoggedIn = False
        End If
        ' So the current filename will be the proper title when writing a Session file.
        If Not m_oSession.FileName = "" Then
            ' The session name is set to the file name only while writing, and is restored
            ' afterwards whether or not the save succeeded.
            m_oSession.Name = m_oSession.PlainFileName
            ' If the list in the current session was changed in Present and the session was renamed, include those changes in the new list.
            ' Somewhat futureproofing in case we prompt to save it all at the same time.
            For Each oQuestion As TTQuestion In m_oSession.Questions
                ' Adds each question flagged for the participant list to that list before writing.
                If oQuestion.IncludeinParticipantList = True Then
                    oQuestion.AddToParticipantList()
                End If
            Next
            Dim bSaved As Boolean = Repository.SaveSessionFile(m_oSession, Nothing, m_oSession.FileName, True)
            m_oSession.Name = sTestName
            Return bSaved
        End If
        Return False
    End Function

    ''' <summary>
    ''' Replaces the current session with an already loaded test and its participant list, after the
    ''' unsaved-data check.
    ''' </summary>
    Private Sub LoadTest(ByVal test As TTSession, ByVal participantList As TTParticipantList)
        If CheckUnsavedData() = False Then Exit Sub 'Don't continue to load a session if unsaved data was being dealt with
        ' No save prompt here, because CheckUnsavedData has just run.
        ResetSession(False) ' Don't need to save the test if we just loaded it.
        bResetSessionPrompt = False
        HasLoggedIn = False
        m_bSetQuestionStartTime = False
        m_oSession = test
        m_oSession.SessionType = TTSessionType.TorleVia
        m_oSession.WorkingDirectory = Repository.ActiveSessionPath
        m_oSession.ApplyParticipantList(participantList, Nothing, False)
        ' In this path the question list name comes from the session's Name; ContinueSession uses
        ' the plain file name instead.
        m_QuestionListName = m_oSession.Name
        InitializeSession()
        m_oSession.Clean()
        UpdateTestInfo(m_oSession)
        UpdatePartGrid()
        IncrementFeedbackCount(m_oSession.UserSubmittedFeedbackCount)
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.RepopulateIndividualGrid()
            m_ofrmProgress.InitOverallGrid()
        End If
    End Sub

    ''' <summary>
    ''' Opens a saved session file and makes it the current session. The old session is reset before
    ''' the file is validated, so a corrupted, wrong-type or anonymous file leaves an empty reset
    ''' session.
    ''' </summary>
    Private Sub ContinueSession()
        If CheckUnsavedData() = False Then Exit Sub 'Don't continue to load a session if unsaved data was being dealt with
        Dim ofd As New OpenFileDialog()
        ofd.InitialDirectory = Repository.SessionDirectory
        ofd.Filter = "Session Files (*.tpzx)|*.tpzx"
        ' Cancelling the open dialog leaves the current session as it was.
        If Not ofd.ShowDialog() = DialogResult.Cancel Then
            ResetSession(False)  'Don't prompt for the session to be saved, because the user wasn't asked if they wanted to save before opening this one.
            bResetSessionPrompt = False
            HasLoggedIn = False
            m_bSetQuestionStartTime = False

            Dim oSession As TTSession = Repository.LoadSessionFile(ofd.FileName, m_WorkingSessionPath, Nothing)
            If oSession Is Nothing Then
                Repository.DisplayCorruptedFileMessage(ofd.FileName)
                Exit Sub
            End If
            ' Only sessions whose type is TTSessionType.TorleVia are accepted.
            If oSession.SessionType <> TTSessionType.TorleVia Then
                CYVIRO.DradaVan.ShowForm(My.Resources.Main.InvalidSessionMsg, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If
            ' Anonymous sessions cannot be continued.
            If oSession.IsAnonymous Then
                ' otherwise it will be wrong on every subsequent test
                CYVIRO.DradaVan.ShowForm(My.Resources.Main.AnonymousSessionMsg, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
                Exit Sub
            End If

            m_oSession = oSession

            m_QuestionListName = m_oSession.PlainFileName

            InitializeSession()
            m_oSession.Clean()
            UpdateTestInfo(m_oSession)
            UpdatePartGrid()
            IncrementFeedbackCount(m_oSession.UserSubmittedFeedbackCount)
            If Not m_ofrmProgress Is Nothing Then
                m_ofrmProgress.RepopulateIndividualGrid()
                m_ofrmProgress.InitOverallGrid()
            End If
            ShowPollMenu()
            ' HasLoggedIn was set False above, so this branch runs only if it reads True after the
            ' reload and the grid update.
            If HasLoggedIn Then
                btnPoll.ButtonImage = My.Resources.Resources.startPoll_32
                picPoll.ButtonImage = My.Resources.Resources.startPoll_32
                picPoll.ButtonText = "Start Polling"
                btnPoll.ButtonText = "Start Polling"
                OpenLoginPolling()
                ' Just loaded a test to continue, so it should be in Accepting Logins state afterward.
                ResponseDevices.PollingState = TTPollingState.AcceptingLogins
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares a session for use by setting its type and working directory, then derives each
    ''' participant's version and submit status from its responder.
    ''' </summary>
    Private Sub InitializeSession()
        If m_oSession Is Nothing Then Exit Sub
        m_oSession.SessionType = TTSessionType.TorleVia
        m_oSession.WorkingDirectory = Repository.ActiveSessionPath
        For Each oParticipant As TTParticipant In m_oSession.Participants
            Dim oResponder As TTResponder = oParticipant.Responder
            If Not oResponder Is Nothing Then
                ' A version is copied only when the session uses versions and the responder has
                ' one.
                If m_oSession.HasVersions AndAlso Not oResponder.Version Is Nothing Then
                    oParticipant.ValidVersionRef = oResponder.Version
                End If

                ' Finalized maps to SubmitValid, Provisional to InProgress, and any other state to
                ' NoSubmit. Participants without a responder keep their current status.
                Select Case oResponder.TestState
                    Case TTResponder.eTestState.Finalized
                        oParticipant.TestSubmitStatus = TTSubmitStatus.SubmitValid
                    Case TTResponder.eTestState.Provisional
                        oParticipant.TestSubmitStatus = TTSubmitStatus.InProgress
                        oResponder.TestState = TTResponder.eTestState.Provisional
                    Case Else
                        oParticipant.TestSubmitStatus = TTSubmitStatus.NoSubmit
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Deletes the session backup file if present. It returns True in every case.
    ''' </summary>
    Public Function ResetAllBackupFiles() As Boolean
        If System.IO.File.Exists(Repository.RepositoryBackupDirectory & "TTSession.xml") Then
            System.IO.File.Delete(Repository.RepositoryBackupDirectory & "TTSession.xml")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Removes a path whether it is a file or a directory; a directory is deleted with everything
    ''' in it. A path that is neither is ignored.
    ''' </summary>
    Private Sub DeleteIfExists(ByVal sFile As String)
        If System.IO.File.Exists(sFile) Then
            System.IO.File.Delete(sFile)
        ElseIf System.IO.Directory.Exists(sFile) Then
            System.IO.Directory.Delete(sFile, True)
        End If
    End Sub

#End Region


    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If oUpdateTimer IsNot Nothing Then
            oUpdateTimer.Stop()
        End If
    End Sub

    Private Sub mnuSession_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSession.DropDownOpened
        ' Save, Save As and Reset are enabled only when the session has responses or responders
        ' and polling is not open.
        If Not m_oSession Is Nothing AndAlso (m_oSession.HasResponses OrElse m_oSession.ResponderCount > 0) AndAlso ResponseDevices.PollingState <> TTPollingState.PollingOpen Then
            mnuSaveAnsKeySession.Enabled = True
            mnuResetAnsKeySession.Enabled = True
            mnuSaveAsNew.Enabled = True
        Else
            mnuSaveAnsKeySession.Enabled = False
            mnuResetAnsKeySession.Enabled = False
            mnuSaveAsNew.Enabled = False
        End If
        ' A prior session can be continued only while polling is closed.
        mnuContinuePriorSession.Enabled = (ResponseDevices.PollingState = TTPollingState.PollingClosed)
    End Sub

#Region "Answer Key Menu"

    Private Sub mnuSaveAnsKeySession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAnsKeySession.Click
        ' The save result is ignored here; a cancelled dialog simply leaves the session unsaved.
        SaveSession(AlwaysRename:=False)
    End Sub

    Private Sub mnuSaveAsNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAsNew.Click
        SaveSession(AlwaysRename:=True)
    End Sub

    Private Sub mnuResetAnsKeySession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuResetAnsKeySession.Click
        ' Passes True so the user is asked about unsaved data before the reset.
        ResetSession(True)
    End Sub

    Private Sub mnuContinuePriorSession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuContinuePriorSession.Click
        ContinueSession()
    End Sub

#End Region

#Region "Timer Menu"
    Private Sub mnuSetTimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetTimer.Click
        SetTimer()
    End Sub

#End Region

#Region "Settings Menu"
    Private Sub mnuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSettings.Click
        g_oSettings.DisplaySettings()
    End Sub

#End Region

#Region "Help Menu"


    Private Sub mnuProgressMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuProgressMonitor.Click
        ' Opens the progress monitor on the individual-progress panel.
        ShowProgressMonitor(frmProgressMonitor.ActivePanel.IndividualProgress)
    End Sub

    Private Sub btnLiveResults_Click() Handles btnLiveResults.ButtonClicked
        ShowProgressMonitor(frmProgressMonitor.ActivePanel.IndividualProgress)
    End Sub


    Private Sub btnMessages_ButtonClicked() Handles btnMessages.ButtonClicked
        ' Opens the progress monitor on the feedback panel.
        ShowProgressMonitor(frmProgressMonitor.ActivePanel.Feedback)
    End Sub


#End Region

#End Region

End Class
