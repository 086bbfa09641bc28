Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources
Imports System.ComponentModel
Imports Lorvonia.ClickerPPTGlobals
Imports Lorvonia.ClickerCommon
Imports TTSessionLibrary

Partial Class TTQuestionSettings
    Inherits UserControl

    'A note about the expand/collapse functionality
    '
    '--------------    ---------
    '-------    --    ------ --
    '-- -----------    ---- ----
    '----------- --    ---------
    '
    'Three things need to happen for a panel to be visible:
    '1. Its Visible variable must be true
    '2. The low level controls (children of the panels) must also have the Visible variable set to true
    '3. The panel must have its location set properly, so that controls laid out inside of it don't overlap
    '   with other controls, and the user control has the proper overall height.

#Region "Add Question Props"

    'Template function for how adding each question type should work:
    '1. Clear out question options (TT)
    '2. Add Question Options (TT)
    '3. Hide all answer type stuff (TT)
    '4. Hide any common controls that may appear together when not desired, such as question weights, media, etc. (TT)
    '5. Add Answers (Maybe have to be aware of question display, but that is question specific, so doesn't matter here) (TT)
    'Below, the number at each line makes it easy to see that it is following the prescribed format
    'Each function should work as follows:
    '1. Populate the width parameter
    '2. Shift the TopOfPanel of the shared panels
    '3. Shift the Y top of outer panels
    '4. Populate the OptionsHeight parameter based off of the variables that are used in the visibility checks
    '6. If there is an outer panel, set it visible
    '7. Add answers, modifies AnswerHeight
    '7. Add the answer panel, only set it visible
    '8. Add combo box controls
    '9. Add the polling options panel
    '10. Add the group options panel
    '
    'Edits that probably have to be made throughout when changing question types:
    '1. Make sure the enable disable stuff is consolidated
    '
    ' The exception to pretty much all of these rules is the M2M question

    'These functions make adding and removing controls easier
    Private Sub AddPriorityRankingControls(ByRef QuestionOptionsHeight As Integer, ByRef AnswersHeight As Integer, ByRef PollingOptionsHeight As Integer)

        ' The three ByRef heights are running cursors inside their panels and hold the space used
        ' on return. Nothing is laid out when the base question is not a MultiChoiceQuestion.
        Dim oQuestionPR As MultiChoiceQuestion = TryCast(oQuestion.Base, MultiChoiceQuestion)
        If oQuestionPR Is Nothing Then Exit Sub

        Dim y As Integer = 0

        'Hide grouping options
        bShowingGroupingOptions = False 'To tryto smooth scroll bar usage
        bShowingScoringOptions = False 'the answerspanel is included in question op[tions height and coming by surprise is not good

        'Shared panels
        ShowControl(pnlQuestionOptionsHeader, y)
        ShowControl(pnlQuestionOptions, y)

        'Question Options
        ShowControl(chkAnonymous, QuestionOptionsHeight)
        ShowControl(lblBulletStyle, QuestionOptionsHeight)
        ShowControl(cboBulletStyle, QuestionOptionsHeight)
        ShowControl(lblPRResponses, QuestionOptionsHeight)
        ShowControl(cboPRResponses, QuestionOptionsHeight)
        ShowControl(chkPRAllowDuplicates, QuestionOptionsHeight)
        ShowControl(lblResponseWeights, QuestionOptionsHeight)
        AddPriorityRankingResponseWeights(QuestionOptionsHeight)

        'Set the TopOfPanel variable of the answer panel
        If QuestionOptionsExpanded = True Then y = pnlQuestionOptions.Location.Y + QuestionOptionsHeight + 15 Else y = pnlQuestionOptionsHeader.Location.Y + 15

        'Answer setting
        bShowingAnswersPanel = False

        'Polling Options
        ShowControl(pnlPollingOptionsOuter, y)

        'NXT-only answers options
        If bInDraleZa Then
            ShowControl(chkAutomaticallyOpenPolling, PollingOptionsHeight)
        End If

        'Shared answers options
        ShowControl(chkShowResults, PollingOptionsHeight)

        'Add live charting into the list of controls if necesary
        If bInDraleZa Then
            If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse OrElse oQuestion.TPQuestionType = eQuestionType.PriorityRanking OrElse oQuestion.TPQuestionType = eQuestionType.Numeric Then
                ' Live charting is offered only while results are shown and not under Office 2007.
                If oQuestionPR.ShowResults AndAlso Not bIsOffice2007 Then
                    ShowControl(cboLiveCharting, PollingOptionsHeight)
                End If
            End If
        End If
        If Not bInDraleZa Then
            ' First-response-only appears only when the response limit is 1.
            If oQuestionPR.ResponseLimit = 1 Then
                ShowControl(chkFirstResponseOnly, PollingOptionsHeight)
            End If
            ShowControl(chkCountdownTimer, PollingOptionsHeight)
            ' The seconds panel and the grid combo appear only when their option is on, so
            ' switching either one changes PollingOptionsHeight.
            If oQuestionPR.CountdownTimer Then ShowControl(pnlCountdownTimerSeconds, PollingOptionsHeight)
            ShowControl(chkResponseGrid, PollingOptionsHeight)
            If oQuestionPR.ResponseGrid <> Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid.None Then ShowControl(cboResponseGrid, PollingOptionsHeight)
        End If
        SetPriorityRankingControls() 'this call enables disables
    End Sub


    Private Sub AddMatchingControls(ByRef QuestionOptionsHeight As Integer, ByRef ScoringOptionsHeight As Integer, ByRef AnswersHeight As Integer, ByRef PollingOptionsHeight As Integer)

        ' Nothing is laid out unless the base question is a MatchingQuestion.
        Dim oMatchingQuestion As MatchingQuestion = TryCast(oQuestion.Base, MatchingQuestion)
        If oMatchingQuestion Is Nothing Then Exit Sub

        Dim y As Integer

        'Hide grouping options
        bShowingGroupingOptions = False 'To tryto smooth scroll bar usage

        y = 0
        'Shared panels
        If m_IsInSessionEditor Then
            ' Exclude-from-grading appears only in the session editor. It sits above the header
            ' and pushes everything below it down.
            ShowControl(pnlExcludeFromGrading, y)
        End If
        ShowControl(pnlQuestionOptionsHeader, y)
        ShowControl(pnlQuestionOptions, y)

        'Question Options
        ShowControl(chkAnonymous, QuestionOptionsHeight)
        ShowControl(lblBulletStyle, QuestionOptionsHeight)
        ShowControl(cboBulletStyle, QuestionOptionsHeight)
        ShowControl(chkMatchingAllOrNothing, QuestionOptionsHeight)

        'Set the TopOfPanel variable of the answer panel
        If QuestionOptionsExpanded = True Then y = pnlQuestionOptions.Location.Y + QuestionOptionsHeight + 15 Else y = pnlQuestionOptionsHeader.Location.Y + 15

        'Weights
        bShowingScoringOptions = True
        ShowControl(pnlScoringOptionsOuter, y)
        ShowControl(lblCorrectPointValue, ScoringOptionsHeight)
        ShowControl(tbCorrectValue, ScoringOptionsHeight)
        ShowControl(lblIncorrectPointValue, ScoringOptionsHeight)
        ShowControl(tbIncorrectValue, ScoringOptionsHeight)
        ShowControl(chkSpeedScoring, ScoringOptionsHeight)
        ' Advanced scoring is offered only when all-or-nothing scoring is off.
        ' bShowingAdvancedScoringCheckbox records whether the checkbox takes space in the layout.
        If Not oMatchingQuestion.AllOrNothingScoring Then
            bShowingAdvancedScoringCheckbox = True
            ShowControl(chkShowAdvancedScoring, ScoringOptionsHeight)
        Else
            bShowingAdvancedScoringCheckbox = False
        End If

        'Set the TopOfPanel variable of the answer panel
        If ScoringOptionsExpanded = True Then y = pnlScoringOptions.Location.Y + ScoringOptionsHeight + 15 Else y = pnlScoringOptionsOuter.Location.Y + 15

        'Answer setting
        bShowingAnswersPanel = True
        ShowControl(pnlAnswers, y)
        ' AddMatches must run before the next line, which places the polling options under the
        ' answers using the height it produces.
        AddMatches(AnswersHeight)
        y = pnlAnswers.Location.Y + AnswersHeight + 15

        'Polling Options
        ShowControl(pnlPollingOptionsOuter, y)

        ShowControl(chkShowResults, PollingOptionsHeight)
        ShowControl(chkCountdownTimer, PollingOptionsHeight)
        If oMatchingQuestion.CountdownTimer Then ShowControl(pnlCountdownTimerSeconds, PollingOptionsHeight)
        ShowControl(chkResponseGrid, PollingOptionsHeight)
        If oMatchingQuestion.ResponseGrid <> Lorvonia.TTSessionLibrary.TTQuestion.eResponseGrid.None Then ShowControl(cboResponseGrid, PollingOptionsHeight)

        SetMatchingControls()

    End Sub

    Private Sub AddM2MControls()
        ' M2M questions skip the shared panels. Only pnlM2M is shown, 5 pixels from the top.
        Dim y As Integer = 5
        ShowControl(pnlM2M, y)

        SetM2MControls()
    End Sub


    ''' <summary>
    ''' height is a running Y cursor inside the parent. The control is placed at the cursor, and the
    ''' cursor then moves past it with a 5 pixel gap. Example: a cursor of 10 and a 20 pixel control
    ''' give Y = 10 and a cursor of 35. The call order therefore sets the top-to-bottom order.
    ''' </summary>
    Private Sub ShowControl(ByRef oControl As Control, ByRef height As Integer)
        oControl.Visible = True
        oControl.Location = New Point(oControl.Location.X, height)
        height += oControl.Height + 5
    End Sub

    ''' <summary>
    ''' Opens a gap for oInsertControl 5 pixels under oExistingControl, which is assumed to be
    ''' visible already. Every other child whose Y is below the existing control moves down by the
    ''' inserted height plus 5, hidden ones included, and the panel grows by the same amount.
    ''' Example: inserting a 20 pixel control shifts the rest by 25.
    ''' </summary>
    Private Sub InsertControl(ByRef oInsertControl As Control, ByRef oExistingControl As Control, ByRef oPanel As Panel)
        oInsertControl.Visible = True
        Dim addheight As Integer = oInsertControl.Height + 5

        'we'll assume that the existing control is visible
        oInsertControl.Location = New Point(oInsertControl.Location.X, oExistingControl.Location.Y + oExistingControl.Height + 5)
        Dim oControl As Control
        For Each oControl In oPanel.Controls
            If oControl.Location.Y > oExistingControl.Location.Y AndAlso Not oControl Is oInsertControl Then
                oControl.Location = New Point(oControl.Location.X, oControl.Location.Y + addheight)
            End If
        Next
        oPanel.Height += addheight
    End Sub

    ''' <summary>
    ''' Undoes InsertControl. It hides the control, pulls every child below it up by its height plus
    ''' 5, and shrinks the panel by that much. The shift happens whether or not the control was laid
    ''' out, so call this only for a control that currently takes space in the panel.
    ''' </summary>
    Private Sub RemoveControl(ByRef oRemoveControl As Control, ByRef oPanel As Panel)
        oRemoveControl.Visible = False
        Dim subtractheight As Integer = oRemoveControl.Height + 5

        'move all panels below on the panel
        Dim oControl As Control
        For Each oControl In oPanel.Controls
            If oControl.Location.Y > oRemoveControl.Location.Y AndAlso Not oControl Is oRemoveControl Then
                oControl.Location = New Point(oControl.Location.X, oControl.Location.Y - subtractheight)
            End If
        Next
        oPanel.Height -= subtractheight

    End Sub

