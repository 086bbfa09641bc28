' Shows one message as centered text in a window that sizes itself to that text, and lets the user
' dock it to a screen edge or corner. Paint measures the message at a font height of iSize pixels
' and resizes the form to fit. The mouse wheel and the + and - keys change iSize, and ChangeSize
' repaints and re-docks the form. SetPosition docks the form and stacks it against
' m_ofrmConnectionInfo when both share an edge. Dragging the form moves it freely and ends
' docking. The location is loaded on Load and saved on closing.
Imports CYVIRO.Common

Public Class frmAnonymousQuestion
#Region "Private Enumerable values for the position of the window"
    ''' <summary>
    ''' Grab point in client coordinates, recorded on mouse-down; MouseMove subtracts it from the
    ''' cursor so the same point stays under the cursor while dragging.
    ''' </summary>
    Private MDX As Integer
    Private MDY As Integer
    Private STARTPOS As Point
    ''' <summary>
    ''' Font height in pixels used by Paint; ChangeSize keeps it within 24 to 96.
    ''' </summary>
    Private iSize As Integer = 36
    ''' <summary>
    ''' While False, Paint draws the grey docking squares; MouseEnter clears it and MouseLeave sets
    ''' it.
    ''' </summary>
    Private bBackgroundMode As Boolean = True
    ''' <summary>
    ''' True after SetPosition, so a size change re-docks to the same place; a drag clears it.
    ''' </summary>
    Private bLocked As Boolean = False
    Public Enum eLeftOrRight
        Left
        Right
        Center
        Ignore
    End Enum
    Public Enum eTopOrBottom
        Top
        Bottom
        Ignore
    End Enum
    ''' <summary>
    ''' Last docking requested, which ChangeSize reapplies while bLocked is set.
    ''' </summary>
    Public eVert As eTopOrBottom = eTopOrBottom.Ignore
    Public eHorz As eLeftOrRight = eLeftOrRight.Ignore
#End Region

#Region "Background mode"
    Private Property BackgroundMode() As Boolean
        Get
            Return bBackgroundMode
        End Get
        Set(ByVal value As Boolean)
            ' Refresh is needed so the docking squares appear or vanish at once rather than on the
            ' next paint.
            bBackgroundMode = value
            Me.Refresh()
            If bBackgroundMode Then
            End If
        End Set
    End Property
#End Region

#Region "Shared Constructor (I directly modified this from the original form)"

    Public Sub New(ByVal NewMessage As String)
        InitializeComponent()
        ' Stored before the first paint, because Paint both sizes and shows or hides the form from
        ' this text.
        _Message = NewMessage
    End Sub
#End Region

#Region "Loading and closing events"
    ''' <summary>
    ''' Load information about previous question shows
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmAnonymousQuestion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Set to bottom central position
        SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)

        'Load settings
        LoadWindowInformation()

    End Sub

    ''' <summary>
    ''' Save information about the last question being shown
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmAnonymousQuestion_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'Save Settings
        SaveWindowInformation()

    End Sub
#End Region

#Region "Positioning this form (I directly modified this from the original form)"

    ''' <summary>
    ''' Uses the screen the form is on now; Ignore leaves that axis as it is.
    ''' </summary>
    Public Sub SetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight, Optional ByVal bIgnoreForms As Boolean = False)
        'Set the screen to the form that invoked the change
        Dim s As Screen = Screen.FromControl(Me)

        eVert = Vertical
        eHorz = Horizontal

        'Set the control to the top, bottom or center
        Select Case Vertical
            Case eTopOrBottom.Top
                Me.Top = s.Bounds.Top
                ' If the connection form sits on the same edge in the same horizontal slot, this
                ' form moves inward by that form's height so the two stack. If the connection form
                ' is on the other edge, it is told to re-apply its own stored position.
                If Not bIgnoreForms Then
                    If Not m_ofrmConnectionInfo Is Nothing AndAlso Not m_ofrmConnectionInfo.IsDisposed AndAlso m_ofrmConnectionInfo.Visible Then
                        If m_ofrmConnectionInfo.eVert = frmConnectionInfo.eTopOrBottom.Top Then
                            If Horizontal = m_ofrmConnectionInfo.eHorz Then
                                Me.Top += m_ofrmConnectionInfo.Height
                            End If
                        Else
                            m_ofrmConnectionInfo.SetPosition(m_ofrmConnectionInfo.eVert, m_ofrmConnectionInfo.eHorz, True, True)
                        End If
                    End If
                End If

            Case eTopOrBottom.Bottom
                ' With screen height 1080 and form height 60, Top becomes 1020, minus the
                ' connection form's height when they stack.
                Me.Top = (s.Bounds.Bottom - Me.Height)
                If Not bIgnoreForms Then
                    If Not m_ofrmConnectionInfo Is Nothing AndAlso Not m_ofrmConnectionInfo.IsDisposed AndAlso m_ofrmConnectionInfo.Visible Then
                        If m_ofrmConnectionInfo.eVert = frmConnectionInfo.eTopOrBottom.Bottom Then
                            If Horizontal = m_ofrmConnectionInfo.eHorz Then
                                Me.Top -= m_ofrmConnectionInfo.Height
                            End If
                        Else
                            m_ofrmConnectionInfo.SetPosition(m_ofrmConnectionInfo.eVert, m_ofrmConnectionInfo.eHorz, True, True)
                        End If
                    End If
                End If
        End Select

        Select Case Horizontal
            Case eLeftOrRight.Left
                Me.Left = (s.Bounds.Left)
            Case eLeftOrRight.Right
                Me.Left = (s.Bounds.Right - Me.Width)
            Case eLeftOrRight.Center
                ' With bounds 0 to 1920 and width 401, (1920 - 401) / 2 = 759.5, and CInt rounds
                ' it to the even 760.
                Me.Left = CInt((s.Bounds.Left + s.Bounds.Right - Me.Width) / 2)
        End Select

        bLocked = True
    End Sub

    ''' <summary>
    ''' Moves the top edge by the mouse's vertical travel and changes the height by the opposite
    ''' amount, so the bottom edge stays still; both branches do the same arithmetic.
    ''' </summary>
    Private Sub MoveTop(ByRef e As MouseEventArgs)
        If e.Y > Me.STARTPOS.Y Then
            Me.Height -= (e.Y - Me.STARTPOS.Y)
            Me.Top += (e.Y - Me.STARTPOS.Y)
        Else
            Me.Height += (Me.STARTPOS.Y - e.Y)
            Me.Top -= (Me.STARTPOS.Y - e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Only the height changes, so the top edge stays fixed.
    ''' </summary>
    Private Sub MoveBottom(ByRef e As MouseEventArgs)
        Me.Height -= (Me.STARTPOS.Y - e.Y)
    End Sub

    Private Sub MoveLeft(ByRef e As MouseEventArgs)
        If e.X > Me.STARTPOS.X Then
            Me.Width -= (e.X - Me.STARTPOS.X)
            Me.Left += (e.X - Me.STARTPOS.X)
        Else
            Me.Width += (Me.STARTPOS.X - e.X)
            Me.Left -= (Me.STARTPOS.X - e.X)
        End If
    End Sub

    Private Sub MoveRight(ByRef e As MouseEventArgs)
        Me.Width -= (Me.STARTPOS.X - e.X)
    End Sub


    ''' <summary>
    ''' Keys other than + and - return early, so nothing is repainted.
    ''' </summary>
    Private Sub frmAnonymousQuestion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If CStr(e.KeyChar) = "-" Then
            iSize = iSize - 1
        ElseIf CStr(e.KeyChar) = "+" Then
            iSize = iSize + 1
        Else
            Exit Sub
        End If
        ChangeSize()
    End Sub

    ''' <summary>
    ''' The hit zones match the 10-pixel squares Paint draws. With width 400, a top click counts as
    ''' center only when 195 &lt; X &lt; 205; clicks elsewhere on the edge do nothing.
    ''' </summary>
    Private Sub frmAnonymousQuestion_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick

        If e.Location.Y < 10 Then 'and top
            If e.Location.X < 10 Then    'and left...
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then  'and right...
                SetPosition(eTopOrBottom.Top, eLeftOrRight.Right)
            ElseIf e.Location.X < (Me.Width / 2) + 5 Then   'and center...
                If e.Location.X > (Me.Width / 2) - 5 Then
                    SetPosition(eTopOrBottom.Top, eLeftOrRight.Center)
                End If
            End If

        ElseIf e.Location.Y > Me.Height - 12 Then  'and bottom
            If e.Location.X < 10 Then    'and left...
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Left)
            ElseIf e.Location.X > Me.Width - 12 Then  'and right...
                SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Right)
            ElseIf e.Location.X < (Me.Width / 2) + 5 Then   'and center...
                If e.Location.X > (Me.Width / 2) - 5 Then
                    SetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)
                End If
            End If
        End If

    End Sub


