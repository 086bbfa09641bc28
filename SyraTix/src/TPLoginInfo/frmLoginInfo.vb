' Shows a hand-drawn status strip under the main window m_ofrmMain that reports the current
' session, the channels, IR-only use or a simulated response source. Channel-manager change events
' copy these values into properties whose setters repaint the form. The Paint handler then picks
' the text, sets the height as a ratio of the width and scales the font to fit. A left-button drag
' moves the form, or docks it when it is dropped near the main window's bottom edge. While docked,
' DockCI/UndockCI and the Wharf methods keep it locked under that window at its width, and while
' undocked WndProc holds the same ratio during frame resizing.
Imports Repository.RepositoryBase
Imports Repository
Imports Lorvonia.RepositoryBase
Imports System.Runtime.InteropServices
Imports Lorvonia.Common
Imports TTSessionLibrary
Imports Lorvonia.TTResponseSources
Namespace TPLoginInfo
Public Class frmLoginInfo
    Inherits CYVIRO.PillBoxForm
  
#Region " Declarations "
    ''' <summary>
    ''' Raises DevicesChanged, which reloads every displayed value from ResponseDevices.
    ''' </summary>
    Public WithEvents oChannelManager As TTChannelManager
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
    Dim WithEvents TTStyle As CYVIRO.TTStyle = CYVIRO.TTStyle.GetInstance
    Dim sessionLabel As String
    Dim channelLabel As String
    Dim irLabel As String
    Dim simulatedLabel As String
    Dim noResponseSourceLabel As String
    ''' <summary>
    ''' Set by every location change after the first; once true, Activated stops snapping the form
    ''' back under the main window.
    ''' </summary>
    Dim moved As Boolean = False
    Dim m_SessionID As String
    Dim m_ChannelIDs As String
    Dim m_Simulated As Boolean
    Dim m_IR As Boolean
    Dim oFont As Font
    Structure Rect
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure
    Private bInitialized As Boolean = False
    ''' <summary>
    ''' MDX and MDY are the grab point inside the form at mouse-down, subtracted from the cursor so
    ''' the form does not jump; in right-to-left layout MDX is measured from the right edge.
    ''' </summary>
    Private MDX As Integer
    Private MDY As Integer
    Private MDWidth As Integer
    Private STARTPOS As Point
    ''' <summary>
    ''' Limits saved before docking locks both to one size, and put back by Undock.
    ''' </summary>
    Private oMin, oMax As Size
    Public bPutBackFocus As Boolean
    ''' <summary>
    ''' Size before docking; a zero width means nothing was saved, and Undock then keeps the current
    ''' size.
    ''' </summary>
    Private oRevert As Size
    ''' <summary>
    ''' Width captured at mouse-down, also used as a drag marker: zero means no left-button press
    ''' has been seen since the last release.
    ''' </summary>
    Private iOriginalWidth As Integer = 0
    Private bDocked As Boolean = False
    ''' <summary>
    ''' True only while the form is hidden because the parent was minimized, so WharfMoved shows it
    ''' again in that case only and not after the user hid it.
    ''' </summary>
    Private bMinimizedParent As Boolean = False
    Private bBackgroundMode As Boolean = True

    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HT_CAPTION As Integer = &H2

#End Region
#Region "Drawing Properties"
    Private sMessage As String = "Test Message"
    Private fontBrush As Brush = Brushes.Black
    Private fontColor As Color = Color.Black
    Private iSize As Integer = 30
    ''' <summary>
    ''' Height-to-width ratio: Paint sets it to 0.3 for two-line text and 0.2 for one line, and
    ''' WndProc, WharfResized and Activated size the form with the current value.
    ''' </summary>
    Private aspect_ratio As Double = 0.3

#End Region

