'********************** Imports ***********************************************
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports System.Threading

'********************** Code **************************************************
Public Class frmSettingsPane
#Region " Windows Settings Pane "

    Public Enum eTaskPaneDock
        None = 0
        Left = 1
        Right = 2
    End Enum

    'Shared things so both this task pane and slide settings task pane can be used in the same code
    Private Shared _PollingSlide As TPPollingSlide = Nothing
    Private Shared _TPSlide As ITPSlide = Nothing
    Private Shared _TPChartShape As PowerPoint.Shape = Nothing

    Public WithEvents tmrPPTWindowState As System.Threading.Timer

    ''' <summary>
    ''' Setting a new edge clears bDocked first, because DockLeft and DockRight do nothing while
    ''' bDocked is True. Assigning the current value, or None, leaves the pane where it is.
    ''' </summary>
    Public Property TaskPaneDock() As eTaskPaneDock
        Get
            Return _TaskPaneDock
        End Get
        Set(ByVal Value As eTaskPaneDock)
            If (_TaskPaneDock <> Value) Then
                _TaskPaneDock = Value
                Select Case _TaskPaneDock
                    Case eTaskPaneDock.Left
                        bDocked = False
                        DockLeft()
                    Case eTaskPaneDock.Right
                        bDocked = False
                        DockRight()
                End Select
            End If
        End Set
    End Property
    ''' <summary>
    ''' The default &amp;HFF sets all eight ResizeDirection bits, so every edge and corner can start
    ''' a resize. Clearing a bit makes MouseMove skip that edge.
    ''' </summary>
    Public Property AllowResizeFlags() As ResizeDirection
        Get
            Return _AllowResizeFlags
        End Get
        Set(ByVal value As ResizeDirection)
            _AllowResizeFlags = value
        End Set
    End Property

    ''' <summary>
    ''' The values are powers of two so that they combine into the AllowResizeFlags mask and can be
    ''' tested one at a time with And.
    ''' </summary>
    Public Enum ResizeDirection
        None = 0
        Left = 1
        TopLeft = 2
        Top = 4
        TopRight = 8
        Right = 16
        BottomRight = 32
        Bottom = 64
        BottomLeft = 128
    End Enum

    ''' <summary>
    ''' Setting a direction also picks the matching double-arrow cursor, so the user sees which edge
    ''' a press will resize. None, or any combined value, falls back to the default cursor.
    ''' </summary>
    Public Property ResizeDir() As ResizeDirection
        Get
            Return _ResizeDir
        End Get
        Set(ByVal value As ResizeDirection)
            _ResizeDir = value
            Select Case value
                Case ResizeDirection.Left : Cursor = Cursors.SizeWE
                Case ResizeDirection.Right : Cursor = Cursors.SizeWE
                Case ResizeDirection.Top : Cursor = Cursors.SizeNS
                Case ResizeDirection.Bottom : Cursor = Cursors.SizeNS
                Case ResizeDirection.BottomLeft : Cursor = Cursors.SizeNESW
                Case ResizeDirection.TopRight : Cursor = Cursors.SizeNESW
                Case ResizeDirection.BottomRight : Cursor = Cursors.SizeNWSE
                Case ResizeDirection.TopLeft : Cursor = Cursors.SizeNWSE
                Case Else : Cursor = Cursors.Default
            End Select
        End Set
    End Property

    'Drag Window with a borderless form
    <DllImport("user32.dll")>
    Public Shared Function ReleaseCapture() As Boolean
    End Function

    ''' <summary>
    ''' SendMessage is used with WM_NCLBUTTONDOWN and a hit-test code so that Windows runs its own
    ''' sizing loop for this borderless form.
    ''' </summary>
    <DllImport("user32.dll")>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' WM_NCLBUTTONDOWN is a left-button press in the non-client area. Its wParam carries one of
    ''' the HT hit-test codes below, which tells Windows which border was grabbed.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTBORDER As Integer = 18
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const HTCAPTION As Integer = 2
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14

    ''' <summary>
    ''' Set when ResizeForm hands a press over to Windows, and cleared again on MouseUp.
    ''' </summary>
    Private bResizingForm As Boolean = False
    ''' <summary>
    ''' Holds the pane's height from the moment it collapses, so that expanding can restore it.
    ''' </summary>
    Private iHeight As Integer

    ''' <summary>
    ''' Width in pixels of the band along each edge where a press resizes the pane. For example,
    ''' with Width 233 a pointer at X 228 or more counts as the right edge.
    ''' </summary>
    Private Const BORDERWIDTH As Integer = 6
    Private _ResizeDir As ResizeDirection = ResizeDirection.None
    Private _AllowResizeFlags As ResizeDirection = &HFF
    ''' <summary>
    ''' Becomes True once DockLeft or DockRight has placed the pane. Both do nothing while it stays
    ''' True, until Undock, the TaskPaneDock setter or the dock button handlers clear it.
    ''' </summary>
    Private bDocked As Boolean = False
    ''' <summary>
    ''' While the pane is collapsed, the form-level mouse handlers ignore the border, so a collapsed
    ''' pane cannot be resized.
    ''' </summary>
    Private bCollapsed As Boolean
    Private Const EXPAND_WIDTH As Integer = 233
    Private Const COLLAPSED_WIDTH As Integer = 25

    ''' <summary>
    ''' Starts as Right, so SetLocation snaps the pane to the right edge unless something changes
    ''' this value first.
    ''' </summary>
    Private _TaskPaneDock As eTaskPaneDock = eTaskPaneDock.Right
    Const WM_ACTIVATE As Integer = &H6 'ACTIVATE pane
    Const WM_KEYDOWN As Integer = &H100
    ''' <summary>
    ''' InCreation is True while the saved expander states are being pushed into the question
    ''' settings control. This keeps SettingsPaneChanged from writing those same values back and
    ''' saving them.
    ''' </summary>
    Private InCreation As Boolean = True

    ' Define a delegate for marshaling calls.
    Private Delegate Sub ShowTaskPane()
    ''' <summary>
    ''' These delegates match Show and Hide, so the timer thread can run them on the form's own
    ''' thread through Control.Invoke.
    ''' </summary>
    Private Delegate Sub HideTaskPane()
    ''' <summary>
    ''' The timer calls PPTWindowState on a thread-pool thread, not the UI thread, which is why that
    ''' method marshals Show and Hide through Invoke.
    ''' </summary>
    Public PPTWindowStateDelegate As System.Threading.TimerCallback

    ''' <summary>
    ''' The expander states are restored while InCreation is still True, so any SettingsPaneChanged
    ''' these assignments raise is not saved back.
    ''' </summary>
    Public Sub New()
        PPTWindowStateDelegate = New System.Threading.TimerCallback(AddressOf PPTWindowState)
        tmrPPTWindowState = New System.Threading.Timer(PPTWindowStateDelegate)

        InitializeComponent()

        ' When the host PowerPoint reports version 12, the question settings control is flagged as
        ' running under Office 2007.
        If (ControlModule.PowerPointVersion = 12) Then
            TtQuestionSettings.IsOffice2007 = True
        End If

        'Restore the expander settings.
        TtQuestionSettings.ScoringOptionsExpanded = ControlModule.g_oSettings.ScoringOptionsExpanded
        TtQuestionSettings.GroupingOptionsExpanded = ControlModule.g_oSettings.GroupingOptionsExpanded
        TtQuestionSettings.PollingOptionsExpanded = ControlModule.g_oSettings.PollingOptionsExpanded
        TtQuestionSettings.QuestionOptionsExpanded = ControlModule.g_oSettings.QuestionOptionsExpanded
        'None of the constructors allows setting the MaximumSize on the form, so do it the hard way.
        Me.MaximumSize = New Size(Me.Width, 1000)
        ' The question settings size themselves to their contents; under Mono their panels, anchored to
        ' its width, widen it a little at each layout until it can't be drawn. It keeps its designed width.
        TtQuestionSettings.MaximumSize = New Size(TtQuestionSettings.Width, 0)
        ' Both due time and period are Infinite, so the timer never fires until Load or Deactivate
        ' calls Change on it.
        tmrPPTWindowState = New System.Threading.Timer(PPTWindowStateDelegate, Nothing, System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
        InCreation = False
    End Sub

    ''' <summary>
    ''' Re-applies the saved expander states with InCreation raised, so the change events these
    ''' assignments may fire are not written back.
    ''' </summary>
    Public Sub UpdateSettingsPane()
        InCreation = True

        TtQuestionSettings.ScoringOptionsExpanded = ControlModule.g_oSettings.ScoringOptionsExpanded
        TtQuestionSettings.GroupingOptionsExpanded = ControlModule.g_oSettings.GroupingOptionsExpanded
        TtQuestionSettings.PollingOptionsExpanded = ControlModule.g_oSettings.PollingOptionsExpanded
        TtQuestionSettings.QuestionOptionsExpanded = ControlModule.g_oSettings.QuestionOptionsExpanded

        InCreation = False
    End Sub

    Private Sub frmSettingsPane_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Polling starts 300 ms after the form loads and then repeats every 300 ms.
        tmrPPTWindowState.Change(300, 300)
    End Sub

    ''' <summary>
    ''' The saved location is loaded first, then the pane snaps to its stored edge. DockRight keeps
    ''' the loaded Top and only sets Left.
    ''' </summary>
    Public Sub SetLocation()
        ControlModule.g_oSettings.LoadTaskPaneLocation(Me)
        Select Case _TaskPaneDock
            Case eTaskPaneDock.Right
                DockRight()

            Case eTaskPaneDock.Left
                DockLeft()
        End Select
    End Sub

    ''' <summary>
    ''' Every message still goes on to the base class; neither case changes how it is handled.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_ACTIVATE
            Case WM_KEYDOWN 'catch esc
        End Select
        MyBase.WndProc(m)
    End Sub

    Private Sub frmSettingsPane_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmSettingsPane_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Turns a single direction into its hit-test code. None, or a combined value, leaves the code
    ''' at -1, and then nothing happens.
    ''' </summary>
    Private Sub ResizeForm(ByVal direction As ResizeDirection)
        Dim AdjustDirection As Integer = -1

        Select Case direction
            Case ResizeDirection.Left : AdjustDirection = HTLEFT
            Case ResizeDirection.TopLeft : AdjustDirection = HTTOPLEFT
            Case ResizeDirection.Top : AdjustDirection = HTTOP
            Case ResizeDirection.TopRight : AdjustDirection = HTTOPRIGHT
            Case ResizeDirection.Right : AdjustDirection = HTRIGHT
            Case ResizeDirection.BottomRight : AdjustDirection = HTBOTTOMRIGHT
            Case ResizeDirection.Bottom : AdjustDirection = HTBOTTOM
            Case ResizeDirection.BottomLeft : AdjustDirection = HTBOTTOMLEFT
        End Select

        If AdjustDirection <> -1 Then
            bResizingForm = True
            ' Capture is released before WM_NCLBUTTONDOWN is sent, so Windows treats the press as
            ' if it landed on that border and tracks the drag until the button is released.
            ReleaseCapture()
            SendMessage(Me.Handle, WM_NCLBUTTONDOWN, AdjustDirection, 0)
        End If
    End Sub

    ''' <summary>
    ''' Works out the resize direction from the pointer's position on the form. Corners are tested
    ''' before edges, so a point near two edges gets the corner: at (2, 3) with BORDERWIDTH 6 the
    ''' result is TopLeft.
    ''' </summary>
    Private Sub frmSettingsPane_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If (bCollapsed) Then
            Exit Sub
        End If

        If e.Location.X < BORDERWIDTH And e.Location.Y < BORDERWIDTH Then
            ' If a direction's bit is clear in AllowResizeFlags, ResizeDir keeps whatever value it
            ' had before.
            If (AllowResizeFlags And ResizeDirection.TopLeft) = ResizeDirection.TopLeft Then
                ResizeDir = ResizeDirection.TopLeft
            End If
        ElseIf e.Location.X < BORDERWIDTH And e.Location.Y > Height - BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.BottomLeft) = ResizeDirection.BottomLeft Then
                ResizeDir = ResizeDirection.BottomLeft
            End If
        ElseIf e.Location.X > Width - BORDERWIDTH And e.Location.Y > Height - BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.BottomRight) = ResizeDirection.BottomRight Then
                ResizeDir = ResizeDirection.BottomRight
            End If
        ElseIf e.Location.X > Width - BORDERWIDTH And e.Location.Y < BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.TopRight) = ResizeDirection.TopRight Then
                ResizeDir = ResizeDirection.TopRight
            End If
        ElseIf e.Location.X < BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.Left) = ResizeDirection.Left Then
                ResizeDir = ResizeDirection.Left
            End If
        ElseIf e.Location.X > Width - BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.Right) = ResizeDirection.Right Then
                ResizeDir = ResizeDirection.Right
            End If
        ElseIf e.Location.Y < BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.Top) = ResizeDirection.Top Then
                ResizeDir = ResizeDirection.Top
            End If
        ElseIf e.Location.Y > Height - BORDERWIDTH Then
            If (AllowResizeFlags And ResizeDirection.Bottom) = ResizeDirection.Bottom Then
                ResizeDir = ResizeDirection.Bottom
            End If
        Else
            ' Only the interior resets the direction to None, which also puts back the default
            ' cursor.
            ResizeDir = ResizeDirection.None
        End If
    End Sub

    ''' <summary>
    ''' Any press on the form itself, including a border resize handed to Windows, ends by saving
    ''' the pane's settings.
    ''' </summary>
    Private Sub frmSettingsPane_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ControlModule.g_oSettings.SaveTaskPaneSettings(Me, False)
        bResizingForm = False
    End Sub

    Private Sub frmSettingsPane_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If (bCollapsed) Then
            Exit Sub
        End If

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Acts on the direction that MouseMove last chose. With None, ResizeForm does nothing.
            ResizeForm(ResizeDir)
        End If
    End Sub

    Private Sub TtQuestionSettings_AnswerValueChange() Handles TtQuestionSettings.AnswerValueChange
        'Update the chart so the legend comes up color. 
        If (Not TPSlides.g_oCurrentEditTPSlide Is Nothing) Then
            ' CType throws InvalidCastException if the slide being edited is not a TPPollingSlide.
            Dim oTPPollingSlide As TPPollingSlide = CType(TPSlides.g_oCurrentEditTPSlide, TPPollingSlide)
            oTPPollingSlide.UpdateChartColors()
        End If
    End Sub

#Region " Move docked window "

    ''' <summary>
    ''' The child controls reset the cursor, so a resize arrow chosen by the form's MouseMove does
    ''' not stay on over the content.
    ''' </summary>
    Private Sub pbxDockLeft_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TtQuestionSettings.MouseMove, pnlSettings.MouseMove, TTSlideSettings.MouseMove
        Cursor = Cursors.Default
    End Sub

    Private Sub frmSettingsPane_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Moves the pane to the left edge of the primary screen and leaves Top unchanged. Clearing
    ''' drag ends a header drag, so once the pane snaps it stops following the pointer until the
    ''' next press.
    ''' </summary>
    Private Sub DockLeft(Optional ByVal bCenterVertically As Boolean = True)
        'If the window is docked, then we don't need to do it again.

        If (bDocked = False) Then
            _TaskPaneDock = eTaskPaneDock.Left

            Me.SuspendLayout()

            Me.Left = Screen.PrimaryScreen.Bounds.Left

            bDocked = True
            drag = False
            Me.ResumeLayout()
        End If
    End Sub

    Private Sub DockRight(Optional ByVal bCenterVertically As Boolean = True)
        'If the window is docked, then we don't need to do it again.
        If (bDocked = False) Then
            _TaskPaneDock = eTaskPaneDock.Right

            Me.SuspendLayout()

            ' For example, on a 1920-pixel-wide screen with a 233-pixel pane, Left becomes 1687,
            ' so the right edges line up.
            Me.Left = Screen.PrimaryScreen.Bounds.Width - Me.Width

            bDocked = True
            drag = False
            Me.ResumeLayout()
        End If
    End Sub

    ''' <summary>
    ''' Clears the dock state, so the next DockLeft or DockRight call is allowed to run.
    ''' </summary>
    Private Sub Undock()
        bDocked = False
        _TaskPaneDock = eTaskPaneDock.None
    End Sub

    'property vars
    Dim drag As Boolean
    ''' <summary>
    ''' The pointer's offset from the form's top-left corner, taken at the press so the grab point
    ''' stays under the pointer while dragging.
    ''' </summary>
    Dim mousex As Integer
    Dim mousey As Integer

    Private Sub PanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    pnlHeader.MouseDown, pnlFooter.MouseDown, lblHeader1.MouseDown, lblHeader2.MouseDown
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub

    ''' <summary>
    ''' Moves the form so the grabbed point follows the pointer, then snaps it within 80 px of the
    ''' working area's sides, with the right side tested first. For example, in a 1920-wide working
    ''' area a 233-wide pane docks right once Left passes 1607. Snapping clears drag; dragging a
    ''' docked pane away with a new press undocks it.
    ''' </summary>
    Private Sub PanelMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    pnlHeader.MouseMove, pnlFooter.MouseMove, lblHeader1.MouseMove, lblHeader2.MouseMove, pbxExpandCollapse1.MouseMove
        Me.Cursor = Cursors.Default
        If drag Then
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex

            If (Me.Left + Me.Width) > (Screen.PrimaryScreen.WorkingArea.Width - 80) Then
                DockRight(False)
            ElseIf Me.Left < (Screen.PrimaryScreen.WorkingArea.Left + 80) Then
                DockLeft(False)
            ElseIf bDocked = True Then
                Undock()
            End If
        End If
    End Sub

    Private Sub PanelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    pnlHeader.MouseUp, pnlFooter.MouseUp, lblHeader1.MouseUp, lblHeader2.MouseUp
        ' Ending the drag saves the pane's settings.
        drag = False
        ControlModule.g_oSettings.SaveTaskPaneSettings(Me, False)
    End Sub

    Private Sub PanelMove(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    pnlHeader.Move, pnlFooter.Move, lblHeader1.Move, lblHeader2.Move
    End Sub
#End Region

#Region "Timers"

    Sub Format()
    End Sub

    Private Sub pbxDockLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bDocked = False
        DockLeft()
    End Sub

    Private Sub pbxDockRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bDocked = False
        DockRight()
    End Sub

    Private Sub frmSettingsPane_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'We've been activated, stop monitoring until we are not the active window.
        tmrPPTWindowState.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Another window has taken focus, so polling restarts every 300 ms.
    ''' </summary>
    Private Sub frmSettingsPane_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        'Hide form when PowerPoint loses focus.
        tmrPPTWindowState.Change(300, 300)
    End Sub

    ''' <summary>
    ''' Runs on the timer thread. If PowerPoint is minimized, the pane hides. If PowerPoint is not
    ''' active and the pane does not hold focus, it hides too. Otherwise a hidden pane is shown
    ''' again, but only while a slide is being edited. Any exception is swallowed, so a failed call
    ''' just skips that tick.
    ''' </summary>
    Public Sub PPTWindowState()
        'This control is to hide the task pane if PowerPoint is minimized. It's wasn't wanted to hide the task pane all the time it isn't behind PP so this is the next best thing
        'Since running custom slide shows messes up the this keep a short delay time to avoid that
        Try
            If Common.PPApp.WindowState = PowerPoint.PpWindowState.ppWindowMinimized Then
                If (Common.g_frmQuestionSettingsPane.Visible = True) Then
                    Dim d As New HideTaskPane(AddressOf Me.Hide)
                    ' Invoke runs the delegate on the thread that owns the shared pane's handle
                    ' and waits for it to finish. The delegate targets Me.Hide, so it hides this
                    ' instance.
                    Common.g_frmQuestionSettingsPane.Invoke(d)
                End If
                Exit Sub
            ElseIf CType(Common.PPApp, PowerPoint._Application).Active = 0 Then
                If Common.g_frmQuestionSettingsPane.Visible = True AndAlso Not Common.g_frmQuestionSettingsPane.ContainsFocus Then
                    Dim d As New HideTaskPane(AddressOf Me.Hide)
                    Common.g_frmQuestionSettingsPane.Invoke(d)
                End If
                Exit Sub
            End If
            If Common.g_frmQuestionSettingsPane.Visible = False Then
                If TPSlides.g_oCurrentEditTPSlide Is Nothing Then Exit Sub
                Dim d As New ShowTaskPane(AddressOf Me.Show)
                Common.g_frmQuestionSettingsPane.Invoke(d)
                ' Reactivating PowerPoint after showing the pane gives focus back to PowerPoint.
                ' The pane then deactivates, which keeps the polling timer running.
                Common.PPApp.Activate()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Always stores the shape. For a non-null shape it swaps to the slide settings control and
    ''' hands it the slide being edited together with the chart. A null shape only clears the stored
    ''' value.
    ''' </summary>
    Public Sub ShowTPChart(ByRef oChartShape As PowerPoint.Shape)
        _TPChartShape = oChartShape

        If Not (oChartShape Is Nothing) Then
            Common.g_frmQuestionSettingsPane.TtQuestionSettings.Hide()
            Common.g_frmQuestionSettingsPane.TTSlideSettings.Show()
            Common.g_frmQuestionSettingsPane.TTSlideSettings.SetTPChart(TPSlides.g_oCurrentEditTPSlide, oChartShape)
        End If
    End Sub

    ''' <summary>
    ''' Polling slides other than wager and ranking-data slides get the question settings control.
    ''' Every other slide gets the slide settings control, and Nothing hides the pane and both
    ''' controls. PowerPoint is then reactivated so it keeps focus.
    ''' </summary>
    Public Sub ShowTPSlide(ByVal oSlide As ITPSlide)
        'Need to set the question callback
        _TPSlide = oSlide
        _PollingSlide = Nothing
        If Not (oSlide Is Nothing) Then
            If oSlide.IsPollingSlide = True AndAlso _
               oSlide.SlideType <> ITPSlide.TPSlideType.WagerSlide AndAlso _
               oSlide.SlideType <> ITPSlide.TPSlideType.RankingDataSlide Then
                ' The cast is applied to the shared slide being edited, not to oSlide, and it
                ' throws if that slide is not a TPPollingSlide.
                _PollingSlide = CType(TPSlides.g_oCurrentEditTPSlide, TPPollingSlide)
                Common.g_frmQuestionSettingsPane.TTSlideSettings.Hide()
                Common.g_frmQuestionSettingsPane.TtQuestionSettings.Show()
                Common.g_frmQuestionSettingsPane.TtQuestionSettings.SetQuestion(_PollingSlide.Question)
                picConditionalBranching.Visible = _PollingSlide.HasBranching
            Else
                Common.g_frmQuestionSettingsPane.TtQuestionSettings.Hide()
                Common.g_frmQuestionSettingsPane.TTSlideSettings.Show()
                Common.g_frmQuestionSettingsPane.TTSlideSettings.SetTPSlide(TPSlides.g_oCurrentEditTPSlide)
            End If
            Common.g_frmQuestionSettingsPane.Show()
        Else
            Common.g_frmQuestionSettingsPane.Hide()
            Common.g_frmQuestionSettingsPane.TTSlideSettings.Hide()
            Common.g_frmQuestionSettingsPane.TtQuestionSettings.Hide()
            picConditionalBranching.Visible = False
        End If
        Common.PPApp.Activate()
    End Sub

    ''' <summary>
    ''' Applies the new bullet style and saves the slide straight away. The cast throws if the slide
    ''' being edited is not a TPPollingSlide.
    ''' </summary>
    Private Sub TtQuestionSettings_BulletStyleChanged(ByVal newStyle As Lorvonia.TTSessionLibrary.eBulletStyle) Handles TtQuestionSettings.BulletStyleChanged
        Dim oTPPollingSlide As TPPollingSlide = CType(TPSlides.g_oCurrentEditTPSlide, TPPollingSlide)

        oTPPollingSlide.SetBulletStyle(newStyle)
        oTPPollingSlide.SaveSlide()
    End Sub

    ''' <summary>
    ''' Collapses the pane. MinimumSize is lowered first so the smaller height is allowed, the
    ''' current height is remembered, and the height is cut to the header plus padding. For example,
    ''' a 30-pixel header with 5 pixels of padding top and bottom gives a height of 40.
    ''' </summary>
    Private Sub pbxExpandCollapse1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxExpandCollapse1.Click
        Me.SuspendLayout()

        pbxExpandCollapse2.Visible = True
        lblHeader2.Visible = True
        Me.MinimumSize = New Drawing.Size(115, Me.pnlHeader.Height + Me.Padding.Top + Me.Padding.Bottom)
        iHeight = Me.Height()
        Me.Height = Me.pnlHeader.Height + Me.Padding.Top + Me.Padding.Bottom
        bCollapsed = True
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Expands the pane by restoring the 115 by 303 minimum and the height saved at collapse. This
    ''' button is shown only after a collapse, so iHeight has been set by then.
    ''' </summary>
    Private Sub pbxExpandCollapse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbxExpandCollapse2.Click
        Me.SuspendLayout()
        pbxExpandCollapse2.Visible = False
        lblHeader2.Visible = False
        Me.MinimumSize = New Drawing.Size(115, 303)
        Me.Height = iHeight
        bCollapsed = False
        Me.ResumeLayout()
    End Sub
    Private Sub btnConditionalBranching_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        PowerPointInterface.DisplayConditionalBranching()
    End Sub

    ''' <summary>
    ''' Copies all four expander states into the shared settings and saves them, but skips this
    ''' while InCreation is True.
    ''' </summary>
    Private Sub TtQuestionSettings_SettingsPaneChanged() Handles TtQuestionSettings.SettingsPaneChanged
        'Save the setting for next time.
        If (InCreation = False) Then

            ControlModule.g_oSettings.QuestionOptionsExpanded = TtQuestionSettings.QuestionOptionsExpanded
            ControlModule.g_oSettings.ScoringOptionsExpanded = TtQuestionSettings.ScoringOptionsExpanded
            ControlModule.g_oSettings.GroupingOptionsExpanded = TtQuestionSettings.GroupingOptionsExpanded
            ControlModule.g_oSettings.PollingOptionsExpanded = TtQuestionSettings.PollingOptionsExpanded

            ControlModule.g_oSettings.SaveTaskPaneSettings(Me, True)
        End If
    End Sub
#End Region


End Class
