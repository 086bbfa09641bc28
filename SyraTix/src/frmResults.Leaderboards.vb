' Builds and refreshes the results form's text tables and its leaderboard panel. DrawText creates
' the answer/count grid and the keyword/match table once, and stores the label references in form
' fields. UpdateText later rewrites those labels from m_oAxisLabels, m_oElements, m_CorrectValue
' and m_MatchCount, and blanks them while ResponseDevices is polling. The leaderboard menu
' handlers behave like a radio group: each one checks one item, sets LeaderBoard, fills
' pnlLeaderBoard through a Populate routine and calls DisplayControls, all between SuspendLayout
' and ResumeLayout. The participant and fastest-responder boards place twenty slots into two
' blocks of ten rows, each slot a value cell followed by a name cell.
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.SessionLibrary
Imports System.Threading.Thread
Imports System.XML
Imports System.Xml.XPath
Imports TTChart
Imports TTMyPaint
Imports SyraTix.MyPaint_Picture_Objects


Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies localized resource strings to the toggle menu, the labels and the four leaderboard
    ''' menu items. The toggle entries are addressed by position 0 to 2, so cmsToggle must already
    ''' hold at least three items in that order when this runs.
    ''' </summary>
    Public Sub SetFormText()
        cmsToggle.Items(0).Text = My.Resources.Main.PerNoDec
        cmsToggle.Items(1).Text = My.Resources.Main.PerOneDec
        cmsToggle.Items(2).Text = My.Resources.Main.PerTwoDec

        lblEssayQuestion.Text = My.Resources.Main.EssayQuestionLabel

        Me.lblChartToggle.Text = My.Resources.Main.ClickToggle

        Me.mnuNone.Text = My.Resources.Main.PresCardForm_None
        Me.mnuTeamLeaderboard.Text = My.Resources.Main.TeamLeaderboard
        Me.mnuPartLeaderBoard.Text = My.Resources.Main.ParticipantLeaderboard
        Me.mnuFastestResponders.Text = My.Resources.Main.FastestResponder

        Me.lblComparative.Text = My.Resources.Main.CompareText
    End Sub

    Public Sub DrawText()
        ' Polling state is read once, before any cell is built. While a poll is running, the
        ' answer and count cells are created with no text, and UpdateText fills them later once
        ' polling has stopped.
        Dim bNotPolling As Boolean = Not ResponseDevices.IsPolling
        Dim iAnsLabel As Integer = 0
        Dim iCountLabel As Integer = 0
        Dim iRow As Integer

        ' TableLayoutPanel.Controls.Add takes the column first and the row second. Here iRow
        ' therefore picks the column (0 = answer text, 1 = counts) and iCol picks one of six rows,
        ' giving a 2 x 6 grid.
        Do While iRow <= 1 'iRow 0=labels, iRow = 1 counts
            Dim iCol As Integer = 0
            Do While iCol <= 5
                Dim pnl As Panel
                Dim lbl As Label
                pnl = New Panel
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.Dock = DockStyle.Fill
                ' Row shading alternates by iCol: rows 0, 2 and 4 are white, and rows 1, 3 and 5
                ' are WhiteSmoke.
                If iCol = 0 Or iCol Mod 2 = 0 Then
                    pnl.BackColor = Color.White
                Else
                    pnl.BackColor = Color.WhiteSmoke
                End If

                If iRow Mod 2 = 0 Then  'only even rows are populated with Labels
                    ' The label is kept in oAnswerLabels so UpdateText can rewrite it without
                    ' rebuilding the grid. Both oAnswerLabels and oCountLabels need room for six
                    ' entries, indexes 0 to 5.
                    oAnswerLabels(iAnsLabel) = lbl
                    lbl.TextAlign = ContentAlignment.MiddleLeft
                    ' Cells past the end of m_oAxisLabels get no text. For example, three answers
                    ' fill rows 0 to 2, and rows 3 to 5 stay empty.
                    If iAnsLabel <= m_oAxisLabels.Length - 1 Then
                        If bNotPolling Then
                            lbl.Text = Trim(m_oAxisLabels(iAnsLabel))
                        End If
                    End If
                Else  'only odd rows get counts
                    oCountLabels(iCountLabel) = lbl
                    lbl.TextAlign = ContentAlignment.MiddleRight
                    ' The count column is bounded by m_oElements on its own, so a counts array
                    ' shorter than the label array leaves only the extra count cells empty.
                    If iCountLabel <= m_oElements.Length - 1 Then
                        If bNotPolling Then
                            lbl.Text = m_oElements(iCountLabel)
                        End If
                    End If
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlFIBNumericTable.Controls.Add(pnl, iRow, iCol)

                ' Each column has its own counter, so each label array is filled from 0 to 5 in
                ' row order.
                If iRow Mod 2 = 0 Then
                    iAnsLabel += 1
                Else
                    iCountLabel += 1
                End If
                iCol += 1
            Loop
            iRow += 1
        Loop
        ' The second table is 2 x 2 and uses the same column-then-row order. Column 0 holds the
        ' Keywords and Matched captions, column 1 holds the correct value and the match count, and
        ' the second row is shaded.
        iRow = 0
        Do While iRow <= 1  'iRow 0=labels, iRow = 1 counts
            Dim iCol As Integer = 0
            Do While iCol <= 1
                Dim pnl As Panel
                Dim lbl As Label
                pnl = New Panel
                pnl.BackColor = Color.White
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Dock = DockStyle.Fill
                If iRow = 0 And iCol = 0 Then
                    lbl.Text = My.Resources.Main.KeywordsColon
                    ' Only the Keywords caption is kept in a field; the Matched caption label is
                    ' not stored.
                    oCorrectValueDescription = lbl
                ElseIf iRow = 0 And iCol = 1 Then
                    lbl.Text = My.Resources.Main.MatchedColon
                    pnl.BackColor = Color.WhiteSmoke
                ElseIf iCol = 0 Then
                    ' Unlike the answer grid, the correct value and match count are written here
                    ' whether or not polling is active.
                    lbl.Text = m_CorrectValue
                    oCorrectValue = lbl
                ElseIf iCol = 1 Then
                    pnl.BackColor = Color.WhiteSmoke
                    lbl.Text = m_MatchCount
                    oMatchCountLabel = lbl
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlFIBNumericData.Controls.Add(pnl, iRow, iCol)
                iCol += 1
            Loop
            iRow += 1
        Loop
    End Sub

    ''' <summary>
    ''' Rewrites the labels DrawText created and re-applies the current TableFont to them. Before
    ''' DrawText has run, the label fields are Nothing, so every branch below skips them and nothing
    ''' changes.
    ''' </summary>
    Public Sub UpdateText()
        Dim bNotPolling As Boolean = Not ResponseDevices.IsPolling
        Dim iIndex As Integer

        If bNotPolling Then
            For iIndex = 0 To 5
                ' Both labels of a row must exist before either of them is touched.
                If Not oAnswerLabels(iIndex) Is Nothing AndAlso Not oCountLabels(iIndex) Is Nothing Then
                    oAnswerLabels(iIndex).Font = m_Settings.TableFont
                    oAnswerLabels(iIndex).AutoEllipsis = True
                    oCountLabels(iIndex).Font = m_Settings.TableFont
                    ' Rows past the end of m_oAxisLabels are cleared, so a question with fewer
                    ' answers than the previous one leaves no old text behind. m_oElements is read
                    ' at the same index, so it needs at least as many entries as m_oAxisLabels.
                    If iIndex < m_oAxisLabels.Length Then
                        oAnswerLabels(iIndex).Text = m_oAxisLabels(iIndex)
                        oCountLabels(iIndex).Text = m_oElements(iIndex)
                    Else
                        oAnswerLabels(iIndex).Text = ""
                        oCountLabels(iIndex).Text = ""
                    End If
                End If
            Next

            If Not oCorrectValue Is Nothing Then
                oCorrectValue.Font = m_Settings.TableFont
                oCorrectValue.AutoEllipsis = True
                oCorrectValue.Text = m_CorrectValue
            End If
            If Not oMatchCountLabel Is Nothing Then
                oMatchCountLabel.Font = m_Settings.TableFont
                oMatchCountLabel.Text = m_MatchCount
            End If
        Else
            ' While polling, every existing cell is blanked, but the fonts are still refreshed
            ' from TableFont.
            For iIndex = 0 To 5
                If Not oAnswerLabels(iIndex) Is Nothing AndAlso Not oCountLabels(iIndex) Is Nothing Then
                    oAnswerLabels(iIndex).Font = m_Settings.TableFont
                    oCountLabels(iIndex).Font = m_Settings.TableFont
                    If iIndex < m_oAxisLabels.Length Then
                        oAnswerLabels(iIndex).Text = ""
                        oCountLabels(iIndex).Text = ""
                    Else
                        oAnswerLabels(iIndex).Text = ""
                        oCountLabels(iIndex).Text = ""
                    End If
                End If
            Next
            If Not oCorrectValue Is Nothing Then
                oCorrectValue.Font = m_Settings.TableFont
                oCorrectValue.Text = ""
            End If
            If Not oMatchCountLabel Is Nothing Then
                oMatchCountLabel.Font = m_Settings.TableFont
                oMatchCountLabel.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Committing a choice in cboLink sets the question to compare against. That question's counts
    ''' go into m_oElements2, and its divisor, from TTQuestionExtensions.Denominator with the
    ''' AWResponseDivisor setting, goes into m_oDivisor2.
    ''' </summary>
    Private Sub cboLink_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLink.SelectionChangeCommitted
        If Not cboLink.SelectedItem Is Nothing Then
            ' The selected item is read late-bound through its question member, so every item
            ' placed in cboLink must expose one.
            m_oLinkedQuestion = CType(cboLink.SelectedItem.question, ITTQuestion)
        Else
            m_oLinkedQuestion = Nothing
        End If

        If Not m_oLinkedQuestion Is Nothing Then
            Dim oRslts As TTResults = m_oLinkedQuestion.GetResults
            m_oDivisor2 = TTQuestionExtensions.Denominator(oRslts, m_Settings.AWResponseDivisor)

            m_oElements2 = oRslts.GetCounts
        Else
            ' With no linked question, m_oElements2 becomes a single zero entry and m_oDivisor2
            ' becomes zero.
            Dim x(0) As Double
            m_oElements2 = x
            m_oDivisor2 = 0
        End If

        If Not m_oQuestion Is Nothing Then
            ' The data is refreshed only when the first demographics menu item is not selected.
            ' This call passes False as its last argument, while DisplayOriginalResults passes
            ' True.
            If Not cmsDemographics.Items(0).Selected Then
                UpdateData(m_oQuestion, Nothing, False)
            End If
        End If
        ' The choice is saved in LastState before DisplayControls and Refresh redraw the form.
        LastState.oLinkedQuestion = m_oLinkedQuestion
        DisplayControls()
        Me.Refresh()
    End Sub

    Private Sub mnuNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNone.Click
        DisplayOriginalResults()
    End Sub

    Private Sub DisplayOriginalResults()
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           DisplayOriginalResults
        ''
        ''     Inputs:         none
        ''
        ''     Returns:        void
        ''
        ''     Calls:          DisplayControls()
        ''                      UpdateData()
        ''
        ''     Description:    This routine setups the form and sets the active leaderboard to None.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Me.SuspendLayout()
        ' The four menu items work as a radio group: each handler checks exactly one item and
        ' clears the rest. btnChangeDisplay is selected only while a leaderboard is active.
        mnuNone.Checked = True
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = False
        btnChangeDisplay.Selected = False
        Me.LeaderBoard = TPLeaderBoard.None

        ' Here DisplayControls runs before UpdateData, whereas the leaderboard handlers populate
        ' their board first and then call DisplayControls. With no current question, only the
        ' controls are switched.
        DisplayControls()

        If Not m_oQuestion Is Nothing Then
            UpdateData(m_oQuestion, Nothing, True)
        End If

        Me.ResumeLayout()
    End Sub

    Private Sub mnuTeamLeaderboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamLeaderboard.Click
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           mnuTeamLeaderboard_Click
        ''
        ''     Inputs:         Sender, EventArgs
        ''
        ''     Returns:        void
        ''
        ''     Calls:          PopulateTeamLeaderBoard()
        ''                     DisplayControls()
        ''
        ''     Description:    This routine setups the form and sets the active leaderboard to Teams.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Me.SuspendLayout()
        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = True
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = False
        btnChangeDisplay.Selected = True
        ' LeaderBoard is set before the board is filled, and the board is filled before
        ' DisplayControls runs.
        Me.LeaderBoard = TPLeaderBoard.TeamLeaderBoard
        PopulateTeamLeaderBoard()
        DisplayControls()
        Me.ResumeLayout()
    End Sub

    Private Sub mnuPartLeaderBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPartLeaderBoard.Click
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           mnuPartLeaderBoard_Click()
        ''
        ''     Inputs:         sender, EventArgs
        ''
        ''     Returns:        void
        ''
        ''     Calls:          PopulateParticipantLeaderBoard()
        ''                     DisplayControls()
        ''
        ''     Description:    This routine setups the form and sets the active leaderboard to Participants.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Me.SuspendLayout()
        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = True
        mnuFastestResponders.Checked = False
        btnChangeDisplay.Selected = True
        ' Same order as the team handler: set LeaderBoard, fill pnlLeaderBoard, then call
        ' DisplayControls.
        Me.LeaderBoard = TPLeaderBoard.ParticipantLeaderBoard
        PopulateParticipantLeaderboard()
        DisplayControls()
        Me.ResumeLayout()
    End Sub

    Private Sub mnuFastestResponders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFastestResponders.Click
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           mnuFastestResponders_Click
        ''
        ''     Inputs:         Sender, EventArgs
        ''
        ''     Returns:        void
        ''
        ''     Calls:          PopulateFastestResponders()
        ''                     DisplayControls()
        ''
        ''     Description:    This routine setups the form and sets the active leaderboard to Fastest Responders.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Me.SuspendLayout()
        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = True
        btnChangeDisplay.Selected = True
        ' Same order as the other leaderboard handlers.
        Me.LeaderBoard = TPLeaderBoard.FastestResponders
        PopulateFastestResponders()
        DisplayControls()
        Me.ResumeLayout()
    End Sub

    Private Sub PopulateParticipantLeaderboard()
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           PopulateParticipantLeaderboard
        ''
        ''     Inputs:         none
        ''
        ''     Returns:        void
        ''
        ''     Calls:          ITTSession.SortParticipantsByScore()
        ''                     DisplayString()
        ''
        ''     Description:    This routine populates the Participant Leaderboard
        ''                     based on the results from calling SortParticipants ByScore.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Dim iRow As Integer
        Dim iCol As Integer
        Dim iParticipants As Integer = 0
        Dim lbl As Label
        Dim pnl As Panel
        Dim oParticipants() As TTParticipant
        ' Cumulative ranks participants over the whole session, so no question is passed; any
        ' other setting ranks them by the current question. The full participant count is
        ' requested, and the display limit below decides how many are shown.
        If m_Settings.ScoreCalculation_ParticipantScores = iTTTPAWSettings.TTScoreCalculation.Cumulative Then
            oParticipants = ControlModule.m_oSession.SortParticipantsByScore(ControlModule.m_oSession.ParticipantList.Count, Nothing)
        Else
            oParticipants = ControlModule.m_oSession.SortParticipantsByScore(ControlModule.m_oSession.ParticipantList.Count, ControlModule.m_oSession.CurrentQuestion)
        End If

        Dim oResponse As TTResponse = Nothing
        ' A Nothing result exits before the panel is cleared, so whatever board was shown before
        ' stays on screen.
        If oParticipants Is Nothing Then
            Exit Sub
        End If

        pnlLeaderBoard.Controls.Clear()

        ' There are twenty slots. Slots 0 to 9 fill rows 0 to 9 of columns 0 and 1; then iRow
        ' wraps to 0 and slots 10 to 19 fill columns 4 and 5. For example, slot 12 lands in row 2
        ' of columns 4 and 5.
        For iDisplayIndex As Integer = 0 To 19
            If iRow > 9 Then
                iRow = 0
                iCol = 4
            End If
            ' Even rows get white panels and odd rows get WhiteSmoke panels. Apart from the colour
            ' and the Anchor setting, both branches build the same two cells.
            If iRow = 0 Or iRow Mod 2 = 0 Then
                pnl = New Panel
                pnl.BackColor = Color.White
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                ' A slot is filled only while its index is within both the sorted array and
                ' ParticipantCount_ParticipantScores. For example, with 15 participants and a
                ' limit of 8, slots 8 to 19 stay as empty cells.
                If iDisplayIndex < oParticipants.Length AndAlso iDisplayIndex < m_Settings.ParticipantCount_ParticipantScores Then
                    If Not oParticipants(iDisplayIndex) Is Nothing Then
                        Select Case m_Settings.ScoreCalculation_ParticipantScores
                            Case iTTTPAWSettings.TTScoreCalculation.Cumulative
                                lbl.Text = oParticipants(iDisplayIndex).TotalPoints.ToString("#.##")
                            Case iTTTPAWSettings.TTScoreCalculation.Sngl
                                ' Sngl scoring reads the participant's response to the current
                                ' question by device ID. With no response, the label stays empty
                                ' and falls through to the 0 below.
                                oResponse = ControlModule.m_oSession.CurrentQuestion.Responses(oParticipants(iDisplayIndex).AssignedDeviceID)
                                If Not (IsNothing(oResponse)) Then
                                    lbl.Text = oResponse.Points.ToString("#.##")
                                End If
                        End Select
                        ' The "#.##" format turns zero into an empty string, so 0 points becomes
                        ' "" and is replaced by "0". By the same format, 12.5 shows as 12.5, 3.456
                        ' as 3.46 and 0.5 as .5.
                        If String.IsNullOrEmpty(lbl.Text) Then
                            lbl.Text = 0
                        End If

                    End If
                End If

                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol, iRow)

                pnl = New Panel
                pnl.BackColor = Color.White
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                If iDisplayIndex < oParticipants.Length AndAlso iDisplayIndex < m_Settings.ParticipantCount_ParticipantScores Then
                    iParticipants += 1
                    If Not oParticipants(iDisplayIndex) Is Nothing Then
                        ' An anonymous session always shows the ParticipantParam text built from
                        ' AnonymousName, whatever the ParticipantInfo setting says.
                        If ControlModule.m_oSession.Anonymous Then
                            lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oParticipants(iDisplayIndex).AnonymousName)

                        Else
                            'If the first name and last name are null, display device id
                            If oParticipants(iDisplayIndex).FirstName = "" AndAlso oParticipants(iDisplayIndex).LastName = "" Then
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oParticipants(iDisplayIndex).AssignedDeviceID)
                            Else
                                ' When at least one name is set, ParticipantInfo_ParticipantScores
                                ' chooses between the name, the device ID and Userinfo. The Name
                                ' case joins first and last name with a space, or uses whichever
                                ' one is set. The empty-name fallback above takes precedence over
                                ' this setting.
                                Select Case m_Settings.ParticipantInfo_ParticipantScores
                                    Case iTTTPAWSettings.TTParticipantInfo.Name
                                        If oParticipants(iDisplayIndex).FirstName <> "" AndAlso oParticipants(iDisplayIndex).LastName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).FirstName & " " & oParticipants(iDisplayIndex).LastName
                                        ElseIf oParticipants(iDisplayIndex).FirstName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).FirstName
                                        ElseIf oParticipants(iDisplayIndex).LastName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).LastName
                                        End If
                                    Case iTTTPAWSettings.TTParticipantInfo.DeviceId
                                        lbl.Text = oParticipants(iDisplayIndex).AssignedDeviceID
                                    Case iTTTPAWSettings.TTParticipantInfo.UserId
                                        lbl.Text = oParticipants(iDisplayIndex).Userinfo
                                End Select
                            End If
                        End If
                    End If
                End If

                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                ' The name cell goes one column to the right of the score, so each block reads
                ' score, then name.
                pnlLeaderBoard.Controls.Add(pnl, iCol + 1, iRow)
            Else
                pnl = New Panel
                pnl.BackColor = Color.WhiteSmoke
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft


                ' Odd rows repeat the even-row score and name logic with WhiteSmoke panels, so any
                ' change to that logic must be made in both branches.
                If iDisplayIndex < oParticipants.Length AndAlso iDisplayIndex < m_Settings.ParticipantCount_ParticipantScores Then
                    If Not oParticipants(iDisplayIndex) Is Nothing Then
                        Select Case m_Settings.ScoreCalculation_ParticipantScores
                            Case iTTTPAWSettings.TTScoreCalculation.Cumulative
                                lbl.Text = oParticipants(iDisplayIndex).TotalPoints.ToString("#.##")
                            Case iTTTPAWSettings.TTScoreCalculation.Sngl
                                oResponse = ControlModule.m_oSession.CurrentQuestion.Responses(oParticipants(iDisplayIndex).AssignedDeviceID)
                                If Not (IsNothing(oResponse)) Then
                                    lbl.Text = oResponse.Points.ToString("#.##")
                                End If
                        End Select
                        If String.IsNullOrEmpty(lbl.Text) Then
                            lbl.Text = 0
                        End If
                    End If
                End If

                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol, iRow)

                pnl = New Panel
                pnl.BackColor = Color.WhiteSmoke
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                If iDisplayIndex < oParticipants.Length AndAlso iDisplayIndex < m_Settings.ParticipantCount_ParticipantScores Then
                    iParticipants += 1
                    If Not oParticipants(iDisplayIndex) Is Nothing Then
                        If ControlModule.m_oSession.Anonymous Then
                            lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oParticipants(iDisplayIndex).AnonymousName)
                        Else
                            'If the first name and last name are null, display device id
                            If oParticipants(iDisplayIndex).FirstName = "" AndAlso oParticipants(iDisplayIndex).LastName = "" Then
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oParticipants(iDisplayIndex).AssignedDeviceID)
                            Else
                                Select Case m_Settings.ParticipantInfo_ParticipantScores
                                    Case iTTTPAWSettings.TTParticipantInfo.Name
                                        If oParticipants(iDisplayIndex).FirstName <> "" AndAlso oParticipants(iDisplayIndex).LastName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).FirstName & " " & oParticipants(iDisplayIndex).LastName
                                        ElseIf oParticipants(iDisplayIndex).FirstName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).FirstName
                                        ElseIf oParticipants(iDisplayIndex).LastName <> "" Then
                                            lbl.Text = oParticipants(iDisplayIndex).LastName
                                        End If
                                    Case iTTTPAWSettings.TTParticipantInfo.DeviceId
                                        lbl.Text = oParticipants(iDisplayIndex).AssignedDeviceID
                                    Case iTTTPAWSettings.TTParticipantInfo.UserId
                                        lbl.Text = oParticipants(iDisplayIndex).Userinfo
                                End Select
                            End If
                        End If
                    End If
                End If

                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol + 1, iRow)
            End If
            iRow += 1
        Next

    End Sub

    Private Sub PopulateFastestResponders()
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           PopulateFastestResponders
        ''
        ''     Inputs:         none
        ''
        ''     Returns:        void
        ''
        ''     Calls:          DisplayString
        ''                     Math.Round
        ''
        ''     Description:    This routine populates the Fastest Responder Leaderboard.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Dim iRow As Integer
        Dim iCol As Integer
        Dim oFastest As List(Of TTParticipant)
        Dim iParticipants As Integer = 0
        ' With no current question, oFastest stays Nothing, and the loop below still rebuilds all
        ' twenty slots as empty cells after the panel is cleared.
        If Not m_oQuestion Is Nothing Then
            ' The DisplayCorrectRespondersOnly setting is passed straight through, and the order
            ' of the returned list is the order shown on the board.
            oFastest = m_oQuestion.Base.GetFastestResponders(m_Settings.DisplayCorrectRespondersOnly)
        End If
        pnlLeaderBoard.Controls.Clear()
        ' Uses the same layout as the participant board: slots 0 to 9 in columns 0 and 1, and
        ' slots 10 to 19 in columns 4 and 5 after iRow wraps.
        For j As Integer = 0 To 19
            If iRow > 9 Then
                iRow = 0
                iCol = 4
            End If
            If iRow = 0 Or iRow Mod 2 = 0 Then
                Dim pnl As New Panel
                pnl.BackColor = Color.White
                pnl.Dock = DockStyle.Fill
                Dim lbl As New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                If Not oFastest Is Nothing Then
                    ' The number of slots shown is capped by ParticipantCount_FastestResponders.
                    ' iParticipants is incremented in the time cell of each shown slot, so the
                    ' name cell of that slot reads the slot's 1-based position.
                    If j < oFastest.Count AndAlso j < m_Settings.ParticipantCount_FastestResponders Then
                        iParticipants += 1
                        If ControlModule.m_oSession.Anonymous OrElse m_oQuestion.Base.Anonymous Then
                            ' In anonymous mode, the time comes from Responses at position j;
                            ' otherwise it comes from the response keyed by the responder's device
                            ' ID. The value is the time since StartTime in seconds, rounded to two
                            ' places with midpoints away from zero. For example, 3456 ms shows as
                            ' 3.46, and 2500 ms shows as 2.5 because the Double is converted to
                            ' text without trailing zeros.
                            lbl.Text = Math.Round(((m_oQuestion.Base.Responses(j).Time - m_oQuestion.Base.StartTime).TotalMilliseconds / 1000), 2, System.MidpointRounding.AwayFromZero)
                        Else
                            lbl.Text = Math.Round(((m_oQuestion.Base.Responses(oFastest.Item(j).AssignedDeviceID).Time - m_oQuestion.Base.StartTime).TotalMilliseconds / 1000), 2, System.MidpointRounding.AwayFromZero)
                        End If
                    End If
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol, iRow)

                pnl = New Panel
                pnl.BackColor = Color.White
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                If Not oFastest Is Nothing Then
                    If j < oFastest.Count AndAlso j < m_Settings.ParticipantCount_FastestResponders Then
                        'If the first name and last name are null, display device id
                        If oFastest(j).FirstName = "" AndAlso oFastest(j).LastName = "" Then
                            If ControlModule.m_oSession.Anonymous OrElse m_oQuestion.Base.Anonymous Then
                                ' iParticipants has already been incremented for this slot, so the
                                ' third listed responder is shown as ParticipantParam with 3.
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, iParticipants)
                            Else
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oFastest(j).AssignedDeviceID)
                            End If
                        Else
                            ' A responder with any name set is shown according to
                            ' ParticipantInfo_FastestResponders, even in anonymous mode. The
                            ' numbered text applies only when both names are empty.
                            Select Case m_Settings.ParticipantInfo_FastestResponders
                                Case iTTTPAWSettings.TTParticipantInfo.Name
                                    If oFastest(j).FirstName <> "" AndAlso oFastest(j).LastName <> "" Then
                                        lbl.Text = oFastest(j).FirstName & " " & oFastest(j).LastName
                                    ElseIf oFastest(j).FirstName <> "" Then
                                        lbl.Text = oFastest(j).FirstName
                                    ElseIf oFastest(j).LastName <> "" Then
                                        lbl.Text = oFastest(j).LastName
                                    End If
                                Case iTTTPAWSettings.TTParticipantInfo.DeviceId
                                    lbl.Text = oFastest(j).AssignedDeviceID
                                Case iTTTPAWSettings.TTParticipantInfo.UserId
                                    lbl.Text = oFastest(j).Userinfo
                            End Select
                        End If
                    End If
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol + 1, iRow)
            Else
                Dim pnl As New Panel
                pnl.BackColor = Color.WhiteSmoke
                pnl.Dock = DockStyle.Fill
                Dim lbl As New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                ' Odd rows repeat the even-row time and name logic with WhiteSmoke panels, so keep
                ' both branches in step when changing either.
                If Not oFastest Is Nothing Then
                    If j < oFastest.Count AndAlso j < m_Settings.ParticipantCount_FastestResponders Then
                        iParticipants += 1
                        If ControlModule.m_oSession.Anonymous OrElse m_oQuestion.Base.Anonymous Then
                            lbl.Text = Math.Round(((m_oQuestion.Base.Responses(j).Time - m_oQuestion.Base.StartTime).TotalMilliseconds / 1000), 2, System.MidpointRounding.AwayFromZero)
                        Else
                            lbl.Text = Math.Round(((m_oQuestion.Base.Responses(oFastest.Item(j).AssignedDeviceID).Time - m_oQuestion.Base.StartTime).TotalMilliseconds / 1000), 2, System.MidpointRounding.AwayFromZero)
                        End If
                    End If
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol, iRow)

                pnl = New Panel
                pnl.BackColor = Color.WhiteSmoke
                pnl.Dock = DockStyle.Fill
                lbl = New Label
                lbl.UseMnemonic = False
                lbl.AutoEllipsis = True
                lbl.Anchor = AnchorStyles.Top + AnchorStyles.Bottom + AnchorStyles.Left + AnchorStyles.Right
                lbl.Dock = DockStyle.Fill
                lbl.TextAlign = ContentAlignment.MiddleLeft
                If Not oFastest Is Nothing Then
                    If j < oFastest.Count AndAlso j < m_Settings.ParticipantCount_FastestResponders Then
                        'If the first name and last name are null, display device id
                        If oFastest(j).FirstName = "" AndAlso oFastest(j).LastName = "" Then
                            If ControlModule.m_oSession.Anonymous OrElse m_oQuestion.Base.Anonymous Then
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, iParticipants)
                            Else
                                lbl.Text = Common.DisplayString(My.Resources.Main.ParticipantParam, oFastest(j).AssignedDeviceID)
                            End If
                        Else
                            Select Case m_Settings.ParticipantInfo_FastestResponders
                                Case iTTTPAWSettings.TTParticipantInfo.Name
                                    If oFastest(j).FirstName <> "" AndAlso oFastest(j).LastName <> "" Then
                                        lbl.Text = oFastest(j).FirstName & " " & oFastest(j).LastName
                                    ElseIf oFastest(j).FirstName <> "" Then
                                        lbl.Text = oFastest(j).FirstName
                                    ElseIf oFastest(j).LastName <> "" Then
                                        lbl.Text = oFastest(j).LastName
                                    End If
                                Case iTTTPAWSettings.TTParticipantInfo.DeviceId
                                    lbl.Text = oFastest(j).AssignedDeviceID
                                Case iTTTPAWSettings.TTParticipantInfo.UserId
                                    lbl.Text = oFastest(j).Userinfo
                            End Select
                        End If
                    End If
                End If
                lbl.Font = m_Settings.TableFont
                pnl.Controls.Add(lbl)
                pnlLeaderBoard.Controls.Add(pnl, iCol + 1, iRow)

            End If
            iRow += 1
        Next
    End Sub

    Private Sub PopulateTeamLeaderBoard()
        '' /* ---------------------------------------------------------------------------------- */
        ''
        ''     Name:           PopulateTeamLeaderboard
        ''
        ''     Inputs:         none
        ''
        ''     Returns:        void
        ''
        ''     Calls:          ClearLeaderBoardTable
        ''                     PopulateLeaderboardItem
        ''
        ''     Description:    This routine populates the Team Leaderboard
        ''                     based on the results from calling GetTeamLeaderboard.
        ''
        '' /* ---------------------------------------------------------------------------------- */
        Dim iTeams As Integer
        Dim oUnfilteredTeamScores As TTResults = Nothing
        iTeams = 0
        ' Cumulative uses the session's team leaderboard, and any other setting uses the current
        ' question's. Both calls pass the TeamDisplayCount and IncludeTeamPointsLessThanOne
        ' settings through unchanged.
        If m_Settings.ScoreCalculation_TeamScores = iTTTPAWSettings.TTScoreCalculation.Cumulative Then
            oUnfilteredTeamScores = ControlModule.m_oSession.GetTeamLeaderboard(m_Settings.TeamDisplayCount, m_Settings.IncludeTeamPointsLessThanOne)
        Else
            oUnfilteredTeamScores = ControlModule.m_oSession.CurrentQuestion.GetTeamLeaderboard(m_Settings.TeamDisplayCount, m_Settings.IncludeTeamPointsLessThanOne)
        End If
        ' The table is cleared only after the scores have been fetched. PopulateLeaderBoardItem
        ' then places each team by its zero-based position in the result order.
        ClearLeaderBoardTable()
        For Each team As TTResult In oUnfilteredTeamScores.Results
            ' Scores use the "0.00" format, so unlike the participant board, zero shows as 0.00
            ' and 7.5 as 7.50. team.Count supplies the score and team.Name the label text.
            PopulateLeaderBoardItem(iTeams, Format(team.Count, "0.00"), team.Name)
            iTeams += 1
        Next

    End Sub

End Class
