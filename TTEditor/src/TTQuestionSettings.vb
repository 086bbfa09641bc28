' Provides a WinForms settings panel that edits shared properties of one or more TT questions at
' once. Callers pass questions in through SetQuestions or SetQuestion, and UpdateDisplay then
' shows the panels that suit the first question's type and fills the controls from it. Where a
' later question differs, UpdateDisplay marks that control as mixed: "*" text, an Indeterminate
' check state, or no combo selection. Control handlers call the Set* methods, which write the new
' value into every held question, raise DataChanged for each changed question and mostly call
' UpdateDisplay again. The bUpdating flag is raised while UpdateDisplay fills the controls, so
' most handlers ignore those programmatic changes.
Imports Lorvonia.TTSessionLibrary

Public Class TTQuestionSettings

    ''' <summary>
    ''' Raised once for each question that a Set* method, the weight boxes or the exclude button has
    ''' just changed, after the change is written, so listeners can persist or redraw that question.
    ''' </summary>
    Public Event DataChanged(ByVal oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion)

    ''' <summary>
    ''' Text placed in a numeric box when the selected questions hold different values. The
    ''' LostFocus handlers compare against it so that a mixed value is never written back to every
    ''' question.
    ''' </summary>
    Public Const kNUMERIC_INDETERMINITE = "*"

    ''' <summary>
    ''' flag to determine whether the editor is in DataSet or single question mode.
    ''' </summary>
    ''' <remarks></remarks>
    Private bIsQuestionList As Boolean = False ' Display attributes that are not-applicable for a single question?
    ''' <summary>
    ''' Read only inside UpdateDisplay, where it decides whether chkAnonymous is editable. Setting
    ''' it does not refresh the controls, so it takes effect on the next SetQuestion or SetQuestions
    ''' call.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False), _
     ComponentModel.Category("TT Settings"), _
     ComponentModel.Description("Display Question List Properties")> _
    Public Property IsQuestionList() As Boolean
        Get
            Return bIsQuestionList
        End Get
        Set(ByVal value As Boolean)
            bIsQuestionList = value
        End Set
    End Property

    Public Overrides Property RightToLeft() As System.Windows.Forms.RightToLeft
        Get
            Return MyBase.RightToLeft
        End Get
        Set(ByVal value As System.Windows.Forms.RightToLeft)
            MyBase.RightToLeft = value
        End Set
    End Property

    ''' <summary>
    ''' Read by UpdateDisplay to show or hide pnlPresentation. As with IsQuestionList, a change is
    ''' seen only on the next display refresh.
    ''' </summary>
    Private bDisplayPresentationItems As Boolean = False
    ''' <summary>
    ''' Determines whether the presentation properties should be displayed.
    ''' Does not effect current theme.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False), _
     ComponentModel.Category("TT Settings"), _
     ComponentModel.Description("Display Presentation Properties")> _
    Public Property DisplayPresentationItems() As Boolean
        Get
            Return bDisplayPresentationItems
        End Get
        Set(ByVal value As Boolean)
            bDisplayPresentationItems = value
        End Set
    End Property

    Private Sub SetFormText()


    End Sub

    ''' <summary>
    ''' The bUpdating guard stops UpdateDisplay's own assignments to the check box from writing back
    ''' into every question.
    ''' </summary>
    Private Sub chkAnonymous_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAnonymous.CheckStateChanged
        If bUpdating Then Exit Sub

        ' Update the question
        SetAnonymous(chkAnonymous.Checked)
    End Sub
    Private Sub chkDemographic_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDemographic.CheckStateChanged
        If bUpdating Then Exit Sub

        ' Update the question
        SetDemographic(chkDemographic.Checked)
    End Sub
    Private Sub chkUseCAIndicator_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUseCAIndicator.CheckStateChanged
        If bUpdating Then Exit Sub

        ' Update the question
        SetUseCorrectAnswerIndicator(chkUseCAIndicator.Checked)
    End Sub
    ''' <summary>
    ''' The seconds box is editable only while the timer is on. The guard comes first, so during
    ''' UpdateDisplay the Enabled state is set later in UpdateDisplay instead.
    ''' </summary>
    Private Sub chkCountDown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCountDown.CheckedChanged
        If bUpdating Then Exit Sub

        If Not chkCountDown.Checked Then
            txtSeconds.Enabled = False
        Else
            txtSeconds.Enabled = True
        End If

        ' Update the question
        SetUseCountdownTimer(chkCountDown.Checked)
    End Sub


    ''' <summary>
    ''' No bUpdating check here: a LostFocus is a user action. The "*" check keeps a mixed value
    ''' from overwriting each question's own score.
    ''' </summary>
    Private Sub txtIncorrectValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIncorrectValue.LostFocus
        If txtIncorrectValue.Text = kNUMERIC_INDETERMINITE Then Exit Sub

        ' Update the question
        SetIncorrect(txtIncorrectValue.Value)
    End Sub

    Private Sub txtCorrectValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCorrectValue.LostFocus
        If txtCorrectValue.Text = kNUMERIC_INDETERMINITE Then Exit Sub

        ' Update the question
        SetCorrect(txtCorrectValue.Value)
    End Sub
    ''' <summary>
    ''' The box text is passed to an Integer parameter, so Visual Basic converts it implicitly; "*"
    ''' is caught first because it would not convert.
    ''' </summary>
    Private Sub txtSeconds_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeconds.LostFocus
        If txtSeconds.Text = kNUMERIC_INDETERMINITE Then Exit Sub

        ' Update the question
        SetCountdownTime(txtSeconds.Text)
    End Sub

    ''' <summary>
    ''' SelectedIndex -1 is what UpdateDisplay sets when the questions disagree on response count,
    ''' so that case and programmatic changes are ignored. Index 2 means 3 responses, because the
    ''' combo lists 1 to 10 in order.
    ''' </summary>
    Private Sub cmbNumResponses_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNumResponses.SelectedIndexChanged
        If cmbNumResponses.SelectedIndex = -1 Then Exit Sub
        If bUpdating Then Exit Sub
        SetNumResponses(cmbNumResponses.SelectedIndex + 1)

        ' Weight boxes are shown only when exactly one priority-ranking question is held.
        ' Otherwise the panel is hidden, since the weights belong to that single question.
        If (Me.oQuestions.Count = 1) AndAlso (Me.oQuestions(0).TPQuestionType = eQuestionType.PriorityRanking) Then
            Me.UpdatePriorityRankingWeights(DirectCast(Me.oQuestions(0), PriorityRankingQuestion))
        Else
            Me.pnlPriorityRanking.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Builds one label and one numeric box per response up to ResponseLimit, reusing controls
    ''' already created. It writes each weight into its box, resizes the panel and removes controls
    ''' beyond the limit, so oWeightBoxs and oWeightLabels keep the same length.
    ''' </summary>
    Private Sub UpdatePriorityRankingWeights(ByVal oQuestion As PriorityRankingQuestion)

        For i As Integer = 0 To oQuestion.ResponseLimit - 1

            ' Controls are created only when the list is shorter than the index, so a later call
            ' with a larger limit adds just the missing rows.
            If Me.oWeightBoxs.Count <= i Then

                ' create a label for this response
                Dim oLabel As New Windows.Forms.Label()
                oLabel.Text = (i + 1) & " :"
                Me.pnlPriorityRanking.Controls.Add(oLabel)
                oLabel.TextAlign = ContentAlignment.MiddleRight
                oLabel.Left = Me.lblCorrectValue.Left
                oLabel.Width = 30
                oLabel.Height = Me.lblCorrectValue.Height
                ' Rows are 25 pixels apart below lblWeights. With lblWeights.Top 10 and Height 15,
                ' row i = 2 sits at 50 + 10 + 15 + 5 = 80.
                oLabel.Top = (25 * i) + Me.lblWeights.Top + Me.lblWeights.Height + 5
                Me.oWeightLabels.Add(oLabel)

                ' create a textbox for this weight
                Dim oWeight As New CYVIRO.TTNumericBox()
                ' The index is encoded in the name; txtWeight0_LostFocus parses it back to find
                ' which weight to update, so this format must match the prefix used there.
                oWeight.Name = "txtWeight_" & i
                oWeight.TextAlign = HorizontalAlignment.Right
                Me.pnlPriorityRanking.Controls.Add(oWeight)
                oWeight.Left = oLabel.Width + oLabel.Left + 5
                oWeight.Width = 60
                oWeight.Height = Me.txtCorrectValue.Height
                oWeight.Minimum = -99999999
                oWeight.Maximum = 99999999
                oWeight.Top = (25 * i) + Me.lblWeights.Top + Me.lblWeights.Height + 5
                Me.oWeightBoxs.Add(oWeight)

                ' Every weight box shares one handler, which tells boxes apart by Name rather than
                ' by position.
                AddHandler oWeight.LostFocus, AddressOf txtWeight0_LostFocus

            End If

            ' update the box text
            Me.oWeightBoxs(i).Text = oQuestion.ResponseWeight(i)

        Next

        ' change the priority ranking panel to fit the number of items
        Me.pnlPriorityRanking.Height = (25 * oQuestion.ResponseLimit) + Me.lblWeights.Top + Me.lblWeights.Height + 5

        ' remove weight boxes and labels if needed
        Do While (Me.oWeightBoxs.Count > oQuestion.ResponseLimit)
            ' remove the weight box
            Me.pnlPriorityRanking.Controls.Remove(Me.oWeightBoxs(Me.oWeightBoxs.Count - 1))
            Me.oWeightBoxs.RemoveAt(Me.oWeightBoxs.Count - 1)
            ' remove the label
            Me.pnlPriorityRanking.Controls.Remove(Me.oWeightLabels(Me.oWeightLabels.Count - 1))
            Me.oWeightLabels.RemoveAt(Me.oWeightLabels.Count - 1)
        Loop

        Me.pnlPriorityRanking.Visible = True
        Me.pnlPriorityRanking.BringToFront()
    End Sub

