' Shows a small panel that describes the response source: the session ID, the RF channels, and
' whether an IR receiver is present. UpdateConnectionInfo builds _Message. Paint measures that
' text, resizes the form to fit it, and hides the form whenever the text is blank. Clicking one of
' six small hot spots snaps the form to the matching screen edge through SetPosition, which also
' steps around m_ofrmAnonymousQuestion when both forms share an edge. Dragging releases the snap.
' The mouse wheel or the +/- keys change the font size, and the form re-snaps if it is locked. The
' location is loaded and saved through g_oSettings.
Imports System.Drawing

Public Class frmConnectionInfo

    ''' <summary>
    ''' Text that Paint draws; empty or whitespace-only text makes Paint hide the form.
    ''' </summary>
    Private _Message As String = ""

    ''' <summary>
    ''' Mouse offset inside the form, captured when the left button goes down; the drag subtracts it
    ''' from the screen position so the form keeps the same grab point.
    ''' </summary>
    Private MDX, MDY As Integer
    ''' <summary>
    ''' Reference point that the Move* resize helpers measure mouse displacement from.
    ''' </summary>
    Private STARTPOS As Point
    ''' <summary>
    ''' True after SetPosition snaps the form to an edge; a manual drag clears it, and ChangeSize
    ''' re-snaps only while it is True.
    ''' </summary>
    Private bLocked As Boolean = False
    ''' <summary>
    ''' Edges last passed to SetPosition; ChangeSize reuses them to re-snap after a size change.
    ''' </summary>
    Public eVert As eTopOrBottom = eTopOrBottom.Ignore
    Public eHorz As eLeftOrRight = eLeftOrRight.Ignore
    ''' <summary>
    ''' Font height in pixels used by Paint; ChangeSize keeps it within 24–96.
    ''' </summary>
    Private iSize As Integer = 36
    ''' <summary>
    ''' While True, Paint skips the grey hot-spot squares; MouseEnter clears it and MouseLeave sets
    ''' it again.
    ''' </summary>
    Private _BackgroundMode As Boolean = True

    ' Provided to avoid problem with form taking focus.
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000

    Enum eLeftOrRight
        Left
        Right
        Center
        ''' <summary>
        ''' SetPosition has no branch for Ignore, so that coordinate is left unchanged.
        ''' </summary>
        Ignore
    End Enum

    Enum eTopOrBottom
        Top
        Bottom
        ''' <summary>
        ''' SetPosition has no branch for Ignore, so Top is left unchanged.
        ''' </summary>
        Ignore
    End Enum

    '------------------------------------------------------------------------------
    'Procedure:     New
    'Description:   Creates a new instance of the class
    'Inputs:        None
    'Returns:       Nothing
    '------------------------------------------------------------------------------
    Public Sub New()

        ' The Windows Form Designer requires the following call.
        InitializeComponent()
        Common.RTLAlignForm(Me)

    End Sub

    Private Sub frmConnectionInfo_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Applies the bottom-centre default without saving, so the stored location is not
        ' overwritten before LoadWindowInformation reads it and replaces the default.
        SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center, False)
        LoadWindowInformation()
    End Sub

    Private Property BackgroundMode() As Boolean
        Get
            Return _BackgroundMode
        End Get
        Set(ByVal Value As Boolean)
            _BackgroundMode = Value
            ' Forces an immediate repaint so the hot-spot squares appear or vanish as the mouse
            ' enters or leaves.
            Me.Refresh()
        End Set
    End Property

    Public Sub UpdateConnectionInfo()
        ' Example: session connected, RF channels 41 and 42, plus an IR receiver, gives "Session
        ' ID: x" + CRLF + "Channels: 41,42,IR Receiver". With only an IR receiver the text is "IR
        ' Receiver Only".
        _Message = ""

        If g_oResponseSource.RWWConnected Then
            _Message = "Session ID: " & g_oResponseSource.SessionID & vbCrLf
        End If

        If g_oResponseSource.ChannelManager.RFReceivers.Count > 0 Then

            If g_oResponseSource.ChannelManager.RFReceivers.Count = 1 Then
                _Message &= "Channel: "
            Else
                _Message &= "Channels: "
            End If

            Dim iIndex As Integer

            For iIndex = 0 To g_oResponseSource.ChannelManager.RFReceivers.Count - 1
                ' Every channel gets a trailing comma. The final one is stripped below unless IR
                ' text was appended, in which case it separates the list from that text.
                _Message &= g_oResponseSource.ChannelManager.RFReceivers(iIndex).Channel & ","
            Next

        End If

        If g_oResponseSource.ChannelManager.IRReceivers.Count > 0 Then
            If _Message <> "" Then
                _Message &= "IR Receiver"
            Else
                _Message = "IR Receiver Only"
            End If
        End If

        ' Removes the comma left after the last channel when nothing followed it.
        If _Message.EndsWith(",") Then
            _Message = _Message.Substring(0, _Message.Length - 1)
        End If

        ' Fallback text, so Paint always has something to draw and keeps the form visible.
        If _Message = "" Then
            _Message = "No Response Source"
        End If

        ' Refresh repaints synchronously, and Paint resizes the form to the new text.
        Me.Refresh()
    End Sub

    Public Sub ToggleVisibilty()
        If Me.Visible Then
            Me.Hide()
        Else
            ' Rebuilds the text before showing, so the form never appears with stale information.
            UpdateConnectionInfo()
            Me.Show()
        End If
    End Sub

    Private Sub frmConnectionInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveWindowInformation()
    End Sub

    Private Sub frmConnectionInfo_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Hot spots match the squares drawn in Paint: y below 10 is the top row and y above
        ' Height-12 is the bottom row. In each row, x below 10 is left, x above Width-12 is right,
        ' and x strictly between Width/2-5 and Width/2+5 is centre. For a width of 200, centre is
        ' 95<x<105. Clicks anywhere else do nothing.
        If e.Location.Y < 10 Then
            If e.Location.X < 10 Then
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Right)
            ElseIf e.Location.X < (Me.Width / 2) + 5 Then
                If e.Location.X > (Me.Width / 2) - 5 Then
                    SetPosition(eTopOrBottom.Top, eLeftOrRight.Center)
                End If
            End If
        ElseIf e.Location.Y > Me.Height - 12 Then
            If e.Location.X < 10 Then
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Right)
            ElseIf e.Location.X < (Me.Width / 2) + 5 Then
                If e.Location.X > (Me.Width / 2) - 5 Then
                    SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)
                End If
            End If
        End If

    End Sub

    Private Sub frmConnectionInfo_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Taking focus lets the +/- KeyPress handler receive keys; clearing BackgroundMode shows
        ' the hot spots.
        Me.Focus()
        BackgroundMode = False
    End Sub

    Private Sub frmConnectionInfo_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        BackgroundMode = True
    End Sub

    Private Sub frmConnectionInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim Current As Point = MousePosition
            ' Example: button pressed at (30,12) in the form, mouse now at screen (500,300), so
            ' the form moves to (470,288).
            Current.Offset(MDX * -1, MDY * -1)
            Me.Location = Current
            ' A manual move releases the snap, so a later size change does not jump the form back
            ' to an edge.
            bLocked = False
        End If
    End Sub

    Private Sub frmConnectionInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MDX = e.X
            MDY = e.Y
        End If
    End Sub

    Private Sub frmConnectionInfo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
                ' Keeps a dragged borderless form partly on screen.
                ValidatePosition()
            End If
        End If
    End Sub

    Private Sub frmConnectionInfo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
    End Sub

    Private Sub frmConnectionInfo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' A standard wheel notch reports a Delta of 120, so each notch changes the font by one
        ' pixel; the Double result is converted back into the Integer field.
        iSize += e.Delta / 120
        ChangeSize()
    End Sub

    Private Sub frmConnectionInfo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case "-" : iSize -= 1
            Case "+" : iSize += 1
            ' Other keys return without redrawing.
            Case Else : Exit Sub
        End Select
        ChangeSize()
    End Sub

    Public Sub SetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight, Optional ByVal bSavePosition As Boolean = True, Optional ByVal bIgnoreForms As Boolean = False)
        ' The target screen is whichever one holds the form, so snapping stays on the current
        ' monitor.
        Dim myScreen As Screen = Screen.FromControl(Me)
        eVert = Vertical
        ' Assigned before the overlap checks below, so the comparison with the question form uses
        ' the newly requested horizontal edge.
        eHorz = Horizontal

        Select Case Vertical
            Case eTopOrBottom.Top
                Me.Top = myScreen.Bounds.Top
                If bIgnoreForms = False Then
                    ' Attempt to workaround overlapping forms.
                    If Not m_ofrmAnonymousQuestion Is Nothing Then
                        If m_ofrmAnonymousQuestion.Visible = True Then
                            ' If the question form sits on the same edge and horizontal slot, this
                            ' form is pushed down by its height so the two stack. If it is on the
                            ' other edge, it is re-placed with its own edges and saved.
                            If m_ofrmAnonymousQuestion.eVert = frmAnonymousQuestion.eTopOrBottom.Top Then
                                If eHorz = m_ofrmAnonymousQuestion.eHorz Then
                                    Me.Top = Me.Top + m_ofrmAnonymousQuestion.Height
                                End If
                            Else
                                ' Move the dialog instead
                                m_ofrmAnonymousQuestion.SetPosition(m_ofrmAnonymousQuestion.eVert, m_ofrmAnonymousQuestion.eHorz, True)
                            End If
                        End If
                    End If
                End If
            Case eTopOrBottom.Bottom
                ' Uses the current Height, which Paint has already set from the measured text.
                ' Bounds includes any taskbar, unlike the WorkingArea used by ValidatePosition.
                Me.Top = myScreen.Bounds.Bottom - Me.Height
                If bIgnoreForms = False Then
                    If Not m_ofrmAnonymousQuestion Is Nothing Then
                        If m_ofrmAnonymousQuestion.Visible = True Then
                            If m_ofrmAnonymousQuestion.eVert = frmAnonymousQuestion.eTopOrBottom.Bottom Then
                                If eHorz = m_ofrmAnonymousQuestion.eHorz Then
                                    ' Mirror of the top case: this form moves up by the question
                                    ' form's height.
                                    Me.Top = Me.Top - m_ofrmAnonymousQuestion.Height
                                End If
                            Else
                                m_ofrmAnonymousQuestion.SetPosition(m_ofrmAnonymousQuestion.eVert, m_ofrmAnonymousQuestion.eHorz, True)
                            End If
                        End If
                    End If
                End If
        End Select

        Select Case Horizontal
            Case eLeftOrRight.Left
                Me.Left = myScreen.Bounds.Left
            Case eLeftOrRight.Right
                Me.Left = myScreen.Bounds.Right - Me.Width
            Case eLeftOrRight.Center
                ' Example: screen bounds 0–1920 and width 400 give Left = (0+1920-400)/2 = 760.
                Me.Left = (myScreen.Bounds.Left + myScreen.Bounds.Right - Me.Width) / 2
        End Select

        bLocked = True
        If bSavePosition Then
            ' Persists the snapped location unless the caller opts out, as the Load handler does.
            SaveWindowInformation()
        End If
    End Sub

    Private Sub ValidatePosition()
        Dim myScreen As Screen = GetScreen()

        ' Clamps so at least 20 pixels stay inside the working area. The form may not start below
        ' Bottom-20 or above the top. Horizontally it keeps 20 pixels visible at the left or right
        ' edge. Example: Width 300 and Left -400 give a right edge of -100, which is below 20, so
        ' Left becomes 0-300+20 = -280.
        If Me.Top > myScreen.WorkingArea.Bottom - 20 Then
            Me.Top = myScreen.WorkingArea.Bottom - 20
        End If

        If Me.Top < myScreen.WorkingArea.Top Then
            Me.Top = myScreen.WorkingArea.Top
        End If

        If (Me.Left + Me.Width) < (myScreen.WorkingArea.Left + 20) Then
            Me.Left = myScreen.WorkingArea.Left - Me.Width + 20
        End If

        If Me.Left > myScreen.WorkingArea.Left + myScreen.WorkingArea.Width - 20 Then
            Me.Left = myScreen.WorkingArea.Left + myScreen.WorkingArea.Width - 20
        End If
    End Sub

    ''' <summary>
    ''' Top-edge resize: height and top change by the same amount so the bottom edge stays put.
    ''' Example: STARTPOS.Y 5 and e.Y 15 shrink the height by 10 and move the top down by 10.
    ''' </summary>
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
        ' Bottom-edge resize: height grows by e.Y - STARTPOS.Y, and the top stays fixed.
        Me.Height = Me.Height - (STARTPOS.Y - e.Y)
    End Sub

    ''' <summary>
    ''' Left-edge resize: width and left change together so the right edge stays put; both branches
    ''' give the same net result with opposite signs.
    ''' </summary>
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
        ' Right-edge resize: width grows by e.X - STARTPOS.X.
        Me.Width = Me.Width - (STARTPOS.X - e.X)
    End Sub

    Private Sub ChangeSize()
        If iSize < 24 Then
            iSize = 24
        ElseIf iSize > 96 Then
            iSize = 96
        End If

        ' Repainting first lets Paint resize the form for the new font, so the re-snap below uses
        ' the new size.
        Me.Refresh()

        If bLocked Then
            SetPosition(eVert, eHorz, True)
        End If
    End Sub

    Private Sub frmConnectionInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A fresh Font and StringFormat are created on each paint and disposed at the end.
        Dim NewFont As Font = New Font("Tahoma", iSize, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim mySF As StringFormat = New StringFormat
        Dim MessageSize As SizeF

        ' Visibility follows the text, so setting a blank message hides the form on the next
        ' paint.
        If _Message Is Nothing OrElse Trim(_Message) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If

        mySF.Alignment = StringAlignment.Center

        ' Explicitly cast here since the VB 2008 compiler tries to be too smart.
        MessageSize = CType(e.Graphics.MeasureString(_Message, NewFont, New PointF(10, 10), mySF), SizeF)
        ' The form is the measured text plus 20 pixels, leaving a 10-pixel margin on each side.
        ' Example: text of 180x40 gives a 200x60 form.
        Me.Height = CType(MessageSize.Height + 20, Integer)
        Me.Width = CType(MessageSize.Width + 20, Integer)

        e.Graphics.Clear(Color.White)

        ' The six squares mark the click zones handled in MouseClick.
        If _BackgroundMode = False Then
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), Me.Height - 12, 10, 10)
        End If

        ' With centre alignment, the x coordinate is the text's centre line.
        e.Graphics.DrawString(_Message, NewFont, Brushes.Black, CInt(Me.Width / 2 - 5), 10, mySF)
        mySF.Dispose()
        NewFont.Dispose()
    End Sub

    ' This is overridden because when the form loads a second time it tries to take focus.
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' OR keeps every base style while adding the no-activate flag.
            cp.ExStyle = cp.ExStyle Or WS_EX_NOACTIVATE
            Return cp
        End Get
    End Property

    Private Sub LoadWindowInformation()
        g_oSettings.LoadFormLocation(Me)
    End Sub

    Private Sub SaveWindowInformation()
        g_oSettings.SaveFormLocation(Me)
    End Sub

End Class
