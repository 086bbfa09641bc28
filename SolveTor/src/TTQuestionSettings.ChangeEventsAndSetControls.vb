' Keeps the question's stored settings and this control's inputs in step, in both directions. The
' event handlers read what the user enters, tidy it (clamping numeric ranges, filtering keys,
' filling defaults) and hand it to Set... helpers that write to oQuestion. The Set...Controls
' methods do the reverse and fill the inputs from the stored question. Most handlers return at
' once while bUpdating is True, so filling controls does not write straight back. Response-weight
' rows and the multiple-choice answer view are built at run time. Each builder takes a running
' height ByRef, so panels can be stacked one under another.
#Region " Imports "

Imports System.Diagnostics
Imports System.Collections.Generic
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing.Drawing2D
Imports RENRENOLibrary
Imports CYVIRO

#End Region

Partial Public Class TTQuestionSettings
    Inherits UserControl

#Region " Numeric Response Min/ Max Effects "

    ''' <summary>
    ''' Keeps the numeric range wide enough to hold the acceptable value by moving the range edges,
    ''' never the value. Example: acceptable 3, minimum 5, maximum 10 becomes minimum 3. Empty boxes
    ''' are skipped, and the CType calls assume the other text is numeric.
    ''' </summary>
    Private Sub tbAcceptableValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAcceptableValue.LostFocus
        If bUpdating = True Then Exit Sub

        If tbAcceptableValue.Text <> "" And tbMinimum.Text <> "" Then
            If CType(tbAcceptableValue.Text, Double) < CType(tbMinimum.Text, Double) Then
                tbMinimum.Text = tbAcceptableValue.Text
            End If
        End If
        If tbAcceptableValue.Text <> "" And tbMaximum.Text <> "" Then
            If CType(tbAcceptableValue.Text, Double) > CType(tbMaximum.Text, Double) Then
                tbMaximum.Text = tbAcceptableValue.Text
            End If
        End If

        ' Stores all three boxes together, so the question always gets the clamped values rather
        ' than the raw entry.
        SetNumericResponse(tbAcceptableValue.Text, tbMinimum.Text, tbMaximum.Text)
    End Sub

    ''' <summary>
    ''' A new minimum drags the other two boxes with it. Example: minimum 12, maximum 10, acceptable
    ''' 11 sets the maximum to 12, and the later check then lifts the acceptable value from 11 to
    ''' 12.
    ''' </summary>
    Private Sub tbMinimum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMinimum.LostFocus
        If bUpdating = True Then Exit Sub

        ' Clearing the minimum also clears the maximum, so a range is either fully set or fully
        ' empty.
        If tbMinimum.Text = "" Then
            tbMaximum.Text = ""
        End If

        If tbMinimum.Text <> "" Then
            ' OrElse matters here: when the maximum is empty the Double conversion is never
            ' reached, and the maximum simply copies the minimum.
            If tbMaximum.Text = "" OrElse CType(tbMinimum.Text, Double) > CType(tbMaximum.Text, Double) Then
                tbMaximum.Text = tbMinimum.Text
                If tbAcceptableValue.Text <> "" Then
                    If CType(tbAcceptableValue.Text, Double) > CType(tbMaximum.Text, Double) Then
                        tbAcceptableValue.Text = tbMaximum.Text
                    End If
                End If
            End If
        End If

        If tbAcceptableValue.Text <> "" And tbMinimum.Text <> "" Then
            If CType(tbAcceptableValue.Text, Double) < CType(tbMinimum.Text, Double) Then
                tbAcceptableValue.Text = tbMinimum.Text
            End If
        End If

        SetNumericResponse(tbAcceptableValue.Text, tbMinimum.Text, tbMaximum.Text)
    End Sub

    ''' <summary>
    ''' Mirrors tbMinimum_LostFocus for the upper edge. Example: maximum 2, minimum 5, acceptable 4
    ''' lowers the minimum to 2, and the final check then pulls the acceptable value from 4 down to
    ''' 2.
    ''' </summary>
    Private Sub tbMaximum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMaximum.LostFocus
        If bUpdating = True Then Exit Sub

        If tbMaximum.Text = "" Then
            tbMinimum.Text = ""
        End If

        If tbMaximum.Text <> "" Then
            If tbMinimum.Text = "" OrElse CType(tbMaximum.Text, Double) < CType(tbMinimum.Text, Double) Then
                tbMinimum.Text = tbMaximum.Text
                If tbAcceptableValue.Text <> "" Then
                    If CType(tbAcceptableValue.Text, Double) < CType(tbMinimum.Text, Double) Then
                        tbAcceptableValue.Text = tbMinimum.Text
                    End If
                End If
            End If
        End If

        If tbAcceptableValue.Text <> "" And tbMaximum.Text <> "" Then
            If CType(tbAcceptableValue.Text, Double) > CType(tbMaximum.Text, Double) Then
                tbAcceptableValue.Text = tbMaximum.Text
            End If
        End If

        SetNumericResponse(tbAcceptableValue.Text, tbMinimum.Text, tbMaximum.Text)
    End Sub


#End Region

#Region " Numeric Response Text Changed "

    ''' <summary>
    ''' Acts as a one-shot latch with no bUpdating guard. Once all three boxes are empty, the first
    ''' text typed into any of them selects index 1 (Correct) a single time, and later edits leave
    ''' the user's choice alone until the boxes are emptied again.
    ''' </summary>
    Private Sub NumericResponse_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbMaximum.TextChanged, tbMinimum.TextChanged, tbAcceptableValue.TextChanged

        If tbAcceptableValue.Text = "" And tbMinimum.Text = "" And tbMaximum.Text = "" Then
            bUpdateNRCorrectValue = True
        Else
            If bUpdateNRCorrectValue Then
                bUpdateNRCorrectValue = False
                ' Changing the index here raises cboCorrectValue_SelectedIndexChanged, which
                ' recolours the panel and, outside updates, saves the value and raises
                ' AnswerValueChange.
                cboCorrectValue.SelectedIndex = 1  '' Set Correct

            End If
        End If


    End Sub