#Region "Constructors"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        RTLAlignForm(Me)
        ' Keeps the designer limits so Undock has something to restore.
        oMax = MaximumSize
        oMin = MinimumSize
        SetFormText()
        fontBrush = Brushes.Black
        fontColor = Color.Black
    End Sub

    ''' <summary>
    ''' Starts with the given message and white text.
    ''' </summary>
    Public Sub New(ByVal NewMessage As String)

        sMessage = NewMessage

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        SetFormText()
        fontBrush = Brushes.White

    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property ResizeRegion() As Region
        Get
            Dim rctMain As New Rectangle(Me.Width - 20, Me.Height - 20, 20, 20)
            Return New Region(rctMain)
        End Get
    End Property
    Private Property BackgroundMode() As Boolean
        Get
            Return bBackgroundMode
        End Get
        Set(ByVal Value As Boolean)
            bBackgroundMode = Value
            Me.Refresh()
            If bBackgroundMode = True Then

            End If
        End Set
    End Property
    Public ReadOnly Property IsDocked() As Boolean
        Get
            Return bDocked
        End Get
    End Property
    Public Property Message() As String
        Get
            Return sMessage
        End Get

        Set(ByVal Value As String)
            sMessage = Value
            ' Refresh repaints at once, and Paint recomputes the text, height and font, so this
            ' and the setters below can change the form's size.
            Me.Refresh()
        End Set
    End Property
    Public Property SessionID() As String
        Get
            Return m_SessionID
        End Get
        Set(ByVal value As String)
            m_SessionID = value
            Me.Refresh()
        End Set
    End Property
    Public Property ChannelIDs() As String
        Get
            Return m_ChannelIDs
        End Get
        Set(ByVal value As String)
            m_ChannelIDs = value
            Me.Refresh()
        End Set
    End Property
    Public Property UsingIR() As Boolean
        Get
            Return m_IR
        End Get
        Set(ByVal value As Boolean)
            m_IR = value
            Me.Refresh()
        End Set
    End Property
    Public Property UsingSimulated() As Boolean
        Get
            Return m_Simulated
        End Get
        Set(ByVal value As Boolean)
            m_Simulated = value
            Me.Refresh()
        End Set
    End Property

#End Region

#Region "Methods"

    Private Sub frmLoginInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Lets the main window update its own state for this form.
        m_ofrmMain.ToggleLoginInfo(False)
    End Sub

    Private Sub frmLoginInfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left And Not Me.IsResizing Then
            ' If this form never saw the press, the mouse-down logic runs now so the offset and
            ' width are set before moving.
            If iOriginalWidth = 0 Then
                frmLoginInfo_MouseDown(sender, e)
            End If
            Dim currentPosition As Point = Control.MousePosition
            currentPosition.Offset(MDX * -1, MDY * -1)
            Dim bDock As Boolean = False
            ' Docks when the form's top is within 6 px of the main bottom; e.g. main Bottom 500,
            ' Left 100, Width 400, position (95, 505): 505-500=5 and 95-100=-5 > -7 with 95 < 300,
            ' so it docks by the left edge.
            If (currentPosition.Y - m_ofrmMain.Bottom < 7) AndAlso (currentPosition.Y - m_ofrmMain.Bottom > -7) Then
                If ((currentPosition.X - m_ofrmMain.Left) > -7 And (currentPosition.X < m_ofrmMain.Left + (m_ofrmMain.Width / 2))) Then
                    bDock = True
                ElseIf ((currentPosition.X + iOriginalWidth - m_ofrmMain.Right < 7 And (currentPosition.X + iOriginalWidth > m_ofrmMain.Left + (m_ofrmMain.Width / 2)))) Then
                    bDock = True
                End If
            End If
            If bDock Then
                ' PerformDock does nothing if already docked, so repeated moves inside the zone
                ' only dock once.
                PerformDock()
            Else
                Me.Location = currentPosition
                ' Moving out of the zone while docked removes the size lock and tells the main
                ' window.
                If bDocked Then
                    Undock()
                End If
            End If
        End If
    End Sub
    Public Sub Undock()
        bDocked = False
        MaximumSize = oMax
        MinimumSize = oMin
        ' A zero width means no size was saved before docking.
        If oRevert.Width <> 0 Then
            Size = oRevert
        End If
        Me.TopMost = False
        Resizable = True
        m_ofrmMain.UndockCI()
        ' Stores the position that the VisibleChanged handler loads when the form is next shown.
        g_oSettings.SaveFormLocation(Me)
    End Sub

    Public Sub PerformDock()
        ' The guard keeps the saved limits and size from being overwritten by the locked docked
        ' values.
        If Not bDocked Then
            Me.Left = m_ofrmMain.Left
            Me.Top = m_ofrmMain.Top + m_ofrmMain.Height
            oMin = MinimumSize
            oMax = MaximumSize
            oRevert = Me.Size
            m_ofrmMain.DockCI(Me)
            Me.TopMost = True
            ' Sets the locked width and height; bDocked is set only afterwards.
            WharfResized(m_ofrmMain)
            bDocked = True
            Resizable = False
            g_oSettings.SaveFormLocation(Me)
        End If
    End Sub


    Private Sub frmLoginInfo_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left AndAlso Not Me.IsResizing Then
            MDX = e.X
            MDY = e.Y
            If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
                ' Mirrors the offset so it counts from the right edge, as MouseMove expects.
                MDX = Me.Width - MDX
            End If
            iOriginalWidth = Me.Width
        End If
    End Sub

    Private Sub frmLoginInfo_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Zero ends the drag, so a later move without a fresh press recaptures the offset.
            iOriginalWidth = 0
        End If
    End Sub
    ''' <summary>
    ''' Keeps at least 20 px of the form inside the primary screen's working area; e.g. working area
    ''' Left 0, form width 300 at Left -400: -100 &lt; 20, so Left becomes -280 and 20 px stay
    ''' visible.
    ''' </summary>
    Private Sub ValidatePosition()
        Dim scr As Screen = My.Computer.Screen
        If Me.Top > scr.WorkingArea.Bottom - 20 Then
            Me.Top = scr.WorkingArea.Bottom - 20
        End If
        If Me.Top < scr.WorkingArea.Top Then
            Me.Top = scr.WorkingArea.Top
        End If
        If Me.Left + Me.Width < scr.WorkingArea.Left + 20 Then
            Me.Left = scr.WorkingArea.Left - Me.Width + 20
        End If
        If Me.Left > scr.WorkingArea.Left + scr.WorkingArea.Width - 20 Then
            Me.Left = scr.WorkingArea.Left + scr.WorkingArea.Width - 20
        End If
    End Sub
    ''' <summary>
    ''' Places the form under the parent at the parent's width with height = width × aspect_ratio,
    ''' e.g. 400 wide at 0.3 gives 120; equal minimum and maximum block any resizing.
    ''' </summary>
    Public Sub WharfResized(ByVal Parent As Form)
        Me.Top = Parent.Top + Parent.Height
        Me.Left = Parent.Left

        Dim StatusBarSize As Size
        StatusBarSize.Width = Parent.Width
        StatusBarSize.Height = StatusBarSize.Width * aspect_ratio
        MinimumSize = StatusBarSize
        MaximumSize = StatusBarSize
        Size = StatusBarSize


        bPutBackFocus = True
    End Sub
    Public Sub WharfMoved(ByVal Parent As Form)
        ' Hides with a minimized parent and reappears only when the parent is visible again;
        ' position follows the parent's bottom-left either way.
        If Parent.WindowState = FormWindowState.Minimized Then
            If Me.Visible Then
                bMinimizedParent = True
                Me.Visible = False
            End If
        Else
            If Parent.Visible Then
                If bMinimizedParent Then
                    bMinimizedParent = False
                    Me.Visible = True
                End If
            End If
        End If
        Me.Left = Parent.Left
        Me.Top = Parent.Top + Parent.Height
    End Sub
    Public Sub SetFormText()
        ' The trailing space separates each label from the value Paint appends directly after it.
        sessionLabel = My.Resources.Main.SessionID + " "
        channelLabel = My.Resources.Main.Channels + " "
        irLabel = My.Resources.Main.IROnly
        simulatedLabel = My.Resources.Main.Simulated
        noResponseSourceLabel = My.Resources.Main.NoResponseSource
    End Sub
    Private Sub frmLoginInfo_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDoubleClick
        m_ofrmMain.btnConnInfo.Selected = False
        Me.Visible = False
        g_oSettings.DisplayConnectionInfo = False
    End Sub
