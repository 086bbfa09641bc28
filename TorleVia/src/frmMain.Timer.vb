' Drives the test countdown on the main form, set either as a remaining duration (oTestDuration)
' or as a fixed end time (oTestEndTime), where a field equal to Nothing means that kind is not
' set. SetTimer, after the timer dialog, and ShowPollMenu, from the saved time limit, both lead
' into CalculateTimeRemaining. CalculateTimeRemaining redraws both time labels and the timer icons
' and stops the countdown once it runs out. oTimer_Tick shortens a duration by one second and
' recalculates. A separate hold timer repeats minute changes while an add or remove button stays
' pressed.
Imports Lorvonia

Partial Public Class frmMain

    Inherits TPForm

#Region " FIELDS "

    ''' <summary>
    ''' Declared WithEvents, so each new Timer assigned on MouseDown is wired to oHoldTimer_Tick
    ''' automatically.
    ''' </summary>
    Private WithEvents oHoldTimer As System.Windows.Forms.Timer

#End Region

#Region "TIMER"

    Private Sub SetTimer()

        ' Set before the dialog so a countdown that runs out stops polling by default; the
        ' polling-open branch below clears it when no timer is left.
        bStopPollingOnTimerEnd = True

        Dim oTimerDialog As New frmTimer
        Dim eResult As DialogResult = oTimerDialog.ShowDialog()
        ' UserCommitted is read before Dispose so the dialog's answer survives its disposal.
        Dim bCommitted As Boolean = oTimerDialog.UserCommitted
        oTimerDialog.Dispose()

        'If the user clicked cancel, simply return to form
        If eResult <> DialogResult.OK Then Return

        If ResponseDevices.PollingState = TTPollingState.AcceptingLogins Or ResponseDevices.PollingState = TTPollingState.PollingClosed Then

            ' An end time already in the past is dropped, so it is not shown as a future end time.
            If oTestEndTime <> Nothing AndAlso oTestEndTime < Now Then
                oTestEndTime = Nothing
                bTimerSet = False
            End If

            If oTestEndTime <> Nothing Then
                lblTime.Font = New Font("Tahoma", 22, FontStyle.Regular)
                Dim sEndTime As String = oTestEndTime.ToLongTimeString
                ' Drops everything after the last space, e.g. "3:45:00 PM" becomes "3:45:00"; a
                ' string without a space is kept whole.
                If sEndTime.LastIndexOf(" ") >= 0 Then sEndTime = sEndTime.Remove(sEndTime.LastIndexOf(" "))
                lblTime.Text = ControlModule.DisplayString(My.Resources.Main.EndTimeColon, sEndTime)
                lblCompactTime.Font = lblTime.Font
                lblCompactTime.Text = lblTime.Text
                ' The add and remove buttons appear only for a duration timer; AddTime and
                ' RemoveTime change nothing for an end time.
                SetTimerControls(oTestDuration <> Nothing)
            Else
                CalculateTimeRemaining()
            End If

            picTimer.Image = My.Resources.timer_64

            btnSetTimer.ButtonImage = My.Resources.timer_32

        ElseIf ResponseDevices.PollingState = TTPollingState.PollingOpen Then

            ' With no timer left, running out while polling is open must not toggle polling (see
            ' the NoTime branch of CalculateTimeRemaining).
            If oTestDuration = Nothing And oTestEndTime = Nothing Then
                bStopPollingOnTimerEnd = False
            End If

            CalculateTimeRemaining()
            SetTimerControls(oTestDuration <> Nothing)

            ' Counting resumes if it was already running or if the dialog was committed; otherwise
            ' the timer stays paused.
            If bTimerCounting OrElse bCommitted Then 'Timer is running, begin it again
                bTimerCounting = True
                oTimer.Start()
            Else 'The timer isn't running, don't start it
                bTimerCounting = False
            End If

            btnSetTimer.ButtonImage = My.Resources.PauseTimer

            ' An end-time timer can't be paused here: the button is disabled and picTimer_Click
            ' returns early while bPauseTimerEnabled is False.
            If oTestEndTime <> Nothing Then
                btnSetTimer.Disable()
                bPauseTimerEnabled = False
                picTimer.Image = My.Resources.PauseTimerDisabled_Large
            Else
                btnSetTimer.Enable()
                bPauseTimerEnabled = True
                picTimer.Image = My.Resources.PauseTimerNormal_Large

            End If

        End If

        ' Whatever the polling state, no remaining timer means the icons return to "set timer" and
        ' both controls are enabled.
        If oTestDuration = Nothing AndAlso oTestEndTime = Nothing Then
            btnSetTimer.ButtonImage = My.Resources.timer_32
            btnSetTimer.Enable()
            picTimer.Image = My.Resources.timer_64
            bPauseTimerEnabled = True
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the text of lblTime and copies it to lblCompactTime. The style is bold only in
    ''' the last minute, e.g. 0:00:45 is bold and 0:01:00 is regular. It also handles expiry: an
    ''' exhausted duration is cleared here, and the next tick falls into the no-timer branch, which
    ''' stops oTimer.
    ''' </summary>
    Private Sub CalculateTimeRemaining()

        Dim sHours, sMinutes, sSeconds As String

        If oTestDuration <> Nothing Then 'Time set by duration
            sHours = PadTimeString(CStr(oTestDuration.Hours))
            sMinutes = PadTimeString(CStr(oTestDuration.Minutes))
            sSeconds = PadTimeString(CStr(oTestDuration.Seconds))

            lblTime.Text = ControlModule.DisplayString(My.Resources.Main.TimeRemaining, sHours, sMinutes, sSeconds)

            ' Components are tested rather than the whole span, so a negative result such as
            ' -0:01:40 after RemoveTime(5) also counts as expired.
            If oTestDuration.Hours <= 0 AndAlso oTestDuration.Minutes <= 0 AndAlso oTestDuration.Seconds <= 0 Then

                ' Only the value is cleared; oTimer keeps running until the next tick reaches the
                ' no-timer branch.
                oTestDuration = Nothing '0 time remaining, 

                btnSetTimer.ButtonImage = My.Resources.timer_32

                picTimer.Image = My.Resources.timer_64
                btnSetTimer.Enable()
                bPauseTimerEnabled = True

            ElseIf oTestDuration.Hours = 0 AndAlso oTestDuration.Minutes = 0 AndAlso oTestDuration.Seconds > 0 Then
                'Low on time, make the standard and compact time display bold 
                lblTime.Font = New Font(lblTime.Font.FontFamily, lblTime.Font.Size, FontStyle.Bold)
                lblCompactTime.Font = New Font(lblCompactTime.Font.FontFamily, lblCompactTime.Font.Size, FontStyle.Bold)

            ElseIf oTestDuration.Hours > 0 OrElse oTestDuration.Minutes > 0 Then

                'Plenty of time remaining, sets the labels not to be bold
                lblTime.Font = New Font(lblTime.Font.FontFamily, lblTime.Font.Size, FontStyle.Regular)
                lblCompactTime.Font = New Font(lblCompactTime.Font.FontFamily, lblCompactTime.Font.Size, FontStyle.Regular)

            End If
        ElseIf oTestEndTime <> Nothing Then 'Time generated by set endtime

            Dim TimeLeft As TimeSpan = Nothing

            ' Remaining time is taken from the clock on every call, so an end-time timer needs no
            ' decrement in oTimer_Tick.
            TimeLeft = oTestEndTime.Subtract(Now)
            sHours = PadTimeString(CStr(TimeLeft.Hours))
            sMinutes = PadTimeString(CStr(TimeLeft.Minutes))
            sSeconds = PadTimeString(CStr(TimeLeft.Seconds))
            lblTime.Text = ControlModule.DisplayString(My.Resources.Main.TimeRemaining, sHours, sMinutes, sSeconds)

            If TimeLeft.Hours <= 0 AndAlso TimeLeft.Minutes <= 0 AndAlso TimeLeft.Seconds <= 0 Then

                oTestEndTime = Nothing

                btnSetTimer.ButtonImage = My.Resources.timer_32
                picTimer.Image = My.Resources.timer_64

                btnSetTimer.Enable()
                bPauseTimerEnabled = True

                ' An expired end time stops counting and toggles polling without checking
                ' bStopPollingOnTimerEnd.
                If bTimerCounting Then
                    oTimer.Stop()
                    bTimerCounting = False
                    TogglePolling()
                End If

            ElseIf TimeLeft.Hours = 0 AndAlso TimeLeft.Minutes = 0 AndAlso TimeLeft.Seconds > 0 Then
                'Low on time, make the standard and compact time display bold 
                lblTime.Font = New Font(lblTime.Font.FontFamily, lblTime.Font.Size, FontStyle.Bold)
                lblCompactTime.Font = New Font(lblCompactTime.Font.FontFamily, lblCompactTime.Font.Size, FontStyle.Bold)

            ElseIf TimeLeft.Hours > 0 OrElse TimeLeft.Minutes > 0 Then

                'Plenty of time remaining, sets the labels not to be bold
                lblTime.Font = New Font(lblTime.Font.FontFamily, lblTime.Font.Size, FontStyle.Regular)
                lblCompactTime.Font = New Font(lblCompactTime.Font.FontFamily, lblCompactTime.Font.Size, FontStyle.Regular)

            End If

        Else 'No timer is set
            lblTime.Text = My.Resources.Main.NoTime
            lblTime.Font = New Font(lblTime.Font.FontFamily, lblTime.Font.Size, FontStyle.Regular)

            lblCompactTime.Font = New Font(lblCompactTime.Font.FontFamily, lblCompactTime.Font.Size, FontStyle.Regular)
            btnAddTime.Visible = False
            btnRemoveTime.Visible = False

            btnAddTimeCompact.Visible = False
            btnRemoveTimeCompact.Visible = False

            btnSetTimer.ButtonImage = My.Resources.timer_32

            picTimer.Image = My.Resources.timer_64
            btnSetTimer.Enable()
            bPauseTimerEnabled = True

            If bTimerCounting Then
                oTimer.Stop()
                bTimerCounting = False

                ' Polling is toggled only if SetTimer left the stop-on-end flag set and polling is
                ' still open.
                If bStopPollingOnTimerEnd AndAlso ResponseDevices.PollingState = TTPollingState.PollingOpen Then
                    TogglePolling()
                End If

            End If

        End If

        ' The compact label mirrors the standard one on every path, including the end-time branch.
        lblCompactTime.Text = lblTime.Text

        SetTimerControls(oTestDuration <> Nothing)

    End Sub

    ''' <summary>
    ''' Pads to two digits, e.g. "7" becomes "07" and "" becomes "00"; two or more characters, such
    ''' as "12" or "-5", pass unchanged.
    ''' </summary>
    Private Function PadTimeString(ByVal sTime As String) As String

        If sTime.Length = 0 Then Return "00"
        If sTime.Length = 1 Then Return "0" + sTime

        Return sTime

    End Function

    Private Sub oTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles oTimer.Tick

        If oTestDuration <> Nothing Then
            ' Only a duration is decremented; an end-time countdown is recomputed from Now in
            ' CalculateTimeRemaining.
            oTestDuration -= New TimeSpan(0, 0, 1)
        End If

        CalculateTimeRemaining()

    End Sub

    Private Sub btnSetTimer_ButtonClicked() Handles btnSetTimer.ButtonClicked

        ' With a timer and polling open, the button pauses or resumes; otherwise it opens the
        ' timer dialog. The non-short-circuit And evaluates both sides.
        If (oTestDuration <> Nothing OrElse oTestEndTime <> Nothing) And ResponseDevices.PollingState = TTPollingState.PollingOpen Then

            PlayPauseTimer()

        Else

            SetTimer()

        End If

    End Sub

    Private Sub pnlTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlTime.Click, pnlTimer.Click, gbCompactTime.Click, lblTime.Click, lblCompactTime.Click

        ' Clicking the time area pauses or resumes only a duration timer; with an end time and
        ' polling open, the click does nothing.
        If oTestDuration <> Nothing And ResponseDevices.PollingState = TTPollingState.PollingOpen Then
            PlayPauseTimer()
        ElseIf (ResponseDevices.PollingState = TTPollingState.AcceptingLogins Or ResponseDevices.PollingState = TTPollingState.PollingClosed) Then
            SetTimer()
        End If

    End Sub

    Private Sub picTimer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picTimer.Click

        If Not bPauseTimerEnabled Then Return

        If (oTestDuration <> Nothing OrElse oTestEndTime <> Nothing) And ResponseDevices.PollingState = TTPollingState.PollingOpen Then
            PlayPauseTimer()
        Else
            SetTimer()
        End If

    End Sub

    Private Sub SetTimerControls(ByVal bVisible As Boolean)

        btnAddTime.Visible = bVisible
        btnRemoveTime.Visible = bVisible
        btnAddTimeCompact.Visible = bVisible
        btnRemoveTimeCompact.Visible = bVisible

    End Sub

    ''' <summary>
    ''' Subtracts Length minutes from a duration of at least one minute, e.g. 0:01:30 minus 1 gives
    ''' 0:00:30, which shows in bold. Under a minute the duration is cleared, and
    ''' CalculateTimeRemaining then takes the no-timer path.
    ''' </summary>
    Private Sub RemoveTime(Optional ByVal Length As Integer = 1)
        If oTestDuration <> Nothing Then

            'Whole minute, it's safe to subtract a normal minute.
            If oTestDuration >= New TimeSpan(0, 1, 0) Then

                oTestDuration -= New TimeSpan(0, Length, 0)
                CalculateTimeRemaining()

                'Less than a minute, just remove all the seconds
            Else

                oTestDuration = Nothing
                CalculateTimeRemaining()

            End If

        End If
    End Sub

    Private Sub AddTime(Optional ByVal Length As Integer = 1)
        ' Like RemoveTime, only a duration timer takes extra minutes.
        If oTestDuration <> Nothing Then
            oTestDuration += New TimeSpan(0, Length, 0)
            CalculateTimeRemaining()
        End If
    End Sub

    ''' <summary>
    ''' The poll menu (login, time limit, completed-test message) before logins open; without the
    ''' login window its choices are saved as they stand. A committed menu sets the test timer from
    ''' the chosen time limit.
    ''' </summary>
    Private Sub ShowPollMenu()
        Dim oMenu As New frmPollMenu
        If g_oSettings.ShowLoginWindow Then
            oMenu.ShowDialog(Me)
        Else
            oMenu.SaveSettings()
        End If
        Dim bCommitted As Boolean = oMenu.UserCommitted
        oMenu.Dispose()
        If Not bCommitted Then Return

        oTestDuration = Nothing
        oTestEndTime = Nothing
        ' Both fields are cleared first so only one kind of timer is active; 1 builds a duration
        ' from hours and minutes, 2 takes the end time, and any other value leaves neither set.
        Select Case m_LocalSettings.TimeLimit
            Case 1
                oTestDuration = New TimeSpan(m_LocalSettings.Hours, m_LocalSettings.Minutes, 0)
            Case 2
                oTestEndTime = m_LocalSettings.EndTime
        End Select
        bTimerSet = (oTestDuration <> Nothing OrElse oTestEndTime <> Nothing)
        CalculateTimeRemaining()
    End Sub

    Public Sub PlayPauseTimer()

        If bTimerCounting Then
            oTimer.Stop()

            picTimer.Image = My.Resources.startPoll_64
            btnSetTimer.ButtonImage = My.Resources.startPoll_32

        Else
            oTimer.Start()

            picTimer.Image = My.Resources.PauseTimerNormal_Large
            btnSetTimer.ButtonImage = My.Resources.PauseTimer

        End If

        ' The comparison is evaluated first and its result assigned, so this inverts the flag:
        ' True becomes False and False becomes True.
        bTimerCounting = bTimerCounting = False

    End Sub

    Private Sub btnAddTime_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnAddTime.MouseDown, btnAddTimeCompact.MouseDown
        ' The direction flag tells oHoldTimer_Tick whether repeats add or remove; one minute is
        ' applied at once, before any repeat.
        bAddingTime = True
        AddTime(1)
        oHoldTimer = New System.Windows.Forms.Timer
        ' The first repeat comes 400 ms after the press; later repeats follow every 400 ms while
        ' the button is held.
        oHoldTimer.Interval = 400
        oHoldTimer.Start()
    End Sub

    Private Sub btnAddTime_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnAddTime.MouseUp, btnAddTimeCompact.MouseUp
        bButtonHeldLong = False
        oHoldTimer.Stop()
        ' Clearing the stamp lets the next hold measure its duration afresh.
        oHoldStamp = Nothing
    End Sub

    Private Sub btnRemoveTime_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveTime.MouseDown, btnRemoveTimeCompact.MouseDown
        bAddingTime = False
        RemoveTime()
        oHoldTimer = New System.Windows.Forms.Timer
        oHoldTimer.Interval = 400
        oHoldTimer.Start()

    End Sub

    Private Sub btnRemoveTime_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRemoveTime.MouseUp, btnRemoveTimeCompact.MouseUp
        bButtonHeldLong = False
        oHoldTimer.Stop()
        oHoldStamp = Nothing
    End Sub

    Private Sub oHoldTimer_Tick(sender As Object, e As EventArgs) Handles oHoldTimer.Tick

        ' The stamp is taken on the first tick, so hold time is measured from about 400 ms after
        ' the press.
        If oHoldStamp = Nothing Then
            oHoldStamp = Now
        End If

        Dim oTimeHeld As TimeSpan = Now - oHoldStamp
        If bAddingTime Then

            ' For about 800 ms after the first tick, repeats change one minute at a time; after
            ' that, bButtonHeldLong latches fast mode until MouseUp.
            If oTimeHeld.TotalMilliseconds < 800 AndAlso Not bButtonHeldLong Then
                AddTime(1)
            Else
                ' Fast mode steps by 5 only on a multiple of 5 minutes, e.g. adding from 0:12
                ' gives 0:13, 0:14, 0:15, 0:20, 0:25. Seconds are kept: 0:15:30 becomes 0:20:30.
                If oTestDuration.Minutes Mod 5 = 0 Then
                    AddTime(5)
                Else
                    AddTime(1)
                End If
                bButtonHeldLong = True
            End If
        Else

            If oTimeHeld.TotalMilliseconds < 800 AndAlso Not bButtonHeldLong Then
                RemoveTime(1)
            Else
                If oTestDuration.Minutes Mod 5 = 0 Then
                    ' Removing at 0:05:xx subtracts 5 minutes, reaching zero or below, which
                    ' CalculateTimeRemaining treats as expired and clears.
                    RemoveTime(5)
                Else
                    RemoveTime(1)
                End If
                bButtonHeldLong = True
            End If

        End If

    End Sub


#End Region

#Region "UI OBJECTS"

    'Component overrides dispose to clean up the component list.  
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the component list
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer


#End Region

End Class