#Region "Define Question Properties"

#Region "Make Changes to Question"
    ''' <summary>
    ''' Each Set* method follows one pattern: write the value into every held question, raise
    ''' DataChanged per question, then call UpdateDisplay so that mixed states clear once all
    ''' questions agree.
    ''' </summary>
    Private Sub SetAnonymous(ByVal bState As Boolean)
        For Each oQuestion As TTQuestion In oQuestions
            oQuestion.Anonymous = bState
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    Private Sub SetUseCorrectAnswerIndicator(ByVal bState As Boolean)
        For Each oQuestion As TTQuestion In oQuestions
            oQuestion.UseCorrectAnswerIndicator = bState
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    Private Sub SetCountdownTime(ByVal iValue As Integer)
        For Each oQuestion As TTQuestion In oQuestions
            oQuestion.CountdownTime = iValue
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    ''' <summary>
    ''' Turning the timer on keeps any existing time and gives 30 seconds only to questions that had
    ''' 0, so a question at 45 stays at 45. Turning it off stores 0, which is what UpdateDisplay
    ''' reads as "timer off".
    ''' </summary>
    Private Sub SetUseCountdownTimer(ByVal bState As Boolean)
        For Each oQuestion As TTQuestion In oQuestions
            If bState Then ' Enabled
                If oQuestion.CountdownTime = 0 Then
                    oQuestion.CountdownTime = 30
                End If
            Else ' Disabled
                oQuestion.CountdownTime = 0
            End If
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    ''' <summary>
    ''' Writes through Base.ScoringInfo, the same scoring object UpdateDisplay reads back from the
    ''' first question.
    ''' </summary>
    Private Sub SetCorrect(ByVal dValue As Double)
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            oQuestion.Base.ScoringInfo.Correct = dValue
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    Private Sub SetIncorrect(ByVal dValue As Double)
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            oQuestion.Base.ScoringInfo.Incorrect = dValue
            RaiseEvent DataChanged(oQuestion)
        Next

        ' update display if there are unseen question types.
        UpdateDisplay()
    End Sub

    ''' <summary>
    ''' Only questions whose base type is SingleResponse have a response limit, so other questions
    ''' are skipped and no event is raised for them. No display refresh happens here; the combo
    ''' handler updates the priority-ranking panel itself.
    ''' </summary>
    Public Sub SetNumResponses(ByVal value As Integer)
        Dim oMCQuestion As MultiChoiceQuestion
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            If oQuestion.Base.BaseQuestionType = eQuestionType.SingleResponse Then
                oMCQuestion = DirectCast(oQuestion.Base, MultiChoiceQuestion)
                oMCQuestion.ResponseLimit = value
                RaiseEvent DataChanged(oQuestion)
            End If
        Next
    End Sub


    Public Sub SetAllowDuplicates(ByVal value As Boolean)
        Dim oMCQuestion As MultiChoiceQuestion
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            If oQuestion.Base.BaseQuestionType = eQuestionType.SingleResponse Then
                oMCQuestion = DirectCast(oQuestion.Base, MultiChoiceQuestion)
                oMCQuestion.AllowDuplicates = value
                RaiseEvent DataChanged(oQuestion)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Unlike most setters this writes oQuestion.ScoringInfo directly and does not refresh the
    ''' display.
    ''' </summary>
    Public Sub SetSpeedScoring(ByVal value As Boolean)
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            oQuestion.ScoringInfo.SpeedScoring = value
            RaiseEvent DataChanged(oQuestion)
        Next
    End Sub

    ''' <summary>
    ''' Team questions are skipped and raise no event, so a mixed selection can keep differing
    ''' GroupAssignment values after this call.
    ''' </summary>
    Public Sub SetDemographic(ByVal value As Boolean)
        For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oQuestions
            If Not oQuestion.Base.Team Then ' Do not set demographic information for team questions.
                oQuestion.Base.GroupAssignment = value
                RaiseEvent DataChanged(oQuestion)
            End If
        Next

        ' update the display
        UpdateDisplay()
    End Sub
#End Region

    ''' <summary>
    ''' Hides the type-specific panels before UpdateDisplay shows only the ones that apply. pnlEmpty
    ''' is not touched here; UpdateDisplay decides it.
    ''' </summary>
    Private Sub ResetDisplay()
        pnlMain.Visible = False
        pnlScoring.Visible = False
        pnlExlude.Visible = False
        pnlShortAnswer.Visible = False
        pnlMultiChoice.Visible = False
        pnlPriorityRanking.Visible = False
        Me.pnlAllowDuplicates.Visible = False
        pnlM2M.Visible = False
        pnlPresentation.Visible = False

    End Sub

    ''' <summary>
    ''' The first question chooses the panels and seeds each control's value. The loop from index 1
    ''' then compares every other question against the controls and switches a control to its mixed
    ''' state on the first difference. Once a control is mixed, later questions are not compared
    ''' against it.
    ''' </summary>
    Private Sub UpdateDisplay()
        Dim bHasTF As Boolean = False
        Dim bHasShortAnswer As Boolean = False
        Dim bHasMC As Boolean = False
        Dim oMCQuestion As MultiChoiceQuestion = Nothing
        ' Choose how to display the properties (most display properties are shared in this editor)
        ' Based on the first question
        If oQuestions.Count = 0 Then
            pnlEmpty.Visible = True
            Exit Sub
        Else
            pnlMain.Visible = True
            pnlMain.BringToFront()
            pnlEmpty.Visible = False
        End If


        pnlPresentation.Visible = bDisplayPresentationItems

        Try

            ' Raised before any control is assigned, so the CheckedChanged, CheckStateChanged and
            ' SelectedIndexChanged handlers exit instead of writing these values back into the
            ' questions.
            bUpdating = True

            Dim oQuestion As TTQuestion = oQuestions(0).Base
            ' The scoring and exclude panels appear for short-answer questions and for
            ' single-response questions that are not priority ranking.
            If oQuestion.BaseQuestionType = eQuestionType.ShortAnswer OrElse _
              oQuestion.BaseQuestionType = eQuestionType.ShortAnswer OrElse _
              (oQuestion.BaseQuestionType = eQuestionType.SingleResponse _
              AndAlso oQuestion.TPQuestionType <> eQuestionType.PriorityRanking) Then


                pnlScoring.Visible = True
                pnlScoring.BringToFront()
                txtCorrectValue.Text = oQuestion.ScoringInfo.Correct
                txtIncorrectValue.Text = oQuestion.ScoringInfo.Incorrect
                chkSpeed.Checked = oQuestion.ScoringInfo.SpeedScoring
                pnlScoring.Enabled = True

                pnlExlude.Visible = True
                pnlExlude.BringToFront()
            End If

            If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                oMCQuestion = DirectCast(oQuestion, MultiChoiceQuestion)

                pnlMultiChoice.Enabled = False
                pnlMultiChoice.Visible = True
                pnlMultiChoice.BringToFront()
                ' Allowing duplicates only matters when more than one response can be given, so a
                ' limit of 1 hides that panel.
                If oMCQuestion.ResponseLimit = 1 Then
                    pnlAllowDuplicates.Visible = False
                Else
                    pnlAllowDuplicates.Visible = True
                    Me.pnlAllowDuplicates.BringToFront()
                End If
            End If


            ' These boxes are cleared to Unchecked first because a previous call may have left
            ' them Indeterminate, and the comparison loop below only tests boxes that are not
            ' Indeterminate.
            chkUseCAIndicator.CheckState = CheckState.Unchecked
            chkCountDown.CheckState = CheckState.Unchecked
            chkAnonymous.CheckState = CheckState.Unchecked
            chkAnonymous.Checked = oQuestion.Anonymous
            ' The anonymous setting is editable only in question-list mode; in single-question
            ' mode it is shown but locked.
            chkAnonymous.Enabled = IsQuestionList

            'Determine whether questions contains different question types, enable properties acordingly

            For iIndex As Integer = 0 To oQuestions.Count - 1

                ' Scans every question, not just the first, so the short-answer panel appears if
                ' any selected question is short answer.
                If oQuestions(iIndex).TPQuestionType = eQuestionType.ShortAnswer Or _
                  oQuestions(iIndex).TPQuestionType = eQuestionType.ShortAnswer Then
                    pnlShortAnswer.Visible = True
                    bHasShortAnswer = True

                ElseIf TypeOf Me.oQuestions(iIndex).Base Is MultiChoiceQuestion AndAlso DirectCast(Me.oQuestions(iIndex).Base, MultiChoiceQuestion).TrueFalse Then
                    bHasShortAnswer = True
                    bHasTF = True
                End If
            Next

            ' The M2M panel shows the first question's period length in a disabled panel, so it is
            ' display only.
            If oQuestion.TPQuestionType = eQuestionType.M2M OrElse oQuestion.TPQuestionType = eQuestionType.M2MLegacy Then
                pnlM2M.Visible = True

                pnlM2M.BringToFront()
                Dim oM2MQ As M2MQuestion = DirectCast(oQuestion, M2MQuestion)
                txtPeriodLength.Text = oM2MQ.PeriodLength
                pnlM2M.Enabled = False
            End If

            If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then

                chkDemographic.Enabled = True
                chkUseCAIndicator.Enabled = True
                lblResponses.Enabled = True
                cmbNumResponses.Enabled = True
                chkAllowDuplicates.Enabled = False

                ' The combo index is the limit minus one; a ResponseLimit of 4 selects index 3,
                ' which shows "4".
                cmbNumResponses.SelectedIndex = oMCQuestion.ResponseLimit - 1

                If oMCQuestion.AllowDuplicates Then
                    chkAllowDuplicates.Checked = True
                Else
                    chkAllowDuplicates.Checked = False
                End If

                ' Team questions still show their GroupAssignment value, but the box is disabled
                ' because SetDemographic skips team questions.
                If oQuestion.Team Then 'Team assessments don't have demographic information)
                    chkDemographic.Enabled = False
                    chkDemographic.Checked = oQuestion.GroupAssignment
                Else
                    chkDemographic.Checked = oQuestion.GroupAssignment
                End If

                chkUseCAIndicator.Checked = oQuestion.UseCorrectAnswerIndicator


                bHasMC = True
            Else
                chkDemographic.Enabled = False
                chkUseCAIndicator.Enabled = False
            End If

            ' True/false questions lock the correct and incorrect scoring boxes. The loop below
            ' unlocks them again if any later question is not true/false.
            If TypeOf oQuestion Is MultiChoiceQuestion AndAlso DirectCast(oQuestion, MultiChoiceQuestion).TrueFalse Then
                lblCorrectValue.Enabled = False
                lblIncorrectValue.Enabled = False
                txtCorrectValue.Enabled = False
                txtIncorrectValue.Enabled = False
            Else
                lblCorrectValue.Enabled = True
                lblIncorrectValue.Enabled = True
                txtCorrectValue.Enabled = True
                txtIncorrectValue.Enabled = True
            End If

            ' The timer counts as on only for a positive CountdownTime. Minimum drops to 0 when it
            ' is off so that the stored 0 fits the box.
            chkCountDown.Checked = oQuestion.CountdownTime > 0
            If chkCountDown.Checked = False Then
                txtSeconds.Minimum = 0
            Else
                txtSeconds.Minimum = 1
            End If
            txtSeconds.Text = oQuestion.CountdownTime


            'Compare the first question question with the remaining questions
            For iIndex As Integer = 1 To oQuestions.Count - 1

                ' From here oQuestion refers to the question being compared; oMCQuestion is
                ' refreshed only for single-response questions and is used only under that same
                ' test.
                oQuestion = oQuestions(iIndex)
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then oMCQuestion = DirectCast(oQuestion, MultiChoiceQuestion)

                ' When the first question was not single response, the first single-response
                ' question found later seeds the multi-choice controls instead, and bHasMC stops
                ' any later one from seeding them again.
                If bHasMC = False Then
                    If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then

                        chkDemographic.Enabled = True
                        chkUseCAIndicator.Enabled = True
                        lblResponses.Enabled = True
                        cmbNumResponses.Enabled = True
                        chkAllowDuplicates.Enabled = True

                        cmbNumResponses.SelectedIndex = oMCQuestion.ResponseLimit - 1

                        If oMCQuestion.AllowDuplicates Then
                            chkAllowDuplicates.Checked = True
                        Else
                            chkAllowDuplicates.Checked = False
                        End If

                        If oQuestion.Team Then 'Team assessments don't have demographic information)
                            chkDemographic.Enabled = False
                            chkDemographic.Checked = oQuestion.GroupAssignment
                        Else
                            chkDemographic.Checked = oQuestion.GroupAssignment
                        End If

                        chkUseCAIndicator.Checked = oQuestion.UseCorrectAnswerIndicator
                        bHasMC = True

                    End If
                End If

                'Correct Settings
                If Not (TypeOf oQuestion Is MultiChoiceQuestion AndAlso DirectCast(oQuestion, MultiChoiceQuestion).TrueFalse) Then
                    lblCorrectValue.Enabled = True
                    lblIncorrectValue.Enabled = True
                    txtCorrectValue.Enabled = True
                    txtIncorrectValue.Enabled = True
                End If

                'Anonymous                                    
                If chkAnonymous.CheckState <> CheckState.Indeterminate Then
                    If chkAnonymous.Checked <> oQuestion.Anonymous Then
                        chkAnonymous.CheckState = CheckState.Indeterminate
                    End If

                End If

                'Correct                                    
                If txtCorrectValue.Text <> kNUMERIC_INDETERMINITE Then
                    ' Compares the parsed Value, so "1" and "1.0" count as equal. Once the text is
                    ' "*" the test above skips every later question.
                    If txtCorrectValue.Value <> oQuestion.ScoringInfo.Correct Then
                        txtCorrectValue.Text = kNUMERIC_INDETERMINITE
                    End If
                End If

                'Incorrect                                    
                If txtIncorrectValue.Text <> kNUMERIC_INDETERMINITE Then
                    If txtIncorrectValue.Text <> oQuestion.ScoringInfo.Incorrect Then
                        txtIncorrectValue.Text = kNUMERIC_INDETERMINITE
                    End If
                End If

                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    ' A differing limit clears the selection to -1, which the combo handler treats
                    ' as "mixed" and ignores.
                    If cmbNumResponses.SelectedIndex <> oMCQuestion.ResponseLimit - 1 Then
                        cmbNumResponses.SelectedIndex = -1
                    End If

                    'Duplicates                                    
                    If chkAllowDuplicates.CheckState <> CheckState.Indeterminate Then
                        If chkAllowDuplicates.Checked <> oMCQuestion.AllowDuplicates Then
                            chkAllowDuplicates.CheckState = CheckState.Indeterminate
                        End If
                    End If

                End If

                'GroupAssignment
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then
                    ' Team questions are left out of the demographic comparison, matching
                    ' SetDemographic, which never changes them.
                    If oQuestion.Team = False Then
                        chkDemographic.Enabled = True
                        If chkDemographic.CheckState <> CheckState.Indeterminate Then
                            If chkDemographic.Checked <> oQuestion.GroupAssignment Then
                                chkDemographic.CheckState = CheckState.Indeterminate
                            End If
                        End If
                    End If
                End If

                'UseCorrectAnswerIndicator
                If oQuestion.BaseQuestionType = eQuestionType.SingleResponse Then

                    chkUseCAIndicator.Enabled = True

                    If chkUseCAIndicator.CheckState <> CheckState.Indeterminate Then
                        If chkUseCAIndicator.Checked <> oQuestion.UseCorrectAnswerIndicator Then
                            chkUseCAIndicator.CheckState = CheckState.Indeterminate
                        End If
                    End If
                End If

                'CountDown Timer
                If chkCountDown.CheckState <> CheckState.Indeterminate Then
                    ' A mix of timed and untimed questions makes the box Indeterminate, and the
                    ' check after the loop then disables the seconds box.
                    If chkCountDown.Checked <> (oQuestion.CountdownTime > 0) Then
                        chkCountDown.CheckState = CheckState.Indeterminate
                    End If
                End If

                'Time
                If txtSeconds.Text <> kNUMERIC_INDETERMINITE Then
                    ' The text is still a number at this point because "*" was ruled out just
                    ' above, so CDbl can parse it.
                    If CDbl(txtSeconds.Text) <> oQuestion.CountdownTime Then
                        txtSeconds.StampText(kNUMERIC_INDETERMINITE)
                    End If
                End If

            Next

            ' load the priority ranking weights
            If Me.oQuestions.Count = 1 AndAlso Me.oQuestions(0).TPQuestionType = eQuestionType.PriorityRanking Then
                Me.UpdatePriorityRankingWeights(DirectCast(Me.oQuestions(0), PriorityRankingQuestion))
            End If

            ' Only a fully Checked state enables the seconds box; both Unchecked and Indeterminate
            ' leave it disabled.
            If chkCountDown.CheckState = CheckState.Checked Then
                txtSeconds.Enabled = True
            Else
                txtSeconds.Enabled = False
            End If

        Catch ex As Exception
            Application.DoEvents()
        Finally
            ' Runs even after an exception, so the handlers are never left permanently muted.
            bUpdating = False 'Restore reading
        End Try
    End Sub

    ' Method to load properties of editor from list of questions
    Private oQuestions As New List(Of Lorvonia.TTSessionLibrary.ITTQuestion)
    ''' <summary>
    ''' A Nothing list or Nothing entries leave the list short or empty, and an empty list makes
    ''' UpdateDisplay show only pnlEmpty. Each entry is stored as its Base, while SetQuestion stores
    ''' the question itself.
    ''' </summary>
    Public Sub SetQuestions(ByVal oList As ICollection(Of Lorvonia.TTSessionLibrary.ITTQuestion))
        oQuestions.Clear()
        If Not oList Is Nothing Then
            For Each oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion In oList
                If Not oQuestion Is Nothing Then
                    oQuestions.Add(oQuestion.Base)
                End If
            Next

        End If

        ' Layout is suspended so that the many panel visibility and position changes in
        ' ResetDisplay and UpdateDisplay are laid out once, at ResumeLayout.
        Me.SuspendLayout()
        ResetDisplay()
        UpdateDisplay()
        Me.ResumeLayout()

    End Sub

    Public Sub SetQuestion(ByVal oNewQuestion As Lorvonia.TTSessionLibrary.ITTQuestion)
        Me.oQuestions.Clear()
        If Not oNewQuestion Is Nothing Then Me.oQuestions.Add(oNewQuestion)

        Me.SuspendLayout()
        Me.ResetDisplay()
        Me.UpdateDisplay()
        Me.ResumeLayout()
        ' Lets pending window messages, such as the repaints triggered by the panel changes, run
        ' before returning.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' True only while UpdateDisplay is assigning control values. Handlers that check it skip
    ''' writing those values back into the questions.
    ''' </summary>
    Private bUpdating As Boolean = False

