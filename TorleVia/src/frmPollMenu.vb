' Dialog that gathers the options for a polling session and writes them into ControlModule's
' settings: participant login mode, a time limit given as a duration or an end time, the message
' shown when a test is completed, and participant messaging. The constructor labels the controls
' from resources and the session, then fills each combo box from ControlModule.m_LocalSettings or
' ControlModule.g_oSettings. Setting each SelectedIndex fires the change handlers, which show or
' hide panels and reposition rows. SaveSettings always writes the choices into m_LocalSettings,
' and copies them into g_oSettings when Remember Selections is checked. The caller reads
' DialogResult and UserCommitted once the form closes, while HasLoggedIn is set on ControlModule
' directly.
Imports System.ComponentModel
Imports CYVIRO

Public Class frmPollMenu

    ''' <summary>
    ''' True once the user confirms with OK or Enter, or when SaveSettings runs while the login
    ''' window setting is off; read by the caller through UserCommitted.
    ''' </summary>
    Private bUserCommitted As Boolean


#Region "Initialization"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SetFormText()
        InitFormControls()
        bUserCommitted = False
        ' Limits the end-time picker to the rest of today, from the present moment up to 23:59:59.
        dtTime.MinDate = Now()
        dtTime.MaxDate = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
    End Sub

    Private Sub SetFormText()
        Text = "DraleZa"
        lblTestName.Text = My.Resources.Main.QuestionListColon & " " & ControlModule.m_QuestionListName
        Dim sParticipantListName As String = ControlModule.m_oSession.ParticipantList.Name
        ' An anonymous session takes priority; otherwise an auto list or an empty list name shows
        ' the auto-list text instead.
        If ControlModule.m_oSession.IsAnonymous Then
            sParticipantListName = My.Resources.Main.AnonymousList
        ElseIf ControlModule.m_oSession.IsAutoList = True Or sParticipantListName = "" Then
            sParticipantListName = My.Resources.Main.AutoList
        End If
        ' Long names are cut to 40 characters and given an ellipsis, so a 45-character name shows
        ' as 43 characters.
        If sParticipantListName.Length > 40 Then
            sParticipantListName = sParticipantListName.Substring(0, 40)
            sParticipantListName += "..."
        End If
        lblParticipantList.Text = ControlModule.DisplayString(My.Resources.Main.ParticipantListColon, sParticipantListName)
        lblTimeLimit.Text = My.Resources.Main.TimeLimitColon
        lblHours.Text = My.Resources.Main.Hours
        lblMinutes.Text = My.Resources.Main.Minutes
        lblTestMessage.Text = My.Resources.Main.CompletedTestMessageColon
        lblUserID.Text = My.Resources.Main.ParticipantLoginColon
        chkPrompt.Text = My.Resources.Main.PromptBeforeDisplay
        chkAllowMessaging.Text = My.Resources.Main.AllowMessaging

        chkRememberSelections.Text = My.Resources.Main.RememberSelections
        btnOK.Text = My.Resources.Main.OK
    End Sub


    Private Sub InitFormControls()
        ' Items are added in a fixed order because their indexes are the values stored as
        ' UserIDLogin.
        cboUserID.Items.Clear()
        cboUserID.Items.Add(My.Resources.Main.Off)
        cboUserID.Items.Add(My.Resources.Main.RequiredDefaultPrevious)
        cboUserID.Items.Add(My.Resources.Main.RequiredClearPrevious)
        If ControlModule.m_oSession.IsAnonymous Then
            cboUserID.Enabled = False
            cboUserID.SelectedIndex = 0
        ElseIf ControlModule.m_oSession.QuestionListSource("lmsname") = "Acuity" Then
            cboUserID.Enabled = True
            cboUserID.Items.RemoveAt(0)
            cboUserID.SelectedIndex = 1
        Else
            cboUserID.Enabled = True
            ' The stored value is used directly as the index, so it has to be 0 to 2.
            cboUserID.SelectedIndex = ControlModule.g_oSettings.UserIDLogin
        End If

        cboTimeLimit.Items.Clear()
        cboTimeLimit.Items.Add(My.Resources.Main.None)
        cboTimeLimit.Items.Add(My.Resources.Main.SetDuration)
        cboTimeLimit.Items.Add(My.Resources.Main.SetEndTime)

        ' When ControlModule.bTimerSet is true the time limit comes from m_LocalSettings,
        ' otherwise from the saved g_oSettings defaults; setting SelectedIndex fires
        ' cboTimeLimit_SelectedIndexChanged, which shows the matching panel.
        If ControlModule.bTimerSet Then
            cboTimeLimit.SelectedIndex = ControlModule.m_LocalSettings.TimeLimit
            tbHours.Text = ControlModule.m_LocalSettings.Hours
            tbMinutes.Text = ControlModule.m_LocalSettings.Minutes
            If ControlModule.m_LocalSettings.EndTime <> Nothing Then
                ' A DateTimePicker throws if Value is set below MinDate, so an end time that has
                ' already passed is raised to the minimum first.
                If ControlModule.m_LocalSettings.EndTime < dtTime.MinDate Then
                    ControlModule.m_LocalSettings.EndTime = dtTime.MinDate
                End If
                dtTime.Value = ControlModule.m_LocalSettings.EndTime
            End If
        Else
            cboTimeLimit.SelectedIndex = ControlModule.g_oSettings.TKTimeLimit
            tbHours.Text = ControlModule.g_oSettings.TKHours
            tbMinutes.Text = ControlModule.g_oSettings.TKMinutes
            If ControlModule.g_oSettings.TKEndTime <> Nothing Then
                dtTime.Value = ControlModule.g_oSettings.TKEndTime
            End If
        End If
        cboTestMessage.Items.Clear()
        cboTestMessage.Items.Add(My.Resources.Main.None)
        cboTestMessage.Items.Add(My.Resources.Main.GradePointTotal)
        cboTestMessage.Items.Add(My.Resources.Main.GradePercentage)
        cboTestMessage.Items.Add(My.Resources.Main.GradePointTotalPercentage)
        cboTestMessage.Items.Add(My.Resources.Main.Custom)
        ' Fires cboTestMessage_SelectedIndexChanged, which enables or hides the custom box and
        ' prompt check box and places the rows.
        cboTestMessage.SelectedIndex = ControlModule.g_oSettings.TestComplete
        ' Limits the custom message to printable ASCII, space through tilde.
        txtCustom.ValidCharacters = "!""#$%&'()*+,-./0123456789:;<=>?@ABCDEFGHIJKLMNOPQRSTUVWXYZ[\]^_`abcdefghijklmnopqrstuvwxyz{|}~ "
        If ControlModule.g_oSettings.TestComplete = ITTTKSettings.NXTTestComplete.Custom Then
            txtCustom.Text = ControlModule.g_oSettings.CustomTestCompleteMessage
        End If
        chkPrompt.Checked = ControlModule.g_oSettings.PromptDisplayMessage
        chkAllowMessaging.Checked = ControlModule.g_oSettings.AllowParticipantMessaging
        btnOK.Focus()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Lets the caller tell, after the dialog closes, whether the options were confirmed.
    ''' </summary>
    ReadOnly Property UserCommitted() As Boolean
        Get
            Return Me.bUserCommitted
        End Get
    End Property
#End Region

#Region "Control Events"
    Private Sub cboTestMessage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTestMessage.SelectedIndexChanged
        ' Enable state is set first and layout second, since the layout depends on the selected
        ' message type.
        CheckEnableControls(cboTestMessage.SelectedIndex)
        UpdateControlPositions()
    End Sub

    Private Sub txtCustom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustom.TextChanged
        ' OK depends on the custom text only while Custom is selected; an empty message then
        ' disables it.
        If cboTestMessage.SelectedIndex <> ITTTKSettings.NXTTestComplete.Custom Then Exit Sub
        btnOK.Enabled = Not txtCustom.Text = ""
    End Sub

    Private Sub cboTimeLimit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTimeLimit.SelectedIndexChanged
        ' Index 1 is a duration in hours and minutes, 2 an end time, and 0 no limit.
        Select Case cboTimeLimit.SelectedIndex
            Case 1
                pnlDuration.Visible = True
                pnlEndTime.Visible = False
            Case 2
                pnlDuration.Visible = False
                pnlEndTime.Visible = True
                ' Refreshes the minimum so that a time which passed while the dialog was open
                ' cannot be chosen.
                dtTime.MinDate = Now()
            Case Else
                pnlDuration.Visible = False
                pnlEndTime.Visible = False
        End Select
        UpdateControlPositions()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The commit flags are set before SaveSettings, which may set them as well when the login
        ' window is off.
        bUserCommitted = True
        ControlModule.HasLoggedIn = True
        SaveSettings()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ControlModule.HasLoggedIn = False
        bUserCommitted = False
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnOK_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnOK.KeyDown
        ' Enter on the focused OK button closes with OK and sets the same commit flags as a click;
        ' this handler does not itself call SaveSettings.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ControlModule.HasLoggedIn = True
            bUserCommitted = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub frmPollMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
#End Region

#Region "Helper Function"
    Public Sub SaveSettings()
        ' With the login window turned off, saving counts as committing, so the session is treated
        ' as logged in without OK being pressed.
        If ControlModule.g_oSettings.ShowLoginWindow = False Then
            bUserCommitted = True
            ControlModule.HasLoggedIn = True
        End If
        ' Undoes the shift made in InitFormControls: with the Off entry removed, index 0 is stored
        ' as 1 and index 1 as 2, matching the full three-item list.
        If ControlModule.m_oSession.QuestionListSource("lmsname") = "Acuity" Then
            ControlModule.m_LocalSettings.UserIDLogin = cboUserID.SelectedIndex + 1
        Else
            ControlModule.m_LocalSettings.UserIDLogin = cboUserID.SelectedIndex
        End If
        ControlModule.m_LocalSettings.TimeLimit = cboTimeLimit.SelectedIndex
        ' Text in either box that is not a whole number is stored as 0.
        Dim iHours As Integer = 0
        Dim iMinutes As Integer = 0
        Integer.TryParse(tbHours.Text, iHours)
        Integer.TryParse(tbMinutes.Text, iMinutes)
        ControlModule.m_LocalSettings.Hours = iHours
        ControlModule.m_LocalSettings.Minutes = iMinutes
        ' The end time is stored whatever limit type is chosen, as are the hours and minutes
        ' above.
        ControlModule.m_LocalSettings.EndTime = dtTime.Value
        ControlModule.m_LocalSettings.CompletedTestMessage = cboTestMessage.SelectedIndex
        ControlModule.m_LocalSettings.CustomMessage = txtCustom.Text
        ControlModule.m_LocalSettings.PromptBeforeDisplaying = chkPrompt.Checked
        ControlModule.m_LocalSettings.AllowParticipantMessaging = chkAllowMessaging.Checked
        ' Only with Remember Selections checked are the choices copied into the persistent
        ' defaults that InitFormControls reads the next time the dialog opens.
        If chkRememberSelections.Checked Then
            ' Anonymous sessions force login Off, so their choice is not kept as a default.
            If ControlModule.m_oSession.IsAnonymous = False Then
                ControlModule.g_oSettings.UserIDLogin = ControlModule.m_LocalSettings.UserIDLogin
            End If
            ControlModule.g_oSettings.TKTimeLimit = cboTimeLimit.SelectedIndex
            ' Hours and minutes are kept only for a duration limit; the end time is not copied
            ' into TKEndTime here.
            If ControlModule.g_oSettings.TKTimeLimit = 1 Then
                ControlModule.g_oSettings.TKHours = iHours
                ControlModule.g_oSettings.TKMinutes = iMinutes
            End If
            ControlModule.g_oSettings.TestComplete = cboTestMessage.SelectedIndex
            ControlModule.g_oSettings.CustomTestCompleteMessage = txtCustom.Text
            ControlModule.g_oSettings.PromptDisplayMessage = chkPrompt.Checked
            ControlModule.g_oSettings.AllowParticipantMessaging = chkAllowMessaging.Checked
        End If
    End Sub

    ''' <summary>
    ''' Shows the custom text box only for Custom, and the prompt check box for every type except
    ''' None; OK is disabled only when Custom is chosen with no text.
    ''' </summary>
    Private Sub CheckEnableControls(ByVal index As Int32)
        Select Case index
            Case ITTTKSettings.NXTTestComplete.None
                txtCustom.Enabled = False
                txtCustom.Text = ""
                txtCustom.Visible = False
                chkPrompt.Enabled = False
                chkPrompt.Visible = False
                btnOK.Enabled = True
            Case ITTTKSettings.NXTTestComplete.Custom
                txtCustom.Enabled = True
                ' Reloads the saved custom message each time Custom is chosen, so text typed
                ' earlier in this dialog is replaced.
                txtCustom.Text = ControlModule.g_oSettings.CustomTestCompleteMessage
                txtCustom.Visible = True
                chkPrompt.Enabled = True
                chkPrompt.Visible = True
                If txtCustom.Text = "" Then
                    btnOK.Enabled = False
                Else
                    btnOK.Enabled = True
                End If
            Case Else
                chkPrompt.Enabled = True
                txtCustom.Enabled = False
                ' Switching away from Custom clears the box, so SaveSettings then stores an empty
                ' custom message.
                txtCustom.Text = ""
                txtCustom.Visible = False
                chkPrompt.Enabled = True
                chkPrompt.Visible = True
                btnOK.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Places the test message row below the time limit row, then stacks the following rows under
    ''' it according to which of them are visible.
    ''' </summary>
    Private Sub UpdateControlPositions()
        ' A visible duration or end-time panel pushes the test message row down 34 pixels.
        If cboTimeLimit.SelectedIndex > 0 Then
            lblTestMessage.Location = New Point(lblTestMessage.Location.X, 201)
            cboTestMessage.Location = New Point(cboTestMessage.Location.X, 198)
        Else
            lblTestMessage.Location = New Point(lblTestMessage.Location.X, 167)
            cboTestMessage.Location = New Point(cboTestMessage.Location.X, 164)
        End If

        ' With Custom after a time limit, cboTestMessage sits at 198, so the text box goes to 225,
        ' the prompt to 251 and messaging to 279.
        If cboTestMessage.SelectedIndex = ITTTKSettings.NXTTestComplete.Custom Then
            txtCustom.Location = New Point(txtCustom.Location.X, cboTestMessage.Location.Y + 27)
            chkPrompt.Location = New Point(chkPrompt.Location.X, cboTestMessage.Location.Y + 53)
            chkAllowMessaging.Location = New Point(chkAllowMessaging.Location.X, cboTestMessage.Location.Y + 81)

        ElseIf cboTestMessage.SelectedIndex = ITTTKSettings.NXTTestComplete.None Then
            ' With None only the messaging check box follows the test message row.
            chkAllowMessaging.Location = New Point(chkAllowMessaging.Location.X, cboTestMessage.Location.Y + 30)
        Else
            chkPrompt.Location = New Point(chkPrompt.Location.X, cboTestMessage.Location.Y + 27)
            chkAllowMessaging.Location = New Point(chkAllowMessaging.Location.X, cboTestMessage.Location.Y + 54)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Checking the box saves at once, writing both m_LocalSettings and the persistent defaults;
    ''' unchecking it writes nothing.
    ''' </summary>
    Private Sub chkRememberSelections_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRememberSelections.CheckedChanged
        If chkRememberSelections.Checked Then
            SaveSettings()
        End If
    End Sub

End Class
