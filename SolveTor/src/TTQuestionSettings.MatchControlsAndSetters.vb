' Lays out the question settings panel and moves values between it and the current question in
' oQuestion, in both directions. AddMatches builds one row per match inside pnlMatching through
' AddMatch, which caches row panels by position and reuses them. SetMatchingControls, which first
' calls SetBaseControls, then finds those rows again by control name and loads scores and
' selections into them, so it has to run after AddMatches. The Set* methods share one pattern:
' return if no question is loaded, mark the parent dirty, write the new value to the model and,
' for some, raise an event while bIgnoreBladePropertyChange is True.
Imports Lorvonia.TTSessionLibrary

Partial Public Class TTQuestionSettings
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the matching rows and advances the caller's layout cursor. The panel is placed at
    ''' the incoming height, and height comes back moved past it plus a 5 pixel gap. For example,
    ''' with 4 matches the panel is 140 high and height grows by 145.
    ''' </summary>
    Private Sub AddMatches(ByRef height As Integer)

        ' Clearing only detaches the row panels. AddMatch keeps them in its own list and adds them
        ' back, so their child controls and handlers survive.
        pnlMatching.Controls.Clear()
        pnlMatching.Location = New Point(pnlMatching.Location.X, height)

        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If oMC IsNot Nothing Then

            Dim oM As MatchingQuestion = DirectCast(oMC.Base, MatchingQuestion)

            If oM IsNot Nothing Then
                ' The per-match points boxes are shown only when scoring is not all-or-nothing and
                ' at least one match has an overridden score.
                Dim bAdvancedPoints As Boolean
                If oM.AllOrNothingScoring = True Then
                    bAdvancedPoints = False
                Else
                    For iMatch As Integer = 0 To oM.MatchCount - 1
                        If oM.Match(iMatch).IsOverriden = True Then
                            bAdvancedPoints = True
                            Exit For
                        End If
                    Next
                End If

                Dim i As Integer
                ' Each combo entry is the answer's bullet, ". " and its text, so bullet b and text
                ' t give "b. t". An answer with no text shows EmptyAnswerText instead, which keeps
                ' the entry from being a bare bullet.
                Dim asAnswerChoices(oMC.AnswerCount - 1) As String
                Dim sAnswer As String = Nothing

                For i = 0 To oMC.AnswerCount - 1
                    If oMC.Answers(i).Text <> "" Then
                        sAnswer = oMC.Answers(i).Text
                    Else
                        sAnswer = oM.EmptyAnswerText
                    End If

                    asAnswerChoices(i) = oM.GetBullet(i) & ". " & sAnswer

                Next

                For i = 0 To oM.MatchCount - 1
                    ' Row i gets the one-based key i+1, which AddMatch uses both for control names
                    ' and for its cache index, and sits at y = i*35 so rows stack without gaps.
                    AddMatch((i + 1).ToString, GetMatchDisplayBullet(i, oM.BulletStyle), i * 35, bAdvancedPoints, asAnswerChoices)
                Next

            End If

            ' The panel height is exactly one 35 pixel row per match, matching the row height set
            ' in AddMatch.
            pnlMatching.Height = oM.MatchCount * 35
            height = height + pnlMatching.Height + 5
            pnlMatching.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Builds the label for a match row using the opposite scheme to the answer bullets. Lettered
    ''' answer styles give numbered matches, so index 2 gives "3". Numbered styles give letters, so
    ''' index 2 gives "C".
    ''' </summary>
    Private Function GetMatchDisplayBullet(index As Integer, bulletStyle As eBulletStyle) As String

        Dim sBullet As String = ""

        Select Case bulletStyle

            Case eBulletStyle.UpperAlpha, eBulletStyle.LowerAlpha
                sBullet = CStr(index + 1)
            Case eBulletStyle.Normal, eBulletStyle.Zero
                ' Only the first ten matches get a letter. Index 10 or above, or any other bullet
                ' style, returns an empty label.
                Select Case index
                    Case 0
                        sBullet = "A"
                    Case 1
                        sBullet = "B"
                    Case 2
                        sBullet = "C"
                    Case 3
                        sBullet = "D"
                    Case 4
                        sBullet = "E"
                    Case 5
                        sBullet = "F"
                    Case 6
                        sBullet = "G"
                    Case 7
                        sBullet = "H"
                    Case 8
                        sBullet = "I"
                    Case 9
                        sBullet = "J"
                End Select
        End Select

        Return sBullet

    End Function

    ''' <summary>
    ''' answerNumber must be a one-based integer in text form. It is parsed with CInt to index the
    ''' cache and is appended to every child control name, and SetMatchingControls and
    ''' UpdateAdvancedScores look those names up.
    ''' </summary>
    Private Sub AddMatch(ByVal answerNumber As String, ByVal answerDisplay As String, ByVal y As Integer, ByVal bShowAdvancedPoints As Boolean, ByVal answerChoices() As String)

        ' A Static local persists across calls for this control instance, so row panels built once
        ' are reused on every later rebuild instead of being created again.
        Static s_pnlCollection As New List(Of CYVIRO.TTDoubleBufferedPanel)
        Dim oMatchLabel As Label
        Dim oMatchCombo As ComboBox
        Dim oPointsPerMatchBox As CYVIRO.TTNumericBox
        Dim oPanel As CYVIRO.TTDoubleBufferedPanel

        ' A row is created only when its index is past the end of the cache. Rows are always
        ' requested in order starting from 1, so the cache grows one entry at a time.
        If CInt(answerNumber) - 1 >= s_pnlCollection.Count Then

            ' The panel doesn't exist yet, so create it
            oPanel = New CYVIRO.TTDoubleBufferedPanel
            oMatchLabel = New Label
            oMatchCombo = New ComboBox
            oPointsPerMatchBox = New CYVIRO.TTNumericBox

            ' Setting up the panel control
            oPanel.Name = "pnlMatch" + answerNumber
            oPanel.Height = 35
            oPanel.Width = pnlMatching.Width
            oPanel.Location = New Point(0, y)
            oPanel.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            AddHandler oPanel.Paint, AddressOf pnlMatch_Paint

            ' Setting up the Label control
            oMatchLabel.Name = "lblMatch" + answerNumber
            oMatchLabel.Height = 21
            oMatchLabel.Width = 28
            oMatchLabel.Location = New Point(9, 8)
            oMatchLabel.Font = New System.Drawing.Font(oMatchLabel.Font.FontFamily, 10)

            ' Setting up the Combo Box control
            oMatchCombo.Name = "cboMatch" & answerNumber
            oMatchCombo.Height = 21
            oMatchCombo.DropDownStyle = ComboBoxStyle.DropDownList
            oMatchCombo.Location = New Point(38, 6)
            ' Each new combo takes the next shared tab index, which gives tab order by row. Reused
            ' rows keep the index they were first given.
            oMatchCombo.TabIndex = iTabIndex
            iTabIndex += 1
            AddHandler oMatchCombo.SelectedIndexChanged, AddressOf MatchChanged

            ' Setting up the TextBox control
            oPointsPerMatchBox.Name = "tbPointsPerMatch" & answerNumber
            oPointsPerMatchBox.Height = 21
            oPointsPerMatchBox.Width = 60
            oPointsPerMatchBox.Location = New Point(120, 6)
            oPointsPerMatchBox.TextAlign = HorizontalAlignment.Right
            oPointsPerMatchBox.AllowDecimal = True
            oPointsPerMatchBox.AllowNoValue = True
            oPointsPerMatchBox.Minimum = -10000
            oPointsPerMatchBox.Maximum = 10000
            oPointsPerMatchBox.MaxLength = 8
            ' Points are read when the box loses focus, not on every keystroke.
            AddHandler oPointsPerMatchBox.LostFocus, AddressOf PointsPerMatchChanged

            ' Adding all the objects to the panel
            oPanel.Controls.AddRange(New Control() {oMatchLabel, oMatchCombo, oPointsPerMatchBox})
            pnlMatching.Controls.Add(oPanel)

            ' Add panel to our list
            s_pnlCollection.Add(oPanel)


        Else
            ' The panel already exists so let's use it
            oPanel = s_pnlCollection(CInt(answerNumber) - 1)

            oMatchLabel = DirectCast(oPanel.Controls("lblMatch" & answerNumber), Label)
            oMatchCombo = DirectCast(oPanel.Controls("cboMatch" & answerNumber), ComboBox)
            oPointsPerMatchBox = DirectCast(oPanel.Controls("tbPointsPerMatch" & answerNumber), CYVIRO.TTNumericBox)

            oMatchCombo.Items.Clear()
            pnlMatching.Controls.Add(oPanel)

        End If

        oMatchLabel.Text = answerDisplay
        oMatchCombo.Items.AddRange(answerChoices)
        ' Setting SelectedIndex raises SelectedIndexChanged, so MatchChanged also runs during the
        ' rebuild. SetMatchingControls later changes this default to the stored answer.
        oMatchCombo.SelectedIndex = 0

        oPointsPerMatchBox.Visible = bShowAdvancedPoints
        If bShowAdvancedPoints = True Then
            ' The combo ends at x=118 when narrow, which leaves room for the points box at x=120.
            ' When the box is hidden, the combo widens to 145 and takes over that space.
            oMatchCombo.Width = 80
        Else
            oMatchCombo.Width = 145
        End If

    End Sub

    ''' <summary>
    ''' Loads the matching question's stored settings into the controls. It relies on rows already
    ''' built by AddMatches, because every row lookup is by name and a missing name gives Nothing,
    ''' which is then skipped.
    ''' </summary>
    Private Sub SetMatchingControls()

        SetBaseControls()

        ' Import the Multichoice base question object here
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If oMC IsNot Nothing Then
            Dim oM As MatchingQuestion = DirectCast(oMC.Base, MatchingQuestion)

            If oM IsNot Nothing Then

                ' Bullet style
                Select Case oM.BulletStyle
                    Case eBulletStyle.Zero
                        cboBulletStyle.SelectedItem = "0, 1, 2, 3"

                    Case eBulletStyle.Normal
                        cboBulletStyle.SelectedItem = "1, 2, 3, 4"

                    Case eBulletStyle.UpperAlpha
                        cboBulletStyle.SelectedItem = "A, B, C, D"

                    Case eBulletStyle.LowerAlpha
                        cboBulletStyle.SelectedItem = "a, b, c, d"

                    Case Else
                        cboBulletStyle.SelectedItem = "A, B, C, D"

                End Select

                chkMatchingAllOrNothing.Checked = oM.AllOrNothingScoring

                Dim bShowAdvancedPoints As Boolean = False

                ' Set correct/incorrect value, if they differ from defaults
                ' Load value into tbPointsPerMatchN.  If they differ, show advanced scoring
                If oM.AllOrNothingScoring = True Then
                    bShowAdvancedPoints = False
                Else
                    For i As Integer = 0 To oM.MatchCount - 1
                        Dim oPanel As CYVIRO.TTDoubleBufferedPanel = DirectCast(pnlMatching.Controls("pnlMatch" + (i + 1).ToString), CYVIRO.TTDoubleBufferedPanel)
                        If oPanel IsNot Nothing Then
                            Dim oPointsPerMatchBox As CYVIRO.TTNumericBox = DirectCast(oPanel.Controls("tbPointsPerMatch" & (i + 1).ToString), CYVIRO.TTNumericBox)
                            If oPointsPerMatchBox IsNot Nothing Then
                                ' An overridden match shows its own score. Otherwise the box is
                                ' left empty and shows the question's default correct score as a
                                ' placeholder, so the default and an explicit value look
                                ' different.
                                If oM.Match(i).IsOverriden = True Then
                                    bShowAdvancedPoints = True
                                    oPointsPerMatchBox.Text = oM.Match(i).Score
                                Else
                                    oPointsPerMatchBox.PlaceHolderText = oM.ScoringInfo.Correct
                                    oPointsPerMatchBox.Text = ""
                                End If
                            End If
                        End If

                    Next
                End If

                ' Checking this box reflects whether any stored per-match score differs from the
                ' default.
                chkShowAdvancedScoring.Checked = bShowAdvancedPoints

                For i As Integer = 0 To oM.MatchCount - 1
                    Dim oAnswer As TTAnswer = oM.Match(i).Answer
                    Dim oPanel As CYVIRO.TTDoubleBufferedPanel = DirectCast(pnlMatching.Controls("pnlMatch" + (i + 1).ToString), CYVIRO.TTDoubleBufferedPanel)
                    If oPanel IsNot Nothing Then
                        Dim oMatchCombo As ComboBox = DirectCast(oPanel.Controls("cboMatch" & (i + 1).ToString), ComboBox)
                        If oAnswer IsNot Nothing AndAlso oMatchCombo IsNot Nothing Then
                            For j As Integer = 0 To oMC.AnswerCount - 1
                                ' Answers are matched by reference, not by text, so two answers
                                ' with the same text still map to the right combo index. If the
                                ' last index is reached without a match, the first choice is
                                ' selected.
                                If oAnswer Is oMC.Answers(j) Then
                                    oMatchCombo.SelectedIndex = j
                                    Exit For
                                ElseIf j = oMC.AnswerCount - 1 Then
                                    oMatchCombo.SelectedIndex = 0
                                End If
                            Next
                        End If
                    End If
                Next
            End If

        End If

    End Sub

    Private Sub SetM2MControls()

        Dim oM2M As M2MQuestion = DirectCast(oQuestion.Base, M2MQuestion)

        If oM2M IsNot Nothing Then
            ' Integer division maps PeriodLength to a combo index. For example, 3000 \ 1000 - 1
            ' gives index 2, so item k stands for (k+1)*1000.
            cboPollingCycle.SelectedIndex = oM2M.PeriodLength \ 1000 - 1
        End If

    End Sub

    ''' <summary>
    ''' Copies the settings that every question type shares from the question base into the
    ''' controls. SetMatchingControls calls it before its own work.
    ''' </summary>
    Private Sub SetBaseControls()

        Dim oQB As TTQuestion = oQuestion.Base

        chkAnonymous.Checked = oQB.Anonymous

        chkFirstResponseOnly.Checked = oQB.FirstResponseOnly

        tbCorrectValue.Text = oQB.ScoringInfo.Correct
        tbIncorrectValue.Text = oQB.ScoringInfo.Incorrect
        chkSpeedScoring.Checked = oQB.ScoringInfo.SpeedScoring

        chkShowResults.Checked = oQB.ShowResults
        chkCorrectAnswerIndicator.Checked = oQB.UseCorrectAnswerIndicator
        Select Case oQB.ResponseGrid
            Case TTQuestion.eResponseGrid.None
                chkResponseGrid.Checked = False
                ' With no grid, the type combo is still set to "Table", so turning the grid back
                ' on starts from Table.
                cboResponseGrid.SelectedItem = "Table"
            Case TTQuestion.eResponseGrid.NonResponseGrid
                chkResponseGrid.Checked = True
                cboResponseGrid.SelectedItem = "Non-response"
            Case TTQuestion.eResponseGrid.ResponseGrid
                chkResponseGrid.Checked = True
                cboResponseGrid.SelectedItem = "Response"
            Case TTQuestion.eResponseGrid.ResponseTable
                chkResponseGrid.Checked = True
                cboResponseGrid.SelectedItem = "Table"
        End Select

        ' Set countdown time
        If oQB.CountdownTimer Then
            chkCountdownTimer.Checked = True
        Else
            chkCountdownTimer.Checked = False
        End If
        tbCountdownTime.Text = oQB.CountdownTime

        If bInDraleZa Then
            ' Only the exact string "False" clears the box. Any other stored value checks it.
            If oQB.TTProperty("AutoOpenPoll") = "False" Then
                chkAutomaticallyOpenPolling.Checked = False
            Else
                chkAutomaticallyOpenPolling.Checked = True
            End If
        End If

    End Sub

    Private Sub SetAnonymous(value As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.Base.Anonymous = value

    End Sub

    Private Sub SetCorrect(ByVal correctValue As Double)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.ScoringInfo.Correct = correctValue

        ' Changing the default score also changes what overridden-free rows should display, so the
        ' answer view or match placeholders are refreshed.
        UpdateAdvancedScores()

    End Sub

    Private Sub SetIncorrect(ByVal incorrectValue As Double)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.ScoringInfo.Incorrect = incorrectValue

        UpdateAdvancedScores()

    End Sub

    ''' <summary>
    ''' Refreshes how default scores are shown after they change. For single and multiple response,
    ''' the answer view is redrawn. For matching, each row's points box is reloaded with the same
    ''' rule SetMatchingControls uses.
    ''' </summary>
    Private Sub UpdateAdvancedScores()

        If oQuestion Is Nothing Then : Exit Sub : End If

        If oQuestion.Base.TPQuestionType = eQuestionType.SingleResponse Or oQuestion.Base.TPQuestionType = eQuestionType.MultiResponse Then
            'Highlight the default correct/incorrect values in the answerview

            Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)
            If oMC IsNot Nothing Then
                avAnswers.ShowQuestion(oMC)
                ' Redrawing the answer view is followed by turning off add and delete in it.
                ' ClearAdvancedPoints does the same after its redraw.
                avAnswers.CanAddDeleteAnswers = False
            End If

        ElseIf oQuestion.Base.TPQuestionType = eQuestionType.Matching Then

            Dim oM As MatchingQuestion = DirectCast(oQuestion.Base, MatchingQuestion)

            For i As Integer = 0 To oM.MatchCount - 1
                Dim oPanel As CYVIRO.TTDoubleBufferedPanel = DirectCast(pnlMatching.Controls("pnlMatch" + (i + 1).ToString), CYVIRO.TTDoubleBufferedPanel)
                If oPanel IsNot Nothing Then
                    Dim oPointsPerMatchBox As CYVIRO.TTNumericBox = DirectCast(oPanel.Controls("tbPointsPerMatch" & (i + 1).ToString), CYVIRO.TTNumericBox)
                    If oPointsPerMatchBox IsNot Nothing Then
                        If oM.Match(i).IsOverriden = True Then
                            oPointsPerMatchBox.Text = oM.Match(i).Score
                        Else
                            oPointsPerMatchBox.PlaceHolderText = oM.ScoringInfo.Correct
                            oPointsPerMatchBox.Text = ""
                        End If
                    End If
                End If
            Next


        End If

    End Sub

    Private Sub SetSpeedScoring(ByVal speedScoring As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.ScoringInfo.SpeedScoring = speedScoring

    End Sub

    Private Sub SetShowResults(ByVal showResults As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.Base.ShowResults = showResults

        ' The live charting combo is placed right after chkShowResults when results are shown, and
        ' removed when they are hidden. This only happens for the three listed types, with
        ' bInDraleZa set and bIsOffice2007 False.
        If bInDraleZa Then
            If oQuestion.TPQuestionType = eQuestionType.MultiResponse OrElse oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.PriorityRanking Then
                If showResults = True AndAlso bIsOffice2007 = False Then
                    Me.InsertControl(cboLiveCharting, chkShowResults, pnlPollingOptions)
                ElseIf showResults = False AndAlso bIsOffice2007 = False Then
                    Me.RemoveControl(cboLiveCharting, pnlPollingOptions)
                End If
            End If
        End If

    End Sub

    Private Sub SetFirstResponseOnly(ByVal firstResponseOnly As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.Base.FirstResponseOnly = firstResponseOnly

    End Sub

    Private Sub SetCorrectAnswerIndicator(ByVal correctAnswerIndicator As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        oQuestion.Base.UseCorrectAnswerIndicator = correctAnswerIndicator

    End Sub

    Private Sub SetResponseGrid(ByVal checked As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        Dim eResponseGrid As TTQuestion.eResponseGrid

        If checked = True Then

            ' If no grid type is selected when the grid is switched on, "Table" is selected first,
            ' so the Select Case below always finds a known item.
            If cboResponseGrid.SelectedItem Is Nothing Then
                cboResponseGrid.SelectedItem = "Table"
            End If
            Select Case cboResponseGrid.SelectedItem
                Case "Table"
                    eResponseGrid = TTQuestion.eResponseGrid.ResponseTable
                Case "Response"
                    eResponseGrid = TTQuestion.eResponseGrid.ResponseGrid
                Case "Non-response"
                    eResponseGrid = TTQuestion.eResponseGrid.NonResponseGrid
            End Select
        Else
            eResponseGrid = TTQuestion.eResponseGrid.None
        End If

        oQuestion.Base.ResponseGrid = eResponseGrid

    End Sub

    Private Sub SetCountdownTime()

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        oQuestion.Base.CountdownTimer = chkCountdownTimer.Checked

        If chkCountdownTimer.Checked = True Then
            ' An empty time box becomes 30, both on screen and in the model, before CInt parses
            ' it. When the timer is off, the stored CountdownTime is left as it was.
            If tbCountdownTime.Text = "" Then
                tbCountdownTime.Text = "30"
            End If
            oQuestion.Base.CountdownTime = CInt(tbCountdownTime.Text)
        End If

    End Sub

    Private Sub SetBulletStyle(ByVal style As eBulletStyle)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        'Import the Multichoice base question object here
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)
        If oMC Is Nothing Then
            Exit Sub
        End If

        ' Need to update the correct text
        If oMC.TPQuestionType = eQuestionType.Matching Then
            Dim oM As MatchingQuestion = DirectCast(oMC.Base, MatchingQuestion)
            oM.BulletStyle = style
            Dim matchingCorrectText As String = GetMatchingCorrectText(oM)

            ' The flag stays True only while QuestionCorrectText runs, since RaiseEvent calls the
            ' handlers synchronously. Code that checks bIgnoreBladePropertyChange can tell this
            ' change came from here.
            bIgnoreBladePropertyChange = True
            RaiseEvent QuestionCorrectText(matchingCorrectText)
            bIgnoreBladePropertyChange = False

        Else
            Dim oMultiChoice As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
            oMultiChoice.BulletStyle = style
            ' The correct-answer text is rebuilt only for single and multiple response, because
            ' the bullets it contains depend on the style just set.
            If oMC.TPQuestionType = eQuestionType.SingleResponse Or oMC.TPQuestionType = eQuestionType.MultiResponse Then
                Dim multichoiceCorrectText As String = GetMultiChoiceCorrectText(oMC)

                bIgnoreBladePropertyChange = True
                RaiseEvent QuestionCorrectText(multichoiceCorrectText)
                bIgnoreBladePropertyChange = False
            End If
        End If

        ' Listeners are told about the new style for every question type, after any correct-text
        ' update.
        RaiseEvent BulletStyleChanged(style)

    End Sub


    Private Sub SetMultipleResponse(ByVal multipleResponses As Boolean, ByVal responses As Integer, ByVal allowDuplicates As Boolean, ByVal allOrNothing As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        'Import the Multichoice base question object here
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If oMC Is Nothing Then
            Exit Sub
        End If

        Dim oMCBase As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
        ' Turning multiple responses off forces a limit of 1 and turns off duplicates and
        ' all-or-nothing, whatever values were passed in.
        If multipleResponses = True Then
            oMCBase.ResponseLimit = responses
            oMCBase.AllowDuplicates = allowDuplicates
            oMCBase.AllOrNothingScoring = allOrNothing
        Else
            oMCBase.ResponseLimit = 1
            oMCBase.AllowDuplicates = False
            oMCBase.AllOrNothingScoring = False

            ' The checkboxes are cleared while bUpdating is True, so their change handlers can
            ' tell the change came from code.
            bUpdating = True
            chkAllowDuplicates.Checked = False
            chkAllOrNothing.Checked = False
            bUpdating = False
        End If

        ' All-or-nothing scoring removes the advanced scoring checkbox and throws away any
        ' per-answer points. bShowingAdvancedScoringCheckbox records whether the checkbox is
        ' currently inserted, so it is inserted again only once, after chkSpeedScoring, when
        ' all-or-nothing is turned off.
        If oMCBase.AllOrNothingScoring Then
            ' Hide the "show advanced scoring" checkbox - we only want to show it for
            ' non-allorNothing submission type
            bShowingAdvancedScoringCheckbox = False
            chkShowAdvancedScoring.Checked = False
            If chkShowAdvancedScoring.Visible = True Then
                Me.RemoveControl(chkShowAdvancedScoring, pnlScoringOptions)
            End If
            ClearAdvancedPoints()

        ElseIf bShowingAdvancedScoringCheckbox = False Then
            bShowingAdvancedScoringCheckbox = True
            Me.InsertControl(chkShowAdvancedScoring, chkSpeedScoring, pnlScoringOptions)

        End If

    End Sub

    ''' <summary>
    ''' Recomputes the correct-answer text after the user changes which answers are correct, and
    ''' raises QuestionCorrectText while bIgnoreBladePropertyChange is set.
    ''' </summary>
    Private Sub SetAnswerChoice()
        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        'Import the Multichoice base question object here
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)
        If oMC IsNot Nothing Then
            Dim oMCBase As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
            bIgnoreBladePropertyChange = True
            Dim sCorrectText As String = GetMultiChoiceCorrectText(oMC)
            RaiseEvent QuestionCorrectText(sCorrectText)
            bIgnoreBladePropertyChange = False
        End If
    End Sub

    ''' <summary>
    ''' Joins the bullets of the correct answers in answer order, separated by "; ". If the answers
    ''' at index 0 and 2 are correct and their bullets are "A" and "C", the result is "A; C". With
    ''' no correct answer, the result is an empty string.
    ''' </summary>
    Private Function GetMultiChoiceCorrectText(ByVal oMC As ITTMultiChoiceQuestion) As String
        Dim sCorrectText As String = ""
        For i As Integer = 0 To oMC.AnswerCount - 1
            'Get the correct answer
            If oMC.Answers(i).IsCorrect = True Then
                'If there is more than one, use a semicolon to separate choices
                If sCorrectText <> "" Then
                    sCorrectText += "; "
                End If
                Dim oMCBase As MultiChoiceQuestion = DirectCast(oMC.Base, MultiChoiceQuestion)
                sCorrectText += oMCBase.GetBullet(i)
            End If
        Next
        Return sCorrectText
    End Function

    Private Sub ClearAdvancedPoints()

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        'Import the Multichoice base question object here
        Dim oMC As ITTMultiChoiceQuestion = DirectCast(oQuestion, ITTMultiChoiceQuestion)

        If oMC IsNot Nothing Then
            ' Reset all multichoice answers to be based on the default scoring
            For i As Integer = 0 To oMC.AnswerCount - 1
                Dim oAnswer As TTAnswer = oMC.Answers(i)
                oAnswer.UnsetPoints()
            Next
        End If

        avAnswers.ShowQuestion(oMC)
        avAnswers.CanAddDeleteAnswers = False

    End Sub

    Private Sub SetKeywords(ByVal keywords As String)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()

        Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = DirectCast(oQuestion.Base, Lorvonia.TTSessionLibrary.ShortAnswerQuestion)

        If oSAQ IsNot Nothing Then
            bIgnoreBladePropertyChange = True

            ' The keywords are split on ";" only, with no trimming. For example, "red; blue" gives
            ' "red" and " blue", with a leading space on the second keyword.
            Dim keywordArray As String() = Split(keywords, ";")
            oSAQ.SetKeywords(keywordArray)

            ' The raw string, not the split array, is passed on. The flag around it lets code that
            ' checks bIgnoreBladePropertyChange skip its own echo of this change.
            RaiseEvent QuestionKeywords(keywords)

            bIgnoreBladePropertyChange = False
        End If

    End Sub

    Private Sub SetEnforceCapitalization(enabled As Boolean)

        If oQuestion Is Nothing Then : Exit Sub : End If

        oQuestion.Parent.MakeDirty()
        Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = DirectCast(oQuestion.Base, Lorvonia.TTSessionLibrary.ShortAnswerQuestion)
        If oSAQ IsNot Nothing Then
            ' This writes the case-sensitivity setting only when the question base is a short
            ' answer question.
            oSAQ.IsCaseSensitive = enabled
        End If

    End Sub

End Class
