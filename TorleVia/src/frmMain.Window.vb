' Sets up and runs the main window. The constructor builds a default session, the timers, the
' captions and the status image lists. The Load handler can then swap in a session from a question
' list file, apply auto, participant-list or anonymous mode, record the device IDs already
' assigned, and fill the participant grid. Closing stops the countdown, hold and backup timers and
' asks about unsaved data; a cancelled close restarts them, and an accepted one saves the window
' placement and shuts the control module down. Public methods refresh the test details, the
' receiver channel text and login polling. Power broadcasts are watched so that open polling ends
' before the machine sleeps.
Imports Lorvonia
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Repository
Imports System.IO
Imports TorleVia.LMS.API


Partial Public Class frmMain
    Inherits TPForm

    Private bPollButtonHover As Boolean = False
    Private bTimerButtonHover As Boolean = False

#Region "Grid variables"
    Private oGridMap As New Dictionary(Of String, Integer)
    Private eSortOrder As SortOrder = SortOrder.None
    Private ParticipantData As New DataTable
    Private bInitializingParticipantGrid As Boolean = False
    Private bResetSessionPrompt As Boolean = False
#End Region

    ''' <summary>
    ''' True once OpenLoginPolling has started a poll; OpenLoginPolling uses it to end that poll
    ''' before starting a new one.
    ''' </summary>
    Private bLoginPollingOpen As Boolean = False

#Region "Timer Variables"

    Private bPauseTimerEnabled As Boolean = True
    Private bStopPollingOnTimerEnd As Boolean = True
    Private bButtonHeldLong As Boolean = False

    ''' <summary>
    ''' Win32 call that hides the text caret of the window with the given handle. The public
    ''' HideCaret(TextBox) overload below passes a text box's handle to this call.
    ''' </summary>
    Private Declare Function HideCaret Lib "user32" (ByVal hWnd As IntPtr) As Boolean
#End Region

