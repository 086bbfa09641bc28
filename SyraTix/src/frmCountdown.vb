''' <summary>
''' Shows a countdown driven by a TPCountdownTimer and lets the user add or subtract five units,
''' pause or resume, drag the window by its top strip, and close it. The constructor picks the
''' duration and the icon shading, and Load starts the timer. From then on, the timer's TimeChanged
''' event refreshes the label, resizing the font when the digit count changes. TimerStopped either
''' ends polling on the main form and closes (at zero) or shows the Play icon (on a pause). Closing
''' stops a running timer and deselects the parent's btnTimer.
''' </summary>
Public Class frmCountdown
    Inherits CYVIRO.PillBoxForm

    Dim oParent As frmMain
    Private WithEvents m_oTimer As TPCountdownTimer
    ''' <summary>
    ''' Digit count of the last shown time, kept so AdjustFontSize runs only when the length
    ''' changes.
    ''' </summary>
    Private iTextLength As Integer
    ''' <summary>
    ''' Set True in Load; while True, AdjustFontSize picks the smaller size of each pair.
    ''' </summary>
    Private bMenuVisible As Boolean
    Private bIsAnimating As Boolean
    ''' <summary>
    ''' Derived from the parent's BackColor; when it is Black, every button icon is passed through
    ''' DarkenImage.
    ''' </summary>
    Private oForeColor As Color
    ''' <summary>
    ''' Holds the font this form created for lblTime, so it can be disposed when a newer one
    ''' replaces it.
    ''' </summary>
    Private oTimeFont As Font

    ''' <summary>
    ''' A QuestionCountdownTime of zero or less falls back to the default countdown time in the
    ''' settings.
    ''' </summary>
    Public Sub New(ByVal ParentForm As frmMain, Optional ByVal QuestionCountdownTime As Double = 0)
        oForeColor = CYVIRO.TTStyle.TextColor(ParentForm.BackColor)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Common.RTLAlignForm(Me)
        oParent = ParentForm
        If QuestionCountdownTime > 0 Then
            m_oTimer = New TPCountdownTimer(QuestionCountdownTime)
        Else
            m_oTimer = New TPCountdownTimer(ControlModule.g_oSettings.DefaultCountdownTime)
        End If

        lblTime.Text = FormatNumber(m_oTimer.TimeLeft, 0)
        lblTime.ForeColor = oForeColor

        ' The same colour test is repeated in ToggleTimer, so both places must change together.
        If oForeColor = Color.Black Then
            btnAdd.Image = CYVIRO.TTStyle.DarkenImage(My.Resources.CountdownAdd)
            btnSubtract.Image = CYVIRO.TTStyle.DarkenImage(My.Resources.CountdownSubtract)
            ' Pause is shown first because Load starts the timer before the form is used.
            btnStartStop.Image = CYVIRO.TTStyle.DarkenImage(My.Resources.CountdownPause)
        Else
            btnAdd.Image = My.Resources.CountdownAdd
            btnSubtract.Image = My.Resources.CountdownSubtract
            btnStartStop.Image = My.Resources.CountdownPause
        End If

        iTextLength = lblTime.Text.Length

        SetFormText()
    End Sub

    ''' <summary>
    ''' Stopping here means the timer raises no more events against a closed form.
    ''' </summary>
    Private Sub frmCountdown_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_oTimer.IsRunning Then
            m_oTimer.StopTimer()
        End If

        oParent.btnTimer.Selected = False
    End Sub

    Private Sub frmCountdown_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_oTimer.StartTimer()
        bMenuVisible = True
        ' Runs after bMenuVisible is set, so the first sizing already uses the smaller fonts.
        AdjustFontSize()
        ControlModule.g_oSettings.LoadFormLocation(Me)
    End Sub

    Public Sub SetFormText()
        Me.FormTitle = My.Resources.Main.CountdownTimer
    End Sub

    ''' <summary>
    ''' The drag area is 26 pixels tall, while Paint draws an 18-pixel title band, so the top of the
    ''' gradient body also drags.
    ''' </summary>
    Private ReadOnly Property TitleBar() As Region
        Get
            Dim titleRect As New Rectangle(0, 0, Width, 26)
            Return New Region(titleRect)
        End Get
    End Property

    ''' <summary>
    ''' When TimeLeft reaches zero, this handler only deselects the parent's button; closing happens
    ''' in TimerStopped.
    ''' </summary>
    Private Sub m_oTimer_TimeChanged() Handles m_oTimer.TimeChanged
        If m_oTimer.TimeLeft > 0 Then
            lblTime.Text = m_oTimer.TimeLeft
            ' Example: going from 10 to 9 changes the length from 2 to 1, so the font grows from
            ' the two-digit case to the one-digit case.
            If lblTime.Text.Length <> iTextLength Then
                AdjustFontSize()
            End If
            iTextLength = lblTime.Text.Length
        Else
            oParent.btnTimer.Selected = False
        End If
    End Sub

    Private Sub m_oTimer_TimerStopped() Handles m_oTimer.TimerStopped
        ' A stop with no time left is treated as expiry; any other stop is a pause.
        If m_oTimer.TimeLeft = 0 Then
            ControlModule.m_ofrmMain.EndPolling(False)
            Me.Close()
        Else
            btnStartStop.Image = My.Resources.CountdownPlay
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        btnAdd.SuspendLayout()
        ' Each click adds 5 in whatever unit TPCountdownTimer counts.
        m_oTimer.AddTime(5)
        btnAdd.ResumeLayout()
    End Sub

    Private Sub btnSubtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubtract.Click
        btnSubtract.SuspendLayout()
        m_oTimer.SubtractTime(5)
        ' If the subtraction empties the timer, the form closes at once, and FormClosing then
        ' stops the timer if it is still running.
        If m_oTimer.TimeLeft = 0 Then Me.Close()
        btnSubtract.ResumeLayout()
    End Sub

    Private Sub btnStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartStop.Click
        ToggleTimer()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub frmCountdown_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Dragging starts only for the left button inside the TitleBar region.
        FormDrag = e.Button = Windows.Forms.MouseButtons.Left AndAlso TitleBar.IsVisible(e.X, e.Y)

        If FormDrag Then
            Me.Capture = False
            ' Releasing capture and sending WM_NCLBUTTONDOWN with HT_CAPTION makes Windows treat
            ' the press as a caption click and run its own move loop.
            WndProc(Message.Create(Me.Handle, WM_NCLBUTTONDOWN, CType(HT_CAPTION, IntPtr), IntPtr.Zero))
        End If

        Invalidate()
    End Sub

    ''' <summary>
    ''' The icon shows the action the next click will take: a running timer is stopped and shows
    ''' Play, and a stopped one restarts and shows Pause.
    ''' </summary>
    Public Sub ToggleTimer()
        If m_oTimer.IsRunning = True Then
            m_oTimer.StopTimer()
            If oForeColor = Color.Black Then
                btnStartStop.Image = CYVIRO.TTStyle.DarkenImage(My.Resources.CountdownPlay)
            Else
                btnStartStop.Image = My.Resources.CountdownPlay
            End If
        Else
            m_oTimer.StartTimer()
            If oForeColor = Color.Black Then
                btnStartStop.Image = CYVIRO.TTStyle.DarkenImage(My.Resources.CountdownPause)
            Else
                btnStartStop.Image = My.Resources.CountdownPause
            End If
        End If
    End Sub

    Public Function GetTimerIsRunning() As Boolean
        If m_oTimer.IsRunning = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Example: "120" with bMenuVisible True falls to Case Else and gets 32 points, and "7" gets
    ''' 48.
    ''' </summary>
    Private Sub AdjustFontSize()
        Dim oNewFont As Font

        ' Times of three or more digits get the smaller size. One and two digits share a size. With
        ' bMenuVisible set, each case uses its smaller font.
        Select Case lblTime.Text.Length
            Case 1
                If bMenuVisible Then
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 48, lblTime.Font.Style)
                Else
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 64, lblTime.Font.Style)
                End If
            Case 2
                If bMenuVisible Then
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 48, lblTime.Font.Style)
                Else
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 64, lblTime.Font.Style)
                End If
            Case Else
                If bMenuVisible Then
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 32, lblTime.Font.Style)
                Else
                    oNewFont = New Drawing.Font(lblTime.Font.FontFamily, 40, lblTime.Font.Style)
                End If
        End Select

        lblTime.Font = oNewFont
        ' The old font is disposed only after the label holds the new one, so the label never
        ' points at a disposed font.
        If oTimeFont IsNot Nothing Then oTimeFont.Dispose()
        oTimeFont = oNewFont

    End Sub

    Private Sub frmCountdown_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        'Give the form a border
        Dim rectTitle = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width, 18)
        Dim rect = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y + rectTitle.Height, Me.ClientRectangle.Width, Me.ClientRectangle.Height - rectTitle.Height)
        ' One pixel is taken off the width and height because DrawRectangle puts its right and
        ' bottom edges at X+Width and Y+Height, which would lie outside the body.
        Dim rectBorder = New Rectangle(rect.X, rect.Y, rect.Width - 1, rect.Height - 1)

        Using oTitleBrush As New SolidBrush(Color.FromArgb(67, 67, 67))
            e.Graphics.FillRectangle(oTitleBrush, rectTitle)
        End Using
        Using stringFormat As New StringFormat, oTitleFont As New Font(Me.Font, FontStyle.Bold), oTextBrush As New SolidBrush(Color.FromArgb(190, 190, 190))
            stringFormat.Alignment = StringAlignment.Center
            stringFormat.LineAlignment = StringAlignment.Center
            e.Graphics.DrawString(FormTitle(), oTitleFont, oTextBrush, rectTitle, stringFormat)
        End Using

        Using oBrush As System.Drawing.Drawing2D.LinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(rect.X, rect.Y), New Point(rect.X, rect.Y + rect.Height), Color.FromArgb(215, 217, 215), Color.FromArgb(180, 180, 180))

            'Fill form 
            e.Graphics.FillRectangle(oBrush, rect)
        End Using

        Using oPen As New Pen(Color.FromArgb(136, 136, 136))
            e.Graphics.DrawRectangle(oPen, rectBorder)
        End Using

    End Sub

#Region "Form Drag"

    ''' <summary>
    ''' Set in MouseDown from the button and position of each press.
    ''' </summary>
    Private FormDrag As Boolean = False
    Private Const WM_NCLBUTTONDOWN As Integer = 161
    Private Const HT_CAPTION As Integer = 2

#End Region

End Class
