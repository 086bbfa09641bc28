' Shows one on-screen message overlay, backed by a single shared instance that ShowOverlay or
' SetPosition creates on first use and that later calls reuse. Painting drives the layout. Each
' repaint measures the message, fits the form to it with a 20-pixel margin, hides the form when
' the text is blank, and re-anchors it to its stored screen edge if its size changed. Dragging
' with the left button frees the form from its anchor, and clicking one of the six painted squares
' anchors it again. The mouse wheel and the + and - keys change the font size within 24 to 96
' pixels.
Imports System.ComponentModel

Public Class OverlayForm

    ''' <summary>
    ''' The instance that every shared member works on; it stays Nothing until ShowOverlay or
    ''' SetPosition first creates it.
    ''' </summary>
    Private Shared oForm As OverlayForm

    ''' <summary>
    ''' Returns False both before any instance exists and while the instance is hidden, so callers
    ''' need not check creation first.
    ''' </summary>
    Public Shared ReadOnly Property IsVisible() As Boolean
        Get
            If oForm Is Nothing Then
                Return False
            Else
                Return oForm.Visible
            End If
        End Get
    End Property

    ''' <summary>
    ''' The first call builds the form and anchors it bottom-centre; later calls only replace the
    ''' text, which repaints and refits the form before Show.
    ''' </summary>
    Public Shared Sub ShowOverlay(ByVal Message As String)
        If oForm Is Nothing Then
            oForm = New OverlayForm(Message)
            oForm.InternalSetPosition(eTopOrBottom.Bottom, eLeftOrRight.Center)
        Else
            oForm.Message = Message
        End If
        Application.DoEvents()
        oForm.Show()
    End Sub

    ''' <summary>
    ''' Does nothing when no overlay was ever created; the instance is kept, so a later ShowOverlay
    ''' reuses it.
    ''' </summary>
    Public Shared Sub HideOverlay()
        If oForm Is Nothing Then
            Exit Sub
        End If
        oForm.Hide()
    End Sub

    ''' <summary>
    ''' May run before ShowOverlay; it then creates a hidden form with an empty message so that the
    ''' anchor is already set when the overlay is first shown.
    ''' </summary>
    Public Shared Sub SetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight)
        If oForm Is Nothing Then
            oForm = New OverlayForm("")
            oForm.Visible = False
        End If
        oForm.InternalSetPosition(Vertical, Horizontal)
    End Sub