#End Region

    Private Sub oChannelManager_DevicesChanged() Handles oChannelManager.DevicesChanged
        ' Each assignment triggers its own repaint.
        Message = ResponseDevices.LoginInfo
        SessionID = ResponseDevices.Session
        ChannelIDs = ResponseDevices.Channels
        UsingIR = ResponseDevices.UsingIR
        UsingSimulated = ResponseDevices.Simulated
    End Sub
    Private Sub frmLoginInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SuspendLayout()
        Const aspectRatio As Double = 0.3
        Dim multiplier As Double
        Dim bDrawSimulated As Object = ResponseDevices.Simulated
        Dim bDrawSession As Object = Not String.IsNullOrEmpty(m_SessionID)
        Dim bDrawChannels As Object = Not String.IsNullOrEmpty(m_ChannelIDs)
        Dim bDrawIR As Object = ResponseDevices.UsingIR
        ' Font from width, e.g. 400 wide: multiplier 400×0.3/100=1.2, size 22×1.2×1.2=31.68 px, so
        ' iSize is 32; results are clamped to 12–96 px.
        multiplier = Width * aspectRatio / 100.0
        Dim qfsize As Object = 22.0 * multiplier * 1.2
        If qfsize < 12 Then
            qfsize = 12
        ElseIf qfsize > 96 Then
            qfsize = 96
        End If

        Dim newFont As New Font("Tahoma", CSng(qfsize), System.Drawing.FontStyle.Regular, _
                System.Drawing.GraphicsUnit.Pixel)
        iSize = CInt(qfsize)
        ' Frees the old font before it is replaced.
        If oFont IsNot Nothing Then oFont.Dispose()
        oFont = newFont
        Me.ResumeLayout()
        ' Returns focus to the main window so the docked strip does not keep it.
        If bDocked Then
            m_ofrmMain.Focus()
        End If
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Static bFirstMessage As Boolean = True
        Dim dHeight As Double
        Dim rc As Rect
        Dim dWidth As Double
        ' For message &H214 aimed at this window, LParam points to the proposed rectangle, which
        ' is adjusted and written back in place instead of calling the base handler.
        If m.Msg = &H214L And m.HWnd.Equals(Me.Handle) Then
            rc = CType(Marshal.PtrToStructure(m.LParam, GetType(Rect)), Rect)
            dWidth = rc.right - rc.left
            dHeight = rc.bottom - rc.top
            ' The dimension that is too large for the ratio wins; e.g. 300×120 at 0.3: 120/300=0.4
            ' > 0.3, so the width becomes 120/0.3=400.
            If dHeight / dWidth > aspect_ratio Then
                dWidth = dHeight / aspect_ratio
            Else
                dHeight = dWidth * aspect_ratio
            End If
            ' For WParam 3, 4 or 5 the bottom edge stays put and the top moves; otherwise the top
            ' stays put.
            If m.WParam.ToInt32() = 3 Or m.WParam.ToInt32() = 4 Or m.WParam.ToInt32() = 5 Then
                rc.top = rc.bottom - CInt(dHeight)
            Else
                rc.bottom = rc.top + CInt(dHeight)
            End If
            ' For WParam 1, 4 or 7 the right edge stays put and the left moves; otherwise the left
            ' stays put.
            If m.WParam.ToInt32() = 1 Or m.WParam.ToInt32() = 4 Or m.WParam.ToInt32() = 7 Then
                rc.left = rc.right - CInt(dWidth)
            Else
                rc.right = rc.left + CInt(dWidth)
            End If
            Marshal.StructureToPtr(rc, m.LParam, True)
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub handleBackColorChanged(ByVal newColor As Color) Handles TTStyle.BackColorChanged
        ' Every back-color change switches the text to white, whatever the new color.
        fontBrush = Brushes.White
        Me.Invalidate()
    End Sub

    Private Sub handleStyleChanged() Handles TTStyle.StyleChanged
        Me.DrawDarkGradient = Not TTStyle.LoginInfoUseDarkGradient
        Me.Invalidate()

    End Sub