#End Region

    ''' <summary>
    ''' Parallel to oWeightBoxs: index i holds the label and the box for response i + 1, and both
    ''' lists are grown and trimmed together.
    ''' </summary>
    Private oWeightLabels As New List(Of System.Windows.Forms.Label)
    Private oWeightBoxs As New List(Of CYVIRO.TTNumericBox)

    Public Sub New()
        InitializeComponent()
        DoubleBuffered = True

        SetFormText()

        '*** Set properties of combobox selection ***'
        cmbNumResponses.BeginUpdate()
        cmbNumResponses.Items.Clear()

        ' Fills the combo with 1 to 10 so that SelectedIndex + 1 is always the response count that
        ' the handlers and UpdateDisplay rely on.
        For j As Integer = 1 To 10
            cmbNumResponses.Items.Add(j)
        Next
        cmbNumResponses.EndUpdate()

    End Sub

    ''' <summary>
    ''' Typed text is clamped to the combo's range before it is applied: "abc" becomes 1, "0"
    ''' becomes 1 and "12" becomes 10. It is then written to every single-response question.
    ''' </summary>
    Private Sub cmbNumResponses_TextUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNumResponses.TextUpdate
        If bUpdating Then Exit Sub
        Dim iTyped As Integer
        If Not Integer.TryParse(cmbNumResponses.Text, iTyped) Then
            cmbNumResponses.Text = 1
        Else

            If CInt(cmbNumResponses.Text) < 1 Then
                cmbNumResponses.Text = 1
            End If

            If CInt(cmbNumResponses.Text) > 10 Then
                cmbNumResponses.Text = 10
            End If


        End If

        SetNumResponses(CInt(cmbNumResponses.Text))


    End Sub

    ''' <summary>
    ''' The box index comes from its name: "txtWeight_3" loses its prefix, leaving "3", which
    ''' converts to weight index 3. Only the first question is updated, since weight boxes exist
    ''' only when exactly one priority-ranking question is held.
    ''' </summary>
    Private Sub txtWeight0_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oBox As CYVIRO.TTNumericBox = DirectCast(sender, CYVIRO.TTNumericBox)
        If oBox.Name.StartsWith("txtWeight_") Then
            Dim i As Integer = Replace(oBox.Name, "txtWeight_", "")
            Dim oQuestion As PriorityRankingQuestion = DirectCast(Me.oQuestions(0), PriorityRankingQuestion)
            oQuestion.ResponseWeight(i) = CInt(oBox.Value)
            RaiseEvent DataChanged(oQuestion)
        End If
    End Sub


    Private Sub chkAllowDuplicates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAllowDuplicates.CheckedChanged
        ' The Indeterminate test comes first so that a mixed state never turns into a true or
        ' false that would be written to every question.
        If chkAllowDuplicates.CheckState = CheckState.Indeterminate Then Exit Sub
        If bUpdating Then Exit Sub
        Dim bChecked As Boolean = False
        If chkAllowDuplicates.Checked Then bChecked = True Else bChecked = False
        SetAllowDuplicates(bChecked)
    End Sub

    ''' <summary>
    ''' When shown with no questions, every type-specific panel is hidden.
    ''' </summary>
    Private Sub TTQuestionSettings_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If oQuestions.Count = 0 Then ResetDisplay()
    End Sub