#End Region

#Region " Response Weight Changes "

    ''' <summary>
    ''' Attached at run time by AddResponseWeight, not through a Handles clause. Only digits and
    ''' Backspace get through, so typed weights stay non-negative whole numbers. With MaxLength 5
    ''' the largest is 99999, which still fits an Integer.
    ''' </summary>
    Private Sub cboResponseWeight_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If bUpdating = True Then Exit Sub

        If Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
            e.Handled = False
            MyBase.OnKeyPress(e)
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Shared handler for every response-weight combo's SelectedIndexChanged and LostFocus, so both
    ''' a list pick and typed text get saved.
    ''' </summary>
    Private Sub ResponseWeightChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If bUpdating = True Then Exit Sub

        ' separate out the answer number and get resposneweight
        Dim RWCombobox As ComboBox = DirectCast(sender, ComboBox)

        ' "cboResponseWeight" is 17 characters long, so Substring(17) leaves the 1-based row
        ' number that AddResponseWeight appended. Example: "cboResponseWeight3" gives answer index
        ' 2.
        Dim answerNumber As Integer = CType(RWCombobox.Name.Substring(17), Integer) - 1
        Dim text As String
        Dim value As Integer
        text = RWCombobox.Text
        ' An empty box is saved as weight 0 and the text is reset to "0", so the display matches
        ' what was stored.
        If text = "" Then
            value = 0
            RWCombobox.Text = "0"
        Else
            value = CType(text, Integer)
        End If


        SetResponseWeight(answerNumber, value)

    End Sub

#End Region


#Region " True False Changes "

    ''' <summary>
    ''' CheckedChanged also fires on the radio being unchecked. Acting only when Checked is True
    ''' means each switch between the three radios calls SetTrueFalse once.
    ''' </summary>
    Private Sub rdoTrue_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoTrue.CheckedChanged
        If bUpdating = True Then Exit Sub

        If rdoTrue.Checked = True Then
            SetTrueFalse()
        End If

    End Sub

    Private Sub rdoFalse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoFalse.CheckedChanged
        If bUpdating = True Then Exit Sub

        If rdoFalse.Checked = True Then
            SetTrueFalse()
        End If

    End Sub

    Private Sub rdoNoCorrect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoNoCorrect.CheckedChanged
        If bUpdating = True Then Exit Sub

        If rdoNoCorrect.Checked = True Then
            SetTrueFalse()
        End If
    End Sub

#End Region

#Region " Keyword Type Changes "

    ''' <summary>
    ''' Index 1 means Correct, and any other index is treated as not correct. The colour and repaint
    ''' run before the bUpdating check, so the panel's look follows loads as well as user picks.
    ''' Saving and the AnswerValueChange event happen only for user changes.
    ''' </summary>
    Private Sub cboCorrectValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCorrectValue.SelectedIndexChanged
        Dim bCorrect As Boolean = False
        If cboCorrectValue.SelectedIndex = 1 Then
            bCorrect = True
        End If

        ChangeCorrectValueColor(bCorrect)
        pnlAnswerValue.Invalidate()

        If bUpdating = True Then Exit Sub

        SetCorrectValue(bCorrect)

        RaiseEvent AnswerValueChange()
    End Sub

    ''' <summary>
    ''' Picks the two end colours of the vertical gradient: green shades for a correct value, greys
    ''' otherwise. It only sets fields, so callers must invalidate the panel for the change to show.
    ''' </summary>
    Private Sub ChangeCorrectValueColor(ByVal correct As Boolean)
        If correct = True Then
            CorrectValueBackColor1 = Color.FromArgb(255, 194, 222, 145)
            CorrectValueBackColor2 = Color.FromArgb(255, 105, 156, 84)
        Else
            CorrectValueBackColor1 = Color.FromArgb(255, 230, 230, 230)
            CorrectValueBackColor2 = Color.FromArgb(255, 179, 179, 179)
        End If
    End Sub

    ''' <summary>
    ''' Fills the client area of pnlAnswerValueSettings with the current gradient. DrawBorder takes
    ''' left, top, right and bottom edges in that order, so only a 1-pixel top line and a 1-pixel
    ''' bottom line are drawn.
    ''' </summary>
    Private Sub pnlAnswerValue_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlAnswerValue.Paint
        Dim gradientMode As Drawing2D.LinearGradientMode
        Dim gradientBrush As Drawing2D.LinearGradientBrush
        gradientMode = LinearGradientMode.Vertical
        gradientBrush = New LinearGradientBrush(pnlAnswerValueSettings.ClientRectangle, CorrectValueBackColor1, CorrectValueBackColor2, gradientMode)
        e.Graphics.FillRectangle(gradientBrush, pnlAnswerValueSettings.ClientRectangle)

        ControlPaint.DrawBorder(e.Graphics, _
                                 pnlAnswerValueSettings.ClientRectangle, _
                                 Color.Transparent, 0, _
                                 ButtonBorderStyle.None, _
                                 Color.FromArgb(169, 169, 169), 1, _
                                 ButtonBorderStyle.Solid, _
                                 Color.Transparent, 0, _
                                 ButtonBorderStyle.None, _
                                 Color.FromArgb(147, 147, 147), 1, _
                                 ButtonBorderStyle.Solid)
        ' The brush is created on every paint and released here.
        gradientBrush.Dispose()
    End Sub

    ' Matching a look with a pnlQuestion...  
    Private Sub pnlMatch_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The sender must be a TTDoubleBufferedPanel, or DirectCast throws. The fixed green
        ' colours match the Correct state of the answer value panel.
        Dim panel As CYVIRO.TTDoubleBufferedPanel = DirectCast(sender, CYVIRO.TTDoubleBufferedPanel)
        Dim gradientMode As Drawing2D.LinearGradientMode = LinearGradientMode.Vertical
        Dim gradientBrush As Drawing2D.LinearGradientBrush = New LinearGradientBrush(panel.ClientRectangle, Color.FromArgb(255, 194, 222, 145), Color.FromArgb(255, 105, 156, 84), gradientMode)
        e.Graphics.FillRectangle(gradientBrush, panel.ClientRectangle)

        ControlPaint.DrawBorder(e.Graphics, _
                                 panel.DisplayRectangle, _
                                 Color.Transparent, 0, _
                                 ButtonBorderStyle.None, _
                                 Color.FromArgb(169, 169, 169), 1, _
                                 ButtonBorderStyle.Solid, _
                                 Color.Transparent, 0, _
                                 ButtonBorderStyle.None, _
                                 Color.FromArgb(147, 147, 147), 1, _
                                 ButtonBorderStyle.Solid)
        gradientBrush.Dispose()
    End Sub

#End Region

#Region " Match Changed "

    ''' <summary>
    ''' Takes the text from index 8 of the combo's name as a 1-based question number and stores the
    ''' selected index against it. A combo with nothing selected passes -1.
    ''' </summary>
    Private Sub MatchChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If bUpdating Then Exit Sub

        Dim MatchCombobox As ComboBox = DirectCast(sender, ComboBox)

        Dim questionNumber As Integer = CInt(MatchCombobox.Name.Substring(8))

        Dim n As Integer = MatchCombobox.SelectedIndex

        SetMatch(questionNumber - 1, n)

    End Sub

    ''' <summary>
    ''' Same name-suffix scheme as MatchChanged, but read from index 16. The numeric box itself is
    ''' passed on, not a parsed value.
    ''' </summary>
    Private Sub PointsPerMatchChanged(ByVal sender As Object, ByVal e As EventArgs)
        If bUpdating Then Exit Sub

        Dim NumBox As CYVIRO.TTNumericBox = DirectCast(sender, CYVIRO.TTNumericBox)

        Dim questionNumber As Integer = CInt(NumBox.Name.Substring(16))

        SetPointsPerMatch(questionNumber - 1, NumBox)

    End Sub
#End Region

    ''' <summary>
    ''' Relayout runs on every size change, including during updates, since it has no bUpdating
    ''' guard.
    ''' </summary>
    Private Sub pnlPollingOptionsOuter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPollingOptionsOuter.SizeChanged
        RepositionPanels()
        UpdateSize()
    End Sub

    ''' <summary>
    ''' Writes the flag straight into the question's property bag as the strings "True" or "False",
    ''' the same form read back for LiveCharting.
    ''' </summary>
    Private Sub chkAutomaticallyOpenPolling_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutomaticallyOpenPolling.CheckedChanged
        If bUpdating = True Then Exit Sub

        If chkAutomaticallyOpenPolling.Checked = True Then
            oQuestion.Base.TTProperty("AutoOpenPoll") = "True"
        Else
            oQuestion.Base.TTProperty("AutoOpenPoll") = "False"
        End If

    End Sub

#Region " Polling Options "

    Private Sub chkShowResults_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowResults.CheckedChanged
        If bUpdating = True Then Exit Sub

        SetShowResults(chkShowResults.Checked)

    End Sub

    Private Sub chkFirstResponseOnly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFirstResponseOnly.CheckedChanged
        If bUpdating = True Then Exit Sub

        SetFirstResponseOnly(chkFirstResponseOnly.Checked)

    End Sub

    Private Sub chkCorrectAnswerIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCorrectAnswerIndicator.CheckedChanged
        If bUpdating = True Then Exit Sub

        SetCorrectAnswerIndicator(chkCorrectAnswerIndicator.Checked)

    End Sub

    ''' <summary>
    ''' Shows the grid combo right after its checkbox only while the option is on, then saves the
    ''' option's state.
    ''' </summary>
    Private Sub chkResponseGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkResponseGrid.CheckedChanged
        If bUpdating = True Then Exit Sub

        If chkResponseGrid.Checked = True Then
            InsertControl(cboResponseGrid, chkResponseGrid, pnlPollingOptions)
        Else
            RemoveControl(cboResponseGrid, pnlPollingOptions)
        End If


        SetResponseGrid(chkResponseGrid.Checked)

    End Sub

    ''' <summary>
    ''' A new grid choice re-runs SetResponseGrid with the current check state.
    ''' </summary>
    Private Sub cboResponseGrid_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboResponseGrid.SelectedIndexChanged
        If bUpdating = True Then Exit Sub

        SetResponseGrid(chkResponseGrid.Checked)

    End Sub

    Private Sub chkCountdownTimer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCountdownTimer.CheckedChanged
        If bUpdating = True Then Exit Sub


        ' Turning the timer on when the stored time is 0 puts 30 in the seconds box before saving,
        ' so the first enable starts from 30 seconds.
        If chkCountdownTimer.Checked = True Then
            InsertControl(pnlCountdownTimerSeconds, chkCountdownTimer, pnlPollingOptions)

            If oQuestion.Base.CountdownTime = 0 Then
                tbCountdownTime.Text = "30"
            End If
        Else
            RemoveControl(pnlCountdownTimerSeconds, pnlPollingOptions)
        End If

        SetCountdownTime()

    End Sub

    Private Sub tbCountdownTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCountdownTime.LostFocus
        If bUpdating = True Then Exit Sub
        SetCountdownTime()
    End Sub

    Private Sub cboPollingCycle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPollingCycle.SelectedIndexChanged
        If bUpdating = True Then Exit Sub

        ' CType of a missing selection (Nothing) gives 0 in Visual Basic, so an empty combo passes
        ' 0.
        SetM2MPollingCycle(CType(cboPollingCycle.SelectedItem, Integer))
    End Sub

