Public Class TPCountdownTimer
    ''' <summary>
    ''' WithEvents is required for the Handles clause on oTimer_Tick.
    ''' </summary>
    Private WithEvents oTimer As Timer

    Private dTimeLeft As Double
    Private bIsRunning As Boolean
    Private dMinTime As Double
    Private dMaxTime As Double

    Public Event TimerStarted()
    Public Event TimerStopped()
    Public Event TimeChanged()

    Sub New(ByVal InitialTime As Double)
        dTimeLeft = InitialTime
        oTimer = New Timer()
        ' Interval is in milliseconds, so one tick per second; each tick subtracts 1, making
        ' TimeLeft a count of seconds.
        oTimer.Interval = 1000
        dMinTime = 0
        ' Default range is 0 to 999; InitialTime is not checked against it.
        dMaxTime = 999
    End Sub

    ''' <summary>
    ''' Gets time left on timer
    ''' </summary>
    Public ReadOnly Property TimeLeft() As Double
        Get
            Return dTimeLeft
        End Get
    End Property

    ''' <summary>
    ''' Gets whether or not timer is running
    ''' </summary>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return bIsRunning
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets minimum time to count down to
    ''' </summary>
    Public Property MinimumTime() As Double
        Get
            Return dMinTime
        End Get
        Set(ByVal value As Double)
            dMinTime = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets maximum time allowed on countdown timer
    ''' </summary>
    Public Property MaximumTime() As Double
        Get
            Return dMaxTime
        End Get
        Set(ByVal value As Double)
            dMaxTime = value
        End Set
    End Property

    ''' <summary>
    ''' Counts down one second; stops the timer once the minimum time is reached
    ''' </summary>
    Private Sub oTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles oTimer.Tick

        dTimeLeft -= 1

        If dTimeLeft <= dMinTime Then
            ' TimerStopped is raised before the clamp below, so its handlers can see TimeLeft
            ' under the minimum: with 0.5 left and minimum 0, they read -0.5.
            StopTimer()
            dTimeLeft = dMinTime
        End If

        ' Raised on every tick, including the final one, after TimeLeft has been clamped to the
        ' minimum.
        RaiseEvent TimeChanged()

    End Sub

    ''' <summary>
    ''' Add time to current remaining time on timer
    ''' </summary>
    ''' <remarks>This method will set seconds remaining that is no greater than maximum
    ''' time allowed.</remarks>
    Public Sub AddTime(ByVal TimeToAdd As Double)

        ' A sum that reaches or passes the maximum is set to the maximum, e.g. 990 + 20 with
        ' maximum 999 gives 999.
        If dTimeLeft + TimeToAdd >= dMaxTime Then
            dTimeLeft = dMaxTime
        Else
            dTimeLeft += TimeToAdd
        End If

        RaiseEvent TimeChanged()

    End Sub

    ''' <summary>
    ''' Subtract time from current remaining time on timer
    ''' </summary>
    ''' <remarks>This method will set seconds remaining that is no less than minimum
    ''' time allowed.</remarks>
    Public Sub SubtractTime(ByVal TimeToSubtract As Double)

        If dTimeLeft - TimeToSubtract <= dMinTime Then
            dTimeLeft = dMinTime
        Else
            dTimeLeft -= TimeToSubtract
        End If

        RaiseEvent TimeChanged()

    End Sub

    ''' <summary>
    ''' Starts timer and countdown
    ''' </summary>
    ''' <remarks>If timer is already started, then this has no effect.</remarks>
    Public Sub StartTimer()

        If Not oTimer Is Nothing Then
            oTimer.Start()
            bIsRunning = True
            RaiseEvent TimerStarted()
        End If

    End Sub

    ''' <summary>
    ''' Stops timer and countdown
    ''' </summary>
    ''' <remarks>If timer is already stopped, then this has no effect.</remarks>
    Public Sub StopTimer()

        If Not oTimer Is Nothing Then
            oTimer.Stop()
            bIsRunning = False
            RaiseEvent TimerStopped()
        End If

    End Sub

End Class
