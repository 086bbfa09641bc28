''' <summary>
''' Shows a modal waiting form while a request sent over the named pipe is answered, then hands the
''' answer back to the caller. ShowPhoenixForm gives the message a new ID, sends it and blocks in
''' ShowDialog. The timer tick, or an outside call to ClosePhoenixForm, hides the form once a
''' response for that ID exists, and hiding ends the dialog. The shared Instance and its Message
''' carry the request in and the response out, so neither may be cleared before ShowPhoenixForm
''' reads them back. The settings pane loses TopMost during the wait and gets it back afterwards.
''' </summary>
Public Class frmTPActivity
    Inherits System.Windows.Forms.Form

#Region "Class Data"
    ''' <summary>
    ''' Holds the one live dialog; it is shared so that ClosePhoenixForm can reach the form that
    ''' ShowPhoenixForm opened.
    ''' </summary>
    Friend Shared Instance As frmTPActivity
    Private Declare Auto Function GetWindowRect Lib "user32.dll" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer
    Private Declare Auto Function User32SetForegroundWindow Lib "user32.dll" Alias "SetForegroundWindow" (ByVal hWnd As IntPtr) As Long
    Private Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function GetActiveWindow Lib "user32.dll" () As IntPtr
    Private Declare Auto Function GetForegroundWindow Lib "user32.dll" () As IntPtr
    ''' <summary>
    ''' Set 500 ms after the request is sent; once it is past, ClosePhoenixForm hides the form even
    ''' if no response has come.
    ''' </summary>
    Private Shared _TimeOut As Date
    ''' <summary>
    ''' Time the form was created; ClosePhoenixForm waits at least 3 seconds from this before it
    ''' hides the form.
    ''' </summary>
    Private _FirstShow As Date
#End Region

#Region "Class Interface"
    Public Structure RECT
        Public Left, Top, Right, Bottom As Integer
    End Structure

    ''' <summary>
    ''' Without user32 (Mono) no window is brought forward, and the caller goes on.
    ''' </summary>
    Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Long
        Try
            Return User32SetForegroundWindow(hWnd)
        Catch ex As Exception When TypeOf ex Is EntryPointNotFoundException OrElse TypeOf ex Is DllNotFoundException
            Return 0
        End Try
    End Function

    Public Shared Function ShowPhoenixForm(ByVal oMsg As Lorvonia.TTNamedPipe.TTMessage) As Lorvonia.TTNamedPipe.TTMessage

        If oMsg Is Nothing Then Return Nothing

        ' Any earlier dialog is closed, so only one form waits on the pipe at a time.
        If Instance IsNot Nothing AndAlso (Not Instance.IsDisposed) Then
            Instance.Close()
        End If

        If Common.g_frmQuestionSettingsPane IsNot Nothing AndAlso (Not Common.g_frmQuestionSettingsPane.IsDisposed) Then
            Common.g_frmQuestionSettingsPane.TopMost = False
        End If

        Instance = Nothing

        Instance = New frmTPActivity
        Instance._FirstShow = Now

        Instance.Message = oMsg
        ' The new ID is what HasResult and GetResponse use to match the reply to this request.
        Instance.Message.ID = ControlModule.g_oPipeClient.CreateMessageID()
        ControlModule.g_oPipeClient.SendMessage(oMsg)

        _TimeOut = Now.AddMilliseconds(500)

        ' Blocks until a Hide from the timer or from ClosePhoenixForm ends the modal loop.
        Instance.ShowDialog()

        If Common.g_frmQuestionSettingsPane IsNot Nothing AndAlso (Not Common.g_frmQuestionSettingsPane.IsDisposed) Then
            ' Mono leaves the other windows disabled when a modal form ends by Hide.
            Common.g_frmQuestionSettingsPane.Enabled = True
            Common.g_frmQuestionSettingsPane.TopMost = True
            Common.g_frmQuestionSettingsPane.BringToFront()
            Common.PPApp.Activate()
        End If

        ' Message now holds the response if one arrived, and otherwise the request that was sent,
        ' with its new ID.
        oMsg = Instance.Message
        Instance.Close()
        Instance = Nothing

        Return oMsg

    End Function

    Public Shared Sub ClosePhoenixForm()

        If Instance Is Nothing Then Exit Sub
        If Instance.IsDisposed Then Exit Sub

        ' Example: the form is shown at t=0, so _TimeOut is about t=0.5 s, and a call at t=3.2 s
        ' hides the form whether or not a result has arrived.
        If (Now - Instance._FirstShow).TotalMilliseconds > 3000 Then
            If ControlModule.g_oPipeClient.HasResult(Instance.Message.ID) Then
                Instance.Message = ControlModule.g_oPipeClient.GetResponse(Instance.Message.ID)
                Instance.Hide()
            ElseIf _TimeOut < Now Then
                Instance.Hide()
            End If
        End If

    End Sub
#End Region

#Region "Class Properties"
    ''' <summary>
    ''' Starts as the outgoing request and is replaced by the response when the pipe has one.
    ''' </summary>
    Private Property Message() As Lorvonia.TTNamedPipe.TTMessage
#End Region

#Region "Constructors"
    Private Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Private functions"
    Private Sub tmrCheckResponse_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCheckResponse.Tick

        If ControlModule.g_oPipeClient.HasResult(Message.ID) Then
            Message = ControlModule.g_oPipeClient.GetResponse(Message.ID)
            Me.Hide()
        End If

        Try
            ' Asks the helper to take focus only while this thread's active window is the
            ' foreground window.
            If GetForegroundWindow() = GetActiveWindow() Then
                ControlModule.g_oPipeClient.SendMessage(ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.Focus))
            End If
        Catch ex As EntryPointNotFoundException
            ' No user32 (Mono): the helper is not asked to come forward.
        End Try
    End Sub

    Private Sub frmTPActivity_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ControlModule.g_oPipeClient.SendMessage(ControlModule.g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.Focus))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmTPActivity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Common.PPApp.WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowMaximized Then

            Dim oPoint As New System.Drawing.Point(Common.PPApp.Left, Common.PPApp.Top)
            Dim oScrn As System.Windows.Forms.Screen = Screen.FromPoint(oPoint)

            ' Places the form in the bottom-right corner with a 20-pixel margin; for a 1920x1040
            ' working area at 0,0 and a 300x120 form, this gives Left 1600 and Top 900.
            Me.Left = oScrn.WorkingArea.Left + oScrn.WorkingArea.Width - Me.Width - 20
            Me.Top = oScrn.WorkingArea.Top + oScrn.WorkingArea.Height - Me.Height - 20

        ElseIf Common.PPApp.WindowState = Microsoft.Office.Interop.PowerPoint.PpWindowState.ppWindowMinimized Then

            Dim oScrn As System.Windows.Forms.Screen = Screen.PrimaryScreen
            Me.Left = oScrn.WorkingArea.Left + oScrn.WorkingArea.Width - Me.Width - 20
            Me.Top = oScrn.WorkingArea.Top + oScrn.WorkingArea.Height - Me.Height - 20

        Else
            ' When PowerPoint is neither maximized nor minimized, the form is placed at
            ' PowerPoint's top-left corner.
            Me.Left = Common.PPApp.Left
            Me.Top = Common.PPApp.Top
        End If
    End Sub
#End Region

End Class