#End Region


#Region " Controls "

    ''' <summary>
    ''' On entry, height is the top where the answer panel goes. On return, it is advanced by that
    ''' panel's height. If oQuestion is not a multiple-choice question, the panel is left empty and
    ''' height is unchanged.
    ''' </summary>
    Private Sub AddMCAnswers(ByRef height As Integer)
        pnlMCAnswers.Controls.Clear()
        pnlMCAnswers.Location = New Point(pnlMCAnswers.Location.X, height)
        avAnswers.Width = pnlMCAnswers.Width
        pnlMCAnswers.Controls.Add(avAnswers)
        avAnswers.Location = New Point(0, 0)
        avAnswers.AllowReorder = False
        avAnswers.ShowAnswerText = False
        Dim MCQ As ITTMultiChoiceQuestion = TryCast(oQuestion, ITTMultiChoiceQuestion)
        If MCQ IsNot Nothing Then
            Dim MQ As MultiChoiceQuestion = TryCast(MCQ.Base, MultiChoiceQuestion)
            Dim canOverridePoints As Boolean

            ' All-or-nothing scoring turns off per-answer point overrides. Otherwise the
            ' question's advanced-points setting decides, and the checkbox shows the result.
            If MQ.AllOrNothingScoring = True Then
                canOverridePoints = False
            Else
                canOverridePoints = MCQ.HasAdvancedPoints
            End If

            Me.chkShowAdvancedScoring.Checked = canOverridePoints
            ' bIgnoreAnswersChanged is raised only while the answer view loads the question. It is
            ' cleared after the Try block whether or not ShowQuestion threw, because the Catch
            ' swallows the exception.
            Me.bIgnoreAnswersChanged = True
            Try
                avAnswers.ShowQuestion(MCQ)

            Catch ex As Exception
                Debug.Assert(False, "Error Calling can overridePoints: " & vbNewLine & ex.Message)
            End Try
            Me.bIgnoreAnswersChanged = False

            avAnswers.CanAddDeleteAnswers = False
            avAnswers.CanOverridePoints = canOverridePoints
            avAnswers.AllowTextEdit = False

            ' Each answer row takes 38 pixels, plus 5 for the panel. Example: 4 answers gives
            ' avAnswers 152 and the panel 157, and height grows by 157. pnlAnswers ends at the
            ' full running height.
            pnlMCAnswers.Height = (MCQ.AnswerCount * 38) + 5
            avAnswers.Height = MCQ.AnswerCount * 38
            pnlAnswers.Height = pnlMCAnswers.Height

            height = height + pnlMCAnswers.Height
            pnlAnswers.Height = height

            avAnswers.Visible = True
            pnlMCAnswers.Visible = True
        End If

    End Sub
#End Region


#Region " Set Controls From Question "

    Private Sub SetMultipleChoiceControls()
        SetBaseControls()

        Dim MCQ As ITTMultiChoiceQuestion = TryCast(oQuestion, ITTMultiChoiceQuestion)
        If MCQ IsNot Nothing Then
            Dim MQ As MultiChoiceQuestion = TryCast(MCQ.Base, MultiChoiceQuestion)

            ' The strings must match cboBulletStyle's items exactly. Unlisted styles fall back to
            ' upper-case letters.
            Select Case MQ.BulletStyle
                Case eBulletStyle.LowerAlpha
                    cboBulletStyle.SelectedItem = "a, b, c, d"
                Case eBulletStyle.UpperAlpha
                    cboBulletStyle.SelectedItem = "A, B, C, D"
                Case eBulletStyle.Zero
                    cboBulletStyle.SelectedItem = "0, 1, 2, 3"
                Case eBulletStyle.Normal
                    cboBulletStyle.SelectedItem = "1, 2, 3, 4"
                Case Else
                    cboBulletStyle.SelectedItem = "A, B, C, D"
            End Select

            ' A response limit of 1 or less means single response, so the options that depend on
            ' multiple responses are cleared.
            If MQ.ResponseLimit > 1 Then
                chkMultipleResponse.Checked = True
                cboResponses.SelectedItem = CStr(MQ.ResponseLimit)
                chkAllowDuplicates.Checked = MQ.AllowDuplicates
                chkAllOrNothing.Checked = MQ.AllOrNothingScoring
            Else
                chkMultipleResponse.Checked = False
                chkAllowDuplicates.Checked = False
                chkAllOrNothing.Checked = False
            End If

            ' True/false questions are read from the first two answers: answer 0 is True and
            ' answer 1 is False. The first one marked Correct picks the radio, and if neither is
            ' marked, No Correct is chosen.
            If MQ.TrueFalse Then
                If MQ.Answers(0).ValueType = eValueType.Correct Then
                    rdoTrue.Checked = True
                ElseIf MQ.Answers(1).ValueType = eValueType.Correct Then
                    rdoFalse.Checked = True
                Else
                    rdoNoCorrect.Checked = True
                End If
            ElseIf MQ.GroupAssignment Then

                tbGroupName.Text = MQ.GroupName
                chkUseInCompetition.Checked = MQ.Team
                chkSaveToParticipantList.Checked = MQ.IncludeinParticipantList

            End If

            If InDraleZa Then

                If MQ.TPQuestionType = eQuestionType.SingleResponse OrElse MQ.TPQuestionType = eQuestionType.MultiResponse Then

                    If MQ.TTProperty("LiveCharting") = "True" Then
                        cboLiveCharting.SelectedItem = "During Polling"
                    Else
                        cboLiveCharting.SelectedItem = "After Polling"
                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Clears out old rows, then builds one 30-pixel row per allowed response and advances height
    ''' by the panel plus a 5-pixel gap. Example: ResponseLimit 3 gives rows at 0, 30 and 60, a
    ''' 90-pixel panel, and height growing by 95.
    ''' </summary>
    Private Sub AddPriorityRankingResponseWeights(ByRef height As Integer)
        ' The rows are copied to an array before Clear, so they can still be disposed after
        ' leaving the collection.
        Dim oldRows(pnlResponseWeights.Controls.Count - 1) As Control
        pnlResponseWeights.Controls.CopyTo(oldRows, 0)
        pnlResponseWeights.Controls.Clear()
        For Each oldRow As Control In oldRows
            DisposeResponseWeightRow(oldRow)
        Next
        pnlResponseWeights.Location = New Point(pnlResponseWeights.Location.X, height)

        Dim PRQ As PriorityRankingQuestion = TryCast(oQuestion.Base, PriorityRankingQuestion)
        If PRQ IsNot Nothing Then


            For i As Integer = 0 To PRQ.ResponseLimit - 1
                AddResponseWeight(CStr(i + 1), i * 30)
            Next

        End If

        pnlResponseWeights.Height = PRQ.ResponseLimit * 30
        pnlAnswers.Height = pnlResponseWeights.Height
        height = height + (pnlResponseWeights.Height + 5)
        pnlResponseWeights.Visible = True

    End Sub

    ''' <summary>
    ''' Releases a row built by AddResponseWeight, with its label font and combo context menu.
    ''' </summary>
    Private Sub DisposeResponseWeightRow(ByVal row As Control)
        Dim owned As New List(Of IDisposable)
        For Each child As Control In row.Controls
            Dim cbo As ComboBox = TryCast(child, ComboBox)
            If cbo IsNot Nothing Then
                RemoveHandler cbo.KeyPress, AddressOf cboResponseWeight_KeyPress
                RemoveHandler cbo.SelectedIndexChanged, AddressOf ResponseWeightChanged
                RemoveHandler cbo.LostFocus, AddressOf ResponseWeightChanged
                If cbo.ContextMenuStrip IsNot Nothing Then owned.Add(cbo.ContextMenuStrip)
            ElseIf TypeOf child Is Label AndAlso child.Name.StartsWith("lblResponseWeight") Then
                owned.Add(child.Font)
            End If
        Next
        row.Dispose()
        For Each item As IDisposable In owned
            item.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Builds one row: a numbered label plus an editable combo, on a background named with the same
    ''' 1-based number. The name suffixes are what ResponseWeightChanged and
    ''' SetPriorityRankingControls use to find the row again.
    ''' </summary>
    Private Sub AddResponseWeight(ByVal answerNumber As String, ByVal y As Integer)

        ' this constructs a combobox to get the response weight for a RW on the question level

        Dim resWeightLabel As New Label
        Dim resWeightCombobox As New ComboBox
        Dim background As New FauxPanel

        background.Name = "pnlRWBackground" & answerNumber
        background.Height = 30
        background.Top = y

        resWeightLabel.Height = 21
        resWeightLabel.Width = 23
        resWeightLabel.Font = New Font("Tahoma", 10)

        resWeightLabel.Name = "lblResponseWeight" & answerNumber
        resWeightLabel.Text = answerNumber & "."
        resWeightLabel.Height = 21
        resWeightLabel.Width = 23
        resWeightLabel.Location = New Point(7, 4)
        resWeightLabel.BackColor = Color.Transparent

        resWeightCombobox.Name = "cboResponseWeight" & answerNumber
        resWeightCombobox.Height = 21
        ' The combo starts 30 pixels in and is anchored right, so its width, taken from the
        ' control's width, keeps it inside the row as the control resizes.
        resWeightCombobox.Width = Me.Width - 45
        resWeightCombobox.Anchor = CType(((AnchorStyles.Top Or AnchorStyles.Left) _
                                    Or AnchorStyles.Right), AnchorStyles)

        resWeightCombobox.DropDownStyle = ComboBoxStyle.DropDown
        resWeightCombobox.MaxLength = 5

        resWeightCombobox.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})

        resWeightCombobox.Location = New Point(30, 3)
        ' Each combo gets its own new menu, which DisposeResponseWeightRow later releases.
        resWeightCombobox.ContextMenuStrip = New ContextMenuStrip

        ' Tab order follows the order rows are created.
        resWeightCombobox.TabIndex = iTabIndex
        iTabIndex += 1

        AddHandler resWeightCombobox.KeyPress, AddressOf cboResponseWeight_KeyPress
        AddHandler resWeightCombobox.SelectedIndexChanged, AddressOf ResponseWeightChanged
        AddHandler resWeightCombobox.LostFocus, AddressOf ResponseWeightChanged

        pnlResponseWeights.Controls.AddRange(New Control() {background})
        background.Controls.AddRange(New Control() {resWeightLabel, resWeightCombobox})
        background.Left = 0
        background.Width = pnlResponseWeights.Width
        background.Anchor = (CType(((AnchorStyles.Top Or AnchorStyles.Left) Or AnchorStyles.Right), AnchorStyles))

    End Sub

    Private Sub SetPriorityRankingControls()
        SetBaseControls()

        Dim PRQ As PriorityRankingQuestion = TryCast(oQuestion.Base, PriorityRankingQuestion)

        If PRQ IsNot Nothing Then

            Select Case PRQ.BulletStyle
                Case eBulletStyle.LowerAlpha
                    cboBulletStyle.SelectedItem = "a, b, c, d"
                Case eBulletStyle.UpperAlpha
                    cboBulletStyle.SelectedItem = "A, B, C, D"
                Case eBulletStyle.Zero
                    cboBulletStyle.SelectedItem = "0, 1, 2, 3"
                Case eBulletStyle.Normal
                    cboBulletStyle.SelectedItem = "1, 2, 3, 4"
                Case Else
                    cboBulletStyle.SelectedItem = "A, B, C, D"
            End Select

            cboPRResponses.SelectedItem = CStr(PRQ.ResponseLimit)

            chkPRAllowDuplicates.Checked = PRQ.AllowDuplicates

            ' Rows are found by name for up to ten weights. The ControlCollection string indexer
            ' returns Nothing for a missing key, so rows never built are skipped. Row i+1 shows
            ' ResponseWeight(i).
            For i As Integer = 0 To 9
                Dim pnlRWBackground As FauxPanel = CType(pnlResponseWeights.Controls.Item("pnlRWBackground" & CType(i + 1, String)), FauxPanel)
                If pnlRWBackground IsNot Nothing Then
                    Dim cboResponseWeight As ComboBox = CType(pnlRWBackground.Controls.Item("cboResponseWeight" & CType(i + 1, String)), ComboBox)
                    If cboResponseWeight IsNot Nothing Then
                        cboResponseWeight.Text = CType(PRQ.ResponseWeight(i), String)
                    End If
                End If
            Next

            If InDraleZa Then

                If PRQ.TTProperty("LiveCharting") = "True" Then
                    cboLiveCharting.SelectedItem = "During Polling"
                Else
                    cboLiveCharting.SelectedItem = "After Polling"
                End If

            End If

        End If

    End Sub