#Region " Move and Resize "

    ''' <summary>
    ''' Offset of the cursor inside the form at the left-button press; MouseMove subtracts it so the
    ''' grabbed point stays under the cursor.
    ''' </summary>
    Private MDX As Integer
    Private MDY As Integer
    Private STARTPOS As Point

    Private Sub OverlayForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Example: pressed at (30,12) inside the form with the cursor now at screen (500,400),
            ' the form moves to (470,388). Clearing bLocked stops later repaints and size changes
            ' from snapping the form back to its anchor.
            Dim ptNewLocation As Point = Control.MousePosition
            ptNewLocation.Offset(MDX * -1, MDY * -1)
            Me.Location = ptNewLocation
            bLocked = False
        End If

    End Sub

    Private Sub OverlayForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MDX = e.X
            MDY = e.Y
        End If
    End Sub

    Private Sub OverlayForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Clamping runs only on release, so the form may pass off-screen while it is being
            ' dragged.
            If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
                ValidatePosition()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Anchors to the full bounds of the screen the form is on, not to its working area. Ignore
    ''' leaves that axis unchanged. Centre example: bounds 0 to 1920 and width 400 give Left = (0 +
    ''' 1920 - 400) / 2 = 760. The chosen edges are stored and bLocked is set so that Paint and
    ''' ChangeSize can reapply them after a resize.
    ''' </summary>
    Private Sub InternalSetPosition(ByVal Vertical As eTopOrBottom, ByVal Horizontal As eLeftOrRight)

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
                Me.Left = (oScreen.Bounds.Left + oScreen.Bounds.Right - Me.Width) / 2
        End Select

        bLocked = True
        eVert = Vertical
        eHorz = Horizontal
    End Sub

    ''' <summary>
    ''' Keeps at least 20 pixels of the form inside the primary screen's working area, whichever
    ''' screen the form was dropped on. Example with the working area starting at 0 and a 300-pixel
    ''' form: a Left of -290 leaves 10 pixels showing, so Left becomes 0 - 300 + 20 = -280.
    ''' </summary>
    Private Sub ValidatePosition()

        Dim oScreen As Screen = Screen.PrimaryScreen

        If Me.Top > oScreen.WorkingArea.Bottom - 20 Then
            Me.Top = oScreen.WorkingArea.Bottom - 20
        End If

        If Me.Top < oScreen.WorkingArea.Top Then
            Me.Top = oScreen.WorkingArea.Top
        End If

        If Me.Left + Me.Width < oScreen.WorkingArea.Left + 20 Then
            Me.Left = oScreen.WorkingArea.Left - Me.Width + 20
        End If

        If Me.Left > oScreen.WorkingArea.Left + oScreen.WorkingArea.Width - 20 Then
            Me.Left = oScreen.WorkingArea.Left + oScreen.WorkingArea.Width - 20
        End If

    End Sub

    ''' <summary>
    ''' Changes Height and Top by equal and opposite amounts, so the bottom edge stays put while the
    ''' top edge follows the cursor; the two branches differ only in sign.
    ''' </summary>
    Private Sub MoveTop(ByRef e As System.Windows.Forms.MouseEventArgs)
        If e.Y > STARTPOS.Y Then
            Me.Height -= (e.Y - STARTPOS.Y)
            Me.Top += (e.Y - STARTPOS.Y)
        Else
            Me.Height += (STARTPOS.Y - e.Y)
            Me.Top -= (STARTPOS.Y - e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Grows the height by how far the cursor moved down from STARTPOS and leaves Top unchanged.
    ''' </summary>
    Private Sub MoveBottom(ByRef e As System.Windows.Forms.MouseEventArgs)
        Me.Height -= (STARTPOS.Y - e.Y)
    End Sub

    Private Sub MoveLeft(ByRef e As System.Windows.Forms.MouseEventArgs)
        If e.X > STARTPOS.X Then
            Me.Width -= (e.X - STARTPOS.X)
            Me.Left += (e.X - STARTPOS.X)
        Else
            Me.Width += (STARTPOS.X - e.X)
            Me.Left -= (STARTPOS.X - e.X)
        End If
    End Sub

    Private Sub MoveRight(ByRef e As System.Windows.Forms.MouseEventArgs)
        Me.Width -= (STARTPOS.X - e.X)
    End Sub

#End Region

    Private Sub OverlayForm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        ' Only hides the form; oForm still holds the instance, so ShowOverlay shows it again.
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' True while the cursor is outside the form; Paint draws the positioning squares only when it
    ''' is False.
    ''' </summary>
    Private bBackgroundMode As Boolean = True

    Private Property BackgroundMode() As Boolean
        Get
            Return bBackgroundMode
        End Get
        Set(ByVal value As Boolean)
            bBackgroundMode = value
            Me.Refresh()
            If bBackgroundMode Then
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set by InternalSetPosition and cleared by a drag; while it is True, size changes reapply
    ''' eVert and eHorz.
    ''' </summary>
    Private bLocked As Boolean = False
    Private eVert As eTopOrBottom = eTopOrBottom.Ignore
    Private eHorz As eLeftOrRight = eLeftOrRight.Ignore

#Region " Helper Structures "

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

#End Region