#End Region

#Region "Component Object Access"


#Region "Expand Collapse Options"

    Private Sub btnQuestionOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnQuestionOptions.Click
        QuestionOptionsExpanded = Not QuestionOptionsExpanded
    End Sub
    ''' <summary>
    ''' This reads the backing field, so the arrow and the panel visibility follow the current
    ''' state. RepositionPanels then moves the panels below to match the new height.
    ''' </summary>
    Private Sub ExpandCollapseQuestionOptions()
        If _QuestionOptionsExpanded = False Then
            btnQuestionOptions.Image = My.Resources.CollapsedArrow
            pnlQuestionOptions.Visible = False
        Else
            btnQuestionOptions.Image = My.Resources.ExpandedArrow
            pnlQuestionOptions.Visible = True
        End If
        RepositionPanels()
    End Sub

    Private Sub btnScoringOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnScoringOptions.Click
        ScoringOptionsExpanded = Not ScoringOptionsExpanded
    End Sub
    Private Sub ExpandCollapseScoringOptions()
        If _ScoringOptionsExpanded = False Then
            btnScoringOptions.Image = My.Resources.CollapsedArrow
            pnlScoringOptions.Visible = False
        Else
            btnScoringOptions.Image = My.Resources.ExpandedArrow
            pnlScoringOptions.Visible = True
        End If
        RepositionPanels()
    End Sub

    Private Sub btnPollingOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPollingOptions.Click
        PollingOptionsExpanded = Not PollingOptionsExpanded
    End Sub
    Private Sub ExpandCollapsePollingOptions()
        If _PollingOptionsExpanded = False Then
            btnPollingOptions.Image = My.Resources.CollapsedArrow
            pnlPollingOptions.Hide()
        Else
            btnPollingOptions.Image = My.Resources.ExpandedArrow
            pnlPollingOptions.Show()
        End If
        RepositionPanels()
    End Sub

    Private Sub btnDemographicOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDemographicOptions.Click
        GroupingOptionsExpanded = Not GroupingOptionsExpanded
    End Sub
    Private Sub ExpandCollapseGroupingOptions()
        If _GroupingOptionsExpanded = False Then
            btnDemographicOptions.Image = My.Resources.CollapsedArrow
            pnlGroupingOptions.Visible = False
        Else
            btnDemographicOptions.Image = My.Resources.ExpandedArrow
            pnlGroupingOptions.Visible = True
        End If
        RepositionPanels()
    End Sub

