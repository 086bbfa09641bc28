' Shows a modal message box, built from TTLabel and TTButton controls, through two shared
' functions that each create a new instance and dispose it after use. The private constructor
' first sizes the form from the measured prompt, then adds the prompt label, an optional "do not
' show again" check box and the buttons for the given MsgBoxStyle. A button click, Enter, Escape
' or a plain close sets _Result before the form closes. The shared function reads Result and
' SupressState only after ShowDialog returns, and then disposes the form. The shared
' ScreenToCenter value, when set, moves only the suppression variant onto that screen.
Imports Microsoft
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Public Class DradaVan

    'show form to center screen

    Private WithEvents btnConfirm As TTButton
    Private WithEvents btnDeny As TTButton
    Private WithEvents btnCancel As TTButton
    Private WithEvents chkSupress As CheckBox
    ''' <summary>
    ''' Holds its default, DialogResult.None, until a button, key or close sets it; FormClosing uses
    ''' None to tell that no choice was made.
    ''' </summary>
    Private _Result As DialogResult
    ''' <summary>
    ''' Decides which buttons AddButtons creates, the minimum form width, and which result a confirm
    ''' click or a plain close gives.
    ''' </summary>
    Private _ButtonCombination As MsgBoxStyle
    ''' <summary>
    ''' True only for the suppression variant; it adds 30 pixels to the form height and makes
    ''' CreatePrompt add the check box.
    ''' </summary>
    Private _Supression As Boolean = False
    ''' <summary>
    ''' Caption for the single confirm button in the OkOnly and OkCancel layouts, and in the
    ''' fallback layout; a long caption widens that button.
    ''' </summary>
    Private _OkText As String = "OK"
    Private WithEvents oLabel As TTLabel

    Private Declare Auto Function SetForegroundWindow Lib "user32.dll" Alias "SetForegroundWindow" (ByVal hWnd As IntPtr) As Long
    ''' <summary>
    ''' Shared by every instance, so a screen set once applies to all later suppression dialogs
    ''' until it is set again; Nothing leaves the form's own start position.
    ''' </summary>
    Private Shared _Screen As Screen = Nothing

#Region "Properties"

    Public Shared Property ScreenToCenter As Screen
        Get
            Return _Screen
        End Get
        Set(ByVal value As Screen)
            _Screen = value
        End Set
    End Property

#End Region


