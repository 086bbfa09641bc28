' Keeps one shared progress window, reached through GetForm and driven by StartProgress and
' StopProgress. StartProgress sets a shared lock to 1 and returns it as a token; a second start
' while locked returns 2 and leaves the window alone. Only StopProgress with the matching token,
' or the kill timer, releases the lock. Showing can wait on a one-second delay timer, and once
' shown the window stays up at least DISPLAYTIME seconds. HideProgress and RestoreProgress hide
' and re-show it while the lock is held.
Imports System.Windows.Forms

Partial Public Class frmProgress
    Private Const DISPLAYTIME As Integer = 1 '1 second
    Private Shared _ThisInstance As frmProgress
    ''' <summary>
    ''' 0 while idle and 1 while a run is active; shared by every caller.
    ''' </summary>
    Private Shared iLockIndex As Integer

    Private WithEvents _DelayTimer As New System.Windows.Forms.Timer
    Private WithEvents _KillTimer As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Time the window was last shown; StopProgress measures the minimum display time from it.
    ''' </summary>
    Private Shared _DisplayTime As DateTime


#Region "Singleton Implementation"

    Private Sub New()
        Me.InitializeComponent()
    End Sub

    Public Shared Function GetForm() As frmProgress
        ' A disposed instance is replaced. iLockIndex is shared and is not reset here.
        If _ThisInstance Is Nothing OrElse _ThisInstance.IsDisposed = True Then
            _ThisInstance = New frmProgress
        End If
        Return _ThisInstance
    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' These setters act on the shared instance and do nothing if it is missing or disposed.
    ''' </summary>
    Public Sub SetPBarStyle(ByVal Style As ProgressBarStyle)
        If _ThisInstance Is Nothing = False AndAlso _ThisInstance.IsDisposed = False Then
            _ThisInstance.PBar.Style = Style
        End If
    End Sub

    Public Sub SetPBarMinMax(ByVal iMin As Integer, ByVal iMax As Integer)

        If _ThisInstance Is Nothing = False AndAlso _ThisInstance.IsDisposed = False Then
            _ThisInstance.PBar.Minimum = iMin
            _ThisInstance.PBar.Maximum = iMax
        End If
    End Sub

    Public Sub SetPBarValue(ByVal iValue As Integer)
        If _ThisInstance Is Nothing = False AndAlso _ThisInstance.IsDisposed = False Then
            ' The value must lie between PBar's Minimum and Maximum, or ProgressBar throws. Each
            ' call also costs at least 200 ms.
            _ThisInstance.PBar.Value = iValue
            Threading.Thread.Sleep(200) 'Show the update
            Application.DoEvents()
        End If
    End Sub

    Public Function StartProgress(ByVal sProgressText As String, _
                                  ByVal bUseDelay As Boolean, _
                                  Optional ByVal bUseKillTimer As Boolean = False) As Integer

        'Int. make sure one caller can't accidentally stop another.
        If iLockIndex = 0 Then

            ' StartProgress and StopProgress act on Me, not _ThisInstance, so call them on the
            ' form GetForm returns.
            lblProgressText.Text = sProgressText
            PBar.MarqueeAnimationSpeed = 100
            ' With a delay, the window appears only when _DelayTimer ticks after 1000 ms. A
            ' StopProgress before then stops the timer, so short work never shows the window.
            If bUseDelay = True Then
                If _DelayTimer Is Nothing Then
                    _DelayTimer = New System.Windows.Forms.Timer
                End If
                _DelayTimer.Interval = 1000
                _DelayTimer.Start()
            Else
                ' DoEvents lets the window paint before the caller's work blocks the UI thread.
                Me.Show()
                frmProgress._DisplayTime = Now
                Application.DoEvents()
            End If

            ' After 15000 ms the kill timer calls StopProgress(1), releasing a lock that was never
            ' stopped.
            If bUseKillTimer = True Then
                If _KillTimer Is Nothing Then
                    _KillTimer = New System.Windows.Forms.Timer
                End If
                _KillTimer.Interval = 15000
                _KillTimer.Start()
            End If

            frmProgress.iLockIndex = 1
            Return iLockIndex
        End If

        ' 2 never equals iLockIndex, so a rejected caller's StopProgress(2) does nothing.
        Return 2 'STILL_RUNNING


    End Function

    Public Sub UpdateProgressText(ByVal sText As String)

        If _ThisInstance Is Nothing = False AndAlso _ThisInstance.IsDisposed = False Then
            _ThisInstance.lblProgressText.Text = sText

        End If

    End Sub

    Public Sub StopProgress(ByVal LockIndex As Integer)

        If frmProgress.iLockIndex = LockIndex Then

            'Make sure we're going to show the window for at least a minimum amt. of time.
            If _DelayTimer Is Nothing = False Then
                _DelayTimer.Stop()
            End If

            If _KillTimer Is Nothing = False Then
                _KillTimer.Stop()
            End If

            If _ThisInstance.Visible = True Then
                Dim ts As TimeSpan = Now - frmProgress._DisplayTime
                ' Example: shown 0.3 s before the stop, so ts is 0.3. The loop sleeps in 100 ms
                ' steps, pumping messages, for about 0.7 s more.
                Do While ts.TotalSeconds < frmProgress.DISPLAYTIME
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(100)
                    ts = Now - frmProgress._DisplayTime
                Loop
            End If

            ' Releasing the lock lets the next StartProgress proceed.
            frmProgress.iLockIndex = 0
            PBar.MarqueeAnimationSpeed = 0
            Me.Hide()
        End If

    End Sub

    Public Shared Sub HideProgress()

        If _ThisInstance Is Nothing = False AndAlso _ThisInstance.IsDisposed = False Then
            'Incase we're killed during the start up load time, stop the timer.
            _ThisInstance._DelayTimer.Stop()
            If _ThisInstance.Visible = True Then
                _ThisInstance.Hide()
            End If

        End If
    End Sub

    Public Shared Sub RestoreProgress()

        If _ThisInstance Is Nothing = False _
        AndAlso _ThisInstance.IsDisposed = False _
        AndAlso _ThisInstance.Visible = False Then
            If frmProgress.iLockIndex <> 0 Then
                _ThisInstance.Show()
                ' Resetting the show time restarts the minimum display period.
                frmProgress._DisplayTime = Now
            End If
        End If
    End Sub

#End Region

#Region "Private Event Handlers"

    Private Sub _DelayTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _DelayTimer.Tick
        ' Stopping first makes the delay show the window once per start.
        _DelayTimer.Stop()
        Me.Show()
        frmProgress._DisplayTime = Now
        Application.DoEvents()
    End Sub

    Private Sub _KillTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _KillTimer.Tick
        _KillTimer.Stop()
        Me.StopProgress(1)
    End Sub
#End Region

End Class