#Region "Exclusions"

    ''' <summary>
    ''' Acts on the first question only. For single-response questions every answer loses its value
    ''' type and points; for other types only the keyword value type is cleared. DataChanged is
    ''' raised once either way.
    ''' </summary>
    Private Sub btnExclude_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExclude.Click
        If oQuestions(0).Base.BaseQuestionType = eQuestionType.SingleResponse Then
            Dim oMulti As ITTMultiChoiceQuestion = DirectCast(oQuestions(0), ITTMultiChoiceQuestion)
            Dim oAnswer As TTAnswer
            For i As Integer = 0 To oMulti.AnswerCount - 1
                oAnswer = oMulti.Answers(i)
                oAnswer.ValueType = eValueType.NoValue
                oAnswer.UnsetPoints()
            Next
            RaiseEvent DataChanged(oMulti)
        Else
            oQuestions(0).ScoringInfo.KeywordValueType = eValueType.NoValue
            RaiseEvent DataChanged(oQuestions(0))

        End If
    End Sub

#End Region
    ''' <summary>
    ''' Like the duplicates box, the mixed state is ignored so it cannot be pushed to every question
    ''' as a definite value.
    ''' </summary>
    Private Sub chkSpeed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSpeed.CheckedChanged
        If chkSpeed.CheckState = CheckState.Indeterminate Then Exit Sub
        If bUpdating Then Exit Sub
        Dim bChecked As Boolean = False
        If chkSpeed.Checked Then bChecked = True Else bChecked = False
        SetSpeedScoring(bChecked)
    End Sub

End Class