#End Region

#Region " Moving this form around "

    Private Sub frmAnonymousQuestion_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MDX = e.X
            MDY = e.Y
        End If
    End Sub

    Private Sub frmAnonymousQuestion_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' Focus lets KeyPress and MouseWheel reach this form, because the no-activate style keeps
        ' it from being activated.
        Me.Focus()
        Me.BackgroundMode = False
    End Sub

    Private Sub frmAnonymousQuestion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Me.BackgroundMode = True
    End Sub

    Private Sub frmAnonymousQuestion_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' MousePosition is in screen coordinates: a cursor at (500,300) grabbed at (20,10)
            ' puts the form at (480,290).
            Dim mp As Point = MousePosition
            mp.Offset(MDX * -1, MDY * -1)
            Me.Location = mp
            bLocked = False
        End If
    End Sub

    Private Sub frmAnonymousQuestion_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
        End If
    End Sub

    Private Sub frmAnonymousQuestion_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        ' Each 120 units of wheel delta is one step. A half delta of 60 gives 36.5, which CInt
        ' rounds to 36.
        iSize = CInt(iSize + (e.Delta / 120))
        ChangeSize()
    End Sub
#End Region


#Region "Changing the size of the window"
    Private Sub ChangeSize()
        ' Refresh makes Paint re-measure the text and resize the form; a docked form then has to
        ' be placed again because its size changed.
        If iSize < 24 Then
            iSize = 24
        ElseIf iSize > 96 Then
            iSize = 96
        End If
        Me.Refresh()

        If bLocked Then SetPosition(eVert, eHorz)
    End Sub