#Region " Stuff "

    Private Sub OverlayForm_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick

        ' The hot spots match the squares that Paint draws: 10 pixels in from the left, 12 from
        ' the right or bottom, and 10 wide around the middle. Example with a 300-pixel-wide form:
        ' a click in the top row at X between 145 and 155 anchors the form top-centre.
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

    Private Sub OverlayForm_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Taking focus lets the form receive KeyPress and MouseWheel input for resizing the text.
        Me.Focus()
        BackgroundMode = False
    End Sub

    Private Sub OverlayForm_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        BackgroundMode = True
    End Sub

    Private sMessage As String = "Test Message"

    Private Property Message() As String
        Get
            Return sMessage
        End Get
        Set(ByVal value As String)
            sMessage = value
            Me.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Font size in pixels; ChangeSize keeps it between 24 and 96.
    ''' </summary>
    Private iSize As Integer = 36

    Private Sub OverlayForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        Dim oMessageFont As New Font("Tahoma", iSize, FontStyle.Regular, GraphicsUnit.Pixel)

        Dim bMoved As Boolean = False

        Dim NewSize As SizeF

        Dim oSF As New StringFormat

        ' A Nothing or whitespace-only message hides the form, so ShowOverlay with blank text
        ' leaves nothing on screen.
        If sMessage Is Nothing OrElse Trim(sMessage) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If
        oSF.Alignment = StringAlignment.Center

        With Me
            NewSize = e.Graphics.MeasureString(sMessage, oMessageFont, New PointF(10, 10), oSF)
            ' Compares the current size with the measured text plus a 20-pixel margin; only a
            ' locked form whose size will change is re-anchored after drawing. Example: text
            ' measuring 200 by 44 gives a 220 by 64 form.
            If bLocked AndAlso Not (.Height = NewSize.Height + 20 And .Width = NewSize.Width + 20) Then
                bMoved = True
            End If
            .Height = NewSize.Height + 20
            .Width = NewSize.Width + 20
        End With
        e.Graphics.Clear(Color.White)

        If Not bBackgroundMode Then
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, 0, Me.Height - 12, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, Me.Width - 12, Me.Height - 12, 10, 10)

            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), 0, 10, 10)
            e.Graphics.FillRectangle(Brushes.DarkGray, CInt(Me.Width / 2 - 5), Me.Height - 12, 10, 10)
        End If

        ' With centred alignment the text is drawn around X = Width / 2 - 5, starting 10 pixels
        ' down, inside the margin added above.
        e.Graphics.DrawString(Me.Message, oMessageFont, Brushes.Black, CInt(Me.Width / 2 - 5), 10, oSF)
        oMessageFont.Dispose()
        oSF.Dispose()

        ' Re-anchoring after drawing keeps a form anchored to the bottom or right flush with its
        ' edge once it has grown or shrunk.
        If bMoved Then
            SetPosition(eVert, eHorz)
        End If

    End Sub

    Private Sub OverlayForm_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' One wheel notch reports a Delta of 120, so each notch changes the size by one pixel.
        iSize += e.Delta / 120
        ChangeSize()

    End Sub
    Private Sub ChangeSize()
        If iSize < 24 Then
            iSize = 24
        ElseIf iSize > 96 Then
            iSize = 96
        End If

        ' Refresh repaints and resizes the form first; the locked anchor is then applied to the
        ' new size.
        Me.Refresh()
        If bLocked Then
            SetPosition(eVert, eHorz)
        End If
    End Sub

    Private Sub OverlayForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Only the minus and plus characters resize the text; any other key returns without
        ' repainting.
        If e.KeyChar = "-" Then
            iSize -= 1

        ElseIf e.KeyChar = "+" Then
            iSize += 1
        Else
            Exit Sub
        End If

        ChangeSize()
    End Sub

#End Region

#Region " Old Code "


    ''' <summary>
    ''' The constructor is private, so instances come only from ShowOverlay and SetPosition; the
    ''' message is stored before InitializeComponent runs.
    ''' </summary>
    Private Sub New(ByVal NewMessage As String)
        sMessage = NewMessage
        InitializeComponent()
    End Sub

#End Region

End Class
