' Shows a question in a separate presentation window, normally as HTML from the question in an
' embedded browser, with a plain-text label laid over it when no browser document appears. Shared
' methods create the single form on demand, show or hide it, and write questions into it. A user
' close only hides the form, so one instance is reused until it is disposed. The window toggles
' between borderless maximized and sizable windowed, saving its location and size before going
' borderless and recording the mode in the global settings. After each show or mode change the
' main window is raised again.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.ComponentModel
Imports System.Text
Imports System.Runtime.InteropServices
Imports Lorvonia.TTSessionLibrary

Public Class frmPresentation

    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, _
        ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, _
        ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean


    Private Declare Function GetSystemMetrics Lib "user32.dll" (ByVal Which As Integer) As Integer

    Private Const SM_CXSCREEN As Integer = 0
    Private Const SM_CYSCREEN As Integer = 1


    Private Const SWP_SHOWWINDOW As Integer = &H40


    '''''''''''''Make form not show in alt-tab -- if wanted
    Private Shared oForm As frmPresentation ' Keep an instance of this singleton, so that we can return focus/unminimize it
    Private oLoc As Point ' These three are for reverting to windowed mode
    Private oSize As Size

    Private Const GWL_EXSTYLE As Integer = -20
    Private Const WS_EX_APPWINDOW As Integer = &H40000


    Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" _
        (ByVal hWnd As IntPtr, _
         ByVal nIndex As Integer) As Integer
    Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" _
        (ByVal hWnd As IntPtr, _
         ByVal nIndex As Integer, _
         ByVal dwNewLong As Integer) As Integer
    ''''''''''''End alt-tab stuff

    Private Shared HWND_TOP As System.IntPtr = IntPtr.Zero

    Public Shared Sub DisplayQuestion(ByVal oQuestion As TTQuestion, Optional ByVal ShowCorrect As Boolean = False)
        'Return focus if the form is already displayed
        If (oForm Is Nothing OrElse oForm.IsDisposed) Then
            ' A new form is built only when none exists or the last one was disposed, and the
            ' global reference is pointed at that same instance.
            oForm = New frmPresentation
            m_ofrmPresentation = oForm
        End If

        ' The question is written before Show, so on a new instance the content is already set
        ' when the Load handler runs.
        oForm.WriteQuestion(oQuestion, ShowCorrect)
        oForm.Show()
        oForm.BringToFront()
        ' The main window is raised over the presentation unless it is minimized.
        If m_ofrmMain.WindowState <> FormWindowState.Minimized Then
            m_ofrmMain.BringToFront()
        End If
    End Sub

    Public Shared Function IsVisible() As Boolean
        ' Returns False both when no form was ever created and when the last one was disposed, and
        ' it never creates one.
        If (oForm Is Nothing OrElse oForm.IsDisposed) Then
            Return False
        End If
        Return oForm.Visible
    End Function

    Public Shared Sub MakeVisible(ByVal bShowLastPolled As Boolean)
        If (oForm Is Nothing OrElse oForm.IsDisposed) Then
            oForm = New frmPresentation
            m_ofrmPresentation = oForm
        End If
        oForm.Show()
        oForm.BringToFront()
        If m_ofrmMain.WindowState <> FormWindowState.Minimized Then
            m_ofrmMain.BringToFront()
        End If

        ' With bShowLastPolled, the session's current question is redrawn with its own
        ' correct-answer setting; DisplayQuestion shows and raises the form once more.
        If Not m_oSession.CurrentQuestion Is Nothing _
        AndAlso bShowLastPolled Then
            DisplayQuestion(m_oSession.CurrentQuestion, m_oSession.CurrentQuestion.UseCorrectAnswerIndicator)
        End If
    End Sub

    Public Shared Sub MakeHidden()
        If Not (oForm Is Nothing OrElse oForm.IsDisposed) Then
            ' Hiding keeps the instance and its content; VisibleChanged then deselects the main
            ' window's presentation button.
            oForm.Visible = False
        End If
    End Sub

    Private Sub WriteQuestion(ByVal oQuestion As TTQuestion, Optional ByVal bShowCorrect As Boolean = False)
        ' While devices are polling, the correct answer is never revealed, whatever the caller
        ' asked for.
        If ResponseDevices.IsPolling() Then bShowCorrect = False
        wbPresentation.DocumentText = oQuestion.GetQuestionHTML(bShowCorrect)
        ' Lets pending messages run so the browser can take the assigned document before it is
        ' checked below.
        Application.DoEvents()
        ' Without a browser engine (Mono) the browser gets no document: the question's text shows
        ' in its place.
        If wbPresentation.Document Is Nothing Then ShowPlainText(oQuestion)
    End Sub

    ''' <summary>
    ''' Created on the first fallback and reused for every later one.
    ''' </summary>
    Private lblPlainText As Label

    ''' <summary>
    ''' The question and its answers, each after its bullet, in the default question font.
    ''' </summary>
    Private Sub ShowPlainText(ByVal oQuestion As TTQuestion)
        If lblPlainText Is Nothing Then
            ' Docked to fill and brought to front so it covers the browser. UseMnemonic is off so
            ' that an ampersand in question text shows as written.
            lblPlainText = New Label With {.Dock = DockStyle.Fill, .BackColor = Color.White, .UseMnemonic = False,
                                           .Padding = New Padding(20), .Font = g_oSettings.DefaultQuestionFont}
            Controls.Add(lblPlainText)
            lblPlainText.BringToFront()
        End If
        Dim sText As String = oQuestion.Text
        Dim oMCQuestion As MultiChoiceQuestion = TryCast(oQuestion, MultiChoiceQuestion)
        If oMCQuestion IsNot Nothing Then
            ' Each answer adds a new line made of its bullet, two spaces and the answer text, so
            ' two answers give three lines in all. A question that is not multiple choice shows
            ' only its text.
            For i As Integer = 0 To oMCQuestion.AnswerCount - 1
                sText &= vbCrLf & oMCQuestion.GetBullet(i) & "  " & oMCQuestion.Answers(i).Text
            Next
        End If
        lblPlainText.Text = sText
    End Sub

    ''' <summary>
    ''' Retrieves the overriding style sheet (if any) and returns it as a string to be written to the webbrowser's head.
    ''' </summary>
    Private Function GetStyleSheet() As String
        Dim sbStyle As New StringBuilder
        Dim sCustomPresentationCSS As String = g_oSettings.EXECPATH() & "\Custom Presentation.css"
        ' A Custom Presentation.css file beside the executable replaces all the generated rules;
        ' it is linked by its full path instead of being inlined.
        If (Not File.Exists(sCustomPresentationCSS)) Then
            sbStyle.AppendLine("<style type=""text/css"">")
            Dim oFnt As Font = g_oSettings.DefaultQuestionFont
            sbStyle.AppendLine("body {")
            sbStyle.AppendLine("padding-top: 4%;")
            sbStyle.AppendLine("padding-left: 2%;")
            sbStyle.AppendLine("}")

            sbStyle.AppendLine(".TTQuestion  {")
            sbStyle.AppendLine("font-family:  " & oFnt.Name & ";")
            ' Values come straight from the configured font. For example, a 24-point bold Arial
            ' question font gives font-family Arial, font-size 24pt and font-weight bold. Italic
            ' and underline add their own lines only when set.
            sbStyle.AppendLine("font-size:  " & oFnt.Size & "pt;")
            If oFnt.Bold Then
                sbStyle.AppendLine("font-weight:  bold;")
            End If
            If oFnt.Italic Then
                sbStyle.AppendLine("font-style:  italic;")
            End If
            If oFnt.Underline Then
                sbStyle.AppendLine("text-decoration:  underline;")
            End If
            sbStyle.AppendLine("padding-bottom: 2%;")
            sbStyle.AppendLine("}" & vbCrLf)

            sbStyle.AppendLine(".TPAnswerBullet {")
            sbStyle.AppendLine("text-align: right;")
            sbStyle.AppendLine("padding-right: 0.5em;")
            sbStyle.AppendLine("}" & vbCrLf)
            Dim oAnsFont As Font = g_oSettings.DefaultAnswerFont
            sbStyle.AppendLine(".TPAnswer {")
            sbStyle.AppendLine("padding-left: 2%;")
            sbStyle.AppendLine("font-family:  " & oAnsFont.Name & ";")
            sbStyle.AppendLine("font-size:  " & oAnsFont.Size & "pt;")
            If oAnsFont.Bold Then
                sbStyle.AppendLine("font-weight:  bold;")
            End If
            If oAnsFont.Italic Then
                sbStyle.AppendLine("font-style:  italic;")
            End If
            If oAnsFont.Underline Then
                sbStyle.AppendLine("text-decoration:  underline;")
            End If
            sbStyle.AppendLine("}" & vbCrLf)

            ' The correct-answer mark takes the answer font's face and size but resets weight,
            ' style and decoration, so it stays plain green whatever the answer font adds.
            sbStyle.AppendLine(".TPCorrectAnswerIndicator {")
            sbStyle.AppendLine("font-family:  " & oAnsFont.Name & ";")
            sbStyle.AppendLine("font-size:  " & oAnsFont.Size & "pt;")
            sbStyle.AppendLine("font-weight: normal;")
            sbStyle.AppendLine("font-style: normal;")
            sbStyle.AppendLine("text-decoration: none;")
            sbStyle.AppendLine("color: #00A100;")
            sbStyle.AppendLine("width: 1.5em;")
            sbStyle.AppendLine("}")

            sbStyle.AppendLine("</style>")
        Else
            sbStyle.AppendLine("<link rel=""stylesheet"" type=""text/css"" href=""" & sCustomPresentationCSS & """ />")
        End If
        GetStyleSheet = sbStyle.ToString
    End Function

    Public ReadOnly Property ScreenX() As Integer
        Get
            ' Bounds of the monitor that holds the browser. On a second monitor placed to the
            ' right of a 1920-pixel-wide primary, X is 1920.
            Return Screen.FromControl(wbPresentation).Bounds.X
        End Get
    End Property

    Public ReadOnly Property ScreenY() As Integer
        Get
            Return Screen.FromControl(wbPresentation).Bounds.Y
        End Get
    End Property

    Private Sub wbPresentation_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles wbPresentation.PreviewKeyDown
        ' Escape is handled both in the browser and on the form, so it closes the window, and
        ' thereby hides it, wherever focus is.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmPresentation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmPresentation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Not in taskbar, not in alt-tab
        Try
            ' And Not clears only the app-window bit and keeps every other extended style.
            SetWindowLong(Me.Handle, GWL_EXSTYLE, GetWindowLong(Me.Handle, GWL_EXSTYLE) And Not WS_EX_APPWINDOW)
        Catch ex As EntryPointNotFoundException
            ' No user32 (Mono): ShowInTaskbar already keeps it off the taskbar.
        End Try

        'Maximize to the current screen
        If g_oSettings.DisplayFullScreen Then
            ' Location and size are saved before going borderless so MakeWindowed can restore
            ' them, and MaximizedBounds pins the maximized window to the whole monitor that holds
            ' the browser.
            Dim oScreen As Screen = Screen.FromControl(wbPresentation)
            Me.MaximizedBounds = oScreen.Bounds
            oLastPosition = Me.Location
            oSize = Me.Size
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
        End If

        g_oSettings.LoadFormLocation(Me)
    End Sub


    Public Sub ChangeWindowMode()
        ' Borderless counts as full screen, so the border style alone decides which way the toggle
        ' goes.
        If Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None Then
            MakeWindowed()
        Else
            MakeFullScreen()
        End If
    End Sub

    ''' <summary>
    ''' Written wherever the form goes borderless and read by MakeWindowed to put the window back.
    ''' </summary>
    Dim oLastPosition As Point
    ''' <summary>
    ''' Makes the form resizable in a window on either screen
    ''' </summary>
    Private Sub MakeWindowed()
        If oLastPosition.X = -123456 Then
        End If

        ' Skipped when the form is already sizable, so the saved size and location are applied
        ' only when leaving the borderless state.
        If Me.FormBorderStyle <> Windows.Forms.FormBorderStyle.Sizable Then
            ' Normal is set first so the size and location below apply to a restored window and
            ' not to a maximized one.
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            Me.Size = oSize
            Me.Location = oLastPosition
            ' A saved size equal to the current screen's size means the window filled the screen,
            ' so it is maximized again. On a 1920x1080 screen, a saved 1920x1080 gives 0,0 and is
            ' maximized, while 1280x720 gives 640,360 and stays windowed.
            Dim oDiff As Point = Screen.FromControl(wbPresentation).Bounds.Size - oSize
            If oDiff.X = 0 AndAlso oDiff.Y = 0 Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If
        ' The chosen mode is recorded so a form created later opens in it.
        g_oSettings.DisplayFullScreen = False
        Me.BringToFront()

        m_ofrmMain.BringToFront()
    End Sub

    ''' <summary>
    ''' Maximizes form to the current screen
    ''' </summary>
    Private Sub MakeFullScreen()

        'Store current position
        oLastPosition = Me.Location
        ' Both values are saved before the border is removed and the form maximized, because both
        ' steps change them.
        oSize = Me.Size
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Dim oScreen As Screen = Screen.FromControl(wbPresentation)

        Me.WindowState = FormWindowState.Maximized
        g_oSettings.DisplayFullScreen = True

        Me.BringToFront()

        m_ofrmMain.BringToFront()
    End Sub

    ''' <summary>
    ''' Writes the presentation title into the form's text
    ''' </summary>
    Public Sub SetFormText()
        Me.Text = "DraleZa - " & My.Resources.Main.Presentation
    End Sub


    ''' <summary>
    ''' Keeps the main menu button selected state consistent with the presentation form's visibility.
    ''' </summary>
    Private Sub frmPresentation_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then
            m_ofrmMain.btnPresentation.Selected = True
            m_ofrmMain.btnPresentation.Selected = True
        Else
            m_ofrmMain.btnPresentation.Selected = False
            m_ofrmMain.btnPresentation.Selected = False
        End If
    End Sub

    'Get rid of minimizing behavior when form close button clicked
    'Just hide the form
    Private Sub frmPresentation_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by button or Escape is cancelled and the form only hidden, so the
        ' instance and its content survive.
        If e.CloseReason = CloseReason.UserClosing Then
            ' Other close reasons, such as application exit, are not cancelled; the form then
            ' closes and DisplayQuestion or MakeVisible builds a new one.
            MakeHidden()
            e.Cancel = True
        End If
    End Sub

End Class
