Imports Xunit

''' <summary>
''' The message box, the input box and the custom question dialog, answered as a user would.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub DradaVan_ShowForm_AnswersWithTheButtonPressed()
        RunSta(Sub()
                   ' The owner form is shown, so the message box opens over a real window whose
                   ' enabled state can be checked once the box has closed.
                   Using main As New Form
                       main.Show()
                       ' The answer is arranged before ShowForm is called. Pressing No on a YesNo
                       ' box must come back as DialogResult.No.
                       WhenShown(Of DradaVan)(Sub(f) Click(f, "No"))
                       Assert.Equal(DialogResult.No, DradaVan.ShowForm("Save the session?", MsgBoxStyle.YesNo, "DraleZa", main))
                       ' The window behind the message box is usable again.
                       Assert.True(main.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DradaVan_ClosedWithoutAChoice_AnswersWhatTheStyleImplies()
        RunSta(Sub()
                   ' The dialog is closed by the window rather than by a button. With YesNoCancel
                   ' the result is Cancel, the style's own way out.
                   WhenShown(Of DradaVan)(Sub(f) f.Close())
                   Assert.Equal(DialogResult.Cancel, DradaVan.ShowForm("Continue?", MsgBoxStyle.YesNoCancel))
                   ' A YesNo style has no Cancel choice, so the same close comes back as No
                   ' instead.
                   WhenShown(Of DradaVan)(Sub(f) f.Close())
                   ' No handler is arranged after this call, so the empty prompt that follows has
                   ' to return Cancel with no dialog waiting to be answered.
                   Assert.Equal(DialogResult.No, DradaVan.ShowForm("Continue?", MsgBoxStyle.YesNo))
                   ' An empty prompt shows nothing.
                   Assert.Equal(DialogResult.Cancel, DradaVan.ShowForm(""))
               End Sub)
    End Sub

    <Fact>
    Public Sub DradaVan_ShowFormWithSuppression_ReportsTheCheckBox()
        RunSta(Sub()
                   ' Starts False and is asserted True afterwards, so ShowFormWithSuppression
                   ' writes the check box's state back through this argument.
                   Dim suppress As Boolean = False
                   WhenShown(Of DradaVan)(Sub(f)
                                              ' The box is ticked before OK is pressed, so both
                                              ' the result and the flag come from one answer.
                                              Find(Of CheckBox)(f, "chkSupress").Checked = True
                                              Click(f, "btnOK")
                                          End Sub)
                   Assert.Equal(DialogResult.OK, DradaVan.ShowFormWithSuppression(suppress, "Polling has started."))
                   Assert.True(suppress)
               End Sub)
    End Sub

    <Fact>
    Public Sub DradaVan_NarrowPromptOfSeveralLines_KeepsTheCheckBoxBelowTheText()
        RunSta(Sub()
                   ' Four short lines joined by vbCrLf make a prompt that is narrow but tall. In
                   ' that case the text grows downward toward the check box.
                   Dim prompt As String = "Polling has started." & vbCrLf & "Responses are counted." & vbCrLf & "Close the bar to stop." & vbCrLf & "Results follow."
                   Dim suppress As Boolean = False
                   Dim textBottom, boxTop, boxBottom, buttonTop As Integer
                   WhenShown(Of DradaVan)(Sub(f)
                                              Dim lbl As Control = Find(Of Control)(f, "lblPrompt")
                                              Dim chk As CheckBox = Find(Of CheckBox)(f, "chkSupress")
                                              ' The text's bottom is the label's top plus the
                                              ' height TextRenderer measures for the whole prompt
                                              ' in the label's font, not the label's own size. A
                                              ' label sized too small therefore still fails the
                                              ' check.
                                              textBottom = lbl.Top + TextRenderer.MeasureText(prompt, lbl.Font).Height
                                              boxTop = chk.Top
                                              boxBottom = chk.Bottom
                                              ' The positions are copied into the outer variables
                                              ' while the dialog is open and are asserted only
                                              ' after ShowFormWithSuppression returns.
                                              buttonTop = Find(Of Control)(f, "btnOK").Top
                                              Click(f, "btnOK")
                                          End Sub)
                   Assert.Equal(DialogResult.OK, DradaVan.ShowFormWithSuppression(suppress, prompt))
                   ' Touching edges pass: the check box may start exactly where the text ends, and
                   ' the button exactly where the check box ends.
                   Assert.True(boxTop >= textBottom, "the check box covers the prompt")
                   Assert.True(buttonTop >= boxBottom, "the button covers the check box")
               End Sub)
    End Sub

    <Fact>
    Public Sub TTInputBox_ReturnsTheTypedText_AndNothingOnCancel()
        RunSta(Sub()
                   WhenShown(Of TTInputBox)(Sub(f)
                                                Find(Of TextBox)(f, "txtInput").Text = "Fractions"
                                                Click(f, "btnOK")
                                            End Sub)
                   Assert.Equal("Fractions", TTInputBox.ShowForm("Standards", "Enter a name:"))

                   WhenShown(Of TTInputBox)(Sub(f)
                                                Find(Of TextBox)(f, "txtInput").Text = "Decimals"
                                                ' Cancel is pressed after typing. Neither the typed
                                                ' Decimals nor the Old name default passed below may
                                                ' come back.
                                                Click(f, "btnCancel")
                                            End Sub)
                   Dim answer As String = TTInputBox.ShowForm("Standards", "Enter a name:", "Old name")
                   ' In Visual Basic, a String compared with = Nothing is also True for an empty
                   ' string. So this accepts either Nothing or "" as the cancelled answer.
                   Assert.True(answer = Nothing)
               End Sub)
    End Sub

    <Fact>
    Public Sub TTInputBox_RefusesInvalidCharacters_UntilTheTextIsMended()
        RunSta(Sub()
                   WhenShown(Of TTInputBox)(Sub(f)
                                                ' The slash is the character listed as invalid in
                                                ' the last argument to ShowForm below.
                                                Find(Of TextBox)(f, "txtInput").Text = "a/b"
                                                ' The handlers nest in the order the windows appear:
                                                ' the input box, the message that rejects a/b, then
                                                ' the input box again. Each one is arranged before
                                                ' the click that leads to it.
                                                WhenShown(Of DradaVan)(Sub(box)
                                                                           Click(box, "btnOK")
                                                                           ' Once the message is gone, the box is still open.
                                                                           WhenShown(Of TTInputBox)(Sub(f2)
                                                                                                        Find(Of TextBox)(f2, "txtInput").Text = "ab"
                                                                                                        Click(f2, "btnOK")
                                                                                                    End Sub)
                                                                       End Sub)
                                                Click(f, "btnOK")
                                            End Sub)
                   ' After the refusal, the only text that comes back is the mended ab.
                   Assert.Equal("ab", TTInputBox.ShowForm("Standards", "Enter a name:", "", False, Nothing, {"/"c}))
               End Sub)
    End Sub

    <Fact>
    Public Sub FrmCustomQuestion_ReturnsTitleAndNonBlankAnswerLines()
        RunSta(Sub()
                   ' The dialog is created here and shown with ShowDialog, so its Title and Body
                   ' can still be read after it closes, until Using disposes it.
                   Using dialog As New frmCustomQuestion
                       WhenShown(Of frmCustomQuestion)(Sub(f)
                                                           Find(Of TextBox)(f, "txtTitle").Text = "Capital of France?"
                                                           ' The body is Paris, a blank line, Rome and a
                                                           ' trailing line break.
                                                           Find(Of TextBox)(f, "txtBody").Text = "Paris" & vbCrLf & vbCrLf & "Rome" & vbCrLf
                                                           Click(f, "btnStartPolling")
                                                       End Sub)
                       Assert.Equal(DialogResult.OK, dialog.ShowDialog())
                       Assert.Equal("Capital of France?", dialog.Title)
                       ' Splitting Body on vbCrLf gives exactly two parts, so the blank line and
                       ' the trailing break are both dropped, leaving Paris, vbCrLf, Rome.
                       Assert.Equal({"Paris", "Rome"}, Split(dialog.Body, vbCrLf))
                   End Using

                   Using dialog As New frmCustomQuestion
                       WhenShown(Of frmCustomQuestion)(Sub(f)
                                                           Find(Of TextBox)(f, "txtTitle").Text = "Ignored"
                                                           Click(f, "btnCancel")
                                                       End Sub)
                       Assert.Equal(DialogResult.Cancel, dialog.ShowDialog())
                       ' Cancel leaves Title empty even though Ignored had been typed into
                       ' txtTitle.
                       Assert.Equal("", dialog.Title)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub TTPrompt_TTExceptionForm_AndEULA_AnswerWithTheChoiceMade()
        RunSta(Sub()
                   ' When three captions are given, btnThree answers Button3.
                   WhenShown(Of TTPrompt)(Sub(f) Click(f, "btnThree"))
                   Assert.Equal(TTPrompt.ePromptResults.Button3, TTPrompt.ShowForm("Keep the responses?", "DraleZa", "Keep", "Discard", "Ask later"))
                   ' Without a third button; closed without a choice it reports the second.
                   WhenShown(Of TTPrompt)(Sub(f)
                                              Assert.False(Find(Of Button)(f, "btnThree").Visible)
                                              f.Close()
                                          End Sub)
                   Assert.Equal(TTPrompt.ePromptResults.Button2, TTPrompt.ShowForm("Continue?"))

                   ' The exception dialog: Details shows the error and where it occurred; Quit answers OK, Continue Cancel.
                   Dim oEx As Exception = Nothing
                   Try
                       ' The exception is thrown and caught rather than only constructed, so oEx
                       ' carries a stack trace, which an exception never thrown lacks.
                       Throw New InvalidOperationException("disk full")
                   Catch ex As Exception
                       oEx = ex
                   End Try
                   WhenShown(Of TTExceptionForm)(Sub(f)
                                                     ' lblError shows the location passed as Display's
                                                     ' second argument, here TPShowBar.Show, and not the
                                                     ' exception's message.
                                                     Assert.Equal("TPShowBar.Show", Find(Of Control)(f, "lblError").Text)
                                                     Click(f, "btnDetails")
                                                     Dim details As TextBox = Find(Of TextBox)(f, "txtDetails")
                                                     Assert.True(details.Visible)
                                                     Assert.StartsWith("disk full" & vbCrLf & "Occurred at : ", details.Text)
                                                     Click(f, "btnExit")
                                                 End Sub)
                   Assert.Equal(DialogResult.OK, TTExceptionForm.Display(oEx, "TPShowBar.Show"))
                   WhenShown(Of TTExceptionForm)(Sub(f) Click(f, "btnContinue"))
                   ' Display is called with the exception alone, without a location.
                   Assert.Equal(DialogResult.Cancel, TTExceptionForm.Display(oEx))

                   ' The EULA the first time: Accept only once the box is checked.
                   Using eula As New frmEULA(True)
                       WhenShown(Of frmEULA)(Sub(f)
                                                 ' Accept starts disabled and is enabled straight
                                                 ' after Checked is set, within the same handler.
                                                 Assert.False(Find(Of Control)(f, "btnAcceptClose").Enabled)
                                                 Find(Of CheckBox)(f, "chkAccept").Checked = True
                                                 Assert.True(Find(Of Control)(f, "btnAcceptClose").Enabled)
                                                 Click(f, "btnAcceptClose")
                                             End Sub)
                       Assert.Equal(DialogResult.OK, eula.ShowDialog())
                   End Using
                   Using eula As New frmEULA(True)
                       ' Declining on the first run answers Cancel.
                       WhenShown(Of frmEULA)(Sub(f) Click(f, "btnDecline"))
                       Assert.Equal(DialogResult.Cancel, eula.ShowDialog())
                   End Using
                   ' Later it only shows the text, with Close.
                   Using eula As New frmEULA(False)
                       WhenShown(Of frmEULA)(Sub(f)
                                                 ' With False, Decline is hidden, and btnAcceptClose
                                                 ' closes the dialog with OK.
                                                 Assert.False(Find(Of Control)(f, "btnDecline").Visible)
                                                 Click(f, "btnAcceptClose")
                                             End Sub)
                       Assert.Equal(DialogResult.OK, eula.ShowDialog())
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The progress window as the reports, standards and show bar use it: one run at a time, stopped only with its
    ''' own lock; with the delay, work that ends within a second never shows it.
    ''' </summary>
    <Fact>
    Public Sub FrmProgress_ShowsOneRunAtATime_AndOnlyItsLockStopsIt()
        RunSta(Sub()
                   ' The window comes from GetForm rather than being created here. The run started
                   ' here is therefore stopped at the end, leaving the window idle.
                   Dim progress As frmProgress = frmProgress.GetForm()
                   Dim lock As Integer = progress.StartProgress("Loading Report...", False)
                   Assert.True(progress.Visible)
                   ' A second start while a run is open gets lock 2. Stopping with 2 leaves the
                   ' window shown, because only the first run's lock ends it.
                   Assert.Equal(2, progress.StartProgress("Other work", False))
                   progress.StopProgress(2)
                   Assert.True(progress.Visible)
                   progress.UpdateProgressText("Almost done")
                   Assert.Equal("Almost done", Find(Of Control)(progress, "lblProgressText").Text)
                   ' HideProgress and RestoreProgress are shared and only hide and reshow the
                   ' window. The run stays open, so the window is visible again until StopProgress
                   ' gets the right lock.
                   frmProgress.HideProgress()
                   Assert.False(progress.Visible)
                   frmProgress.RestoreProgress()
                   Assert.True(progress.Visible)
                   progress.StopProgress(lock)
                   Assert.False(progress.Visible)

                   ' True asks for the delay. The window is not shown at once, and this run stops
                   ' before the delay is up.
                   lock = progress.StartProgress("Quick work", True)
                   Assert.False(progress.Visible)
                   progress.StopProgress(lock)
                   ' Waits 1.3 seconds, 300 ms past the one-second delay, and calls
                   ' Application.DoEvents every 50 ms so that queued UI work can run. The window
                   ' must still be hidden afterwards.
                   Dim waited As Date = Now.AddMilliseconds(1300)
                   Do While Now < waited
                       Application.DoEvents()
                       Threading.Thread.Sleep(50)
                   Loop
                   Assert.False(progress.Visible)
                   ' A new run may start once the last one stopped.
                   lock = progress.StartProgress("Again", False)
                   ' With no run open, lock numbering starts again at 1.
                   Assert.Equal(1, lock)
                   progress.StopProgress(lock)
               End Sub)
    End Sub

    ''' <summary>
    ''' The gradient panel of the progress window, reports and registration: its border, square or rounded, shows
    ''' over the gradient on the left and top edges too.
    ''' </summary>
    <Fact>
    Public Sub TTGradientPanel_WithAGradient_KeepsItsBorder()
        RunSta(Sub()
                   ' Radius 0 gives the square border and 12 the rounded one.
                   For Each radius As Integer In {0, 12}
                       ' Both gradient colours are white, so a red pixel can only come from the
                       ' 2-pixel border.
                       Using pnl As New TTGradientPanel With {.Size = New Size(60, 40), .Border = True, .BorderColor = Color.Red,
                                                             .BorderThickness = 2, .Radius = radius, .Color1 = Color.White, .Color2 = Color.White},
                             bmp As New Bitmap(60, 40)
                           pnl.DrawToBitmap(bmp, New Rectangle(0, 0, 60, 40))
                           ' (0, 20) is the middle of the left edge and (30, 0) the middle of the
                           ' top edge of the 60 by 40 panel. Both lie outside the 12-pixel corner
                           ' arcs, so rounding does not remove them.
                           Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(0, 20).ToArgb())
                           Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(30, 0).ToArgb())
                       End Using
                   Next
               End Sub)
    End Sub

    ''' <summary>Calls a control's protected On... method, as Windows does when the event comes.</summary>
    Private Shared Sub Raise(control As Control, method As String, e As EventArgs)
        ' GetMethod looks the name up on Control, where the On... methods are protected, hence
        ' NonPublic and Instance. Invoke still runs an override in the control's own class. A
        ' misspelt name gives Nothing, and calling Invoke on it throws NullReferenceException.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub

    ''' <summary>
    ''' Number boxes the user empties and leaves: the polling bar's countdown (RevertToPrevious) goes back to what it
    ''' held, the poll menu's hours (NoAction) stays empty; with ValidateOnEnter, Enter brings a short entry up to the
    ''' minimum.
    ''' </summary>
    <Fact>
    Public Sub TTNumericBox_EmptiedOrEntered_FollowsItsSettings()
        RunSta(Sub()
                   Using countdown As New TTNumericBox With {.BlankAction = TTNumericBox.RevertType.RevertToPrevious, .Maximum = 999, .Minimum = 1, .UsePlaceHolder = False},
                         hours As New TTNumericBox With {.BlankAction = TTNumericBox.RevertType.NoAction, .Maximum = 23, .Minimum = 0},
                         seconds As New TTNumericBox With {.Minimum = 10, .ValidateOnEnter = True}
                       For Each box As TTNumericBox In {countdown, hours}
                           ' Each box holds 3, gets focus, and has all its text selected and
                           ' deleted as a user would, then loses focus.
                           box.Text = "3"
                           Raise(box, "OnGotFocus", EventArgs.Empty)
                           box.SelectAll()
                           box.SelectedText = ""
                           Raise(box, "OnLostFocus", EventArgs.Empty)
                       Next
                       ' RevertToPrevious puts back the 3 the box held, while NoAction leaves the
                       ' box empty.
                       Assert.Equal("3", countdown.Text)
                       Assert.Equal("", hours.Text)

                       Raise(seconds, "OnGotFocus", EventArgs.Empty)
                       ' With the box empty, setting SelectedText inserts 5 as typing would, so
                       ' the box holds 5 before Enter is pressed.
                       seconds.SelectedText = "5"
                       ' ChrW(13) is Enter. With ValidateOnEnter, the 5, which is below Minimum
                       ' 10, is raised to 10.
                       Raise(seconds, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
                       Assert.Equal("10", seconds.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' The login strip of the polling bar, on a right-to-left form that RightToLeftLayout does not mirror: the grip
    ''' stays at the bottom right, shows the matching cursor, and dragged 50 pixels to the right widens the form by 50.
    ''' </summary>
    <Fact>
    Public Sub PillBoxForm_RightToLeftGripDrag_WidensTheForm()
        RunSta(Sub()
                   ' RightToLeft is set but RightToLeftLayout is not, so client coordinates are
                   ' not mirrored. With no border the client area is the full 300 by 80, so (290,
                   ' 70) lies 10 pixels in from the right and bottom edges.
                   Using f As New PillBoxForm With {.Resizable = True, .RightToLeft = RightToLeft.Yes, .FormBorderStyle = FormBorderStyle.None,
                                                    .StartPosition = FormStartPosition.Manual, .Location = New Point(100, 100), .Size = New Size(300, 80)}
                       f.Show()
                       ' The screen cursor is moved as well as the event arguments being set, so
                       ' both give the form the same position.
                       Cursor.Position = f.PointToScreen(New Point(290, 70))
                       Raise(f, "OnMouseEnter", EventArgs.Empty)
                       Assert.Same(Cursors.SizeNWSE, f.Cursor)
                       Raise(f, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 290, 70, 0))
                       Cursor.Position = f.PointToScreen(New Point(340, 70))
                       Raise(f, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 340, 70, 0))
                       ' After the pointer moves to client x 340, the form's width must equal 340.
                       Assert.Equal(340, f.Width)
                   End Using
               End Sub)
    End Sub

    ''' <summary>The limited colour picker of the slide settings: an index gives its palette colour, and a click opens
    ''' the palette, where the swatch clicked becomes the colour and index.</summary>
    <Fact>
    Public Sub TTColorPicker_LimitedPalette_TakesTheSwatchClicked()
        RunSta(Sub()
                   ' One MethodInfo for Control.OnClick serves both the palette label and the
                   ' picker. Invoking it on each runs that control's own click handling.
                   Dim onClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                   Using picker As New TTColorPicker With {.UseLimitedColors = True}
                       ' Index 35 must map to (204, 255, 204). This is set before the handler is
                       ' attached, so the change is not counted below.
                       picker.ColorIndex = 35
                       Assert.Equal(Color.FromArgb(204, 255, 204).ToArgb(), picker.Color.ToArgb())
                       Dim changed As Integer = 0
                       AddHandler picker.ColorChanged, Sub() changed += 1
                       ' This is arranged before the picker is clicked, because the click is what
                       ' opens frmColors; lblPalette1 is the swatch taken.
                       WhenShown(Of frmColors)(Sub(f) onClick.Invoke(Find(Of Label)(f, "lblPalette1"), {EventArgs.Empty}))
                       onClick.Invoke(picker, {EventArgs.Empty})
                       Assert.Equal(1, picker.ColorIndex)
                       Assert.Equal(Color.Black.ToArgb(), picker.Color.ToArgb())
                       ' The result must be index 1 with Black, and ColorChanged raised exactly
                       ' once, for the swatch pick.
                       Assert.Equal(1, changed)
                   End Using
               End Sub)
    End Sub

End Class