#Region "Event Handlers"

    Private Sub frmLoginInfo_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.InvertDrawGradientFill = TTStyle.LoginInfoUseDarkGradient
        ' Until the user has moved the form, every activation docks it under the main window
        ' again.
        If moved = True Then
        Else
            Me.Location = New Point(m_ofrmMain.Location.X, m_ofrmMain.Location.Y + m_ofrmMain.Height)
            Me.Width = m_ofrmMain.Width
            Me.Height = m_ofrmMain.Width * aspect_ratio
            Me.Left = m_ofrmMain.Left
            Me.Top = m_ofrmMain.Top + m_ofrmMain.Height
            ' Limits are saved only when not already docked, so the locked values never replace
            ' them.
            If Not bDocked Then
                oMin = MinimumSize
                oMax = MaximumSize
                oRevert = Me.Size
            End If
            bDocked = True
            MaximumSize = Me.Size
            MinimumSize = Me.Size
            Me.TopMost = True
            m_ofrmMain.DockCI(Me)
            WharfResized(m_ofrmMain)
        End If

    End Sub

    Private Sub frmLoginInfo_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If bInitialized = True Then
            moved = True
        Else
            bInitialized = True
        End If
    End Sub

    Private Sub frmLoginInfo_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        If bDocked Then
            m_ofrmMain.Focus()
        End If
    End Sub

    Private Sub frmLoginInfo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            ' Restores the position stored by SaveFormLocation each time the form becomes visible.
            g_oSettings.LoadFormLocation(Me)
        End If
    End Sub
#End Region

