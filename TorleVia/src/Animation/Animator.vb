Imports System.Windows.Forms
Namespace Animation
    Public Class Animator
        '
        ' animates a <code>Property</code> object from a given
        ' start value to a given end value over a particular time period.
        ' values are sent on an interval determined by
        ' a <code>frequency</code> setting, also expressed in milliseconds.
        '
        Private animTimer As Windows.Forms.Timer
        ''' <summary>
        ''' Duration and tick interval are both in milliseconds, so 250 and 20 give about a dozen
        ''' ticks per run.
        ''' </summary>
        Private animDuration As Object = 250
        Private FREQUENCY As Object = 20
        Private animProperty As TorleVia.Animation.[Property].AnimatedProperty
        Private animStartTime As Date
        Private animFrameRate As Long
        Private propStartValue As Long
        ''' <summary>
        ''' Always start minus end; every setter that changes either end recomputes it.
        ''' </summary>
        Private propDelta As Long
        Private propEndValue As Long
        Private _reverseOnStop As Boolean
        Private isAnimating As Boolean = False
        Public Event animationFired(ByVal increment As Object, ByVal totalValue As Object)
        Public Event animationStopped()

        ''' <summary>
        ''' aProperty must be an AnimatedProperty, as the assignment converts it at run time. Start
        ''' and end are stored as Long, so fractional values are rounded.
        ''' </summary>
        Public Sub New(ByVal aProperty As Object, ByVal startValue As Object, ByVal endValue As Object, ByVal _duration As Object)
            '
            ' sets up this animator to animate the given property object
            ' from the given start value to the given stop value, over
            ' the given duration (in milliseconds).
            '
            Me.animProperty = aProperty
            Me.animDuration = _duration
            Me.propStartValue = startValue
            Me.propEndValue = endValue

            Me.propDelta = (Me.propStartValue - Me.propEndValue)

        End Sub
        Public Property StartValue() As Object
            '
            ' set the start value. this
            ' should be numeric, but no type
            ' checking is done.
            '
            Get
                StartValue = Me.propStartValue
            End Get
            Set(ByVal Value As Object)
                Me.propStartValue = Value
                Me.propDelta = (Me.propStartValue - Me.propEndValue)

            End Set
        End Property
        Public Property StopValue() As Object
            '
            ' set the end value for this animation
            '
            Get
                StopValue = Me.propEndValue
            End Get
            Set(ByVal Value As Object)
                Me.propEndValue = Value
                Me.propDelta = (Me.propStartValue - Me.propEndValue)

            End Set
        End Property
        Public Sub startAnimation()
            '
            ' create a timer object and
            ' fire animationEvents to continue moving the object
            '
            If Me.isAnimating Then
                Exit Sub
            End If

            ' Set before the timer is created so a second call while running is ignored.
            Me.isAnimating = True

            If Me.animTimer IsNot Nothing Then
                Me.animTimer.Stop()
                RemoveHandler Me.animTimer.Tick, AddressOf Me.animate
                Me.animTimer.Dispose()
            End If
            Me.animTimer = New Timer
            ' The Windows Forms timer ticks on the UI thread, so the target property is also set
            ' there.
            Me.animTimer.Interval = Me.FREQUENCY

            AddHandler Me.animTimer.Tick, AddressOf Me.animate
            ' Progress is measured from this moment, so starting again after a pause begins over
            ' at the start value.
            Me.animStartTime = Now
            Me.animTimer.Start()

        End Sub
        ''' <summary>
        ''' Only clears the flag; the timer keeps ticking and animate returns early on each tick.
        ''' </summary>
        Public Sub pauseAnimation()
            '
            ' if the debugger is stopped at a breakpoint, we
            ' don't want to wait a long time for the progress bar to
            ' appear. so we've also got a pauseAnimation() function
            ' so that the timer can carry on running
            '
            Me.isAnimating = False

        End Sub
        Public ReadOnly Property paused() As Boolean
            '
            ' true if this animator is paused.
            ' finished animations are also paused.
            '
            Get
                ' A finished run also reports paused, since stopAnimation clears the flag.
                paused = (Not (Me.isAnimating))
            End Get
        End Property
        ''' <summary>
        ''' Needs a timer from startAnimation, because animTimer is used without a check.
        ''' </summary>
        Public Sub stopAnimation()
            '
            ' kill the timer and no more events will be fired
            '
            Me.animTimer.Stop()
            Me.isAnimating = False
            ' A Nothing timer is what finished reports.
            Me.animTimer = Nothing

            ' Swapping here means the next startAnimation runs back from the old end value.
            If ReverseOnStop Then
                reverse()
            End If

            ' Raised after the swap, so handlers already see the reversed values.
            RaiseEvent animationStopped()
        End Sub
        Public ReadOnly Property finished() As Boolean
            '
            ' true if this animator is finished.
            '
            Get

                finished = (Me.animTimer Is Nothing)

            End Get
        End Property
        Public Property ReverseOnStop() As Boolean
            '
            ' if set then the values are automatically reversed
            '
            Get
                ReverseOnStop = _reverseOnStop
            End Get
            Set(ByVal Value As Boolean)
                _reverseOnStop = Value

            End Set
        End Property
        Private Sub reverse()
            '
            ' reverse the direction of animation
            '
            Dim currentStart As Object
            Dim currentStop As Object

            currentStart = Me.propStartValue
            currentStop = Me.propEndValue

            Me.propStartValue = currentStop
            Me.propEndValue = currentStart
            Me.propDelta = Me.propStartValue - Me.propEndValue
        End Sub
        Private Sub animate(ByVal sender As Object, ByVal e As EventArgs)
            '
            ' called as often as the Timer object we instantiate ticks over.
            ' start and end values are plotted along a linear progression
            ' to determine a current value for the object; properties are updated
            ' accordingly.

            Dim elapsed As Object
            Dim newValue As Object
            Dim increment As Object

            ' Ticks during a pause change nothing.
            If Paused Then Exit Sub

            elapsed = Now.Subtract(Me.animStartTime).TotalMilliseconds
            ' Linear progress, for example start 0, end 100, duration 250 and 125 ms elapsed give
            ' delta -100, increment -50 and a value of 50.
            increment = Me.propDelta * (elapsed / Me.animDuration)
            newValue = Me.animProperty.getValue() - (Me.propStartValue - increment)

            ' Once the duration has passed, the exact end value is set, so tick timing cannot
            ' leave it short. A zero duration sets the end value on the first tick.
            If elapsed < Me.animDuration Then
                setValue(Me.propStartValue - increment)
                RaiseEvent animationFired(newValue, increment)
            Else
                setValue(Me.propEndValue)
                stopAnimation()

            End If
        End Sub
        Private Sub setValue(ByVal newValue As Object)
            Me.animProperty.setValue(newValue)
        End Sub
    End Class

End Namespace
