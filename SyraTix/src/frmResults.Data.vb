' Fills the results form for one question: chart axis labels and counts, the divisor used for
' percentages, the correct-value text and match count, and the state of menus and controls.
' UpdateData reads the question's results, optionally limited to a participant list, and shares
' its outcome with the drawing code through m_oAxisLabels, m_oElements, m_oDivisor, m_CorrectValue
' and m_MatchCount. UpdateLinkedQuestions compares m_oQuestion with LastState to restore an
' earlier link choice, so UpdateData calls it before it overwrites LastState. DetermineDataLabels
' turns those counts into padded count or percentage strings, and SetFormDimensions mirrors button
' positions for right-to-left layout.
Imports Lorvonia.TTSessionLibrary
Imports TTChart

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A Nothing question takes the Else branch, which puts the form in its blank state. With
    ''' bUpdateLinkedQuestions False, the link combo and its choice are left as they are.
    ''' </summary>
    Public Sub UpdateData(oQuestion As ITTQuestion, Optional oPartList As List(Of TTParticipant) = Nothing, Optional bUpdateLinkedQuestions As Boolean = True)
        If (oQuestion IsNot Nothing) Then
            ' Only a switch to a different question clears the link, so refreshing the same
            ' question keeps its linked question.
            If (Not m_oQuestion Is oQuestion) Then m_oLinkedQuestion = Nothing
            m_oQuestion = oQuestion
            Dim oResults As TTResults
            ' A participant list limits the results to those participants through the question's
            ' Base. Without one, all results are used.
            If oPartList IsNot Nothing Then
                oResults = m_oQuestion.Base.GetResults(oPartList)
            Else
                oResults = m_oQuestion.GetResults
            End If

            If oResults IsNot Nothing Then
                ' Short-answer and numeric questions skip this block because their labels and
                ' counts come from the top results further down.
                If Not (m_oQuestion.TPQuestionType = eQuestionType.ShortAnswer Or m_oQuestion.TPQuestionType = eQuestionType.Numeric) Then

                    If (m_Settings.AWChartLabelFormat = ITTChartSettings.LabelFormat.Bullets) Then
                        If (m_oQuestion.TPQuestionType = eQuestionType.SingleResponse Or
                            m_oQuestion.TPQuestionType = eQuestionType.MultiResponse Or
                            m_oQuestion.TPQuestionType = eQuestionType.TrueFalse) Then
                            Dim oMCQuestion As MultiChoiceQuestion = m_oQuestion.Base
                            ' One bullet per result row. For example, 4 answers get the bullets
                            ' for indexes 0 to 3 in place of the answer text.
                            ReDim m_oAxisLabels(0 To oResults.Results.Count - 1)
                            For i As Integer = 0 To oResults.Results.Count - 1
                                m_oAxisLabels(i) = oMCQuestion.GetBullet(i)
                            Next
                        Else
                            m_oAxisLabels = oResults.GetAnswers
                        End If
                    Else
                        m_oAxisLabels = oResults.GetAnswers
                    End If

                    m_oElements = oResults.GetCounts

                End If

                ' Essay questions always divide by the responder count, whatever divisor the
                ' settings choose.
                If (m_oQuestion.TPQuestionType <> eQuestionType.Essay) Then
                    m_oDivisor = oResults.Denominator(m_Settings.AWResponseDivisor)
                Else
                    m_oDivisor = oResults.Denominator(ITTChartSettings.TTResponseDivisor.Responders)
                End If
            End If

            Dim i2 As Integer
            If (m_oQuestion.TPQuestionType = eQuestionType.ShortAnswer) Then
                If (oCorrectValueDescription IsNot Nothing) Then
                    oCorrectValueDescription.Text = My.Resources.Main.KeywordsColon
                End If
                Dim oQ As ShortAnswerQuestion = m_oQuestion.Base
                ' With no keywords the bounds are 0 To -1, which gives an empty array. Join then
                ' returns "", so the match count is blanked below.
                Dim aKeywords(0 To oQ.KeywordCount - 1) As String
                For i2 = 0 To oQ.KeywordCount - 1
                    aKeywords(i2) = oQ.Keywords(i2)
                Next
                m_CorrectValue = Join(aKeywords, "; ")
                If m_CorrectValue <> "" Then
                    m_MatchCount = oQ.GetMatchCount(oResults)
                Else
                    m_MatchCount = ""
                End If
            ElseIf (m_oQuestion.TPQuestionType = eQuestionType.Numeric) Then
                If (oCorrectValueDescription IsNot Nothing) Then
                    oCorrectValueDescription.Text = My.Resources.Main.ValueColon
                End If
                Dim oQ As NumericResponseQuestion = m_oQuestion.Base
                Select Case oQ.NumericValueType
                    Case NumericResponseValueType.CorrectOnly
                        m_CorrectValue = oQ.AcceptableValue
                    Case NumericResponseValueType.RangeOnly
                        ' For example, a minimum of 5 and a maximum of 10 give "{5,10}", and with
                        ' an acceptable value of 7 the next case gives "7, {5,10}".
                        m_CorrectValue = "{" & oQ.MinimumValue & "," & oQ.MaximumValue & "}"
                    Case NumericResponseValueType.CorrectAndRange
                        m_CorrectValue = oQ.AcceptableValue & ", " & "{" & oQ.MinimumValue & "," & oQ.MaximumValue & "}"
                    Case Else
                        m_CorrectValue = ""
                End Select

                If m_CorrectValue <> "" Then
                    m_MatchCount = oQ.GetMatchCount(oResults)
                Else
                    m_MatchCount = ""
                End If
            End If
            If (m_oQuestion.TPQuestionType = eQuestionType.ShortAnswer) Or (m_oQuestion.TPQuestionType = eQuestionType.Numeric) Then
                ' Both free-text types are charted from at most the six top results rather than
                ' every distinct answer.
                Dim oTR = oResults.ShowTopResults(6, True)
                m_oAxisLabels = oTR.GetAnswers
                m_oElements = oTR.GetCounts
            End If
            Dim sQuestionText As String = m_oQuestion.Text
            ' A question without text is titled with its Base's placeholder text.
            If (sQuestionText = "") Then sQuestionText = m_oQuestion.Base.EmptyQuestionText
            Me.Text = ReplaceSpecialChars(DisplayString(My.Resources.Main.ResultsFor, sQuestionText))

            ' A format outside these four cases leaves every menu check unchanged.
            Select Case m_Settings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    AbsoluteCountToolStripMenuItem.Checked = True
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
                Case ITTChartSettings.DataValueFormat.Per1Dec
                    PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
                Case ITTChartSettings.DataValueFormat.Per2Dec
                    PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True

            End Select
            ' A filtered update keeps the current control layout and only swaps the data.
            If oPartList Is Nothing Then DisplayControls()
            If (m_oQuestion.TPQuestionType = eQuestionType.MultiResponse Or
                       m_oQuestion.TPQuestionType = eQuestionType.SingleResponse Or
                       m_oQuestion.TPQuestionType = eQuestionType.TrueFalse) Then
                ' Only choice-type questions can be linked. Every other type drops any link.
                If bUpdateLinkedQuestions Then UpdateLinkedQuestions(oQuestion)
            Else
                m_oLinkedQuestion = Nothing
            End If
            ' Refresh errors are swallowed so that an update reaching a closing form does not
            ' throw.
            Try
                If Me.IsDisposed = False Then Me.Refresh()
            Catch

            End Try

            ' Anonymous questions carry no responder identity, so the fastest-responders view is
            ' turned off.
            If oQuestion.Base.Anonymous Then
                mnuFastestResponders.Enabled = False
            Else
                mnuFastestResponders.Enabled = True
            End If

            ' Saved after UpdateLinkedQuestions, which needs the previous values to decide what to
            ' reselect.
            LastState.oLastQuestion = m_oQuestion
            LastState.oLinkedQuestion = m_oLinkedQuestion

        Else '''queston is nothing?
            ' With no question, every view option is cleared and the essay label is brought to the
            ' front over the chart.
            m_oQuestion = Nothing
            LastState.oLastQuestion = Nothing
            LastState.oLinkedQuestion = Nothing
            ' Reset AW Properties here
            mnuTeamLeaderboard.Checked = False
            mnuFastestResponders.Checked = False
            mnuPartLeaderBoard.Checked = False
            mnuNone.Checked = True

            pnlChart.Visible = True
            pnlFIBNumericTable.Visible = False
            pnlLeaderBoard.Visible = False
            Me.cmsRightClick.Enabled = False
            Me.cmsToggle.Enabled = False
            Me.lblEssayQuestion.Visible = True
            btnEditMode.Visible = False
            lblChartToggle.Visible = False
            btnToggle.Visible = False
            m_CanToggleResultType = False
            btnChangeDisplay.Enabled = True


            cboLink.Enabled = False

            lblEssayQuestion.BringToFront()
        End If


    End Sub

    Private Sub UpdateLinkedQuestions(oQuestion As ITTQuestion)
        cboLink.Enabled = False

        ' While polling, no link is offered and the combo stays disabled.
        If IsPolling Then
            m_oLinkedQuestion = Nothing
            Exit Sub
        End If

        Dim sName As String
        Dim oComboItem As MyComboItem
        Dim oItemToSelect As MyComboItem = Nothing

        ' The None entry is always at index 0 and carries no question, which marks "no link".
        oComboItem = New MyComboItem(My.Resources.Main.NoneParen, Nothing)

        cboLink.Items.Clear()
        cboLink.Items.Add(oComboItem)

        'populates the drop down list with all questions of type MR/MC/TF
        cboLink.DisplayMember = "Text"
        cboLink.ValueMember = "Question"

        ' Candidates are the single-response, multi-response and true/false questions under the
        ' same parent, except the current question.
        For i As Integer = 0 To oQuestion.Parent.Questions.Count - 1
            Dim oQ As ITTQuestion
            oQ = oQuestion.Parent.Question(i)
            If ((oQ.TPQuestionType = eQuestionType.MultiResponse) Or (oQ.TPQuestionType = eQuestionType.SingleResponse) Or oQ.TPQuestionType = eQuestionType.TrueFalse) Then
                If Not (oQ Is m_oQuestion) Then
                    sName = ReplaceSpecialChars(oQ.Text)
                    If sName = "" Then
                        sName = oQ.Base.EmptyQuestionText
                    End If
                    oComboItem = New MyComboItem(sName, oQ)
                    cboLink.Items.Add(oComboItem)
                    ' A previous link is reselected only when the form shows the same question it
                    ' showed last time.
                    If m_oQuestion Is LastState.oLastQuestion AndAlso oQ Is LastState.oLinkedQuestion Then oItemToSelect = oComboItem
                End If
            End If
        Next
        ' More than one item means at least one real candidate besides None. Otherwise the combo
        ' stays disabled.
        If cboLink.Items.Count > 1 Then
            If oItemToSelect Is Nothing Then
                cboLink.SelectedIndex = 0
            Else
                cboLink.SelectedItem = oItemToSelect
            End If
            ' In edit mode the combo is filled but stays disabled.
            If m_bEditMode = False Then
                cboLink.Enabled = True
            End If
        End If
    End Sub

    Public Sub SetFormDimensions()
        ''right to left check
        If m_bRightToLeft Then
            Me.SuspendLayout()
            Me.RightToLeftLayout = True
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
            ' Mirrors the button horizontally: new left = panel width minus the old right edge.
            ' For example, width 800, left 10 and button width 100 give 690.
            btnToggle.Left = pnlChart.Width - (btnToggle.Left + btnToggle.Width)
            btnToggle.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            btnEditMode.Left = pnlChart.Width - (btnEditMode.Left + btnEditMode.Width)
            btnEditMode.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            btnChangeDisplay.Left = pnlChart.Width - (btnChangeDisplay.Left + btnChangeDisplay.Width)
            btnChangeDisplay.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
            Me.ResumeLayout()
        Else
            Me.SuspendLayout()
            Me.RightToLeftLayout = False
            Me.RightToLeft = Windows.Forms.RightToLeft.No
            btnToggle.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            btnEditMode.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            btnChangeDisplay.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
            Me.ResumeLayout()
        End If
        ' The fixed size is set after the layout switch, in both directions.
        Me.Height = 660
        Me.Width = 860
    End Sub

    ''' <summary>
    ''' oDataLabels must have at least as many slots as oElements. dElementMaxValue only sets the
    ''' pad width for absolute counts.
    ''' </summary>
    Public Sub DetermineDataLabels(ByRef oDataLabels() As String, ByVal oElements() As Double, ByRef dElementMaxValue As Double, ByVal oDivisor As Integer)
        Dim i As Integer
        Dim iNumOfDecimalPlaces As Integer
        Dim iSpacingRequired As Integer

        ' Edit mode shows zeros in place of real values.
        If (m_bEditMode = True) Then
            For i = 0 To oElements.Length - 1
                oDataLabels(i) = "0"
            Next
        Else
            Select Case m_Settings.AWChartValueFormat
                Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                    ' The pad width is the digit count of the maximum value. For example, a
                    ' maximum of 125 gives width 3, so a count of 7 becomes "  7".
                    Dim intMaxValueLength As Integer = CInt(dElementMaxValue).ToString().Length
                    For i = 0 To oElements.Length - 1
                        oDataLabels(i) = CInt(oElements(i))
                        oDataLabels(i) = oDataLabels(i).PadLeft(intMaxValueLength, " ")
                    Next
                Case Else
                    Select Case m_Settings.AWChartValueFormat
                        Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                            iSpacingRequired = 3  '100%
                            ' Rounding the fraction to two places before multiplying by 100 gives
                            ' a whole percent. For example, 1 of 4 gives 0.25, then 25, then "
                            ' 25%".
                            iNumOfDecimalPlaces = 2
                        Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                            iSpacingRequired = 5  '100.0%
                            ' Three places keep one decimal after the multiplication. For example,
                            ' 1 of 8 gives 0.125, then 12.5, padded to " 12.5%".
                            iNumOfDecimalPlaces = 3
                        Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                            iSpacingRequired = 6  '100.00%
                            iNumOfDecimalPlaces = 4
                    End Select

                    For i = 0 To oElements.Length - 1
                        ' A zero divisor skips the division and shows "0", which is still padded
                        ' and given a "%".
                        If oDivisor = 0 Then
                            oDataLabels(i) = "0"
                        Else
                            oDataLabels(i) = Math.Round(Val(oElements(i) / oDivisor), iNumOfDecimalPlaces) * 100
                        End If
                        oDataLabels(i) = oDataLabels(i).PadLeft(iSpacingRequired, " ")
                        oDataLabels(i) &= "%"
                    Next
            End Select
        End If
    End Sub


End Class