#Region "Drawing Code"
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams

            ' Turn on WS_EX_TOOLWINDOW
            cp.ExStyle = cp.ExStyle Or &H80 ' WS_EX_TOOLWINDOW

            Return cp
        End Get
    End Property

    Private Sub frmLoginInfo_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        Dim newRect As Rectangle
        Dim i As Integer
        Dim stringFormat As New StringFormat
        ' Visibility follows Message, but the drawn text below is built only from the session and
        ' device fields.
        If sMessage Is Nothing OrElse Trim(sMessage) = "" Then
            Me.Visible = False
        Else
            Me.Visible = True
        End If
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center

        Dim textSize As SizeF = e.Graphics.MeasureString(sMessage, oFont, New PointF(10, 10), stringFormat)

        ' Simulated and IR come straight from ResponseDevices; session and channels come from the
        ' fields DevicesChanged fills.
        Dim bDrawSimulated As Object = ResponseDevices.Simulated
        Dim bDrawSession As Object = Not String.IsNullOrEmpty(m_SessionID)
        Dim bDrawChannels As Object = Not String.IsNullOrEmpty(m_ChannelIDs)
        Dim bDrawIR As Object = ResponseDevices.UsingIR

        Dim text As String
        Dim lX, lY As Object
        lX = CInt((Me.Width / 2) - 5)
        lY = 5 + (CInt(Me.ClientRectangle.Height / 2) - iSize)

        ' Priority is simulated, then channels, then IR, then session alone; e.g. session and
        ' channels both set give two lines, and nothing set gives the no-source label.
        If bDrawSimulated Then
            text = simulatedLabel
        ElseIf bDrawChannels Then
            If bDrawSession Then
                text = sessionLabel & m_SessionID & vbCrLf & channelLabel & m_ChannelIDs
            Else
                text = channelLabel & m_ChannelIDs
            End If
        ElseIf bDrawIR Then
            If bDrawSession Then
                text = sessionLabel & m_SessionID & vbCrLf & irLabel
            Else
                text = irLabel
            End If
        Else
            If bDrawSession Then
                text = sessionLabel & m_SessionID
            Else
                text = noResponseSourceLabel
            End If
        End If
        ' The ratio sets the height below, e.g. 400 wide gives 120 px for two lines and 80 px for
        ' one.
        If text.Contains(vbCrLf) Then
            aspect_ratio = 0.3
        Else
            aspect_ratio = 0.2
        End If
        i = 0
        i = CInt(Me.Width * aspect_ratio)
        If i <> Me.Height Then
            ' While docked, minimum and maximum equal the size, so all three must change together.
            If bDocked Then
                Dim Size As Size = Me.Size
                Size.Height = i
                MaximumSize = Size
                MinimumSize = Size
                Me.Size = Size
            Else
                Me.Height = i
            End If
        End If

        textSize = e.Graphics.MeasureString(text, oFont, New PointF(1000, 1000), stringFormat)
        ' Grows the font 1 px at a time while the text fills less than 80% of the width, stopping
        ' once the size passes 28, so growth never goes beyond 29 px.
        While textSize.Width / Me.Width < 0.8
            If oFont.Size > 28 Then
                Exit While
            Else
                Dim oldFont As Font = oFont
                oFont = New Font(oldFont.FontFamily, oldFont.Size + 1, _
                                oldFont.Style, GraphicsUnit.Pixel)
                oldFont.Dispose()
                textSize = e.Graphics.MeasureString(text, oFont, New SizeF(1000, 1000))
            End If
        End While
        ' Then shrinks the font until the text takes no more than 90% of the width, but stops at
        ' 1 px, so a text too wide even then is drawn at 1 px.
        While textSize.Width / Me.Width > 0.9 AndAlso oFont.Size > 1
            Dim oldFont As Font = oFont
            oFont = New Font(oldFont.FontFamily, oldFont.Size - 1, _
                    oldFont.Style, GraphicsUnit.Pixel)
            oldFont.Dispose()
            textSize = e.Graphics.MeasureString(text, oFont, New SizeF(1000, 1000))
        End While


        ' Both branches draw the same way, centered 5 px left of the middle; in right-to-left
        ' layout the form is first switched to left-to-right.
        If Me.RightToLeft = Windows.Forms.RightToLeft.Yes Then
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            e.Graphics.DrawString(text, oFont, fontBrush, CInt((Me.Width / 2) - 5), CInt(Me.Height / 2), stringFormat)
        Else
            e.Graphics.DrawString(text, oFont, fontBrush, CInt((Me.Width / 2) - 5), CInt(Me.Height / 2), stringFormat)
        End If

        ' One pixel less on each dimension keeps the right and bottom border lines inside the
        ' client area.
        newRect = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)
        If bDocked Then
            ' When docked, the top line moves to -1, outside the client area, so only the sides
            ' and bottom show under the main window.
            newRect.Y = newRect.Y - 1
            newRect.Height = newRect.Height + 1
        End If
        Using borderPen As New Pen(Color.FromArgb(136, 136, 136))
            e.Graphics.DrawRectangle(borderPen, newRect)
        End Using
        stringFormat.Dispose()

    End Sub
#End Region
End Class
End Namespace
