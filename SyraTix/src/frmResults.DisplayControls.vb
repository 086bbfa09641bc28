' Brings the results form's controls into line with its current state: which leaderboard is
' selected, the question's type, whether responses are being polled, edit mode, the comparative
' link choice and whether the form is hosted by the session editor. DisplayControls is the single
' place that sets panel visibility, button enablement, menu checks and the m_CanToggleResultType
' flag. Properties such as EditMode and IsSessionEditor only store flags, so DisplayControls has
' to run afterwards for the form to reflect them. ResetLinkComboIndex moves the link combo back to
' its first item, which sends DisplayControls down its non-comparative chart path.
Imports CYVIRO

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

#Region "Member Declarations"

    ''' <summary>
    ''' Shared, so a single instance serves every frmResults form in the process and is created
    ''' once, when the class is first used.
    ''' </summary>
    Private Shared LastState As New frmResultsLastState

#End Region

#Region "Properties"

    ''' <summary>
    ''' Selects the first link entry only when the combo has items, which avoids setting index 0 on
    ''' an empty list. Index 0, like -1, is what DisplayControls treats as having no comparative
    ''' link chosen.
    ''' </summary>
    Public Sub ResetLinkComboIndex()
        If cboLink.Items.Count > 0 Then
            cboLink.SelectedIndex = 0
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Later assignments deliberately override earlier ones: the eventIDCommand check after the
    ''' question-type branches and the session-editor block at the end run last. They therefore win
    ''' over any settings made in the branches above. In each leaderboard case all four mode menu
    ''' items are set, so exactly one is checked.
    ''' </summary>
    Public Sub DisplayControls()
        'display demographics
        If Me.HasDemographics() Then
            Me.PopulateDemographicsMenu()
        End If

        Select Case LeaderBoard
            Case TPLeaderBoard.None
                'Logic specific to results for a session
                If Not m_oQuestion Is Nothing Then

                    Dim sQuestionText As String = m_oQuestion.Text

                    ' An empty question text falls back to the base's EmptyQuestionText, so the
                    ' caption never reads as a bare "results for" with nothing after it.
                    If sQuestionText = "" Then
                        sQuestionText = m_oQuestion.Base.EmptyQuestionText

                    End If

                    Me.Text = ControlModule.ReplaceSpecialChars(Common.DisplayString(My.Resources.Main.ResultsFor, sQuestionText))

                Else
                    ' With no question loaded, the caption is a fixed string rather than a
                    ' resource lookup.
                    Me.Text = "DraleZa"
                End If
                mnuNone.Checked = True
                mnuTeamLeaderboard.Checked = False
                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = False
                If Not m_oQuestion Is Nothing Then
                    ' Numeric and short-answer questions show the fill-in/numeric panel instead of
                    ' the chart. Its data sub-panel appears only when the question base uses a
                    ' correct-answer indicator.
                    If m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.Numeric OrElse m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer Then
                        pnlChart.Visible = False
                        Me.pnlLeaderBoard.Visible = False
                        Me.pnlFIBNumericMain.Visible = True
                        If m_oQuestion.Base.UseCorrectAnswerIndicator Then
                            Me.pnlFIBNumericData.Visible = True
                        Else
                            Me.pnlFIBNumericData.Visible = False
                        End If


                        lblEssayQuestion.Visible = False
                        lblEssayQuestion.SendToBack()
                        'Toggle Graph Between Percentage and Response Up
                        cmsRightClick.Enabled = False
                        cmsToggle.Enabled = True
                        ' The display cannot be changed while devices are polling, and is enabled
                        ' again on the next call after polling stops.
                        If ResponseDevices.IsPolling Then
                            Me.btnChangeDisplay.Enabled = False
                        Else
                            Me.btnChangeDisplay.Enabled = True
                        End If
                        Me.btnEditMode.Visible = True
                        Me.lblChartToggle.Visible = False
                        Me.btnToggle.Visible = True
                        m_CanToggleResultType = True
                        Me.pnlDemographics.Visible = False
                        Me.cboLink.Visible = False
                        Me.lblComparative.Visible = False
                        ' The edit-mode button stays visible but disabled for numeric and
                        ' short-answer results.
                        Me.btnEditMode.Enabled = False
                        ' Resets the results display to the configured default on every call,
                        ' before SetFIBNumericDisplayControls runs, so that method sees the
                        ' default rather than any earlier choice.
                        eResultsDisplay = (m_Settings.DefaultResultsDisplay)
                        Me.SetFIBNumericDisplayControls()
                        UpdateText()
                    ElseIf m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.Essay Then
                        pnlFIBNumericMain.Visible = False
                        Me.pnlLeaderBoard.Visible = False
                        pnlChart.Visible = False
                        Me.lblEssayQuestion.Visible = True
                        Me.lblEssayQuestion.BringToFront()
                        Me.cmsRightClick.Enabled = False
                        Me.cmsToggle.Enabled = False
                        If ResponseDevices.IsPolling Then
                            Me.btnChangeDisplay.Enabled = False
                        Else
                            Me.btnChangeDisplay.Enabled = True
                        End If

                        Me.btnEditMode.Visible = False
                        Me.lblChartToggle.Visible = False
                        Me.btnToggle.Visible = False
                        m_CanToggleResultType = False
                        Me.pnlDemographics.Visible = False
                        Me.cboLink.Visible = False
                        Me.lblComparative.Visible = False
                    Else
                        pnlFIBNumericMain.Visible = False
                        Me.pnlLeaderBoard.Visible = False
                        Me.pnlDemographics.Visible = False

                        pnlChart.Visible = True
                        Me.lblEssayQuestion.Visible = False
                        Me.lblEssayQuestion.SendToBack()
                        ' Index 0 or -1 (nothing selected) means a plain chart; any higher index
                        ' means a comparative link is in use and the else branch below applies.
                        If (cboLink.SelectedIndex = 0 OrElse cboLink.SelectedIndex = -1) Then
                            cmsToggle.Enabled = True
                            cmsRightClick.Enabled = True
                            If ResponseDevices.IsPolling Then
                                Me.btnEditMode.Enabled = False
                                Me.btnChangeDisplay.Enabled = False
                                Me.btnToggle.Enabled = True
                                m_CanToggleResultType = True
                                Me.btnEditMode.Selected = False
                                Me.cboLink.Visible = True
                                Me.lblComparative.Visible = True
                                Me.cboLink.Enabled = False
                            Else
                                ' In edit mode the change-display and toggle buttons are disabled
                                ' and the link combo is hidden, so the chart cannot be switched
                                ' while it is being edited.
                                If m_bEditMode Then
                                    Me.btnChangeDisplay.Enabled = False
                                    Me.btnToggle.Enabled = False
                                    m_CanToggleResultType = False
                                    Me.cboLink.Visible = False
                                Else
                                    ' Questions with group assignment never allow edit mode.
                                    If m_oQuestion.Base.GroupAssignment = True Then
                                        Me.btnEditMode.Enabled = False
                                    Else
                                        Me.btnEditMode.Enabled = True
                                    End If
                                    Me.btnChangeDisplay.Enabled = True
                                    Me.btnEditMode.Selected = False
                                    If m_oQuestion.TPQuestionType <> Lorvonia.TTSessionLibrary.eQuestionType.eventIDCommand Then
                                        Me.cboLink.Visible = True
                                        Me.lblComparative.Visible = True
                                    End If
                                End If
                            End If
                            Me.btnToggle.Visible = True
                            ' Recomputes the flag set in the branches above. For example, with
                            ' polling off and edit mode on, the result is False, matching the
                            ' earlier assignment; with polling on, it is True whatever the edit
                            ' mode.
                            m_CanToggleResultType = ResponseDevices.IsPolling OrElse Not m_bEditMode
                            Me.btnEditMode.Visible = True
                            ' eventIDCommand and PriorityRanking questions lose the edit-mode
                            ' button even if it was enabled just above.
                            If m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.eventIDCommand OrElse (m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.PriorityRanking) Then
                                Me.btnEditMode.Enabled = False
                            End If
                        Else
                            ' With a comparative link selected, only toggling remains available.
                            ' Edit mode, change display and the right-click menu are disabled, and
                            ' edit mode is deselected.
                            cmsToggle.Enabled = True
                            cmsRightClick.Enabled = False
                            Me.btnEditMode.Enabled = False
                            Me.btnChangeDisplay.Enabled = False
                            Me.btnToggle.Enabled = True
                            m_CanToggleResultType = True
                            Me.btnEditMode.Selected = False
                        End If

                    End If
                    ' Applied after every question-type branch, so eventIDCommand questions never
                    ' show the link combo or its label.
                    If m_oQuestion.TPQuestionType = Lorvonia.TTSessionLibrary.eQuestionType.eventIDCommand Then
                        Me.cboLink.Visible = False
                        Me.lblComparative.Visible = False
                    End If
                Else
                    ' No question: the essay label is shown in place of any chart. The link combo
                    ' is only disabled here, so its visibility stays as previously set.
                    pnlChart.Visible = False
                    pnlFIBNumericMain.Visible = False
                    Me.pnlLeaderBoard.Visible = False
                    Me.lblEssayQuestion.Visible = True
                    Me.lblEssayQuestion.BringToFront()
                    Me.cmsRightClick.Enabled = False
                    Me.cmsToggle.Enabled = False
                    Me.btnEditMode.Visible = False
                    Me.lblChartToggle.Visible = False
                    Me.btnToggle.Visible = False
                    m_CanToggleResultType = False
                    Me.pnlDemographics.Visible = False
                    Me.cboLink.Enabled = False
                End If
            Case TPLeaderBoard.TeamLeaderBoard
                'Logic specific to results for a Team Leader Board

                Me.Text = My.Resources.Main.TeamLeaderboard


                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = True

                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = False

                ' The leaderboard cases hide the chart and the numeric table, bring the shared
                ' leaderboard panel to the front, and remove the toggle, edit-mode and link
                ' controls.
                pnlChart.Visible = False
                Me.pnlFIBNumericTable.Visible = False
                Me.pnlLeaderBoard.Visible = True
                Me.pnlLeaderBoard.BringToFront()

                Me.btnToggle.Visible = False
                m_CanToggleResultType = False
                Me.btnEditMode.Visible = False
                Me.pnlDemographics.Visible = False
                Me.lblChartToggle.Visible = False
                Me.cboLink.Visible = False

            Case TPLeaderBoard.ParticipantLeaderBoard
                'Logic specific to results for a Participant Leader Board

                Me.Text = My.Resources.Main.ParticipantLeaderboard
                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = False

                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = True

                pnlChart.Visible = False
                Me.pnlFIBNumericTable.Visible = False
                Me.pnlLeaderBoard.Visible = True
                Me.pnlLeaderBoard.BringToFront()
                mnuPartLeaderBoard.Checked = True
                Me.btnToggle.Visible = False
                m_CanToggleResultType = False
                Me.btnEditMode.Visible = False
                Me.pnlDemographics.Visible = False
                Me.lblChartToggle.Visible = False
                Me.cboLink.Visible = False

            Case TPLeaderBoard.FastestResponders
                'Logic specific to results for a Fastest Responders 
                Me.Text = My.Resources.Main.FastestResponder

                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = False

                mnuFastestResponders.Checked = True
                mnuPartLeaderBoard.Checked = False

                pnlChart.Visible = False
                Me.pnlFIBNumericTable.Visible = False
                Me.pnlLeaderBoard.Visible = True
                Me.pnlLeaderBoard.BringToFront()
                mnuFastestResponders.Checked = True

                Me.btnToggle.Visible = False
                m_CanToggleResultType = False
                Me.btnEditMode.Visible = False
                Me.pnlDemographics.Visible = False
                Me.lblChartToggle.Visible = False
                Me.cboLink.Visible = False
        End Select

        ' Runs after every leaderboard case, so inside the session editor the link combo is always
        ' hidden and display and edit changes are always disabled.
        If m_IsSessionEditor Then
            Me.cboLink.Visible = False
            Me.btnChangeDisplay.Enabled = False
            Me.btnEditMode.Enabled = False
            Me.lblChartToggle.Visible = False
        End If
    End Sub

    Public Property IsSessionEditor() As Boolean
        Get
            Return m_IsSessionEditor
        End Get
        Set(ByVal value As Boolean)
            m_IsSessionEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Escape closes the results form.
    ''' </summary>
    Private Sub frmResults_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no question is loaded; DisplayControls handles that case with its
    ''' no-question branch.
    ''' </summary>
    Public ReadOnly Property Question() As Lorvonia.TTSessionLibrary.ITTQuestion
        Get
            Return m_oQuestion
        End Get
    End Property

    ''' <summary>
    ''' Setting this only stores the flag; the controls change on the next DisplayControls call.
    ''' </summary>
    Public Property EditMode() As Boolean
        Get
            If m_bEditMode Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            m_bEditMode = value
        End Set
    End Property

End Class