#Region "imagelists for dev status"
#End Region

    ''' <summary>
    ''' Device IDs the participant list already held when the form loaded, each passed through
    ''' PublicMethods.LTrimZeros; the list is rebuilt in frmMain_Load.
    ''' </summary>
    Public oPListExistingDeviceIDs As New List(Of String)

    Private iLoggedIn As Integer = 0
    ''' <summary>
    ''' Running total kept by IncrementFeedbackCount; only ClearFeedbackCount writes it to a label.
    ''' </summary>
    Private iFeedbackCount As Integer = 0

    ''' <summary>
    ''' Order matters here: InitializeComponent must create the controls before InitFormControls,
    ''' SetFormText and UpdateTestInfo use them, and the default session must exist before Load may
    ''' replace it.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitializeControlModule()

        ' The same type and product fields are set again in frmMain_Load when a question list file
        ' replaces this session.
        m_oSession = New TTSession(TTSessionType.Unknown)
        m_oSession.SessionType = TTSessionType.TorleVia
        m_oSession.ProductName = "DraleZa"
        m_oSession.ProductVersion = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).ProductVersion


        HasLoggedIn = False

        oEventQueue = New Queue(Of AKProgress)

        ' Starts at once and ticks every 500 ms, separately from the countdown and backup timers,
        ' which InitFormControls creates without starting.
        oUpdateTimer = New Timer
        oUpdateTimer.Interval = 500
        oUpdateTimer.Start()

        InitFormControls()

        SetFormText()
        UpdateTestInfo()

        ' The form is published through m_ofrmMain only after its controls, timers and session
        ' exist.
        m_ofrmMain = Me

        ' Each image list is built only if it does not exist yet, so a second frmMain reuses the
        ' first one's lists. The order of Add fixes each image's index: 0 blank, 1 submitted, 2
        ' invalid, 3 ellipsis, 4 in testing.
        If ilComplete Is Nothing Then
            ilComplete = New ImageList
            ilComplete.Images.Add(My.Resources.BlankTest)
            ilComplete.Images.Add(My.Resources._1_submittedCompleted)
            ilComplete.Images.Add(My.Resources.InvalidTest)
            ilComplete.Images.Add(My.Resources._1_elipsis)
            ilComplete.Images.Add(My.Resources._1_inTesting)
        End If

        ' Indexes 0 blank, 1 normal button, 2 hover button.
        If ilInvalid Is Nothing Then
            ilInvalid = New ImageList
            ilInvalid.Images.Add(My.Resources.InvBlankTest)
            ilInvalid.Images.Add(My.Resources.InvalidButtonNormal1)
            ilInvalid.Images.Add(My.Resources.InvalidButtonHover1)
        End If
    End Sub


#Region "Window/Form Management"

    ''' <summary>
    ''' Grows the form by 15 px and moves pnlMain down by 15 while shrinking it by 15, so its bottom
    ''' edge stays in place. For example, a panel at Y=60 with height 400 becomes Y=75 with height
    ''' 385. The toolbars and the time panel each grow by 15.
    ''' </summary>
    Private Sub ResizeForTranslations()
        ' add height to accomidate multiline translations in menu bar


        Dim iHeightChange As Integer = 15

        Me.Size = New Size(Me.Width, Me.Height + iHeightChange)

        pnlMain.Location = New Point(pnlMain.Location.X, pnlMain.Location.Y + iHeightChange)
        pnlMain.Size = New Size(pnlMain.Size.Width, pnlMain.Size.Height - iHeightChange)

        pnlToolbarLeft.Size = New Size(pnlToolbarLeft.Width, pnlToolbarLeft.Height + iHeightChange)
        pnlToolbarRight.Size = New Size(pnlToolbarRight.Width, pnlToolbarRight.Height + iHeightChange)


        pnlTime.Size = New Size(pnlTime.Width, pnlTime.Height + iHeightChange)

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadWindowInformation()

        ' An empty m_QuestionListFile keeps the constructor's default session. Otherwise the
        ' loaded session replaces it, its FileName is cleared and its WorkingDirectory is pointed
        ' at m_WorkingSessionPath.
        If m_QuestionListFile <> "" Then
            m_oSession = LoadQuestionListFile(m_QuestionListFile, m_QuestionPath, False)
            ' Must run before WorkingDirectory is reassigned below, because it copies from the
            ' session's current working directory, which is still the loaded file's folder.
            CopyQuestionListImages()
            m_QuestionListName = m_oSession.PlainFileName
            m_oSession.FileName = ""
            m_oSession.WorkingDirectory = m_WorkingSessionPath

            m_oSession.SessionType = TTSessionType.TorleVia
            m_oSession.ProductName = "DraleZa"
            m_oSession.ProductVersion = FileVersionInfo.GetVersionInfo(Application.ExecutablePath).ProductVersion

        End If

        ' Auto mode takes precedence; a supplied participant list is applied only when auto mode
        ' is off.
        If Not m_oSession Is Nothing AndAlso m_Auto Then
            m_oSession.MakeAutoList()
        ElseIf Not m_oSession Is Nothing AndAlso Not m_ParticipantList Is Nothing Then
            m_oSession.ApplyParticipantList(m_ParticipantList, Nothing, False)
        End If

        If m_Anonymous Then
            m_oSession.MakeAnonymous()
        End If

        'Build list of pre-existing DeviceIDs
        oPListExistingDeviceIDs = New List(Of String)
        Dim DeviceID As String
        ' Each participant's assigned device ID is used if it is non-empty; otherwise the first
        ' entry of Device is used. A result that is Nothing or empty is not added.
        For Each participant As TTParticipant In m_oSession.ParticipantList.Participants
            If (participant.AssignedDeviceID <> "") Then
                DeviceID = PublicMethods.LTrimZeros(participant.AssignedDeviceID)
            Else
                DeviceID = PublicMethods.LTrimZeros(participant.Device(0))
            End If
            If ((Not DeviceID Is Nothing) AndAlso (DeviceID <> "")) Then
                oPListExistingDeviceIDs.Add(DeviceID)

            End If
        Next

        ' The questions are normalized before the test info and the grid are drawn from them.
        UpdateSelfPacedQuestionProperties()

        ' Without a loaded file, the no-test text that the constructor set through
        ' UpdateTestInfo() stays.
        If m_QuestionListFile <> "" Then
            UpdateTestInfo(m_oSession)
        End If

        UpdatePartGrid()

        ' Lays the labels out from the grid's left edge. For example, with the grid at X=12 and
        ' lblLogins 80 px wide, the login count goes at 94 and the participant count label at 192.
        ' frmMain_SizeChanged repeats the same layout, so the two must be kept in step.
        lblLogins.Left = dgvParticipants.Left
        lblLoginsData.Left = lblLogins.Left + lblLogins.Width + 2
        lblPartCount.Left = lblLogins.Left + lblLogins.Width + 100
        lblPartCountData.Left = lblPartCount.Left + lblPartCount.Width

        ' Right-aligns the tests-received count with the grid's right edge.
        lblTestsReceivedData.Left = dgvParticipants.Right - lblTestsReceivedData.Width

        bTimerSet = False

    End Sub

    ''' <summary>
    ''' Channel text is refreshed once the window is on screen, after Load has finished.
    ''' </summary>
    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        UpdateReceiverChannels()
    End Sub

    ''' <summary>
    ''' For each question this turns off speed scoring, first-response-only and anonymous, and gives
    ''' true/false single-response questions with normal bullets upper-alpha bullets instead.
    ''' </summary>
    Private Sub UpdateSelfPacedQuestionProperties()
        'reset any properties that change between questions here
        If Not m_oSession Is Nothing Then
            For Each oQ As TTQuestion In m_oSession.Questions
                'reset properties that could change on individual questions

                '05/26/2015 - Don't allow speed scoring in TK
                oQ.ScoringInfo.SpeedScoring = False
                oQ.FirstResponseOnly = False

                If oQ.TPQuestionType = eQuestionType.SingleResponse Then
                    ' This assignment relies on the SingleResponse check above to cover only
                    ' questions that are MultiChoiceQuestion objects.
                    Dim oMCQ As MultiChoiceQuestion = oQ
                    If oMCQ.TrueFalse AndAlso oMCQ.BulletStyle = eBulletStyle.Normal Then
                        oMCQ.BulletStyle = eBulletStyle.UpperAlpha
                    End If
                End If


                oQ.Anonymous = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Timers stop first so that no tick runs while the unsaved-data prompt is open. A cancelled
    ''' close starts the countdown and backup timers again if they were running; the hold timer
    ''' stays stopped, as the press it repeats has ended. oBackupTimer is always created in
    ''' InitFormControls, so it needs no Nothing check.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The running state is read before stopping, because Stop clears Enabled and the cancel
        ' path needs the earlier value.
        Dim bTimerRunning As Boolean = (Not IsNothing(oTimer)) AndAlso oTimer.Enabled
        Dim bBackupTimerRunning As Boolean = oBackupTimer.Enabled

        If (Not IsNothing(oTimer)) Then
            oTimer.Stop()
        End If
        If (Not IsNothing(oHoldTimer)) Then
            oHoldTimer.Stop()
        End If

        oBackupTimer.Stop()

        If Not CheckUnsavedData() Then
            e.Cancel = True
            If bTimerRunning Then oTimer.Start()
            If bBackupTimerRunning Then oBackupTimer.Start()
            Return
        End If

        ' Runs only on an accepted close and before TerminateControlModule shuts the module down.
        SaveWindowInformation()

        TerminateControlModule()

        ' The progress window is a separate form, so it is closed here along with the main window.
        If Not m_ofrmProgress Is Nothing Then
            m_ofrmProgress.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fills the localized captions from the Main resources. The connection label starts with N/A
    ''' and UpdateReceiverChannels replaces it when the form is shown.
    ''' </summary>
    Public Sub SetFormText()

        ' unique Main form items
        lblLogins.Text = My.Resources.Main.LoginCountColon

        colFirstName.HeaderText = My.Resources.Main.FieldFName
        colLastName.HeaderText = My.Resources.Main.FieldLName
        colUserID.HeaderText = My.Resources.Main.FieldUserData

        mnuHelp.Text = My.Resources.Main.Help
        mnuHelpContents.Text = My.Resources.Main.HelpContents
        mnuProgressMonitor.Text = My.Resources.Main.LiveResultsMonitor

        Me.Text = "DraleZa"

        mnuSession.Text = My.Resources.Main.Session
        mnuTools.Text = My.Resources.Main.Tools


        mnuSaveAnsKeySession.Text = My.Resources.Main.SaveKeySession
        mnuResetAnsKeySession.Text = My.Resources.Main.ResetKeySession
        mnuContinuePriorSession.Text = My.Resources.Main.ContinuePriorSession
        mnuSetTimer.Text = My.Resources.Main.SetTimer
        mnuSettings.Text = My.Resources.Main.Settings
        mnuChangeSize.Text = My.Resources.Main.ViewCompact
        btnLiveResults.ButtonText = My.Resources.Main.LiveResults
        btnPoll.ButtonText = "Accept Logins"
        btnSetTimer.ButtonText = My.Resources.Main.SetTimer

        lblTestName.Text = My.Resources.Main.NoTestLoaded
        Dim sSessionID As String = "N/A"
        If g_oResponseSource.SessionID <> "" Then sSessionID = g_oResponseSource.SessionID
        lblConnectionInfo.Text = DisplayString(My.Resources.Main.ConnectionInfo, "N/A")

        lblQuestionList.Text = My.Resources.Main.QuestionListColon
        lblQuestions.Text = My.Resources.Main.QuestionsColon
        lblVersions.Text = My.Resources.Main.VersionsColon

        lblDescription.Text = My.Resources.Main.DescriptionColon

        lblTime.Text = My.Resources.Main.NoTime
        lblCompactTime.Text = My.Resources.Main.NoTime

        colDeviceID.HeaderText = My.Resources.Main.FieldDevID
        colComplete.HeaderText = My.Resources.Main.Status

    End Sub

    Private Sub LoadWindowInformation()
        g_oSettings.LoadFormLocation(Me)
    End Sub

    ''' <summary>
    ''' Pairs with LoadWindowInformation, which frmMain_Load calls.
    ''' </summary>
    Private Sub SaveWindowInformation()
        If bCompactMode = True Then Exit Sub 'don't save if in compact view, since this is sized forever small
        g_oSettings.SaveFormLocation(Me)
    End Sub

    ''' <summary>
    ''' Creates the timers, the layout store and the participant queue. The countdown timer (1 s)
    ''' and backup timer (5 s) are created but not started; the grid-update timer starts here at 500
    ''' ms.
    ''' </summary>
    Private Sub InitFormControls()


        oControlInfo = New Dictionary(Of String, TPControlInfo)

        oTimer = New Timer()
        oTimer.Interval = 1000

        oBackupTimer = New Timer()
        oBackupTimer.Interval = 5000 'every 5 seconds do a manual save backup
        oTestDuration = New TimeSpan(0)

        pnlCompact.Visible = False
        bCompactMode = False

        oUpdateGridTimer = New Timer
        oUpdateGridTimer.Interval = 500
        oUpdateGridTimer.Start()
        qParticipants = New Queue(Of TTParticipant)

        ' TimeSpan(0) equals Nothing (TimeSpan.Zero), so this passes False while no duration is
        ' set.
        SetTimerControls(oTestDuration <> Nothing)

    End Sub

    ''' <summary>
    ''' Messages are always passed on to MyBase.WndProc after handling, including the power
    ''' broadcasts.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'WParam 4 (PBT_APMSUSPEND) and 5 (PBT_APMSTANDBY) mean the machine is about to sleep

        Const WM_POWERBROADCAST As Integer = 536

        ' Suspend and standby are handled the same way. EndPolling runs only when polling is open,
        ' so a sleep does not leave a poll open; all other messages pass through unchanged.
        Select Case m.Msg
            Case WM_POWERBROADCAST 'power broadcast = 536
                Select Case m.WParam
                    Case 4 'suspend
                        If ResponseDevices.PollingState = TTPollingState.PollingOpen Then
                            EndPolling()
                        End If
                    Case 5 'standby
                        If ResponseDevices.PollingState = TTPollingState.PollingOpen Then

                            EndPolling()
                        End If
                End Select
        End Select

        MyBase.WndProc(m)

    End Sub

    ''' <summary>
    ''' With a session, fills in the name, description, tags, question count and versions. With
    ''' Nothing, resets to the no-test state. The description and tag boxes are hidden when their
    ''' text is empty.
    ''' </summary>
    Public Sub UpdateTestInfo(Optional ByVal oTest As TTSession = Nothing)

        If Not oTest Is Nothing Then

            Dim i As Integer
            Dim sVersionString As New Text.StringBuilder

            lblTestName.Text = m_QuestionListName
            ' A blank name is shown as a single space rather than an empty string.
            If m_QuestionListName = "" Then
                lblTestName.Text = " "
            End If

            If oTest.Description <> "" Then
                txtDescription.Visible = True
            Else
                txtDescription.Visible = False
            End If
            txtDescription.Text = oTest.Description

            If oTest.AllTags(", ") <> "" Then
                tbTags.Visible = True
            Else
                tbTags.Visible = False
            End If
            tbTags.Text = oTest.AllTags(", ")

            lblQuestionsData.Text = CStr(oTest.HighestQuestionCount)

            'create the version string
            If oTest.VersionCount <> 0 Then
                ' Appends every code except the last with ", ", then the last on its own. For
                ' example, codes A, B and C give "A, B, C". With one version the loop runs 0 to -1
                ' and does nothing.
                For i = 0 To oTest.VersionCount - 2
                    sVersionString.Append(oTest.Version(i).Code & ", ")

                Next
                sVersionString.Append(oTest.Version(oTest.VersionCount - 1).Code)

                lblVersionsData.Text = sVersionString.ToString
                lblVersions.Visible = True
                lblVersionsData.Visible = True
                ' These Y positions are fixed. With versions shown, the description sits at 136
                ' and the tags at 215; without them, both move up by about 52 px to close the gap
                ' left by the hidden version row.
                lblDescription.Location = New Point(lblDescription.Location.X, 136)
                txtDescription.Location = New Point(txtDescription.Location.X, 139)

                lblTags.Location = New Point(lblTags.Location.X, 215)
                tbTags.Location = New Point(tbTags.Location.X, 212)
            Else
                lblVersions.Visible = False
                lblVersionsData.Visible = False

                lblDescription.Location = New Point(lblDescription.Location.X, 83)
                txtDescription.Location = New Point(txtDescription.Location.X, 87)

                lblTags.Location = New Point(lblTags.Location.X, 163)
                tbTags.Location = New Point(tbTags.Location.X, 159)
            End If

        Else

            lblTestName.Text = My.Resources.Main.NoTestLoaded
            txtDescription.Clear()
            txtDescription.Visible = False
            tbTags.Clear()
            tbTags.Visible = False

            lblQuestionsData.Text = ""
            lblVersionsData.Text = ""


        End If

    End Sub

    ''' <summary>
    ''' Does not refresh any label. Only a positive amount sets m_bNewFeedback, so adding 0 or a
    ''' negative number changes the total without signalling new feedback.
    ''' </summary>
    Public Sub IncrementFeedbackCount(ByVal NumberToAdd As Integer)
        iFeedbackCount += NumberToAdd
        If NumberToAdd > 0 Then m_bNewFeedback = True
    End Sub

    ''' <summary>
    ''' Resets the total and shows 0 in lblLoginsData.
    ''' </summary>
    Public Sub ClearFeedbackCount()
        iFeedbackCount = 0
        lblLoginsData.Text = CStr(iFeedbackCount)
    End Sub

    ''' <summary>
    ''' An empty Channels string means there is no response source. Otherwise the channels are
    ''' placed into the ConnectionInfo resource text.
    ''' </summary>
    Public Sub UpdateReceiverChannels()

        Dim sSessionID As String = "N/A"
        If g_oResponseSource.SessionID <> "" Then sSessionID = g_oResponseSource.SessionID

        If ResponseDevices.Channels = "" Then
            lblConnectionInfo.Text = "No Response Source"
        Else
            lblConnectionInfo.Text = DisplayString(My.Resources.Main.ConnectionInfo, ResponseDevices.Channels)
        End If


    End Sub

    ''' <summary>
    ''' Does nothing when there are no channels. A poll that is already open is ended first, so each
    ''' call restarts polling under the current participant rules.
    ''' </summary>
    Public Sub OpenLoginPolling()
        If ResponseDevices.Channels = "" Then Exit Sub
        If bLoginPollingOpen Then
            ResponseDevices.EndPolling()
            bLoginPollingOpen = False
        End If
        ' After the block above, bLoginPollingOpen is always False at this point, so this branch
        ' always runs.
        If bLoginPollingOpen = False Then
            bLoginPollingOpen = True

            'SALT will now filter out non-enabled participants, so when SALT returns a list, it plays well for the Manual List
            'if not an Auto List
            'EnforceParticipantList = True, AcceptNewDevices = False
            If m_oSession.QuestionListSource("lmsname") = "Acuity" Then
                m_oSession.ParticipantList.EnforceParticipantList = True
                m_oSession.AcceptNewDevices = False
            Else
                'TK order of precedence, enforcepl==True, else NewDevices == True.
                '(enforcepl and newdevices both false is not an acceptable state.)
                m_oSession.ParticipantList.EnforceParticipantList = g_oSettings.TKEnforceParticipantList
                m_oSession.AcceptNewDevices = Not g_oSettings.TKEnforceParticipantList
            End If

            ResponseDevices.PollTest(m_oSession, False)
        End If
    End Sub

    Public Sub UpdateFeedback(ByVal NewFeedback As Boolean)
        If NewFeedback Then
            btnMessages.ButtonImage = My.Resources.availableMessages_32
        Else
            btnMessages.ButtonImage = My.Resources.noAvailableMessages_32
        End If

    End Sub

    ''' <summary>
    ''' Does nothing for Nothing. Reading Handle creates the text box's window if it does not exist
    ''' yet.
    ''' </summary>
    Public Sub HideCaret(ByVal oTextBox As TextBox)
        If Not oTextBox Is Nothing Then
            HideCaret(oTextBox.Handle)
        End If
    End Sub

    ''' <summary>
    ''' Bound with no Handles clause, so it runs only where GotFocus is attached to it; the cast of
    ''' sender requires a TextBox.
    ''' </summary>
    Private Sub TextField_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim TextField As TextBox = sender
        HideCaret(TextField.Handle)
    End Sub

    ''' <summary>
    ''' Opened modeless; the form is not disposed here.
    ''' </summary>
    Private Sub mnuUILoadTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUILoadTest.Click
        Dim oUILoadTest As New frmLoadTest
        oUILoadTest.Show()


    End Sub
    ''' <summary>
    ''' Same layout as at the end of frmMain_Load, redone whenever the window size changes.
    ''' </summary>
    Private Sub frmMain_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

        lblLogins.Left = dgvParticipants.Left
        lblLoginsData.Left = lblLogins.Left + lblLogins.Width + 2
        lblPartCount.Left = lblLogins.Left + lblLogins.Width + 100
        lblPartCountData.Left = lblPartCount.Left + lblPartCount.Width

        lblTestsReceivedData.Left = dgvParticipants.Right - lblTestsReceivedData.Width

    End Sub


    ''' <summary>
    ''' Replaces m_WorkingSessionPath\images with the images folder from the session's working
    ''' directory. Any exception, such as a missing source folder, is swallowed, and the images are
    ''' then simply not copied.
    ''' </summary>
    Private Sub CopyQuestionListImages()
        If IsNothing(m_oSession) Then
            Return
        End If

        Try
            'delete the directory and then copy question list images if they exist
            Dim destinationFolder = Path.Combine(m_WorkingSessionPath, "images")
            DeleteIfExists(destinationFolder)
            FileIO.FileSystem.CopyDirectory(Path.Combine(m_oSession.WorkingDirectory, "images"), destinationFolder, True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Modal wizard. Only an import task loads the returned question and participant lists; an
    ''' export needs nothing afterwards. The form is disposed explicitly because a form shown with
    ''' ShowDialog is not disposed when it closes.
    ''' </summary>
    Private Sub mnuIntegrations_Click(sender As Object, e As EventArgs) Handles mnuIntegrations.Click
        Dim oLMSWizard As New frmNewLMS

        oLMSWizard.CurrentSession = m_oSession
        oLMSWizard.ShowDialog()

        If Not oLMSWizard.Task Is Nothing Then
            Select Case oLMSWizard.Task.TaskType
                Case LMSTask.Type.ExportTests
                Case LMSTask.Type.ImportTests
                    LoadTest(oLMSWizard.QuestionList, oLMSWizard.ParticipantList)
            End Select
        End If

        oLMSWizard.Dispose()
        oLMSWizard = Nothing

    End Sub

#End Region


End Class