#Region "Subs"

    ''' <summary>
    ''' Centers the outer form on the screen's bounds, offset by the screen's origin so secondary
    ''' monitors work; e.g. bounds 1920x1080 at left 1920 and a 300x150 form give left 2730 and top
    ''' 465.
    ''' </summary>
    Public Sub CenterToScreen(ByVal oScreen As Screen)

        StartPosition = FormStartPosition.Manual

        Dim screenTop As Integer = CInt((oScreen.Bounds.Height - Me.Height) / 2 + oScreen.Bounds.Top)

        Dim ScreenLeft As Integer = CInt((oScreen.Bounds.Width - Me.Width) / 2 + oScreen.Bounds.Left)

        With Me
            .Location = New Point(ScreenLeft, screenTop)
        End With

    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Displays a message box with a suppression check box. 
    ''' Displays the string entered in Prompt with the suppression box beneath it. 
    ''' Returns true or false in SupressState depending on weither the user checked the
    ''' suppression box
    ''' Returns dialogresult based on buttons that were used
    ''' </summary>
    ''' <returns>Dialog result</returns>
    Public Overloads Shared Function ShowFormWithSuppression(ByRef SupressState As Boolean, ByVal Prompt As String, Optional ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "DraleZa", Optional ByVal ParentForm As Form = Nothing) As DialogResult

        ' A null or empty prompt shows nothing and returns Cancel, and SupressState keeps the
        ' value the caller passed in.
        If Prompt IsNot Nothing AndAlso Prompt <> "" Then

            ' The True flag is what creates the check box; the OK caption stays at its default
            ' here.
            Dim oMessageBox As New DradaVan(Prompt, Buttons, Title, True)
            If Not _Screen Is Nothing Then
                oMessageBox.CenterToScreen(_Screen)
            End If


            ' ShowDialog blocks until the form closes; because the form is closed and not yet
            ' disposed, its result and check box can still be read below.
            oMessageBox.ShowDialog(ParentForm)

            SupressState = oMessageBox.SupressState
            ' Taken after the dialog is gone, so this is whichever form is active now; it is
            ' focused after the parent, so it ends up with focus.
            Dim oFormReturnFocus As Form = Form.ActiveForm
            Dim DialogResult As DialogResult = oMessageBox.Result

            If ParentForm IsNot Nothing Then ParentForm.Focus()
            If oFormReturnFocus IsNot Nothing Then oFormReturnFocus.Focus()

            ' Dispose comes only after SupressState and Result have both been copied out.
            oMessageBox.Dispose()

            Return DialogResult

        End If

        Return Windows.Forms.DialogResult.Cancel

    End Function

    ''' <summary>
    ''' Displays a message box. 
    ''' Displays the string entered in Prompt. 
    ''' Returns dialogresult based on buttons that were used
    ''' </summary>
    ''' <returns>Dialog result</returns>
    Public Overloads Shared Function ShowForm(ByVal Prompt As String, Optional ByVal Buttons As Microsoft.VisualBasic.MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As String = "DraleZa", Optional ByVal ParentForm As Form = Nothing, Optional ByVal OKText As String = "OK") As DialogResult

        ' As with the suppression variant, an empty or null prompt returns Cancel without showing
        ' anything.
        If Prompt IsNot Nothing AndAlso Prompt <> "" Then

            ' HideProgress and RestoreProgress wrap the dialog, and the empty-prompt return skips
            ' both, so they always run as a pair. This variant does not apply ScreenToCenter.
            frmProgress.HideProgress()

            Dim oMessageBox As New DradaVan(Prompt, Buttons, Title, False, OKText)
            oMessageBox.ShowDialog(ParentForm)
            Dim oFormReturnFocus As Form = Form.ActiveForm
            Dim DialogResult As DialogResult = oMessageBox.Result

            If ParentForm IsNot Nothing Then ParentForm.Focus()
            If oFormReturnFocus IsNot Nothing Then oFormReturnFocus.Focus()

            oMessageBox.Dispose()

            frmProgress.RestoreProgress()

            Return DialogResult

        End If

        Return Windows.Forms.DialogResult.Cancel

    End Function

#End Region

#Region "TPMSBox Presentation"
    ''' <summary>
    ''' False when the form has no check box, as in every dialog from ShowForm.
    ''' </summary>
    Friend ReadOnly Property SupressState() As Boolean
        Get
            Return chkSupress IsNot Nothing AndAlso chkSupress.Checked
        End Get
    End Property

    ''' <summary>
    ''' Order matters: SetFormSize must run first, because CreatePrompt and AddButtons position
    ''' their controls from the final Width and Height.
    ''' </summary>
    Private Sub New(ByVal Prompt As String, ByVal Buttons As MsgBoxStyle, ByVal Title As String, ByVal SuppressionMessage As Boolean, Optional ByVal okText As String = "OK")

        InitializeComponent()

        Me.Text = Title
        _OkText = okText

        _ButtonCombination = Buttons
        _Supression = SuppressionMessage
        SetFormSize(Prompt)
        CreatePrompt(Prompt)
        AddButtons()

    End Sub

    Private Sub DradaVan_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' user32 exists only on Windows; elsewhere the activated dialog is already in front.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetForegroundWindow(Me.Handle)
        ' Every button layout creates btnConfirm, so it exists here; it gets focus so that Enter
        ' confirms.
        btnConfirm.Focus()

    End Sub

    Public ReadOnly Property Result() As DialogResult
        Get
            Return _Result
        End Get
    End Property

    ''' <summary>
    ''' Width and height are set from the prompt measured by GetPromptSize, with 65 pixels of client
    ''' height left for the button row.
    ''' </summary>
    Private Sub SetFormSize(ByVal sText As String)

        Dim FormMinSize As Integer = GetMinimumFormSize()

        Me.Width = 600

        Dim promptSize As Size = GetPromptSize(sText)

        ' A prompt narrower than the minimum gets the minimum width and a client height of at
        ' least 80.
        If promptSize.Width < FormMinSize Then
            Me.Width = FormMinSize
            ' E.g. OkOnly with a 250x40 prompt: width 300 and a client height of max(80, 105) =
            ' 105, or 135 with the check box.
            Me.Height = (Me.Height - Me.ClientRectangle.Height) + Math.Max(80, promptSize.Height + 65 + If(_Supression, 30, 0))
        Else

            ' The border width is added back so that the client area is the prompt width plus 30;
            ' e.g. a 400x60 prompt gives a client area of 430 by 125, or 155 with the check box.
            Me.Width = (Me.Width - Me.ClientRectangle.Width) + promptSize.Width + 30

            Dim promptHeight As Integer = promptSize.Height
            If _Supression Then
                promptHeight += 30
            End If

            Me.Height = promptHeight + Me.Height - Me.ClientRectangle.Height + 65

        End If

    End Sub

    ''' <summary>
    ''' Three 75-pixel buttons and their gaps need the wider 450; every other style has at most two
    ''' buttons and gets 300.
    ''' </summary>
    Private Function GetMinimumFormSize() As Integer

        If _ButtonCombination = MsgBoxStyle.YesNoCancel Then
            Return 450
        Else
            Return 300
        End If

    End Function

    Private Sub CreatePrompt(ByVal sText As String)

        oLabel = New TTLabel
        oLabel.Name = "lblPrompt"
        oLabel.BackColor = Color.Transparent
        oLabel.ForeColor = Color.Black
        oLabel.Text = sText
        oLabel.AutoSize = False ' allow user to enter text with new line so unable to calculate
        oLabel.TextAlign = ContentAlignment.TopLeft
        ' The label spans the form width less 35 pixels, is centered in the client area and starts
        ' 12 pixels from the top.
        oLabel.Width = Me.Width - 35
        oLabel.Height = Me.Height - 30
        oLabel.Anchor = AnchorStyles.Left
        oLabel.Anchor = AnchorStyles.Right
        oLabel.Location = New Point(CInt((ClientSize.Width - oLabel.Width) / 2), 12)

        pnlContainer.Controls.Add(oLabel)

        If _Supression Then

            chkSupress = New CheckBox
            chkSupress.Name = "chkSupress"
            chkSupress.BackColor = Color.Transparent
            chkSupress.ForeColor = Color.Black
            chkSupress.Text = "Do not show this message again"
            chkSupress.AutoSize = True
            chkSupress.TextAlign = ContentAlignment.MiddleLeft
            chkSupress.CheckAlign = ContentAlignment.MiddleLeft
            chkSupress.Height = 16
            chkSupress.Anchor = AnchorStyles.Left
            chkSupress.Anchor = AnchorStyles.Right
            ' Placed 100 pixels above the form's outer bottom edge, which is 33 pixels above the
            ' button row at Height - 67.
            chkSupress.Location = New Point(CInt((ClientSize.Width - chkSupress.Width) / 2), Me.Height - 100)
            pnlContainer.Controls.Add(chkSupress)
            chkSupress.BringToFront()

        End If

    End Sub

    ''' <summary>
    ''' Measures the text as a label would render it, wrapped at 580 pixels with no height limit;
    ''' this is used both for the prompt and for the OK caption.
    ''' </summary>
    Private Function GetPromptSize(ByVal LabelString As String) As Size

        Dim tlblText As New TTLabel()
        tlblText.Name = "TempLabel"
        tlblText.Text = LabelString
        tlblText.MaximumSize = New Size(580, 0)
        tlblText.AutoSize = True '- to allow width to be calculated
        ' AutoSize only gives a real size once the label is on a form; the label is removed
        ' again and disposed right after measuring.
        Me.Controls.Add(tlblText)
        Dim promptSize As Size = tlblText.Size
        Me.Controls.Remove(tlblText)
        tlblText.Dispose()

        Return promptSize

    End Function

    Private Sub AddButtons()

        ' Every branch creates btnConfirm, and only the multi-button branches create btnDeny or
        ' btnCancel, so those fields stay Nothing in the other layouts.
        Select Case _ButtonCombination

            Case MsgBoxStyle.OkCancel

                btnConfirm = New TTButton
                btnConfirm.Width = 75
                btnConfirm.Height = 22
                btnConfirm.Text = _OkText

                ' A caption measuring more than 50 pixels widens the button to its width plus 25
                ' (e.g. 60 gives 85); a shorter caption keeps the width of 75.
                Dim promptSize As Size = GetPromptSize(_OkText)
                If promptSize.Width > 50 Then
                    btnConfirm.Width = promptSize.Width + 25
                End If

                btnConfirm.Name = "btnOK"
                ' Subtracting 85 shifts the pair left of center: at width 300 with a 75-pixel OK,
                ' OK sits at 70 and Cancel at 155, 10 pixels after it.
                btnConfirm.Location = New Point(CInt((Me.Width - 85 - btnConfirm.Width) / 2), Me.Height - 67)
                pnlContainer.Controls.Add(btnConfirm)
                btnConfirm.BringToFront()
                btnConfirm.UseTPStyle = True

                btnCancel = New TTButton
                btnCancel.Width = 75
                btnCancel.Height = 22
                btnCancel.Text = "Cancel"
                btnCancel.Name = "btnCancel"
                btnCancel.Location = New Point(btnConfirm.Left + btnConfirm.Width + 10, Me.Height - 67)
                pnlContainer.Controls.Add(btnCancel)
                btnCancel.BringToFront()
                btnCancel.UseTPStyle = True

            Case MsgBoxStyle.YesNo

                btnConfirm = New TTButton
                btnConfirm.Width = 75
                btnConfirm.Height = 22
                btnConfirm.Text = "Yes"
                btnConfirm.Name = "btnYes"
                ' The two buttons sit 5 pixels on either side of the middle: at width 300, Yes is
                ' at 70 and No at 155.
                btnConfirm.Location = New Point(CInt(Me.Width / 2 - 5 - btnConfirm.Width), Me.Height - 67)
                pnlContainer.Controls.Add(btnConfirm)
                btnConfirm.UseTPStyle = True
                btnConfirm.BringToFront()

                btnDeny = New TTButton
                btnDeny.Width = 75
                btnDeny.Height = 22
                btnDeny.Text = "No"
                btnDeny.Name = "No"
                btnDeny.Location = New Point(CInt(Me.Width / 2 + 5), Me.Height - 67)
                pnlContainer.Controls.Add(btnDeny)
                btnDeny.UseTPStyle = True
                btnDeny.BringToFront()

            Case MsgBoxStyle.YesNoCancel

                btnConfirm = New TTButton
                btnConfirm.Width = 75
                btnConfirm.Height = 22
                btnConfirm.Text = "Yes"
                btnConfirm.Name = "btnYes"
                ' CInt rounds halves to even, so at width 450 the positions 102.5, 187.5 and 272.5
                ' for Yes, No and Cancel become 102, 188 and 272.
                btnConfirm.Location = New Point(CInt(Me.Width / 2 - 10 - btnConfirm.Width - btnConfirm.Width / 2), Me.Height - 67)
                pnlContainer.Controls.Add(btnConfirm)
                btnConfirm.UseTPStyle = True
                btnConfirm.BringToFront()

                btnDeny = New TTButton
                btnDeny.Width = 75
                btnDeny.Height = 22
                btnDeny.Text = "No"
                btnDeny.Name = "No"
                btnDeny.Location = New Point(CInt((Me.Width - btnDeny.Width) / 2), Me.Height - 67)
                pnlContainer.Controls.Add(btnDeny)
                btnDeny.UseTPStyle = True
                btnDeny.BringToFront()

                btnCancel = New TTButton
                btnCancel.Width = 75
                btnCancel.Height = 22
                btnCancel.Text = "Cancel"
                btnCancel.Name = "btnCancel"
                btnCancel.Location = New Point(CInt((Me.Width / 2 + 10 + btnCancel.Width / 2)), Me.Height - 67)
                pnlContainer.Controls.Add(btnCancel)
                btnCancel.UseTPStyle = True
                btnCancel.BringToFront()

            ' Any style not matched above, OkOnly included, gets one centered button: at width 300
            ' with a 75-pixel button it sits at 112.
            Case Else

                btnConfirm = New TTButton
                btnConfirm.Width = 75
                btnConfirm.Height = 22
                btnConfirm.Text = _OkText

                Dim promptSize As Size = GetPromptSize(_OkText)
                If promptSize.Width > 50 Then
                    btnConfirm.Width = promptSize.Width + 25
                End If

                btnConfirm.Name = "btnOK"
                btnConfirm.Location = New Point(CInt((Me.Width - btnConfirm.Width) / 2), Me.Height - 67)
                pnlContainer.Controls.Add(btnConfirm)
                btnConfirm.UseTPStyle = True
                btnConfirm.BringToFront()

        End Select

    End Sub

    Private Sub btnConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConfirm.Click

        UserSelectedConfirm()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        UserSelectedCancel()

    End Sub

    Private Sub btnDeny_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeny.Click

        UserSelectedDeny()

    End Sub

    ''' <summary>
    ''' The confirm button means Yes for both Yes styles and OK for every other style.
    ''' </summary>
    Private Sub UserSelectedConfirm()

        _Result = Nothing

        Select Case _ButtonCombination

            Case MsgBoxStyle.YesNoCancel
                _Result = System.Windows.Forms.DialogResult.Yes

            Case MsgBoxStyle.YesNo
                _Result = System.Windows.Forms.DialogResult.Yes

            Case MsgBoxStyle.OkCancel
                _Result = System.Windows.Forms.DialogResult.OK

            Case MsgBoxStyle.OkOnly
                _Result = System.Windows.Forms.DialogResult.OK

            Case Else
                _Result = System.Windows.Forms.DialogResult.OK

        End Select

        ' Closing a modal form ends ShowDialog without disposing it, so the caller can still read
        ' Result and SupressState before calling Dispose. (Under Mono a hidden modal form leaves
        ' the other windows disabled, so it is closed rather than hidden.)
        Me.Close()

    End Sub

    ''' <summary>
    ''' Escape also ends up here, whatever the style, so even an OkOnly dialog can return Cancel.
    ''' </summary>
    Private Sub UserSelectedCancel()

        _Result = Nothing
        _Result = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Only reachable in the YesNo and YesNoCancel layouts, which are the only ones that create
    ''' btnDeny.
    ''' </summary>
    Private Sub UserSelectedDeny()

        _Result = Nothing
        _Result = System.Windows.Forms.DialogResult.No
        Me.Close()

    End Sub

    ''' <summary>
    ''' Enter chooses the result from the Name of the control that raised the event, so the names
    ''' set in AddButtons ("btnOK", "btnYes", "No", "btnCancel") must match these cases. A sender
    ''' with any other name leaves the form open.
    ''' </summary>
    Private Sub DradaVan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown, btnConfirm.KeyDown, btnDeny.KeyDown, btnCancel.KeyDown

        If e.KeyCode = Keys.Escape Then
            UserSelectedCancel()
        ElseIf e.KeyCode = Keys.Enter Then

            Select Case sender.Name

                Case "btnOK"
                    _Result = System.Windows.Forms.DialogResult.OK
                    Close()

                Case "btnCancel"
                    _Result = System.Windows.Forms.DialogResult.Cancel
                    Close()

                Case "btnYes"
                    _Result = System.Windows.Forms.DialogResult.Yes
                    Close()

                Case "No"
                    _Result = System.Windows.Forms.DialogResult.No
                    Close()

            End Select

        End If

    End Sub

    Private Sub DradaVan_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Only a close without an earlier choice enters here, so a result already set by a button
        ' or key is kept.
        If _Result = Windows.Forms.DialogResult.None Then

            _Result = Nothing

            Select Case _ButtonCombination

                Case MsgBoxStyle.OkOnly
                    _Result = System.Windows.Forms.DialogResult.OK

                Case MsgBoxStyle.YesNo
                    _Result = System.Windows.Forms.DialogResult.No

                Case Else
                    _Result = System.Windows.Forms.DialogResult.Cancel

            End Select

            ' A close with no choice made (title bar X or Alt+F4) gives the result that style
            ' implies: OkOnly gives OK, YesNo gives No, and all others give Cancel.

        End If

    End Sub

    Private Sub chkSupress_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSupress.SizeChanged

        ' Recenters the check box whenever AutoSize changes its width, at the same 100-pixel
        ' offset from the bottom that CreatePrompt uses.
        chkSupress.Location = New Point(CInt((Me.Width - chkSupress.Width) / 2), Me.Height - 100)

    End Sub

#End Region


End Class
