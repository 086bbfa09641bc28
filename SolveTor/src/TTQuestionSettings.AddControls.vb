' Lays out the question-settings pane for each question kind (multiple choice, short answer,
' numeric, essay) by showing panels and controls section by section, top to bottom:
' exclude-from-grading or grouping, question options, scoring, answers, then polling. Each
' section's top is worked out from the section above, using its panel's location plus its
' accumulated height when that section is expanded, or its header location plus a fixed offset
' when collapsed. The four height arguments are passed ByRef into ShowControl, and the caller
' reads them back afterwards. Each method also sets the bShowing flags read elsewhere in the
' class, then ends with the matching Set*Controls call.
Imports Lorvonia.TTSessionLibrary

Partial Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

#Region " Class Variables and Properties "

#End Region

#Region " Add Question Control to panel "

    ''' <summary>
    ''' Lays out a multiple-choice question, covering its grouping (GroupAssignment) and true/false
    ''' variants.
    ''' </summary>
    Private Sub AddMultipleChoiceControls(ByRef QuestionOptionsHeight As Integer, ByRef ScoringOptionsHeight As Integer, ByRef AnswersHeight As Integer, ByRef PollingOptionsHeight As Integer)
        Dim yLoc As Integer
        ' DirectCast throws InvalidCastException when oQuestion is not an ITTMultiChoiceQuestion,
        ' so the Nothing check that follows catches only an unset oQuestion.
        Dim mcQuestion As ITTMultiChoiceQuestion = DirectCast(Me.oQuestion, ITTMultiChoiceQuestion)

        If mcQuestion Is Nothing Then Exit Sub

        Dim multichoiceQuestion As MultiChoiceQuestion = DirectCast(mcQuestion.Base, MultiChoiceQuestion)

        ' Clears the section flags first, so flags left over from a previously shown question kind
        ' do not carry into this layout.
        Me.bShowingGroupingOptions = False
        Me.bShowingScoringOptions = False
        Me.bShowingAnswersPanel = False


        yLoc = 0
        ' Exclude-from-grading appears only inside the session editor and never for a grouping
        ' question; both it and the grouping panel start at y = 0.
        If Me.m_IsInSessionEditor AndAlso multichoiceQuestion.GroupAssignment = False Then
            ShowControl(Me.pnlExcludeFromGrading, yLoc)
        End If

        If multichoiceQuestion.GroupAssignment = True Then    '==================Grouping Options=========================
            Me.bShowingGroupingOptions = True
            ShowControl(Me.pnlGroupingOptionsOuter, yLoc)
            yLoc += 5
            ' When grouping options are collapsed, the question-options header is placed 20 below
            ' the demographic-options button, replacing the +5 step above.
            If Not GroupingOptionsExpanded Then yLoc = Me.btnDemographicOptions.Location.Y + 20
        Else
            Me.bShowingGroupingOptions = False
        End If

        ShowControl(Me.pnlQuestionOptionsHeader, yLoc)

        '=====================================================================
        ShowControl(Me.pnlQuestionOptions, yLoc)
        If multichoiceQuestion.GroupAssignment = False Then                 'Enable Anonymous option if not a grouping question
            ShowControl(Me.chkAnonymous, QuestionOptionsHeight)
        End If
        ShowControl(Me.lblBulletStyle, QuestionOptionsHeight)
        ShowControl(Me.cboBulletStyle, QuestionOptionsHeight)

        ' Multiple response is offered only for ordinary choice questions. Its detail panel
        ' appears only once the limit exceeds one, so a ResponseLimit of 3 shows it and a limit of
        ' 1 does not.
        If multichoiceQuestion.GroupAssignment = False AndAlso multichoiceQuestion.TrueFalse = False Then
            ShowControl(Me.chkMultipleResponse, QuestionOptionsHeight)
            If multichoiceQuestion.ResponseLimit > 1 Then
                ShowControl(Me.pnlMultipleResponse, QuestionOptionsHeight)
            End If
        End If

        ' END ================Question Options ======================

        '================== Scoring Options=========================
        If Me.QuestionOptionsExpanded Then
            ' Scoring starts 15 below the end of the question options. For example, an options
            ' panel at Y = 40 with a height of 100 gives 155, and a collapsed header at Y = 20
            ' gives 35.
            yLoc = (Me.pnlQuestionOptions.Location.Y + QuestionOptionsHeight) + 15
        Else
            yLoc = (Me.pnlQuestionOptionsHeader.Location.Y) + 15
        End If

        ' Grouping questions get no scoring section, so bShowingScoringOptions stays False and
        ' yLoc keeps the value computed above.
        If multichoiceQuestion.GroupAssignment = False Then
            Me.bShowingScoringOptions = True
            ShowControl(Me.pnlScoringOptionsOuter, yLoc)
            ShowControl(Me.lblCorrectPointValue, ScoringOptionsHeight)
            ShowControl(Me.tbCorrectValue, ScoringOptionsHeight)
            ShowControl(Me.lblIncorrectPointValue, ScoringOptionsHeight)
            ShowControl(Me.tbIncorrectValue, ScoringOptionsHeight)
            ShowControl(Me.chkSpeedScoring, ScoringOptionsHeight)
            ' The advanced-scoring checkbox is shown only for non-true/false questions without
            ' all-or-nothing scoring. For true/false questions the flag is not touched.
            If multichoiceQuestion.TrueFalse = False Then
                If multichoiceQuestion.AllOrNothingScoring = False Then
                    Me.bShowingAdvancedScoringCheckbox = True
                    ShowControl(Me.chkShowAdvancedScoring, ScoringOptionsHeight)
                Else
                    Me.bShowingAdvancedScoringCheckbox = False
                End If
            End If
        End If

        If Me.bShowingScoringOptions Then
            If Me.ScoringOptionsExpanded Then
                yLoc = (Me.pnlScoringOptions.Location.Y + ScoringOptionsHeight) + 15
            Else
                ' A collapsed scoring section here uses an offset of 30 from its outer panel,
                ' where the other question kinds use 15.
                yLoc = (Me.pnlScoringOptionsOuter.Location.Y) + 30
            End If
        End If

        ' END ================Scoring Options ======================

        '=====================================================================
        If multichoiceQuestion.GroupAssignment = False Then      'Don't show Answers options if it's a grouping question
            Me.bShowingAnswersPanel = True
            ' Answers go where scoring ended. Choice questions add their answer rows through
            ' AddMCAnswers, while true/false questions show a single fixed panel. Both grow
            ' AnswersHeight.
            ShowControl(Me.pnlAnswers, yLoc)
            If multichoiceQuestion.TrueFalse = False Then
                '=== ANSWERS ==========================================
                AddMCAnswers(AnswersHeight)
            Else
                ShowControl(Me.pnlTrueFalse, AnswersHeight)
            End If

        End If

        ' Polling is placed below the answers by adding AnswersHeight to the scoring-based
        ' position. For example, a collapsed outer panel at Y = 200 with answers of 120 gives 360.
        ' With no scoring shown, yLoc is left as computed above.
        If Me.bShowingScoringOptions Then
            If Me.ScoringOptionsExpanded Then
                yLoc = (Me.pnlScoringOptions.Location.Y + ScoringOptionsHeight) + 15 + AnswersHeight
            Else
                yLoc = (Me.pnlScoringOptionsOuter.Location.Y) + 40 + AnswersHeight
            End If
        End If


        '=====================================================================
        ShowControl(Me.pnlPollingOptionsOuter, yLoc)

        ' Automatic polling is offered only when hosted in DraleZa.
        If bInDraleZa = True Then
            ShowControl(Me.chkAutomaticallyOpenPolling, PollingOptionsHeight)
        End If
        ShowControl(Me.chkShowResults, PollingOptionsHeight)
        ' Live charting needs DraleZa, results shown, and a host other than Office 2007.
        If bInDraleZa = True AndAlso multichoiceQuestion.ShowResults AndAlso Not bIsOffice2007 Then
            ShowControl(Me.cboLiveCharting, PollingOptionsHeight)
        End If
        ' First-response-only applies only when a single response is allowed.
        If multichoiceQuestion.ResponseLimit = 1 Then
            ShowControl(Me.chkFirstResponseOnly, PollingOptionsHeight)
        End If

        ' The same checkbox is shared across question kinds with different captions, so its text
        ' is set here before it is shown. It is omitted for grouping questions and inside DraleZa.
        If multichoiceQuestion.GroupAssignment = False And bInDraleZa = False Then
            Me.chkCorrectAnswerIndicator.Text = "Correct Answer Indicator"
            ShowControl(Me.chkCorrectAnswerIndicator, PollingOptionsHeight)
        End If

        ' The countdown timer is offered only outside DraleZa. Its seconds panel appears only
        ' while the timer is on.
        If bInDraleZa = False Then
            ShowControl(Me.chkCountdownTimer, PollingOptionsHeight)
            If multichoiceQuestion.CountdownTimer = True Then
                ShowControl(Me.pnlCountdownTimerSeconds, PollingOptionsHeight)
            End If
        End If

        If bInDraleZa = False Then
            ShowControl(Me.chkResponseGrid, PollingOptionsHeight)
            ' A nonzero ResponseGrid means the grid is on, so its selector is shown.
            If multichoiceQuestion.ResponseGrid <> 0 Then
                ShowControl(Me.cboResponseGrid, PollingOptionsHeight)
            End If
        End If

        ' Runs after every control is placed and the flags are set.
        SetMultipleChoiceControls()

    End Sub

    ''' <summary>
    ''' Lays out a short-answer question. Unlike multiple choice, scoring and answers are always
    ''' shown, and there is no grouping variant.
    ''' </summary>
    Private Sub AddShortAnswerControls(ByRef QuestionOptionsHeight As Integer, ByRef ScoringOptionsHeight As Integer, ByRef AnswersHeight As Integer, ByRef PollingOptionsHeight As Integer)
        Dim yLoc As Integer
        Dim shortAnswerQuestion As ShortAnswerQuestion = DirectCast(Me.oQuestion.Base, ShortAnswerQuestion)

        ' This check covers a Nothing Base. A non-short-answer Base throws in DirectCast instead.
        If shortAnswerQuestion Is Nothing Then Exit Sub

        Me.bShowingGroupingOptions = False

        yLoc = 0
        ' Exclude-from-grading is shown in the session editor without any grouping condition,
        ' because short answers never group.
        If Me.m_IsInSessionEditor Then
            ShowControl(Me.pnlExcludeFromGrading, yLoc)
        End If

        ShowControl(Me.pnlQuestionOptionsHeader, yLoc)

        '=====================================================================
        ShowControl(Me.pnlQuestionOptions, yLoc)
        ShowControl(Me.chkAnonymous, QuestionOptionsHeight)
        If Me.QuestionOptionsExpanded Then
            yLoc = (Me.pnlQuestionOptions.Location.Y + QuestionOptionsHeight) + 15
        Else
            yLoc = (Me.pnlQuestionOptionsHeader.Location.Y) + 15
        End If

        ' END ================Question Options ======================

        '================== Scoring Options=========================
        Me.bShowingScoringOptions = True
        ShowControl(Me.pnlScoringOptionsOuter, yLoc)
        ShowControl(Me.lblCorrectPointValue, ScoringOptionsHeight)
        ShowControl(Me.tbCorrectValue, ScoringOptionsHeight)
        ShowControl(Me.lblIncorrectPointValue, ScoringOptionsHeight)
        ShowControl(Me.tbIncorrectValue, ScoringOptionsHeight)
        ShowControl(Me.chkSpeedScoring, ScoringOptionsHeight)

        If Me.ScoringOptionsExpanded Then
            yLoc = (Me.pnlScoringOptions.Location.Y + ScoringOptionsHeight) + 15
        Else
            yLoc = (Me.pnlScoringOptionsOuter.Location.Y) + 15
        End If

        ' END ================Scoring Options ======================

        '=====================================================================

        Me.bShowingAnswersPanel = True
        ShowControl(Me.pnlAnswers, yLoc)

        ' AnswersHeight accumulates across the value settings and keyword controls, so the polling
        ' section below moves with them.
        ShowControl(Me.pnlAnswerValueSettings, AnswersHeight)
        ShowControl(Me.lblCorrectKeywords, AnswersHeight)
        ShowControl(Me.tbKeywords, AnswersHeight)
        ShowControl(Me.lblKeywordText, AnswersHeight)

        ' The capitalization option appears only once at least one keyword exists. The flag
        ' records whether it was shown.
        If shortAnswerQuestion.KeywordCount > 0 Then
            Me.bShowingShortAnswerCheckboxes = True
            ShowControl(Me.chkEnforceCapitalization, AnswersHeight)
        Else
            Me.bShowingShortAnswerCheckboxes = False
        End If

        ' Polling always sits 15 below the end of the answers panel. For example, answers at Y =
        ' 300 with a height of 80 give 395.
        yLoc = (Me.pnlAnswers.Location.Y + AnswersHeight) + 15
        ShowControl(Me.pnlPollingOptionsOuter, yLoc)

        If bInDraleZa = True Then
            ShowControl(Me.chkAutomaticallyOpenPolling, PollingOptionsHeight)
        End If

        ShowControl(Me.chkShowResults, PollingOptionsHeight)
        ShowControl(Me.chkFirstResponseOnly, PollingOptionsHeight)
        ' Relabels the shared indicator checkbox for keyword answers.
        Me.chkCorrectAnswerIndicator.Text = "Show Correct Keyword"

        ShowControl(Me.chkCorrectAnswerIndicator, PollingOptionsHeight)

        If bInDraleZa = False Then
            ShowControl(Me.chkCountdownTimer, PollingOptionsHeight)
            If shortAnswerQuestion.CountdownTimer = True Then
                ShowControl(Me.pnlCountdownTimerSeconds, PollingOptionsHeight)
            End If
        End If

        If bInDraleZa = False Then
            ShowControl(Me.chkResponseGrid, PollingOptionsHeight)
            If shortAnswerQuestion.ResponseGrid <> 0 Then
                ShowControl(Me.cboResponseGrid, PollingOptionsHeight)
            End If
        End If

        ' Runs after every control is placed and the flags are set.
        SetShortAnswerControls()
    End Sub

    ''' <summary>
    ''' Lays out a numeric-response question, using the same section order and offsets as short
    ''' answer.
    ''' </summary>
    Private Sub AddNumericControls(ByRef QuestionOptionsHeight As Integer, ByRef ScoringOptionsHeight As Integer, ByRef AnswersHeight As Integer, ByRef PollingOptionsHeight As Integer)
        Dim yLoc As Integer
        Dim numericResponseQuestion As NumericResponseQuestion = DirectCast(Me.oQuestion.Base, NumericResponseQuestion)

        If numericResponseQuestion Is Nothing Then Exit Sub

        Me.bShowingGroupingOptions = False

        yLoc = 0
        If Me.m_IsInSessionEditor Then
            ShowControl(Me.pnlExcludeFromGrading, yLoc)
        End If

        ShowControl(Me.pnlQuestionOptionsHeader, yLoc)

        '=====================================================================
        ShowControl(Me.pnlQuestionOptions, yLoc)


        ShowControl(Me.chkAnonymous, QuestionOptionsHeight)
        ' bUpdateNRCorrectValue is True only when the value type is CorrectOnly, and False for
        ' every other type.
        If numericResponseQuestion.NumericValueType <> NumericResponseValueType.CorrectOnly Then
            Me.bUpdateNRCorrectValue = False
        Else
            Me.bUpdateNRCorrectValue = True
        End If

        If Me.QuestionOptionsExpanded Then
            yLoc = (Me.pnlQuestionOptions.Location.Y + QuestionOptionsHeight) + 15
        Else
            yLoc = (Me.pnlQuestionOptionsHeader.Location.Y) + 15
        End If

        ' END ================Question Options ======================

        '================== Scoring Options=========================
        Me.bShowingScoringOptions = True

        ShowControl(Me.pnlScoringOptionsOuter, yLoc)
        ShowControl(Me.lblCorrectPointValue, ScoringOptionsHeight)
        ShowControl(Me.tbCorrectValue, ScoringOptionsHeight)
        ShowControl(Me.lblIncorrectPointValue, ScoringOptionsHeight)
        ShowControl(Me.tbIncorrectValue, ScoringOptionsHeight)
        ShowControl(Me.chkSpeedScoring, ScoringOptionsHeight)

        If Me.ScoringOptionsExpanded Then
            yLoc = (Me.pnlScoringOptions.Location.Y + ScoringOptionsHeight) + 15
        Else
            yLoc = (Me.pnlScoringOptionsOuter.Location.Y) + 15
        End If

        ' END ================Scoring Options ======================

        '=====================================================================

        Me.bShowingAnswersPanel = True
        ShowControl(Me.pnlAnswers, yLoc)
        ShowControl(Me.pnlAnswerValueSettings, AnswersHeight)
        ' The numeric panel follows the shared value settings, and both add to AnswersHeight.
        ShowControl(Me.pnlNumericResponse, AnswersHeight)

        ' Polling goes 15 below the answers, as for short answer.
        yLoc = (Me.pnlAnswers.Location.Y + AnswersHeight) + 15
        ShowControl(Me.pnlPollingOptionsOuter, yLoc)
        If bInDraleZa = True Then
            ShowControl(Me.chkAutomaticallyOpenPolling, PollingOptionsHeight)
        End If
        ShowControl(Me.chkShowResults, PollingOptionsHeight)
        ShowControl(Me.chkFirstResponseOnly, PollingOptionsHeight)
        ' Relabels the shared indicator checkbox for numeric answers.
        Me.chkCorrectAnswerIndicator.Text = "Show Correct Answer"

        ShowControl(Me.chkCorrectAnswerIndicator, PollingOptionsHeight)

        If bInDraleZa = False Then
            ShowControl(Me.chkCountdownTimer, PollingOptionsHeight)
            If numericResponseQuestion.CountdownTimer = True Then
                ShowControl(Me.pnlCountdownTimerSeconds, PollingOptionsHeight)
            End If
        End If

        If bInDraleZa = False Then
            ShowControl(Me.chkResponseGrid, PollingOptionsHeight)
            If numericResponseQuestion.ResponseGrid <> 0 Then
                ShowControl(Me.cboResponseGrid, PollingOptionsHeight)
            End If
        End If

        ' Runs after every control is placed and the flags are set.
        SetNumericControls()

    End Sub

    ''' <summary>
    ''' Lays out an essay question. It takes only question-option and polling heights, because no
    ''' scoring or answers section is shown.
    ''' </summary>
    Private Sub AddEssayControls(ByRef QuestionOptionsHeight As Integer, ByRef PollingOptionsHeight As Integer)
        Dim yLoc As Integer
        Dim essayQuestion As EssayQuestion = DirectCast(Me.oQuestion.Base, EssayQuestion)
        If essayQuestion Is Nothing Then Exit Sub

        yLoc = 0
        Me.bShowingGroupingOptions = False
        Me.bShowingScoringOptions = False
        ' All three section flags are False, since essays show no grouping, scoring or answers.
        ' Exclude-from-grading is not shown either.
        Me.bShowingAnswersPanel = False

        '=====================================================================
        ShowControl(Me.pnlQuestionOptionsHeader, yLoc)

        '=====================================================================
        ShowControl(Me.pnlQuestionOptions, yLoc)
        ShowControl(Me.chkAnonymous, QuestionOptionsHeight)
        ' Polling follows the question options directly, using the same expanded and collapsed
        ' offsets as the other kinds.
        If Me.QuestionOptionsExpanded Then
            yLoc = (Me.pnlQuestionOptions.Location.Y + QuestionOptionsHeight) + 15
        Else
            yLoc = (Me.pnlQuestionOptionsHeader.Location.Y) + 15
        End If

        '=====================================================================
        ShowControl(Me.pnlPollingOptionsOuter, yLoc)

        If bInDraleZa = True Then
            ShowControl(Me.chkAutomaticallyOpenPolling, PollingOptionsHeight)
        End If
        ' Essays offer neither show-results nor the correct-answer indicator, only
        ' first-response-only.
        ShowControl(Me.chkFirstResponseOnly, PollingOptionsHeight)

        If bInDraleZa = False Then
            ShowControl(Me.chkCountdownTimer, PollingOptionsHeight)
            If essayQuestion.CountdownTimer = True Then
                ShowControl(Me.pnlCountdownTimerSeconds, PollingOptionsHeight)
            End If
        End If

        If bInDraleZa = False Then
            ShowControl(Me.chkResponseGrid, PollingOptionsHeight)
            ' Reads the grid setting through oQuestion.Base, which is the object already cast to
            ' essayQuestion.
            If oQuestion.Base.ResponseGrid <> 0 Then
                ShowControl(Me.cboResponseGrid, PollingOptionsHeight)
            End If
        End If

        ' Essays use the base-level settings call rather than a kind-specific one.
        SetBaseControls()

    End Sub

#End Region

End Class
