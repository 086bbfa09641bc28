' Holds the setters, layout and event code of a settings user control that edits one question. It
' writes the user's choices into the question model held in oQuestion, usually by casting
' oQuestion.Base to the concrete question class. Nearly every setter first calls Parent.MakeDirty,
' so the owning document is flagged as changed even when the value written equals the old one.
' Some setters raise events carrying derived values back to a listener. They hold
' bIgnoreBladePropertyChange True only while those events fire. RepositionPanels must run after
' any section is expanded, collapsed, shown or hidden, because panel positions are computed from
' the sections above them.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTResponseSources
Imports CYVIRO
Imports System.Drawing.Drawing2D
Imports System.Text

Partial Public Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Signatures of the events this control raises: the parameterless ones only signal that
    ''' something changed, and the String ones carry the new display text.
    ''' </summary>
    Public Delegate Sub AnswerValueChangeEventHandler()
    Public Delegate Sub BulletStyleChangedEventHandler(ByVal newStyle As eBulletStyle)
    Public Delegate Sub QuestionAccValueEventHandler(ByVal sVal As String)
    Public Delegate Sub QuestionCorrectTextEventHandler(ByVal sCorrectText As String)
    Public Delegate Sub QuestionIsFalseEventHandler()
    Public Delegate Sub QuestionIsNeitherEventHandler()
    Public Delegate Sub QuestionIsTrueEventHandler()
    Public Delegate Sub QuestionKeywordsEventHandler(ByVal sVal As String)
    Public Delegate Sub QuestionMaxValueEventHandler(ByVal sVal As String)
    Public Delegate Sub QuestionMinValueEventHandler(ByVal sVal As String)
    Public Delegate Sub SettingsPaneChangedEventHandler()

