Partial Public Class frmTimer

    Private oTempDuration As TimeSpan
    Private oTempEndTime As Date
    Private bUserCommitted As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        'Set min and max range for date time picker controls.
        dtTime.MinDate() = Now()
        ' With MinDate set to now, this limits the end time to the rest of today.
        dtTime.MaxDate() = New Date(Now().Year, Now().Month, Now().Day, 23, 59, 59)
        ' Working copies; the handlers here change these, not oTestDuration and oTestEndTime.
        oTempDuration = oTestDuration
        oTempEndTime = oTestEndTime
        SetFormText()
        SetControls()

        ' These are attached after SetControls, so its checks on these two buttons do not reach
        ' these handlers; rdoNoTimer's Handles clause is already live.
        AddHandler rdoEndTime.CheckedChanged, AddressOf rdoEndTime_CheckedChanged
        AddHandler rdoDuration.CheckedChanged, AddressOf rdoDuration_CheckedChanged
        AddHandler btnSet.Click, AddressOf btnSet_Click
    End Sub

    Private Sub SetFormText()
        Me.Text = "DraleZa"
        gbSetTimer.Text = My.Resources.Main.SetTimer
        rdoDuration.Text = My.Resources.Main.Duration
        rdoEndTime.Text = My.Resources.Main.EndTime
        rdoNoTimer.Text = My.Resources.Main.NoTimer
        lblHours.Text = My.Resources.Main.Hours
        lblMinutes.Text = My.Resources.Main.Minutes
        btnCancel.Text = My.Resources.Main.btnCancel
        btnSet.Text = My.Resources.Main.SetText
    End Sub

    'Sets the time related controls per info we already have.
    Private Sub SetControls()

        'If we have a duration set, set that radio button as checked.
        If Not oTempDuration = New TimeSpan Then
            ' A zero TimeSpan counts as no duration, so 0 hours 0 minutes is treated as unset.
            rdoDuration.Checked = True
            'Otherwise if we have an end time set, set that radio button as checked.
        ElseIf Not oTempEndTime = Nothing Then
            ' Nothing is the default Date, the value that marks an unset end time.
            rdoEndTime.Checked = True
            'Otherwise, if neither of the two was set, set that radio button as checked.
        Else
            rdoNoTimer.Checked = True
        End If
    End Sub

    Public ReadOnly Property UserCommitted() As Boolean
        Get
            Return bUserCommitted
        End Get
    End Property

    'Handles canceling the operation.
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    'Sets the duration feature's enabled status per the parameter specified.
    Private Sub ToggleDurationEnabled(ByVal Enable As Boolean)
        lblMinutes.Enabled = Enable
        lblHours.Enabled = Enable
        txtMinutes.Enabled = Enable
        txtHours.Enabled = Enable

        'Populate.
        If Enable Then
            ' Only the Hours and Minutes parts are shown; whole days and seconds are dropped.
            txtHours.Text = oTempDuration.Hours
            txtMinutes.Text = oTempDuration.Minutes
        End If
    End Sub

    'Sets the end time feature's enabled status per the parameter specified.
    Private Sub ToggleEndTimeEnabled(ByVal Enable As Boolean)
        dtTime.Enabled = Enable

        'Populate.
        If Enable Then
            'Default to end of exam.
            Try
                ' A value outside MinDate to MaxDate throws, for example a past end time or the
                ' unset default Date, and the form then falls back to No Timer.
                dtTime.Value = oTempEndTime
            Catch ex As Exception
                rdoNoTimer.Checked = True
            End Try
        End If
    End Sub

    Private Sub rdoNoTimer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoNoTimer.CheckedChanged
        If rdoNoTimer.Checked Then
            ' Nothing resets both to the zero and default values that SetControls reads as unset.
            oTempDuration = Nothing
            oTempEndTime = Nothing
            ToggleDurationEnabled(False)
            ToggleEndTimeEnabled(False)
        End If

    End Sub

    Private Sub rdoDuration_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rdoDuration.Checked Then
            ' Without a duration yet, the boxes' values (the saved defaults) are taken.
            If oTempDuration = Nothing Then oTempDuration = New TimeSpan(CInt(Val(txtHours.Text)), CInt(Val(txtMinutes.Text)), 0)
            oTempEndTime = Nothing
            ToggleEndTimeEnabled(False)
            ToggleDurationEnabled(True)
        End If
    End Sub

    Private Sub rdoEndTime_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rdoEndTime.Checked Then
            ' Without an end time yet, the picker starts at the latest time it allows.
            If oTempEndTime = Nothing Then oTempEndTime = dtTime.MaxDate
            oTempDuration = Nothing
            ToggleDurationEnabled(False)
            ToggleEndTimeEnabled(True)
        End If
    End Sub

    ''' <summary>
    ''' Commits the chosen timer to the test (and to this session's settings, which the next
    ''' opening shows).
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        oTestDuration = Nothing
        oTestEndTime = Nothing
        m_LocalSettings.TimeLimit = 0
        If rdoDuration.Checked Then
            oTestDuration = New TimeSpan(CInt(Val(txtHours.Text)), CInt(Val(txtMinutes.Text)), 0)
            m_LocalSettings.TimeLimit = 1
            m_LocalSettings.Hours = oTestDuration.Hours
            m_LocalSettings.Minutes = oTestDuration.Minutes
        ElseIf rdoEndTime.Checked Then
            oTestEndTime = dtTime.Value
            m_LocalSettings.TimeLimit = 2
            m_LocalSettings.EndTime = oTestEndTime
        End If
        bTimerSet = (oTestDuration <> Nothing OrElse oTestEndTime <> Nothing)
        bUserCommitted = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmTimer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub frmTimer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'If test timer was previously set, populate fields with this existing data.
        If bTimerSet Then
            With m_LocalSettings
                txtHours.Text = .Hours
                txtMinutes.Text = .Minutes
                ' 0 is no timer, 1 duration, 2 end time; any other value keeps the button already
                ' checked.
                Select Case .TimeLimit
                    Case 0
                        rdoNoTimer.Checked = True
                    Case 1
                        rdoDuration.Checked = True
                    Case 2
                        rdoEndTime.Checked = True
                End Select
            End With

            'Otherwise, populate with the most recently saved values.
        Else
            With g_oSettings
                txtHours.Text = .TKHours
                txtMinutes.Text = .TKMinutes
                Select Case .TKTimeLimit
                    Case 0
                        rdoNoTimer.Checked = True
                    Case 1
                        rdoDuration.Checked = True
                    Case 2
                        rdoEndTime.Checked = True
                End Select
            End With
        End If
    End Sub
End Class