#End Region

#Region "Do not steal activate"
    ''' <summary>
    ''' The Win32 extended style that stops the window from being activated when it is shown or
    ''' clicked.
    ''' </summary>
    Private Const WS_EX_NOACTIVATE As Integer = &H8000000
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim Params As System.Windows.Forms.CreateParams = MyBase.CreateParams
            Params.ExStyle = Params.ExStyle Or WS_EX_NOACTIVATE
            Return Params
        End Get
    End Property
#End Region

#Region "Loading and Saving Settings Information"
    ''' <summary>
    ''' Load the location of the last instance of the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadWindowInformation()
        ' Load calls this after SetPosition, so any location it applies replaces the docked one.
        g_oSettings.LoadFormLocation(Me)
    End Sub

    ''' <summary>
    ''' Save the location of the last instance of the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveWindowInformation()
        g_oSettings.SaveFormLocation(Me)
    End Sub

#End Region

#Region "Drawing the form"

    Private _Message As String = ""
    ''' <summary>
    ''' Measures the message with centered alignment and sizes the form to the text plus 20 pixels:
    ''' text of 380x40 gives a 400x60 form. An empty or blank message hides the form.
    ''' </summary>
    Private Sub frmAnonymousQuestion_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim F As New Font("Tahoma", iSize, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim s As New StringFormat
        If _Message Is Nothing OrElse Trim(_Message) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If

        s.Alignment = StringAlignment.Center

        Dim oSize As SizeF = e.Graphics.MeasureString(_Message, F, New PointF(10, 10), s)
        Me.Height = CInt(oSize.Height + 20)
        Me.Width = CInt(oSize.Width + 20)
        e.Graphics.Clear(Color.White)

        If Not bBackgroundMode Then

            ' The corner and middle squares sit where the MouseClick hit zones are.
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, Me.Height - 12, 10, 10)

            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), Me.Height - 12, 10, 10)

        End If

        ' With centered alignment the text is centered on x = Width/2 - 5, the same x as the
        ' middle squares.
        e.Graphics.DrawString(_Message, F, Brushes.Black, CInt(Me.Width / 2 - 5), 10, s)
        F.Dispose()
        s.Dispose()
    End Sub

#End Region

End Class