#End Region

    ''' <summary>
    ''' As the note at the top says, a control shows only if both its panel and the control itself
    ''' are visible. So the children are hidden too, and every Add routine must show each one it
    ''' wants again. Children of pnlM2M and of the grouping panels are left as they are.
    ''' </summary>
    Private Sub HideAllControls()

        'Hide Panels
        lblNoQuestionSelected.Visible = False
        pnlGroupingOptionsOuter.Visible = False
        pnlQuestionOptionsHeader.Visible = False
        pnlQuestionOptions.Visible = False
        pnlScoringOptionsOuter.Visible = False
        pnlAnswers.Visible = False
        pnlPollingOptionsOuter.Visible = False
        pnlM2M.Visible = False
        pnlExcludeFromGrading.Visible = False

        'Hide Sub Controls
        Dim oCtrl As Control
        For Each oCtrl In pnlQuestionOptions.Controls
            oCtrl.Visible = False
        Next
        For Each oCtrl In pnlScoringOptions.Controls
            oCtrl.Visible = False
        Next
        For Each oCtrl In pnlAnswers.Controls
            oCtrl.Visible = False
        Next
        For Each oCtrl In pnlPollingOptions.Controls
            oCtrl.Visible = False
        Next

    End Sub

    ''' <summary>
    ''' Height changes made by InsertControl and RemoveControl arrive here. The panels are stacked
    ''' again and the user control resized each time.
    ''' </summary>
    Private Sub pnlGroupingOptionsOuter_SizeChanged(sender As Object, e As EventArgs) Handles pnlGroupingOptionsOuter.SizeChanged
        RepositionPanels()
        UpdateSize()
    End Sub
    Private Sub tbGroupName_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles tbGroupName.LostFocus
        ' While bUpdating is set, nothing is written to the question. The same guard repeats in
        ' each handler. Text fields write on LostFocus rather than on each keystroke.
        If bUpdating Then Exit Sub
        SetGroupName(tbGroupName.Text)
    End Sub

    Private Sub chkUseInCompetition_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseInCompetition.CheckedChanged
        If bUpdating Then Exit Sub
        SetUseInCompetition(chkUseInCompetition.Checked)
    End Sub
    Private Sub chkSaveToParticipantList_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveToParticipantList.CheckedChanged
        If bUpdating Then Exit Sub
        SetSaveToParticipantList(chkSaveToParticipantList.Checked)
    End Sub

    Private Sub pnlQuestionOptions_SizeChanged(sender As Object, e As EventArgs) Handles pnlQuestionOptions.SizeChanged
        RepositionPanels()
        UpdateSize()
    End Sub
    Private Sub chkAnonymous_CheckedChanged(sender As Object, e As EventArgs) Handles chkAnonymous.CheckedChanged
        If bUpdating Then Exit Sub
        SetAnonymous(chkAnonymous.Checked)
    End Sub
    Private Sub cboBulletStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBulletStyle.SelectedIndexChanged
        If bUpdating Then Exit Sub
        'To be delicious, this should maybe just go straight to the question, not handled in Set Question Settings or GetQuestionSettings
        Dim eBS As eBulletStyle = eBulletStyle.UpperAlpha
        ' Text not in this list keeps the Letters default.
        Select Case cboBulletStyle.Text
            Case "a, b, c, d"
                eBS = eBulletStyle.LowerAlpha
            Case "i, ii, iii, iv"
                eBS = eBulletStyle.LowerRoman
            Case "1, 2, 3, 4"
                eBS = eBulletStyle.Normal
            Case "A, B, C, D"
                eBS = eBulletStyle.UpperAlpha
            Case "I, II, III, IV"
                eBS = eBulletStyle.UpperRoman
            Case "0, 1, 2, 3"
                eBS = eBulletStyle.Zero
        End Select
        SetBulletStyle(eBS)
        SetQuestion(oQuestion)
    End Sub

    Private Sub chkMultipleResponse_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMultipleResponse.CheckedChanged
        If bUpdating Then Exit Sub
        If chkMultipleResponse.Checked Then
            ' The responses sub-panel appears directly under the checkbox. First-response-only is
            ' offered only with a one-response limit, so it is unchecked and taken out of the
            ' polling options.
            InsertControl(pnlMultipleResponse, chkMultipleResponse, pnlQuestionOptions)
            chkFirstResponseOnly.Checked = False
            RemoveControl(chkFirstResponseOnly, pnlPollingOptions)
        Else
            RemoveControl(pnlMultipleResponse, pnlQuestionOptions)
            ' When unchecked, first-response-only goes back under whichever control ends that part
            ' of the list. That is live charting when it is visible, otherwise show results.
            If cboLiveCharting.Visible Then
                InsertControl(chkFirstResponseOnly, cboLiveCharting, pnlPollingOptions)
            Else
                InsertControl(chkFirstResponseOnly, chkShowResults, pnlPollingOptions)
            End If
        End If
        ' CInt of an empty combo selection gives 0, so with nothing selected the response count
        ' sent is 0.
        SetMultipleResponse(chkMultipleResponse.Checked, CInt(cboResponses.SelectedItem), chkAllowDuplicates.Checked, chkAllOrNothing.Checked)
    End Sub
    Private Sub cboResponses_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboResponses.SelectedIndexChanged
        If bUpdating Then Exit Sub
        SetMultipleResponse(chkMultipleResponse.Checked, CInt(cboResponses.SelectedItem), chkAllowDuplicates.Checked, chkAllOrNothing.Checked)
    End Sub
    Private Sub chkAllowDuplicates_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllowDuplicates.CheckedChanged
        If bUpdating Then Exit Sub
        SetMultipleResponse(chkMultipleResponse.Checked, CInt(cboResponses.SelectedItem), chkAllowDuplicates.Checked, chkAllOrNothing.Checked)
    End Sub
    Private Sub chkAllOrNothing_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkAllOrNothing.CheckedChanged
        If bUpdating Then Exit Sub
        SetMultipleResponse(chkMultipleResponse.Checked, CInt(cboResponses.SelectedItem), chkAllowDuplicates.Checked, chkAllOrNothing.Checked)
    End Sub

    Private Sub cboPRResponses_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPRResponses.SelectedIndexChanged
        If bUpdating Then Exit Sub
        SetPriorityRankingResponses(CInt(cboPRResponses.SelectedItem))
        SetQuestion(oQuestion)
    End Sub
    Private Sub chkPRAllowDuplicates_CheckedChanged(sender As Object, e As EventArgs) Handles chkPRAllowDuplicates.CheckedChanged
        If bUpdating Then Exit Sub
        SetPriorityRankingAllowDuplicates(chkPRAllowDuplicates.Checked)
    End Sub

    Private Sub chkMatchingAllOrNothing_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkMatchingAllOrNothing.CheckedChanged
        If bUpdating Then Exit Sub
        UpdateMatchingAllOrNothing(chkMatchingAllOrNothing.Checked)
    End Sub

    Private Sub pnlScoringOptions_SizeChanged(sender As Object, e As EventArgs) Handles pnlScoringOptions.SizeChanged
        RepositionPanels()
        UpdateSize()
    End Sub
    Private Sub tbCorrectValue_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles tbCorrectValue.LostFocus
        If bUpdating Then Exit Sub
        ' Empty text leaves the stored value unchanged. Any other text goes through CDbl, which
        ' parses with the current culture and throws on text that is not a number.
        If tbCorrectValue.Text <> "" Then
            SetCorrect(CDbl(tbCorrectValue.Text))
        End If
    End Sub
    Private Sub tbIncorrectValue_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles tbIncorrectValue.LostFocus
        If bUpdating Then Exit Sub
        If tbIncorrectValue.Text <> "" Then
            SetIncorrect(CDbl(tbIncorrectValue.Text))
        End If
    End Sub
    Private Sub chkSpeedScoring_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSpeedScoring.CheckedChanged
        If bUpdating Then Exit Sub
        SetSpeedScoring(chkSpeedScoring.Checked)
    End Sub
    Private Sub chkShowAdvancedScoring_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkShowAdvancedScoring.CheckedChanged
        If bUpdating Then Exit Sub
        Dim bAdvancedScoring As Boolean
        If chkShowAdvancedScoring.Checked Then bAdvancedScoring = True Else bAdvancedScoring = False
        ' For Matching, advanced scoring is stored on the question. For other types it only sets
        ' whether the answer view lets points be overridden.
        If oQuestion.TPQuestionType = eQuestionType.Matching Then
            SetMatchingAdvancedScoring(bAdvancedScoring)
        Else
            avAnswers.CanOverridePoints = bAdvancedScoring
        End If
    End Sub

    Private Sub AnswerChoiceChanged(ByVal oQuestion As Lorvonia.TTSessionLibrary.ITTQuestion) Handles avAnswers.AnswersChanged
        ' While bIgnoreAnswersChanged is set, answer edits are neither stored nor announced
        ' through AnswerValueChange.
        If bIgnoreAnswersChanged Then Exit Sub
        SetAnswerChoice()
        RaiseEvent AnswerValueChange()
    End Sub
#End Region

#Region "General Answer Settings"
    Private Sub tbKeywords_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles tbKeywords.LostFocus
        If bUpdating Then Exit Sub
        SetKeywords(tbKeywords.Text)
    End Sub
    Private Sub tbKeywords_MouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs) Handles tbKeywords.MouseWheel
        pnlAnswers.Focus()
    End Sub
    Private Sub tbKeywords_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tbKeywords.TextChanged
        ' bShowingShortAnswerCheckboxes makes the insert and the remove happen once per change
        ' between empty and non-empty. Without it, every keystroke would shift the answers panel
        ' again. Unlike the other handlers, this one also runs while bUpdating is set.
        If tbKeywords.Text = "" And bShowingShortAnswerCheckboxes Then
            bShowingShortAnswerCheckboxes = False
            ' Clearing the keywords also clears capitalization. Its CheckedChanged handler writes
            ' that to the question unless bUpdating is set.
            chkEnforceCapitalization.Checked = False
            RemoveControl(chkEnforceCapitalization, pnlAnswers)
            ' RepositionPanels and UpdateSize follow straight away so the panels under the answers
            ' panel move with its new height.
            RepositionPanels()
            UpdateSize()
        ElseIf tbKeywords.Text <> "" Then
            If Not bShowingShortAnswerCheckboxes Then
                bShowingShortAnswerCheckboxes = True
                InsertControl(chkEnforceCapitalization, lblKeywordText, pnlAnswers)
                cboCorrectValue.SelectedIndex = 1
                RepositionPanels()
                UpdateSize()
            End If
            ' The caret moves back by the number of characters the call reports as removed.
            ' Example: a caret at 7 with 2 characters removed lands at 5. A negative result leaves
            ' the caret where it is.
            Dim iSelectionStart As Integer = tbKeywords.SelectionStart
            Dim charsRemoved As Integer = RemoveInvalidNXTCharacters(tbKeywords.Text)
            iSelectionStart = iSelectionStart - charsRemoved

            If iSelectionStart > -1 Then tbKeywords.SelectionStart = iSelectionStart
        End If
    End Sub
    Private Sub chkEnforceCapitalization_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEnforceCapitalization.CheckedChanged
        If bUpdating Then Exit Sub
        SetEnforceCapitalization(chkEnforceCapitalization.Checked)
    End Sub

#End Region

End Class