#Region " Short Answer "

    Private Sub SetShortAnswerControls()
        SetBaseControls()

        Dim SA As ShortAnswerQuestion = TryCast(oQuestion.Base, ShortAnswerQuestion)

        If SA IsNot Nothing Then
            Dim keywordString As String = ""

            ' Keywords are joined with ";" and no trailing separator. Example: "cat" and "dog"
            ' become "cat;dog", and no keywords give an empty box.
            For i As Integer = 0 To SA.KeywordCount - 1
                If keywordString <> "" Then
                    keywordString &= ";"
                End If
                keywordString &= SA.Keywords(i)
            Next

            tbKeywords.Text = keywordString
            chkEnforceCapitalization.Checked = SA.IsCaseSensitive

            ' The colour is set directly as well, because SelectedIndexChanged does not fire when
            ' the index already holds the same value.
            If SA.ScoringInfo.KeywordValueType = eValueType.Correct Then
                cboCorrectValue.SelectedIndex = 1
                ChangeCorrectValueColor(True)
            Else
                cboCorrectValue.SelectedIndex = 0
                ChangeCorrectValueColor(False)
            End If

        End If

    End Sub

#End Region

#Region " Numeric "

    Private Sub SetNumericControls()
        SetBaseControls()

        Dim NR As NumericResponseQuestion = TryCast(oQuestion.Base, NumericResponseQuestion)

        If NR IsNot Nothing Then

            ' CorrectOnly and CorrectAndRange carry an acceptable value, and RangeOnly and
            ' CorrectAndRange carry a range. Any part not in use is shown as an empty box.
            If NR.NumericValueType = NumericResponseValueType.CorrectOnly Or NR.NumericValueType = NumericResponseValueType.CorrectAndRange Then
                tbAcceptableValue.Text = CType(NR.AcceptableValue, String)
            Else
                tbAcceptableValue.Text = ""
            End If

            If NR.NumericValueType = NumericResponseValueType.RangeOnly Or NR.NumericValueType = NumericResponseValueType.CorrectAndRange Then
                tbMinimum.Text = CType(NR.MinimumValue, String)
                tbMaximum.Text = CType(NR.MaximumValue, String)
            Else
                tbMinimum.Text = ""
                tbMaximum.Text = ""
            End If

            ' Setting the index after the text boxes lets the stored choice override whatever
            ' index NumericResponse_TextChanged picked while the boxes were filled.
            If NR.ScoringInfo.KeywordValueType = eValueType.Correct Then
                cboCorrectValue.SelectedIndex = 1
                ChangeCorrectValueColor(True)
            Else
                cboCorrectValue.SelectedIndex = 0
                ChangeCorrectValueColor(False)
            End If

        End If

    End Sub

#End Region

#End Region

End Class