#Region "Set State Methods"

    ''' <summary>
    ''' Only ShortAnswer and Numeric questions are changed; for every other type the call just marks
    ''' the document dirty. Unchecking sets NoValue, not Incorrect.
    ''' </summary>
    Private Sub SetCorrectValue(ByVal correct As Boolean)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()
        If oQuestion.TPQuestionType = eQuestionType.ShortAnswer Then
            Dim oSA As ShortAnswerQuestion
            ' DirectCast throws InvalidCastException when Base is of another class, so the Is
            ' Nothing test below only guards against a Nothing Base.
            oSA = DirectCast(oQuestion.Base, ShortAnswerQuestion)
            If Not oSA Is Nothing Then
                If correct = True Then
                    oSA.ScoringInfo.KeywordValueType = eValueType.Correct
                Else
                    oSA.ScoringInfo.KeywordValueType = eValueType.NoValue
                End If
            End If
        ElseIf oQuestion.TPQuestionType = eQuestionType.Numeric Then
            Dim oNumeric As NumericResponseQuestion
            oNumeric = DirectCast(oQuestion.Base, NumericResponseQuestion)
            If Not oNumeric Is Nothing Then
                If correct = True Then
                    oNumeric.ScoringInfo.KeywordValueType = eValueType.Correct
                Else
                    oNumeric.ScoringInfo.KeywordValueType = eValueType.NoValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks the numeric scoring mode from which of the three strings are non-empty: "5","",""
    ''' gives CorrectOnly, "","1","10" gives RangeOnly, and all three filled gives CorrectAndRange.
    ''' A value with a minimum but no maximum matches no branch and leaves the previous mode in
    ''' place.
    ''' </summary>
    Private Sub SetNumericResponse(ByVal sAcceptableValue As String, ByVal sMinimum As String, ByVal sMaximum As String)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()
        Dim oNR As NumericResponseQuestion = DirectCast(oQuestion.Base, NumericResponseQuestion)
        If Not oNR Is Nothing Then
            If sAcceptableValue = "" And sMinimum = "" And sMaximum = "" Then
                oNR.NumericValueType = NumericResponseValueType.None
            ElseIf sAcceptableValue <> "" And sMinimum = "" And sMaximum = "" Then
                oNR.NumericValueType = NumericResponseValueType.CorrectOnly
            ElseIf sAcceptableValue = "" And sMinimum <> "" And sMaximum <> "" Then
                oNR.NumericValueType = NumericResponseValueType.RangeOnly
            ElseIf sAcceptableValue <> "" And sMinimum <> "" And sMaximum <> "" Then
                oNR.NumericValueType = NumericResponseValueType.CorrectAndRange
            End If
            ' Don't raise bladeproperty changed on controls already set...
            bIgnoreBladePropertyChange = True
            ' Each filled value is parsed with CDbl, which throws on non-numeric text, and is then
            ' raised back as the stored Double turned to text. Typing "5.0" therefore comes back
            ' to the listener as "5".
            If oNR.NumericValueType = NumericResponseValueType.None Then
                RaiseEvent QuestionAccValue("")
                RaiseEvent QuestionMinValue("")
                RaiseEvent QuestionMaxValue("")
            Else
                If oNR.NumericValueType = NumericResponseValueType.CorrectOnly Or oNR.NumericValueType = NumericResponseValueType.CorrectAndRange Then
                    oNR.AcceptableValue = CDbl(sAcceptableValue)
                    RaiseEvent QuestionAccValue(oNR.AcceptableValue)
                End If
                If oNR.NumericValueType = NumericResponseValueType.RangeOnly Or oNR.NumericValueType = NumericResponseValueType.CorrectAndRange Then
                    oNR.MinimumValue = CDbl(sMinimum)
                    oNR.MaximumValue = CDbl(sMaximum)
                    RaiseEvent QuestionMinValue(oNR.MinimumValue)
                    RaiseEvent QuestionMaxValue(oNR.MaximumValue)
                End If
            End If
            bIgnoreBladePropertyChange = False
        End If


    End Sub

    ''' <summary>
    ''' Stores the response limit. When more than one response is allowed, the first-response-only
    ''' box is unchecked so both settings are not left on together.
    ''' </summary>
    Private Sub SetPriorityRankingResponses(ByVal responses As Integer)

        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim prq As PriorityRankingQuestion = DirectCast(oQuestion.Base, PriorityRankingQuestion)
        prq.ResponseLimit = responses

        If responses > 1 Then
            chkFirstResponseOnly.Checked = False
        End If

    End Sub

    Private Sub SetPriorityRankingAllowDuplicates(ByVal allowDuplicates As Boolean)

        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim prq As PriorityRankingQuestion = DirectCast(oQuestion.Base, PriorityRankingQuestion)
        prq.AllowDuplicates = allowDuplicates

    End Sub

    ''' <summary>
    ''' Only weight slots 0 to 9 are written; any other number is ignored without marking the
    ''' document dirty.
    ''' </summary>
    Private Sub SetResponseWeight(ByVal number As Integer, ByVal weight As Integer)

        If number >= 0 And number < 10 Then
            oQuestion.Parent.MakeDirty()
            Dim prq As PriorityRankingQuestion = DirectCast(oQuestion.Base, PriorityRankingQuestion)
            prq.ResponseWeight(number) = weight
        End If

    End Sub

    ''' <summary>
    ''' Maps the two radio buttons onto the first two answers: answer 0 stands for True and answer 1
    ''' for False. The chosen one is set Correct and the other Incorrect. With neither button
    ''' checked, both are set NoValue.
    ''' </summary>
    Private Sub SetTrueFalse()
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()


        ' Casts oQuestion itself to the multiple-choice interface, not its Base, because the
        ' answer list lives on that wrapper.
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If Not oMC Is Nothing Then
            If Me.rdoTrue.Checked = True Then
                oMC.Answers(0).ValueType = eValueType.Correct
                oMC.Answers(1).ValueType = eValueType.Incorrect

                ' We must let the blade know that the question type has changed.
                RaiseEvent QuestionIsTrue()
            ElseIf Me.rdoFalse.Checked = True Then
                oMC.Answers(1).ValueType = eValueType.Correct
                oMC.Answers(0).ValueType = eValueType.Incorrect

                ' We must let the blade know that the question type has changed.
                RaiseEvent QuestionIsFalse()
            Else
                oMC.Answers(0).ValueType = eValueType.NoValue
                oMC.Answers(1).ValueType = eValueType.NoValue

                ' We must let the blade know that the question type has changed.
                RaiseEvent QuestionIsNeither()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the group name onto the underlying MultiChoiceQuestion, reached through the interface
    ''' cast and then its Base.
    ''' </summary>
    Private Sub SetGroupName(ByVal groupName As String)

        If oQuestion Is Nothing Then
            Exit Sub
        End If

        oQuestion.Parent.MakeDirty()
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If Not oMC Is Nothing Then
            Dim ttQuestion As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
            ttQuestion.GroupName = groupName
        End If

    End Sub

    ''' <summary>
    ''' Same cast path as SetGroupName; the flag is stored in the question's Team property.
    ''' </summary>
    Private Sub SetUseInCompetition(ByVal competition As Boolean)

        If oQuestion Is Nothing Then
            Exit Sub
        End If

        oQuestion.Parent.MakeDirty()
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If Not oMC Is Nothing Then
            Dim ttQuestion As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
            ttQuestion.Team = competition
        End If

    End Sub

    ''' <summary>
    ''' Same cast path again; the flag is stored in IncludeinParticipantList.
    ''' </summary>
    Private Sub SetSaveToParticipantList(ByVal participantList As Boolean)

        If oQuestion Is Nothing Then
            Exit Sub
        End If

        oQuestion.Parent.MakeDirty()
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)
        If Not oMC Is Nothing Then
            Dim ttQuestion As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
            ttQuestion.IncludeinParticipantList = participantList
        End If

    End Sub

    ''' <summary>
    ''' Turning all-or-nothing on hides the advanced-scoring checkbox, unchecks it first and wipes
    ''' every per-match point override. Turning it off puts the checkbox back just after
    ''' chkSpeedScoring.
    ''' </summary>
    Private Sub UpdateMatchingAllOrNothing(ByVal enabled As Boolean)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim oMatch As MatchingQuestion = DirectCast(oQuestion.Base, MatchingQuestion)

        If Not oMatch Is Nothing Then
            oMatch.AllOrNothingScoring = enabled
            If oMatch.AllOrNothingScoring = True Then
                bShowingAdvancedScoringCheckbox = False
                chkShowAdvancedScoring.Checked = False
                RemoveControl(chkShowAdvancedScoring, pnlScoringOptions)
                ClearMatchingAdvancedPoints()
            Else
                ' bShowingAdvancedScoringCheckbox records whether the checkbox is currently in the
                ' panel, so repeated calls with False insert it only once.
                If Not bShowingAdvancedScoringCheckbox Then
                    bShowingAdvancedScoringCheckbox = True
                    InsertControl(chkShowAdvancedScoring, chkSpeedScoring, pnlScoringOptions)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does not mark the document dirty itself; its caller has already done so.
    ''' </summary>
    Private Sub ClearMatchingAdvancedPoints()
        If oQuestion Is Nothing Then Exit Sub

        Dim oMatch As MatchingQuestion = DirectCast(oQuestion.Base, MatchingQuestion)

        If Not oMatch Is Nothing Then
            For i As Integer = 0 To oMatch.MatchCount - 1
                oMatch.Match(i).UnsetOverride()
            Next
        End If
    End Sub

    ''' <summary>
    ''' The controls for match i are found by name with a one-based suffix, so match 0 uses
    ''' pnlMatch1, cboMatch1 and tbPointsPerMatch1. A missing control is skipped without error.
    ''' </summary>
    Private Sub SetMatchingAdvancedScoring(ByVal enabled As Boolean)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim oMatch As MatchingQuestion = DirectCast(oQuestion.Base, MatchingQuestion)

        If Not oMatch Is Nothing Then
            For i As Integer = 0 To oMatch.MatchCount - 1
                Dim mPanel As TTDoubleBufferedPanel = DirectCast(pnlMatching.Controls("pnlMatch" & CStr(i + 1)), TTDoubleBufferedPanel)
                If Not mPanel Is Nothing Then
                    Dim cbo As ComboBox = DirectCast(mPanel.Controls("cboMatch" & CStr(i + 1)), ComboBox)
                    If Not cbo Is Nothing Then
                        ' The combo box shrinks from 145 to 80 pixels when the points box is shown
                        ' beside it.
                        If enabled Then
                            cbo.Width = 80
                        Else
                            cbo.Width = 145
                        End If
                    End If
                    Dim tbPointsPerMatch As TTNumericBox = DirectCast(mPanel.Controls("tbPointsPerMatch" & CStr(i + 1)), TTNumericBox)
                    If Not tbPointsPerMatch Is Nothing Then
                        tbPointsPerMatch.Visible = enabled
                        ' A match without an override shows an empty box whose placeholder is the
                        ' question's default correct score. Disabling only hides the boxes and
                        ' keeps any stored overrides.
                        If enabled = True Then
                            If oMatch.Match(i).IsOverriden Then
                                tbPointsPerMatch.Text = oMatch.Match(i).Score
                            Else
                                tbPointsPerMatch.Text = ""
                                tbPointsPerMatch.PlaceHolderText = oMatch.ScoringInfo.Correct
                            End If
                        End If
                    End If

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Links match matchIndex to the answer at answerIndex and keeps the match's existing Text and
    ''' HTML. An answerIndex outside the answer list, such as -1, changes nothing, although the
    ''' document is still marked dirty.
    ''' </summary>
    Private Sub SetMatch(ByVal matchIndex As Integer, _
            ByVal answerIndex As Integer)

        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim oMatchMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)


        If Not oMatchMC Is Nothing Then
            Dim oMatch As MatchingQuestion = DirectCast(oMatchMC.Base, MatchingQuestion)
            If Not oMatch Is Nothing Then
                If answerIndex >= 0 AndAlso answerIndex < oMatchMC.AnswerCount Then
                    Dim oFauxAnswer As TTAnswer = oMatchMC.Answers(answerIndex)

                    oMatch.SetMatch(matchIndex, oMatch.Match(matchIndex).Text, oMatch.Match(matchIndex).HTML, oFauxAnswer)


                    ' Don't raise bladeproperty changed on controls already set...
                    bIgnoreBladePropertyChange = True
                    ' Sends the rebuilt answer-key summary so the listener's display stays in step
                    ' with the new link.
                    RaiseEvent QuestionCorrectText(GetMatchingCorrectText(oMatchMC))
                    bIgnoreBladePropertyChange = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' An empty box, or a value equal to the default correct score, removes the override. With a
    ''' default of 10, typing "10" clears the box and shows 10 as placeholder, while typing "7"
    ''' stores an override of 7. Non-numeric text makes CDbl throw.
    ''' </summary>
    Private Sub SetPointsPerMatch(ByVal matchIndex As Integer, ByVal tbPointsPerMatch As TTNumericBox)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim oMatch As MatchingQuestion = DirectCast(oQuestion.Base, MatchingQuestion)

        If Not oMatch Is Nothing Then
            If tbPointsPerMatch.Text = "" Then
                oMatch.Match(matchIndex).UnsetOverride()
                tbPointsPerMatch.PlaceHolderText = oMatch.ScoringInfo.Correct
            Else
                If CDbl(tbPointsPerMatch.Text) = oMatch.ScoringInfo.Correct Then
                    oMatch.Match(matchIndex).UnsetOverride()
                    tbPointsPerMatch.PlaceHolderText = oMatch.ScoringInfo.Correct
                    tbPointsPerMatch.Text = ""
                Else
                    oMatch.Match(matchIndex).SetOverride(CDbl(tbPointsPerMatch.Text))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a "; "-separated key with one bullet per match. Each bullet is found from the
    ''' position of the match's answer in the answer list, compared by reference. A match with no
    ''' linked answer gets the first answer's bullet. With three matches linked to answers 2, 0 and
    ''' none, the result is the bullets for 2, 0 and 0.
    ''' </summary>
    Private Function GetMatchingCorrectText(ByVal oMC As ITTMultiChoiceQuestion) As String
        Dim sCorrect As String
        sCorrect = ""

        Dim oMQ As MatchingQuestion = DirectCast(oMC.Base, MatchingQuestion)
        For i As Integer = 0 To oMQ.MatchCount - 1
            If sCorrect <> "" Then
                sCorrect = sCorrect & "; "
            End If
            ' With no answers this loop never runs, so nothing is appended; since no separator is
            ' added to an empty string, the whole result stays empty.
            For j As Integer = 0 To oMC.AnswerCount - 1
                If oMC.Answers(j) Is oMQ.Match(i).Answer Then
                    sCorrect = sCorrect & oMQ.GetBullet(j)
                    Exit For
                ElseIf j = oMC.AnswerCount - 1 Then
                    ' Undecided
                    sCorrect = sCorrect & oMQ.GetBullet(0)
                End If
            Next
        Next
        Return sCorrect
    End Function

    ''' <summary>
    ''' The control works in seconds and the question in milliseconds, so 5 seconds is stored as
    ''' 5000.
    ''' </summary>
    Private Sub SetM2MPollingCycle(ByVal numSeconds As Integer)
        If oQuestion Is Nothing Then Exit Sub
        oQuestion.Parent.MakeDirty()

        Dim oM2M As M2MQuestion = oQuestion
        oM2M.PeriodLength = numSeconds * 1000
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Stacks the collapsible sections top to bottom. An expanded section starts at the bottom of
    ''' the one above, and a collapsed one leaves only its header strip of 20, 23 or 25 pixels.
    ''' SuspendLayout and ResumeLayout batch the moves into one layout pass.
    ''' </summary>
    Private Sub RepositionPanels()
        Me.SuspendLayout()
        ' When grouping options are hidden, the question-options header keeps its current
        ' position.
        If bShowingGroupingOptions Then
            If GroupingOptionsExpanded Then
                pnlQuestionOptionsHeader.Location = New Point(pnlQuestionOptionsHeader.Location.X, pnlGroupingOptionsOuter.Location.Y + pnlGroupingOptionsOuter.Height)
                pnlQuestionOptions.Location = New Point(pnlQuestionOptions.Location.X, pnlQuestionOptionsHeader.Location.Y + 20)
            Else
                pnlQuestionOptionsHeader.Location = New Point(pnlQuestionOptionsHeader.Location.X, pnlGroupingOptionsOuter.Location.Y + 23)
                pnlQuestionOptions.Location = New Point(pnlQuestionOptions.Location.X, pnlQuestionOptionsHeader.Location.Y + 20)
            End If
        End If

        If QuestionOptionsExpanded Then
            pnlPollingOptionsOuter.Location = New Point(pnlPollingOptionsOuter.Location.X, pnlQuestionOptions.Location.Y + pnlQuestionOptions.Height)
        Else
            pnlPollingOptionsOuter.Location = New Point(pnlPollingOptionsOuter.Location.X, pnlQuestionOptionsHeader.Location.Y + 20)
        End If

        If bShowingScoringOptions Then
            If PollingOptionsExpanded Then
                pnlScoringOptionsOuter.Location = New Point(pnlScoringOptionsOuter.Location.X, pnlPollingOptionsOuter.Location.Y + pnlPollingOptionsOuter.Height)
            Else
                pnlScoringOptionsOuter.Location = New Point(pnlScoringOptionsOuter.Location.X, pnlPollingOptionsOuter.Location.Y + 25)
            End If
            ' The answers panel is shown only while scoring is expanded, placed 30 pixels below
            ' the inner scoring panel's height.
            If bShowingAnswersPanel Then
                If ScoringOptionsExpanded Then
                    pnlAnswers.Visible = True
                    pnlAnswers.Location = New Point(pnlAnswers.Location.X, pnlScoringOptionsOuter.Location.Y + pnlScoringOptions.Height + 30)
                Else
                    pnlAnswers.Visible = False
                End If
            End If
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub UpdateSize()
    End Sub

    ''' <summary>
    ''' Filters the caller's string in place through ByRef, keeping in their original order only the
    ''' characters found in kValidNXTCharacters, and returns how many were dropped. A 10-character
    ''' string with 3 characters outside the set comes back 7 long and returns 3.
    ''' </summary>
    Public Shared Function RemoveInvalidNXTCharacters(ByRef sString As String) As Integer
        Dim iRemoved As Integer = 0
        Dim keptChars As New System.Text.StringBuilder

        For Each c As Char In sString
            If kValidNXTCharacters.IndexOf(c) >= 0 Then
                keptChars.Append(c)
            Else
                iRemoved += 1
            End If

        Next

        sString = keptChars.ToString
        Return iRemoved

    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' Stores the choice as the text "True" or "False" in the LiveCharting property; any other
    ''' selected item leaves the property unchanged.
    ''' </summary>
    Private Sub cboLiveCharts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLiveCharting.SelectedIndexChanged

        Select Case cboLiveCharting.SelectedItem
            Case "After Polling"
                oQuestion.Base.TTProperty("LiveCharting") = "False"
            Case "During Polling"
                oQuestion.Base.TTProperty("LiveCharting") = "True"
        End Select

    End Sub

    ''' <summary>
    ''' Inside the session editor the listed controls, and every direct child of pnlPollingOptions,
    ''' are disabled; outside it they are enabled again.
    ''' </summary>
    Private Sub ToggleSettingsForSessionEditor()
        Dim toEnaOrDis As Boolean = Not m_IsInSessionEditor

        chkAnonymous.Enabled = toEnaOrDis
        cboBulletStyle.Enabled = toEnaOrDis
        chkMultipleResponse.Enabled = toEnaOrDis
        cboResponses.Enabled = toEnaOrDis
        chkAllowDuplicates.Enabled = toEnaOrDis
        cboPRResponses.Enabled = toEnaOrDis
        chkPRAllowDuplicates.Enabled = toEnaOrDis
        chkSpeedScoring.Enabled = toEnaOrDis
        chkUseInCompetition.Enabled = toEnaOrDis
        chkSaveToParticipantList.Enabled = toEnaOrDis
        cboPollingCycle.Enabled = toEnaOrDis

        For Each cont As Control In pnlPollingOptions.Controls
            cont.Enabled = toEnaOrDis
        Next
    End Sub

    ''' <summary>
    ''' Takes the question out of grading step by step for each type. Graded types get zero correct
    ''' and incorrect values. Plain single- and multi-response questions also lose all-or-nothing
    ''' and their answer values, but True/False and group-assignment ones do not. Matching questions
    ''' get zero points on every match, and short-answer and numeric questions reset the
    ''' correct-value choice to its first entry.
    ''' </summary>
    Private Sub btnExcludeFromGrading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcludeFromGrading.Click
        If oQuestion.TPQuestionType = eQuestionType.SingleResponse _
            OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse _
            OrElse oQuestion.TPQuestionType = eQuestionType.ShortAnswer _
            OrElse oQuestion.TPQuestionType = eQuestionType.Numeric _
            OrElse oQuestion.TPQuestionType = eQuestionType.Matching Then
            ' Both the text boxes and the stored values are set, so the display and the model
            ' agree.
            tbCorrectValue.Text = 0
            tbIncorrectValue.Text = 0
            SetCorrect(0)
            SetIncorrect(0)
        End If

        If oQuestion.TPQuestionType = eQuestionType.SingleResponse _
            OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
            Dim mc As MultiChoiceQuestion = DirectCast(oQuestion.Base, MultiChoiceQuestion)
            If Not mc.TrueFalse AndAlso Not mc.GroupAssignment Then
                chkAllOrNothing.Checked = False
                avAnswers.ResetAnswers()
            End If
        End If

        If oQuestion.TPQuestionType = eQuestionType.Matching Then
            chkMatchingAllOrNothing.Checked = False
            ' Searches each child panel of pnlMatching for controls whose name contains
            ' tbPointsPerMatch.
            For Each cont As Control In pnlMatching.Controls
                For Each subcont As Control In cont.Controls
                    If subcont.Name.Contains("tbPointsPerMatch") Then
                        If TypeOf subcont Is TTNumericBox Then
                            Dim tb As TTNumericBox = DirectCast(subcont, TTNumericBox)
                            tb.Text = "0"
                            ' Calls the same handler a user edit would trigger, so the zero goes
                            ' through the normal points path.
                            PointsPerMatchChanged(tb, Nothing)
                        End If
                    End If
                Next
            Next
        End If

        If oQuestion.TPQuestionType = eQuestionType.ShortAnswer _
            OrElse oQuestion.TPQuestionType = eQuestionType.Numeric Then
            cboCorrectValue.SelectedIndex = 0
        End If
    End Sub

#End Region

End Class
