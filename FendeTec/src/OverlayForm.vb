' Shows a message string in a single shared window that is sized to fit its text and can snap to
' the edges or centre of its screen. The shared methods create the instance on first use. Paint
' measures the text, resizes the form to fit and hides it when the text is blank. eVert, eHorz and
' bLocked remember the last snap. Paint and ChangeSize use them to snap the form again when its
' size changes. Dragging with the mouse clears the lock, and clicking a grey handle snaps the form
' again.
Option Explicit On
Imports System.Windows.Forms

Public Class OverlayForm

#Region "Class Field"

    ''' <summary>
    ''' The one instance all shared members act on. It is created lazily by ShowOverlay or
    ''' SetPosition.
    ''' </summary>
    Private Shared oForm As OverlayForm
    ''' <summary>
    ''' MDX and MDY hold where the left button was pressed inside the form, so the grabbed point
    ''' stays under the cursor while dragging.
    ''' </summary>
    Private MDX As Integer
    Private MDY As Integer
    Private STARTPOS As Point
    ''' <summary>
    ''' True while the form sits at a snapped position. A drag clears it, and while it is set any
    ''' size change snaps the form again.
    ''' </summary>
    Private bLocked As Boolean = False
    Private eVert As eTopOrBottom = eTopOrBottom.Ignore
    Private eHorz As eLeftOrRight = eLeftOrRight.Ignore
    Private bBackgroundMode As Boolean = True
    Private sMessage As String = "Test Message"
    ''' <summary>
    ''' Font size in pixels. ChangeSize keeps it within 24 to 96.
    ''' </summary>
    Private iSize As Integer = 36

#End Region

#Region "Class Properties"

    Public Shared ReadOnly Property IsVisible() As Boolean
        Get
            If oForm Is Nothing Then Return False
            Return oForm.Visible
        End Get
    End Property

#End Region

#Region "Class Methods"

    Public Shared Sub ShowOverlay(ByVal Message As String)

        If oForm Is Nothing Then
            oForm = New OverlayForm(Message)
            ' The first show snaps to bottom centre. Later shows keep wherever the form was.
            oForm.InternalSetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)
        Else
            ' The Message setter refreshes, so the new text is measured and the form resized.
            oForm.Message = Message
        End If

        ' Lets pending window messages run before the form is shown.
        Application.DoEvents()
        oForm.Show()

    End Sub

    Public Shared Sub HideOverlay()

        If oForm Is Nothing Then Return
        oForm.Hide()

    End Sub

    Public Shared Sub SetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight)

        If oForm Is Nothing Then
            ' Created with an empty message and hidden, so a position can be set before any text
            ' is shown.
            oForm = New OverlayForm("")
            oForm.Visible = False
        End If
        oForm.InternalSetPosition(Vertical, Horizontal)

    End Sub

    Private Sub OverlayForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        If e.Button <> MouseButtons.Left Then Return
        ' Example: pressed at (30,15) inside the form with the cursor at screen (500,400), the
        ' form moves to (470,385). Moving by hand drops the snap lock.
        Dim oLocation As Point = MousePosition
        oLocation.Offset(MDX * -1, MDY * -1)
        Me.Location = oLocation
        bLocked = False

    End Sub

    Private Sub OverlayForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        If e.Button = MouseButtons.Left Then
            MDX = e.X
            MDY = e.Y
        End If

    End Sub

    Private Sub OverlayForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

        If e.Button = MouseButtons.Left Then
            ' Only a borderless form is pulled back toward the screen when the button is released.
            If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then ValidatePosition()
        End If

    End Sub

    Private Sub InternalSetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight)

        ' Snaps against the full Bounds of the screen that holds the form, not its working area.
        ' Ignore leaves that coordinate unchanged.
        Dim oScreen As Screen = Screen.FromControl(Me)

        Select Case Vertical
            Case eTopOrBottom.Top
                Me.Top = oScreen.Bounds.Top
            Case eTopOrBottom.Bottom
                Me.Top = oScreen.Bounds.Bottom - Me.Height
        End Select

        Select Case Horizontal
            Case eLeftOrRight.Left
                Me.Left = oScreen.Bounds.Left
            Case eLeftOrRight.Right
                Me.Left = oScreen.Bounds.Right - Me.Width
            Case eLeftOrRight.Center
                ' Example: screen from 0 to 1920 with a form 400 wide gives Left = (0+1920-400)/2
                ' = 760.
                Me.Left = CInt((oScreen.Bounds.Left + oScreen.Bounds.Right - Me.Width) / 2)
        End Select

        bLocked = True
        eVert = Vertical
        eHorz = Horizontal

    End Sub

    Public Enum eTopOrBottom
        Top
        Bottom
        Ignore
    End Enum

    Public Enum eLeftOrRight
        Left
        Right
        Center
        Ignore
    End Enum

#End Region

#Region "Private Worker Subs"

    ''' <summary>
    ''' Keeps at least 20 px of the form inside the primary screen's working area. Example: with the
    ''' area starting at 0, a 300-wide form dragged to Left -400 gives -100 &lt; 20, so Left becomes
    ''' -280.
    ''' </summary>
    Private Sub ValidatePosition()

        Dim oScreen As Screen = Screen.PrimaryScreen
        If Me.Top > oScreen.WorkingArea.Bottom - 20 Then Me.Top = oScreen.WorkingArea.Bottom - 20
        If Me.Top < oScreen.WorkingArea.Top Then Me.Top = oScreen.WorkingArea.Top
        If Me.Left + Me.Width < oScreen.WorkingArea.Left + 20 Then Me.Left = oScreen.WorkingArea.Left - Me.Width + 20
        If Me.Left > oScreen.WorkingArea.Left + oScreen.WorkingArea.Width - 20 Then Me.Left = oScreen.WorkingArea.Left + oScreen.WorkingArea.Width - 20

    End Sub

    Private Sub MoveTop(ByRef e As System.Windows.Forms.MouseEventArgs)

        If e.Y > STARTPOS.Y Then
            Me.Height = Me.Height - (e.Y - STARTPOS.Y)
            Me.Top = Me.Top + (e.Y - STARTPOS.Y)
        Else
            Me.Height = Me.Height + (STARTPOS.Y - e.Y)
            Me.Top = Me.Top - (STARTPOS.Y - e.Y)
        End If

    End Sub

    Private Sub MoveBottom(ByRef e As System.Windows.Forms.MouseEventArgs)

        Me.Height = Me.Height - (STARTPOS.Y - e.Y)

    End Sub

    Private Sub MoveLeft(ByRef e As System.Windows.Forms.MouseEventArgs)

        If e.X > STARTPOS.X Then
            Me.Width = Me.Width - (e.X - STARTPOS.X)
            Me.Left = Me.Left + (e.X - STARTPOS.X)
        Else
            Me.Width = Me.Width + (STARTPOS.X - e.X)
            Me.Left = Me.Left - (STARTPOS.X - e.X)
        End If

    End Sub

    Private Sub MoveRight(ByRef e As System.Windows.Forms.MouseEventArgs)

        Me.Width = Me.Width - (STARTPOS.X - e.X)

    End Sub

    Private Sub OverlayForm_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick

        ' Double-click hides the form without destroying it. ShowOverlay can show it again.
        Me.Visible = False

    End Sub

    Private Property BackgroundMode() As Boolean
        Get
            Return bBackgroundMode
        End Get
        Set(ByVal Value As Boolean)
            bBackgroundMode = Value
            ' Repaints so the handles appear or disappear with the mode.
            Me.Refresh()
            If bBackgroundMode = True Then
            End If
        End Set
    End Property

    Private Sub OverlayForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        ' Clicks landing on the 10 px handles drawn in Paint choose a snap. Example: for width
        ' 400, the right handle reacts at X > 388 and the centre handle at 195 < X < 205.
        If e.Location.Y < 10 Then
            If e.Location.X < 10 Then
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Right)
            ElseIf e.Location.X < Me.Width / 2 + 5 Then
                If e.Location.X > Me.Width / 2 - 5 Then
                    SetPosition(eTopOrBottom.Top, eLeftOrRight.Center)
                End If
            End If
        ElseIf e.Location.Y > Me.Height - 12 Then
            If e.Location.X < 10 Then
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Right)
            ElseIf e.Location.X < Me.Width / 2 + 5 Then
                If e.Location.X > Me.Width / 2 - 5 Then
                    SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)
                End If
            End If
        End If
    End Sub

    Private Sub OverlayForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' Takes focus so KeyPress can receive + and -, and switches on the handles.
        Me.Focus()
        BackgroundMode = False
    End Sub

    Private Sub OverlayForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        BackgroundMode = True
    End Sub

    Private Property Message() As String
        Get
            Return sMessage
        End Get
        Set(ByVal Value As String)
            sMessage = Value
            Me.Refresh()
        End Set
    End Property

    Private Sub OverlayForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim Dot As SizeF
        Dim TextFont As New Font("Tahoma", iSize, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim bDidResize As Boolean = False

        Dim SFormat As New StringFormat
        ' Visibility follows the text, so a blank or missing message hides the form on the next
        ' paint.
        If sMessage Is Nothing OrElse Trim(sMessage) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If
        SFormat.Alignment = StringAlignment.Center
        ' The form is sized to the measured text plus 20 px. Example: text measuring 300 by 44
        ' gives a 320 by 64 form.
        Dot = e.Graphics.MeasureString(sMessage, TextFont, New PointF(10, 10), SFormat)
        If bLocked = True Then
            ' A resize is noted only while snapped, so the form can be snapped again at its new
            ' size after drawing.
            If Not ((Me.Height = Dot.Height + 20) And (Me.Width = Dot.Width + 20)) Then
                bDidResize = True
            End If
        End If
        Me.Height = CInt(Dot.Height + 20)
        Me.Width = CInt(Dot.Width + 20)
        e.Graphics.Clear(Color.White)
        If bBackgroundMode = False Then
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), Me.Height - 12, 10, 10)
        End If

        ' Centre alignment draws the text centred on X = Width/2 - 5.
        e.Graphics.DrawString(Message, TextFont, Brushes.Black, CInt(Me.Width / 2 - 5), 10, SFormat)
        If bDidResize = True Then SetPosition(Me.eVert, Me.eHorz)
        SFormat.Dispose()
        TextFont.Dispose()

    End Sub

    Private Sub OverlayForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        ' One wheel notch has a Delta of 120, so each notch changes the size by one pixel.
        ' Example: Delta 240 adds 2.
        iSize = CInt(iSize + (e.Delta / 120))
        ChangeSize()
    End Sub

    Private Sub ChangeSize()
        If iSize < 24 Then
            iSize = 24
        ElseIf iSize > 96 Then
            iSize = 96
        End If

        Me.Refresh()
        ' The refresh above has already resized the form, so a snapped form is moved back to its
        ' edge.
        If bLocked = True Then SetPosition(Me.eVert, Me.eHorz)
    End Sub

    Private Sub OverlayForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If e.KeyChar = "-" Then
            iSize = iSize - 1
            ChangeSize()
        ElseIf e.KeyChar = "+" Then
            iSize = iSize + 1
            ChangeSize()
        End If
    End Sub

    ''' <summary>
    ''' Private, so instances only come from the shared methods and the single oForm stays the only
    ''' window.
    ''' </summary>
    Private Sub New(ByVal NewMessage As String)
        MyBase.New()
        sMessage = NewMessage
        InitializeComponent()
    End Sub

#End Region

End Class
