' Builds the add-in's own command bar in the host application and routes every control on it to
' the routine that does the work. BuildCommandBar removes any earlier bar named "DraleZa", adds
' popups, buttons and two dropdowns in a fixed order, and stores each control in a WithEvents
' field before showing the bar. Each Click or Change handler forwards to an insert, display or
' session routine, or sends a message through g_oPipeClient. The two dropdowns share state with
' ControlModule and the session: changing either while data is loaded can require a session reset
' and rolls the selection back when the reset is refused or fails. The public control helpers act
' on fields that only BuildCommandBar assigns, so it has to run first, and GetImage and GetMask
' turn resource images into the picture and mask pairs the buttons display.
Imports Microsoft.Office.Core
Imports Office = Microsoft.Office.Core
Imports System.Windows.Forms
Imports Lorvonia.TTNamedPipe
Imports System.Drawing

''' <summary>
''' Owns the "DraleZa" command bar in the host application. It builds all of the bar's controls
''' and routes each control's Click or Change to the matching insert, display or session routine.
''' </summary>
Module TPCommandBar

    ''' <summary>
    ''' Each control field is declared WithEvents so that the Handles clauses further down bind to
    ''' whatever object was last assigned to it. BuildCommandBar is the only place that assigns
    ''' these fields, so they stay Nothing until it runs, and a rebuild moves every handler onto the
    ''' new controls.
    ''' </summary>
    Private WithEvents btnMultipleChoice As CommandBarButton
    Private WithEvents btnShortAnswer As CommandBarButton
    Private WithEvents btnNumericResponse As CommandBarButton
    Private WithEvents btnTrueFalse As CommandBarButton
    Private WithEvents btnEssay As CommandBarButton
    Private WithEvents btnDemographicAssignment As CommandBarButton
    Private WithEvents btnTeamAssignment As CommandBarButton
    Private WithEvents btnPriorityRanking As CommandBarButton
    Private WithEvents btnLikert As CommandBarButton
    Private WithEvents btnAnalogy As CommandBarButton
    Private WithEvents btnWordScramble As CommandBarButton
    Private WithEvents btnM2M As CommandBarButton
    Private WithEvents btnRectangle As CommandBarButton
    Private WithEvents btnCheckmark As CommandBarButton
    Private WithEvents btnSmiley As CommandBarButton
    Private WithEvents btnStar As CommandBarButton
    Private WithEvents btnArrow As CommandBarButton
    Private WithEvents btnBlinkingRectangle As CommandBarButton
    Private WithEvents btnCustom As CommandBarButton
    Private WithEvents btnVertical As CommandBarButton
    Private WithEvents btnHorizontal As CommandBarButton
    Private WithEvents btnPie As CommandBarButton
    Private WithEvents btnDistributedPie As CommandBarButton
    Private WithEvents btnOffset As CommandBarButton
    Private WithEvents btnDoughnut As CommandBarButton
    Private WithEvents btnResponsesOnly As CommandBarButton
    Private WithEvents btn3DColumn As CommandBarButton
    Private WithEvents btn2DColumn As CommandBarButton
    Private WithEvents btn3DPie As CommandBarButton
    Private WithEvents btn2DPie As CommandBarButton
    Private WithEvents btn3DDoughnut As CommandBarButton
    Private WithEvents btn2DDoughnut As CommandBarButton
    Private WithEvents btn2DBar As CommandBarButton
    Private WithEvents btnSquare As CommandBarButton
    Private WithEvents btnLetter As CommandBarButton
    Private WithEvents btnClock As CommandBarButton
    Private WithEvents btnGemstone As CommandBarButton
    Private WithEvents btnResponseTable As CommandBarButton
    Private WithEvents btnResponseGrid As CommandBarButton
    Private WithEvents btnNonResponseGrid As CommandBarButton
    Private WithEvents btnBevel As CommandBarButton
    Private WithEvents btnExplosion As CommandBarButton
    Private WithEvents btnSpeech As CommandBarButton
    Private WithEvents btnMarquis As CommandBarButton
    Private WithEvents btnResponseCounter As CommandBarButton
    Private WithEvents btnMean As CommandBarButton
    Private WithEvents btnMedian As CommandBarButton
    Private WithEvents btnVariance As CommandBarButton
    Private WithEvents btnStandardDeviation As CommandBarButton
    Private WithEvents btnParticipantLeaderboard As CommandBarButton
    Private WithEvents btnTeamLeaderboard As CommandBarButton
    Private WithEvents btnTeamMVP As CommandBarButton
    Private WithEvents btnFastestResponders As CommandBarButton
    Private WithEvents btnRacingLeaderboard As CommandBarButton
    Private WithEvents btnWager As CommandBarButton
    Private WithEvents btnImport As CommandBarButton
    Private WithEvents btnComparativeLinks As CommandBarButton
    Private WithEvents btnConditionalBranching As CommandBarButton
    Private WithEvents btnConvertToPicture As CommandBarButton
    Private WithEvents btnDemographicComparison As CommandBarButton
    Private WithEvents btnRankingWizard As CommandBarButton
    Private WithEvents btnStandards As CommandBarButton

    ''' <summary>
    ''' The entries in this dropdown line up by position with oPLists (display names) and
    ''' oPListFiles (list ids). Its ListIndex is 1-based, with 0 meaning nothing is selected, so
    ''' entry n corresponds to array index n - 1.
    ''' </summary>
    Private WithEvents cboParticipantList As CommandBarComboBox
    Private WithEvents btnLoadList As CommandBarButton
    Private WithEvents btnNewParticipantList As CommandBarButton
    Private WithEvents btnEditParticipantList As CommandBarButton
    Private WithEvents btnRTR As CommandBarButton
    Private WithEvents btnParticipantMonitor As CommandBarButton
    ''' <summary>
    ''' Holds exactly two entries, added in BuildCommandBar: index 1 is "Live Polling" and index 2
    ''' is "Simulated". The Change handler and SetPollingControls depend on that numbering.
    ''' </summary>
    Private WithEvents cboPollingSource As CommandBarComboBox
    Private WithEvents btnReceiver As CommandBarButton
    Private WithEvents btnResponseWare As CommandBarButton

    ''' <summary>
    ''' Save, reset, continue, reports, preferences and help controls, all created in the last part
    ''' of BuildCommandBar.
    ''' </summary>
    Private WithEvents btnSave As CommandBarButton
    Private WithEvents btnSaveAs As CommandBarButton
    ''' <summary>
    ''' The Reset popup is kept as a field, unlike the other popups, so that SetPollingControls can
    ''' enable or disable both reset commands at once through their parent menu.
    ''' </summary>
    Private WithEvents mnuReset As CommandBarPopup
    Private WithEvents btnResetSession As CommandBarButton
    Private WithEvents btnResetCharts As CommandBarButton
    Private WithEvents btnContinue As CommandBarButton
    Private WithEvents btnReports As CommandBarButton
    Private WithEvents btnSettings As CommandBarButton
    Private WithEvents btnHelp As CommandBarButton

    ''' <summary>
    ''' Reports whether a command bar named "DraleZa" currently exists in PPApp.CommandBars. Any
    ''' failure of the lookup is treated the same as the bar being absent.
    ''' </summary>
    Public Function IsTPCommandBarLoaded() As Boolean

        Try
            Dim oCB As CommandBar
            ' CommandBars.Item raises an error when no bar has the given name, so a missing bar
            ' normally ends up in the Catch below rather than in the Nothing test.
            oCB = PPApp.CommandBars.Item("DraleZa")

            'if get to this point - it exists
            If oCB Is Nothing Then
                Return (False)
            Else
                Return (True)
            End If

        Catch ex As Exception
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Removes the "DraleZa" bar if one exists. It returns False when the bar is missing or cannot
    ''' be deleted, and never throws. BuildCommandBar calls it unconditionally and ignores the
    ''' result, so a first build with no existing bar is not an error.
    ''' </summary>
    Public Function DeleteCommandBar() As Boolean

        Try
            Dim oCB As CommandBar
            oCB = PPApp.CommandBars.Item("DraleZa")
            ' Deleting the bar discards its controls. The WithEvents fields keep pointing at the
            ' deleted objects until BuildCommandBar assigns new ones.
            oCB.Delete()
            Return (True)
        Catch EX As Exception
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Shows or hides a single named control. The name is matched without regard to case, so
    ''' "editParticipantList" works as well. Names that are not listed in the Select Case are
    ''' silently ignored.
    ''' </summary>
    Public Sub SetCommandVisible(ByVal command As String, ByVal bVisible As Boolean)

        Select Case UCase(command)

            Case "EDITPARTICIPANTLIST"
                ' This guard lets callers use the method before the bar is built. In that case
                ' nothing happens, and the next BuildCommandBar sets the visibility itself.
                If Not btnEditParticipantList Is Nothing Then
                    btnEditParticipantList.Visible = bVisible
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Enables or disables a single named control, matched without regard to case. "RTR" is the
    ''' only name handled, and any other name leaves every control unchanged.
    ''' </summary>
    Public Sub SetCommandEnabled(ByVal Command As String, ByVal bEnabled As Boolean)

        Select Case UCase(Command)

            Case "RTR"
                If Not btnRTR Is Nothing Then
                    btnRTR.Enabled = bEnabled
                End If


        End Select
    End Sub

    ''' <summary>
    ''' Locks the polling-source dropdown and the Reset menu while the current show slide is
    ''' actively polling, and unlocks both in every other case. That includes there being no current
    ''' slide, or the slide not being a polling slide. Both controls are dereferenced without a
    ''' Nothing check, so the bar must already have been built.
    ''' </summary>
    Public Sub SetPollingControls()
        'checks the current slide type and disables certain controls if necessary

        Dim bDisableControls As Boolean = False

        'Make sure there is a current slide
        If Not g_oCurrentShowTPSlide Is Nothing Then
            ' IsPollingSlide is checked first because the implicit conversion on the next line
            ' succeeds only when the object really is a TPPollingSlide.
            If g_oCurrentShowTPSlide.IsPollingSlide = True Then

                ' The cast gives access to IsPolling, which the general slide type used by
                ' g_oCurrentShowTPSlide does not expose here.
                Dim oPollingSlide As TPPollingSlide = g_oCurrentShowTPSlide

                'disable controls if the current slide is polling
                If oPollingSlide.IsPolling() = True Then
                    bDisableControls = True
                End If
            End If
        End If

        ' Both controls always receive the same state. This keeps anyone from changing the polling
        ' source or resetting data in the middle of a running poll.
        If bDisableControls = True Then
            cboPollingSource.Enabled = False
            mnuReset.Enabled = False
        Else
            cboPollingSource.Enabled = True
            mnuReset.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Creates the whole "DraleZa" bar from scratch. It first deletes any existing bar with that
    ''' name, so repeated calls never leave two copies. The bar is kept hidden and docked at the top
    ''' while the controls are added, and it is made visible only at the end. The controls appear
    ''' left to right in the order they are added here, so moving a block moves its place on the
    ''' bar. Each created control is assigned to its WithEvents field, which is what connects it to
    ''' the handlers below.
    ''' </summary>
    Public Sub BuildCommandBar()

        Dim oPopup As CommandBarPopup
        Dim oSubPopup As CommandBarPopup
        Dim oCB As CommandBar

        'Delete existing command bar
        DeleteCommandBar()

        'add command bar
        oCB = PPApp.CommandBars.Add("DraleZa")

        'make it invisible
        oCB.Visible = False

        'dock it at the top
        oCB.Position = MsoBarPosition.msoBarTop

        ' The "New" popup holds the question-type buttons. Its BeginGroup draws a separator before
        ' it. The Ice Breaker submenu is nested inside this popup, and oSubPopup is reused for
        ' every later submenu.
        oPopup = oCB.Controls.Add(MsoControlType.msoControlPopup)
        oPopup.Caption = "New"
        oPopup.TooltipText = "Insert New Question"
        oPopup.DescriptionText = "Insert New Interactive questions to the PowerPoint slide deck."
        oPopup.BeginGroup = True
        btnMultipleChoice = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnMultipleChoice.Caption = "Multiple Choice"
        btnMultipleChoice.Style = MsoButtonStyle.msoButtonIcon
        btnShortAnswer = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnShortAnswer.Caption = "Short Answer"
        btnShortAnswer.Style = MsoButtonStyle.msoButtonIcon
        btnNumericResponse = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnNumericResponse.Caption = "Numeric Response"
        btnNumericResponse.Style = MsoButtonStyle.msoButtonIcon
        btnTrueFalse = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnTrueFalse.Caption = "True/False"
        btnTrueFalse.Style = MsoButtonStyle.msoButtonIcon
        btnEssay = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnEssay.Caption = "Essay"
        btnEssay.Style = MsoButtonStyle.msoButtonIcon
        btnDemographicAssignment = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnDemographicAssignment.Caption = "Demographic Assignment"
        btnDemographicAssignment.Style = MsoButtonStyle.msoButtonIcon
        btnPriorityRanking = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnPriorityRanking.Caption = "Priority Ranking"
        btnPriorityRanking.Style = MsoButtonStyle.msoButtonIcon
        btnLikert = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnLikert.Caption = "Likert"
        btnLikert.Style = MsoButtonStyle.msoButtonIcon
        ' The Analogy and Word Scramble buttons are added to oSubPopup rather than oPopup, which
        ' places them in the Ice Breaker submenu.
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Ice Breaker"
        btnAnalogy = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnAnalogy.Caption = "Analogy"
        btnAnalogy.Style = MsoButtonStyle.msoButtonIcon
        btnWordScramble = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnWordScramble.Caption = "Word Scramble"
        btnWordScramble.Style = MsoButtonStyle.msoButtonIcon
        ' This button is added to oPopup again, so "Moment To Moment" appears after the Ice
        ' Breaker submenu on the New menu, not inside it.
        btnM2M = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnM2M.Caption = "Moment To Moment"
        btnM2M.Style = MsoButtonStyle.msoButtonIcon

        ' The "Objects" popup collects the items that can be placed on a question slide. Its
        ' submenus are Correct Answer Indicator, Charts, Animated Charts, Countdown, Grids, Prompt
        ' and Stats, plus a Response Counter button sitting directly on the popup.
        oPopup = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oPopup.Caption = "Objects"
        oPopup.TooltipText = "Insert Object"
        oPopup.DescriptionText = "Insert objects to the interactive questions to enhance the polling experience."
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Correct Answer Indicator"
        btnRectangle = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnRectangle.Caption = "Rectangle"
        btnRectangle.Style = MsoButtonStyle.msoButtonIcon
        btnCheckmark = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnCheckmark.Caption = "Checkmark"
        btnCheckmark.Style = MsoButtonStyle.msoButtonIcon
        btnSmiley = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnSmiley.Caption = "Smiley"
        btnSmiley.Style = MsoButtonStyle.msoButtonIcon
        btnStar = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnStar.Caption = "Star"
        btnStar.Style = MsoButtonStyle.msoButtonIcon
        btnArrow = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnArrow.Caption = "Arrow"
        btnArrow.Style = MsoButtonStyle.msoButtonIcon
        btnBlinkingRectangle = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnBlinkingRectangle.Caption = "Blinking Rectangle"
        btnBlinkingRectangle.Style = MsoButtonStyle.msoButtonIcon
        btnCustom = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnCustom.Caption = "Custom"
        btnCustom.Style = MsoButtonStyle.msoButtonIcon
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Charts"
        btnVertical = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnVertical.Caption = "Vertical"
        btnVertical.Style = MsoButtonStyle.msoButtonIcon
        btnHorizontal = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnHorizontal.Caption = "Horizontal"
        btnHorizontal.Style = MsoButtonStyle.msoButtonIcon
        btnPie = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        ' This button is captioned "3D Pie" but inserts TPChartType.Pie through btnPie_Click.
        ' The animated "3D Pie" is btn3DPie, handled by btn3DPie_Click.
        btnPie.Caption = "3D Pie"
        btnPie.Style = MsoButtonStyle.msoButtonIcon
        btnDistributedPie = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnDistributedPie.Caption = "Distributed Pie"
        btnDistributedPie.Style = MsoButtonStyle.msoButtonIcon
        btnOffset = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnOffset.Caption = "Offset"
        btnOffset.Style = MsoButtonStyle.msoButtonIcon
        btnDoughnut = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnDoughnut.Caption = "Doughnut"
        btnDoughnut.Style = MsoButtonStyle.msoButtonIcon
        btnResponsesOnly = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResponsesOnly.Caption = "Responses Only"
        btnResponsesOnly.Style = MsoButtonStyle.msoButtonIcon
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Animated Charts"
        btn3DColumn = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn3DColumn.Caption = "3D Column"
        btn3DColumn.Style = MsoButtonStyle.msoButtonIcon
        btn2DColumn = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn2DColumn.Caption = "2D Column"
        btn2DColumn.Style = MsoButtonStyle.msoButtonIcon
        btn3DPie = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn3DPie.Caption = "3D Pie"
        btn3DPie.Style = MsoButtonStyle.msoButtonIcon
        btn2DPie = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn2DPie.Caption = "2D Pie"
        btn2DPie.Style = MsoButtonStyle.msoButtonIcon
        btn3DDoughnut = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn3DDoughnut.Caption = "3D Doughnut"
        btn3DDoughnut.Style = MsoButtonStyle.msoButtonIcon
        btn2DDoughnut = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn2DDoughnut.Caption = "2D Doughnut"
        btn2DDoughnut.Style = MsoButtonStyle.msoButtonIcon
        btn2DBar = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btn2DBar.Caption = "2D Bar"
        btn2DBar.Style = MsoButtonStyle.msoButtonIcon
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Countdown"
        btnSquare = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnSquare.Caption = "Square"
        btnSquare.Style = MsoButtonStyle.msoButtonIcon
        btnLetter = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnLetter.Caption = "Letter"
        btnLetter.Style = MsoButtonStyle.msoButtonIcon
        btnClock = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnClock.Caption = "Clock"
        btnClock.Style = MsoButtonStyle.msoButtonIcon
        btnGemstone = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnGemstone.Caption = "Gemstone"
        btnGemstone.Style = MsoButtonStyle.msoButtonIcon
        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Grids"
        btnResponseTable = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResponseTable.Caption = "Table"
        btnResponseTable.Style = MsoButtonStyle.msoButtonIcon
        btnResponseGrid = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResponseGrid.Caption = "Response"
        btnResponseGrid.Style = MsoButtonStyle.msoButtonIcon
        btnNonResponseGrid = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnNonResponseGrid.Caption = "Non-Response"
        btnNonResponseGrid.Style = MsoButtonStyle.msoButtonIcon

        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Prompt"
        btnBevel = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnBevel.Caption = "Bevel"
        btnBevel.Style = MsoButtonStyle.msoButtonIcon
        btnExplosion = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnExplosion.Caption = "Explosion"
        btnExplosion.Style = MsoButtonStyle.msoButtonIcon
        btnSpeech = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnSpeech.Caption = "Speech"
        btnSpeech.Style = MsoButtonStyle.msoButtonIcon
        btnMarquis = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnMarquis.Caption = "Marquis"
        btnMarquis.Style = MsoButtonStyle.msoButtonIcon
        ' Response Counter goes on oPopup rather than the Prompt submenu, so it sits directly on
        ' the Objects menu between Prompt and Stats.
        btnResponseCounter = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResponseCounter.Caption = "Response Counter"
        btnResponseCounter.Style = MsoButtonStyle.msoButtonIcon

        oSubPopup = CType(oPopup.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oSubPopup.Caption = "Stats"
        btnMean = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnMean.Caption = "Mean"
        btnMean.Style = MsoButtonStyle.msoButtonIcon
        btnMedian = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnMedian.Caption = "Median"
        btnMedian.Style = MsoButtonStyle.msoButtonIcon
        btnVariance = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnVariance.Caption = "Variance"
        btnVariance.Style = MsoButtonStyle.msoButtonIcon
        btnStandardDeviation = CType(oSubPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnStandardDeviation.Caption = "Standard Deviation"
        btnStandardDeviation.Style = MsoButtonStyle.msoButtonIcon

        oPopup = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oPopup.Caption = "Compete"
        oPopup.TooltipText = "Insert Competition Slides"
        oPopup.DescriptionText = "Assign teams, allow point wagers, and display individual or team point accumulations."
        btnTeamAssignment = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnTeamAssignment.Caption = "Team Assignment"
        btnTeamAssignment.Style = MsoButtonStyle.msoButtonIcon
        btnParticipantLeaderboard = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnParticipantLeaderboard.Caption = "Participant Leaderboard"
        btnParticipantLeaderboard.Style = MsoButtonStyle.msoButtonIcon
        btnTeamLeaderboard = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnTeamLeaderboard.Caption = "Team Leaderboard"
        btnTeamLeaderboard.Style = MsoButtonStyle.msoButtonIcon
        btnTeamMVP = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnTeamMVP.Caption = "Team MVP"
        btnTeamMVP.Style = MsoButtonStyle.msoButtonIcon
        btnFastestResponders = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnFastestResponders.Caption = "Fastest Responders"
        btnFastestResponders.Style = MsoButtonStyle.msoButtonIcon
        btnRacingLeaderboard = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnRacingLeaderboard.Caption = "Racing Leaderboard"
        btnRacingLeaderboard.Style = MsoButtonStyle.msoButtonIcon
        btnWager = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnWager.Caption = "Wager"
        btnWager.Style = MsoButtonStyle.msoButtonIcon

        ' Import is a top-level button with its own picture, not a menu item. Top-level icon
        ' buttons get both Picture and Mask so that their transparent areas show the bar behind
        ' them.
        btnImport = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnImport.Caption = "Import"
        btnImport.TooltipText = "Import Question List"
        btnImport.DescriptionText = "Create slides from a question list from Draleza's content creator"
        ' The same resource is passed to both GetImage and GetMask, so the mask is built from the
        ' very image it covers.
        btnImport.Picture = GetImage(My.Resources.R_Import)
        btnImport.Mask = GetMask(My.Resources.R_Import)
        btnImport.Style = MsoButtonStyle.msoButtonIcon

        oPopup = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oPopup.Caption = "Tools"
        oPopup.TooltipText = "Content Tools"
        oPopup.DescriptionText = "Enhance an interactive presentation with specialized authoring tools."
        btnComparativeLinks = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnComparativeLinks.Caption = "Comparative Links"
        btnComparativeLinks.Style = MsoButtonStyle.msoButtonIcon
        btnConditionalBranching = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnConditionalBranching.Caption = "Conditional Branching"
        btnConditionalBranching.Style = MsoButtonStyle.msoButtonIcon
        btnConvertToPicture = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnConvertToPicture.Caption = "Convert to Picture"
        btnConvertToPicture.Style = MsoButtonStyle.msoButtonIcon
        btnDemographicComparison = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnDemographicComparison.Caption = "Demographic Comparison"
        btnDemographicComparison.Style = MsoButtonStyle.msoButtonIcon
        btnRankingWizard = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnRankingWizard.Caption = "Ranking Wizard"
        btnRankingWizard.Style = MsoButtonStyle.msoButtonIcon
        btnStandards = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnStandards.Caption = "Standards"
        btnStandards.Style = MsoButtonStyle.msoButtonIcon
        ' The participant-list dropdown starts a new group. It is filled straight after creation,
        ' because FillParticipantListComboBox does nothing while this field is still Nothing.
        cboParticipantList = CType(oCB.Controls.Add(MsoControlType.msoControlDropdown), CommandBarComboBox)
        cboParticipantList.TooltipText = "Select a Participant List"
        cboParticipantList.DescriptionText = "Track responses to speficy participants by assigning devices."
        cboParticipantList.BeginGroup = True
        ' A DropDownWidth of -1 sizes the open list to fit its longest entry, while Width fixes
        ' the closed control at 130.
        cboParticipantList.DropDownWidth = -1
        cboParticipantList.Width = 130
        cboParticipantList.Style = MsoComboStyle.msoComboNormal

        ' Fill selects the entry whose id matches ControlModule.ParticpantListType. When nothing
        ' matches, ListIndex stays at 0 after the Clear, and the next line then falls back to the
        ' first entry.
        FillParticipantListComboBox()
        ' This selects the first entry when the list is non-empty and the fill selected nothing,
        ' keeping any selection made during the fill.
        If cboParticipantList.ListCount > 0 AndAlso cboParticipantList.ListIndex = 0 Then cboParticipantList.ListIndex = 1

        ' Load List sits between the dropdown and the Manage popup, so it stays in the dropdown's
        ' group.
        btnLoadList = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnLoadList.Caption = "Load List"
        btnLoadList.TooltipText = "Load a Participant List"
        btnLoadList.DescriptionText = "Select a participant list that is not located in the default DraleZa folder."
        btnLoadList.Picture = GetImage(My.Resources.CB_LoadList)
        btnLoadList.Mask = GetMask(My.Resources.CB_LoadList)
        btnLoadList.Style = MsoButtonStyle.msoButtonIcon

        oPopup = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oPopup.Caption = "Manage"
        oPopup.TooltipText = "Manage Participant Lists"
        oPopup.DescriptionText = "Create and edit a participant list in DraleZa's participant editor."
        btnNewParticipantList = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnNewParticipantList.Caption = "Create New List"
        btnNewParticipantList.Style = MsoButtonStyle.msoButtonIcon
        btnEditParticipantList = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnEditParticipantList.Caption = "Edit Current List"
        btnEditParticipantList.Style = MsoButtonStyle.msoButtonIcon

        ' The Edit Current List command is hidden for automatic or anonymous lists and shown for
        ' any other list. SetCommandVisible is used here so that the same rule can be reapplied
        ' later without rebuilding the bar.
        If ControlModule.IsAutoOrAnonymousList() Then
            SetCommandVisible("EDITPARTICIPANTLIST", False)
        Else
            SetCommandVisible("EDITPARTICIPANTLIST", True)
        End If

        btnRTR = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnRTR.Caption = "Real-Time Registration"
        btnRTR.TooltipText = "Real-Time Registration Tool"
        btnRTR.DescriptionText = "Select a participant list and allow the participants to assign their device to their name at the press of a button."
        btnRTR.Picture = GetImage(My.Resources.CB_RTR)
        btnRTR.Mask = GetMask(My.Resources.CB_RTR)
        btnRTR.Style = MsoButtonStyle.msoButtonIcon
        btnParticipantMonitor = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnParticipantMonitor.Caption = "Participant Monitor"
        btnParticipantMonitor.TooltipText = "Participant Monitor"
        btnParticipantMonitor.DescriptionText = "Monitor updated question and participant information during a slideshow."
        btnParticipantMonitor.Picture = GetImage(My.Resources.CB_ParticipantMonitor)
        btnParticipantMonitor.Mask = GetMask(My.Resources.CB_ParticipantMonitor)
        btnParticipantMonitor.Style = MsoButtonStyle.msoButtonIcon

        ' The polling-source dropdown starts its own group. It receives its two fixed entries
        ' here, in the order the Change handler expects: index 1 is Live Polling and index 2 is
        ' Simulated.
        cboPollingSource = CType(oCB.Controls.Add(MsoControlType.msoControlDropdown), CommandBarComboBox)
        cboPollingSource.TooltipText = "Select Polling Type"
        cboPollingSource.DescriptionText = "Poll with a live audience, or test a presentation with a simulated audience."
        cboPollingSource.BeginGroup = True
        cboPollingSource.DropDownWidth = -1
        cboPollingSource.Width = 80
        cboPollingSource.Style = MsoComboStyle.msoComboNormal
        cboPollingSource.AddItem("Live Polling")
        cboPollingSource.AddItem("Simulated")
        ' A new bar always starts on Live Polling, whatever mode was in use before the rebuild.
        cboPollingSource.ListIndex = 1

        btnReceiver = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnReceiver.Caption = "Receiver"
        btnReceiver.TooltipText = "Receiver Connection"
        btnReceiver.DescriptionText = "View if a receiver is active by the state of the icon, or press the button to change the channel."
        btnReceiver.Style = MsoButtonStyle.msoButtonIcon
        ' The receiver button gets no fixed picture. ToggleReceiverIcon chooses the connected or
        ' disconnected image from HasHardware, and it is called again whenever that state changes.
        ToggleReceiverIcon()

        btnResponseWare = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResponseWare.Caption = "ResponseWare"
        btnResponseWare.TooltipText = "ResponseWare Connection"
        btnResponseWare.DescriptionText = "View if a ResponseWare session is active by the state of the icon, or press the button to access the session login form."
        btnResponseWare.Style = MsoButtonStyle.msoButtonIcon
        ' As with the receiver, the ResponseWare picture comes from the current session state
        ' rather than a fixed resource.
        ToggleResponseWareIcon()

        oPopup = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        oPopup.Caption = "Save"
        oPopup.TooltipText = "Save Session"
        oPopup.DescriptionText = "Save the polling session's data for future viewing."
        btnSave = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnSave.Caption = "Save Session"
        btnSave.Style = MsoButtonStyle.msoButtonIcon
        btnSaveAs = CType(oPopup.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnSaveAs.Caption = "Save as New Session"
        btnSaveAs.Style = MsoButtonStyle.msoButtonIcon

        ' The Reset popup is stored in mnuReset so that SetPollingControls can lock it during
        ' polling. Its two buttons reset either the whole session or only the charts.
        mnuReset = CType(oCB.Controls.Add(MsoControlType.msoControlPopup), CommandBarPopup)
        mnuReset.Caption = "Reset"
        mnuReset.TooltipText = "Reset Session"
        mnuReset.DescriptionText = "Reset the session data for a new presentation, or reset the charts to add to the data already loaded."
        btnResetSession = CType(mnuReset.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResetSession.Caption = "Session"
        btnResetSession.Style = MsoButtonStyle.msoButtonIcon
        btnResetCharts = CType(mnuReset.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnResetCharts.Caption = "Charts"
        btnResetCharts.Style = MsoButtonStyle.msoButtonIcon

        btnContinue = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnContinue.Caption = "Continue"
        btnContinue.TooltipText = "Continue Prior Session"
        btnContinue.DescriptionText = "Select a previously run session file to continue the polling session."
        btnContinue.Picture = GetImage(My.Resources.CB_Continue)
        btnContinue.Mask = GetMask(My.Resources.CB_Continue)
        btnContinue.Style = MsoButtonStyle.msoButtonIcon

        btnReports = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnReports.Caption = "Reports"
        btnReports.TooltipText = "Session Reports"
        btnReports.DescriptionText = "View, print, and export reports on the currently loaded session file."
        btnReports.Picture = GetImage(My.Resources.CB_Reports)
        btnReports.Mask = GetMask(My.Resources.CB_Reports)
        btnReports.Style = MsoButtonStyle.msoButtonIcon

        btnSettings = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        ' BeginGroup puts a separator before Preferences, which sets Preferences and Help apart
        ' from the session controls.
        btnSettings.BeginGroup = True
        btnSettings.Caption = "Preferences"
        btnSettings.TooltipText = "DraleZa Preferences"
        btnSettings.DescriptionText = "Adjust preferences for PowerPoint polling, or the entire DraleZa application."
        btnSettings.Picture = GetImage(My.Resources.CB_Settings)
        btnSettings.Mask = GetMask(My.Resources.CB_Settings)
        btnSettings.Style = MsoButtonStyle.msoButtonIcon

        btnHelp = CType(oCB.Controls.Add(MsoControlType.msoControlButton), CommandBarButton)
        btnHelp.Caption = "Help"
        btnHelp.TooltipText = "DraleZa Help"
        btnHelp.DescriptionText = "Access the DraleZa help files and user guide."
        btnHelp.Picture = GetImage(My.Resources.CB_Help)
        btnHelp.Mask = GetMask(My.Resources.CB_Help)
        btnHelp.Style = MsoButtonStyle.msoButtonIcon

        'Make it visible
        oCB.Visible = True

        ' DoEvents lets the host process pending window messages so that the newly shown bar is
        ' drawn before control returns to the caller.
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Each question button simply calls its insert routine. Every one of them passes False as the
    ''' final argument, and Multiple Choice also passes 1, an empty string and Nothing.
    ''' </summary>
    Private Sub btnMultipleChoice_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnMultipleChoice.Click
        InsertMultipleChoice(1, "", Nothing, False)
    End Sub

    Private Sub btnShortAnswer_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnShortAnswer.Click
        InsertShortAnswer(False)
    End Sub

    Private Sub btnNumericResponse_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnNumericResponse.Click
        InsertNumericResponse(False)
    End Sub

    Private Sub btnTrueFalse_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnTrueFalse.Click
        InsertTrueFalse(False)
    End Sub

    Private Sub btnEssay_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnEssay.Click
        InsertEssay(False)
    End Sub

    ''' <summary>
    ''' Demographic Assignment and Team Assignment (below) share InsertDemographicAssignment. Only
    ''' the second argument differs: False here, True for teams.
    ''' </summary>
    Private Sub btnDemographicAssignment_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnDemographicAssignment.Click
        InsertDemographicAssignment(1, False, False)
    End Sub

    ''' <summary>
    ''' This is the same call as Demographic Assignment except that the second argument is True.
    ''' That is the only difference between the two slide kinds that can be seen from this module.
    ''' </summary>
    Private Sub btnTeamAssignment_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnTeamAssignment.Click
        InsertDemographicAssignment(1, True, False)
    End Sub

    Private Sub btnPriorityRanking_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnPriorityRanking.Click
        InsertPriorityRanking(False)
    End Sub

    Private Sub btnLikert_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnLikert.Click
        InsertLikert(False)
    End Sub

    Private Sub btnAnalogy_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnAnalogy.Click
        InsertAnalogy(False)
    End Sub

    Private Sub btnWordScramble_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnWordScramble.Click
        InsertWordScramble(False)
    End Sub

    Private Sub btnM2M_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnM2M.Click
        InsertM2M(False)
    End Sub

    ''' <summary>
    ''' The correct-answer indicator buttons differ only in the indicator type they pass. The second
    ''' argument is always Nothing. The Custom variant is handled at the end of the module.
    ''' </summary>
    Private Sub btnRectangle_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnRectangle.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Rectangle, Nothing)
    End Sub

    Private Sub btnCheckmark_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnCheckmark.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Checkmark, Nothing)
    End Sub

    Private Sub btnSmiley_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSmiley.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Smiley, Nothing)
    End Sub

    Private Sub btnStar_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnStar.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Star, Nothing)
    End Sub

    Private Sub btnArrow_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnArrow.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Arrow, Nothing)
    End Sub

    Private Sub btnBlinkingRectangle_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnBlinkingRectangle.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.BlinkingRectangle, Nothing)
    End Sub

    ''' <summary>
    ''' Each chart button passes one TPChartType to InsertChart. The handler name follows the field,
    ''' so btnPie (captioned "3D Pie") maps to Pie, while btn3DPie maps to ThreeDPie.
    ''' </summary>
    Private Sub btnVertical_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnVertical.Click
        InsertChart(ITPChart.TPChartType.Vertical)
    End Sub

    Private Sub btnHorizontal_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnHorizontal.Click
        InsertChart(ITPChart.TPChartType.Horizontal)
    End Sub

    Private Sub btnPie_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnPie.Click
        InsertChart(ITPChart.TPChartType.Pie)
    End Sub

    Private Sub btnDistributedPie_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnDistributedPie.Click
        InsertChart(ITPChart.TPChartType.DistributedPie)
    End Sub

    Private Sub btnOffset_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnOffset.Click
        InsertChart(ITPChart.TPChartType.Offset)
    End Sub

    Private Sub btnDoughnut_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnDoughnut.Click
        InsertChart(ITPChart.TPChartType.Doughnut)
    End Sub

    Private Sub btnResponsesOnly_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResponsesOnly.Click
        InsertChart(ITPChart.TPChartType.ResponsesOnly)
    End Sub

    Private Sub btn3DColumn_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn3DColumn.Click
        InsertChart(ITPChart.TPChartType.ThreeDColumn)
    End Sub

    Private Sub btn2DColumn_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn2DColumn.Click
        InsertChart(ITPChart.TPChartType.TwoDColumn)
    End Sub

    Private Sub btn3DPie_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn3DPie.Click
        InsertChart(ITPChart.TPChartType.ThreeDPie)
    End Sub

    Private Sub btn2DPie_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn2DPie.Click
        InsertChart(ITPChart.TPChartType.TwoDPie)
    End Sub

    Private Sub btn3DDoughnut_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn3DDoughnut.Click
        InsertChart(ITPChart.TPChartType.ThreeDDoughnut)
    End Sub

    Private Sub btn2DDoughnut_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn2DDoughnut.Click
        InsertChart(ITPChart.TPChartType.TwoDDoughnut)
    End Sub

    Private Sub btn2DBar_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btn2DBar.Click
        InsertChart(ITPChart.TPChartType.TwoDBar)
    End Sub

    ''' <summary>
    ''' The countdown, prompt, grid and stats buttons below follow the same pattern: one enum value
    ''' is passed to the matching insert routine, with Nothing as the second argument.
    ''' </summary>
    Private Sub btnSquare_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSquare.Click
        InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Square, Nothing)
    End Sub

    Private Sub btnLetter_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnLetter.Click
        InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Letter, Nothing)
    End Sub

    Private Sub btnClock_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnClock.Click
        InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Clock, Nothing)
    End Sub

    Private Sub btnGemstone_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnGemstone.Click
        InsertCountdownTimer(TPCountdownTimer.TPCountdownType.Gemstone, Nothing)
    End Sub

    Private Sub btnBevel_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnBevel.Click
        InsertPrompt(TPPrompts.TPPromptType.Bevel, Nothing)
    End Sub

    Private Sub btnExplosion_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnExplosion.Click
        InsertPrompt(TPPrompts.TPPromptType.Explosion, Nothing)
    End Sub

    Private Sub btnSpeech_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSpeech.Click
        InsertPrompt(TPPrompts.TPPromptType.Speech, Nothing)
    End Sub

    Private Sub btnMarquis_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnMarquis.Click
        InsertPrompt(TPPrompts.TPPromptType.Marquis, Nothing)
    End Sub

    Private Sub btnResponseTable_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResponseTable.Click
        InsertGrid(TPGrids.TPGridType.ResponseTable, Nothing)
    End Sub

    Private Sub btnResponseGrid_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResponseGrid.Click
        InsertGrid(TPGrids.TPGridType.ResponseGrid, Nothing)
    End Sub

    Private Sub btnNonResponseGrid_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnNonResponseGrid.Click
        InsertGrid(TPGrids.TPGridType.NonResponseGrid, Nothing)
    End Sub

    ''' <summary>
    ''' The Response Counter button always inserts the Oval counter type. No other counter type can
    ''' be chosen from the bar.
    ''' </summary>
    Private Sub btnResponseCounter_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResponseCounter.Click
        InsertResponseCounters(TPResponseCounter.TPResponseCounterType.Oval, Nothing)
    End Sub

    Private Sub btnMean_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnMean.Click
        InsertStats(TPStats.TPStatsType.Mean, Nothing)
    End Sub

    Private Sub btnMedian_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnMedian.Click
        InsertStats(TPStats.TPStatsType.Median, Nothing)
    End Sub

    Private Sub btnVariance_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnVariance.Click
        InsertStats(TPStats.TPStatsType.Variance, Nothing)
    End Sub

    Private Sub btnStandardDeviation_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnStandardDeviation.Click
        InsertStats(TPStats.TPStatsType.StandardDeviation, Nothing)
    End Sub

    ''' <summary>
    ''' The Compete buttons each call their own insert routine with False.
    ''' </summary>
    Private Sub btnParticipantLeaderboard_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnParticipantLeaderboard.Click
        InsertPartLeaderBoard(False)
    End Sub

    Private Sub btnTeamLeaderboard_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnTeamLeaderboard.Click
        InsertTeamLeaderBoard(False)
    End Sub

    Private Sub btnTeamMVP_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnTeamMVP.Click
        InsertTeamMVPBoard(False)
    End Sub

    Private Sub btnFastestResponders_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnFastestResponders.Click
        InsertFastestResponders(False)
    End Sub

    Private Sub btnRacingLeaderboard_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnRacingLeaderboard.Click
        InsertRacingBoard(False)
    End Sub

    Private Sub btnWager_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnWager.Click
        InsertWager(False)
    End Sub

    ''' <summary>
    ''' Import opens the question-list browser of frmImport directly rather than going through one
    ''' of the Display routines used by the Tools buttons.
    ''' </summary>
    Private Sub btnImport_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnImport.Click
        frmImport.BrowseForQuestionList()
    End Sub

    Private Sub btnComparativeLinks_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnComparativeLinks.Click
        DisplayComparativeLinks()
    End Sub

    Private Sub btnConditionalBranching_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnConditionalBranching.Click
        DisplayConditionalBranching()
    End Sub

    Private Sub btnConvertToPicture_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnConvertToPicture.Click
        ConvertToPictureSlide()
    End Sub

    Private Sub btnDemographicComparison_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnDemographicComparison.Click
        DisplayDemoComparison()
    End Sub

    Private Sub btnRankingWizard_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnRankingWizard.Click
        DisplayRankingWizard()
    End Sub

    Private Sub btnStandards_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnStandards.Click
        DisplayStandards()
    End Sub

    ''' <summary>
    ''' Runs when the user picks a participant list. If the pick matches the current list type,
    ''' nothing happens. If data is loaded and the change crosses between anonymous and named lists,
    ''' the session must be reset first, and a cancel or a failed reset refills the dropdown so the
    ''' previous selection reappears. Otherwise the new list id is sent as a ParticipantListChange
    ''' message, and the reply is passed to UpdateCourses.
    ''' </summary>
    Private Sub cboParticipantList_Change(ByVal Ctrl As Office.CommandBarComboBox) Handles cboParticipantList.Change
        Dim oMsg, oResult As TTMessage
        ' ListIndex is 1-based while oPListFiles is 0-based. For example, picking the third entry
        ' (ListIndex 3) reads oPListFiles(2). The id is read before any dialog, so later refills
        ' cannot change it.
        Dim strListID As String = oPListFiles(Ctrl.ListIndex - 1)

        ' Selecting the list that is already active sends no message. This also covers the case
        ' where the dropdown is refilled so that it points back at the current list.
        If strListID = ControlModule.ParticpantListType Then Exit Sub

        ' Without loaded data, any change goes straight to the message below. With data, a switch
        ' between two named lists also goes straight through. Only a move into or out of
        ' "anonymous" asks for a reset.
        If ControlModule.HasData Then
            ' This branch covers leaving anonymous data for a named list. The new id is
            ' lower-cased before the comparison, so "Anonymous" is still treated as the anonymous
            ' list here.
            If ControlModule.ParticpantListType = "anonymous" AndAlso LCase(strListID) <> "anonymous" Then
                If CYVIRO.DradaVan.ShowForm("The Session will need to be reset before changing from Anonymous Data.", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") = DialogResult.Cancel Then
                    ' Refilling reselects the entry matching the unchanged ParticpantListType,
                    ' which visually undoes the user's pick after Cancel.
                    FillParticipantListComboBox()
                    Exit Sub
                End If
                ' A reset that reports failure leaves the old list type in force. The dropdown is
                ' restored in the same way as after Cancel, and no change message is sent.
                If ResetSession() = False Then
                    FillParticipantListComboBox()
                    Exit Sub
                End If
            ElseIf LCase(strListID) = "anonymous" AndAlso ControlModule.ParticpantListType <> "anonymous" Then
                ' This is the reverse case, moving from a named list to anonymous data. Cancel and
                ' a failed reset are handled exactly as in the branch above.
                If CYVIRO.DradaVan.ShowForm("The Session will need to be reset before changing to Anonymous Data.", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "OK") = DialogResult.Cancel Then
                    FillParticipantListComboBox()
                    Exit Sub
                End If
                If ResetSession() = False Then
                    FillParticipantListComboBox()
                    Exit Sub
                End If
            End If
        End If

        ' The list id is sent under the key "id". ShowPhoenixForm returns a reply message, which
        ' is passed to UpdateCourses.
        oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.ParticipantListChange)
        oMsg.Value("id") = strListID
        oResult = frmTPActivity.ShowPhoenixForm(oMsg)
        ' UpdateCourses receives the reply from the activity form. It runs on every path that
        ' reaches the message, including changes made while no data was loaded.
        UpdateCourses(oResult)
    End Sub

    ''' <summary>
    ''' Rebuilds the dropdown from oPLists and selects the entry whose id in oPListFiles equals
    ''' ControlModule.ParticpantListType. The two arrays must stay aligned by index, because the
    ''' same i is used to read both. If the dropdown has not been created yet, the call does
    ''' nothing.
    ''' </summary>
    Public Sub FillParticipantListComboBox()
        'adds all the participant list names to the dropdown
        Dim iIndex As Integer = -1

        'Clear the combo box
        If Not cboParticipantList Is Nothing Then
            ' Clearing first means repeated calls do not add duplicate entries. It also resets
            ' ListIndex to 0, so with no matching id the dropdown is left with nothing selected.
            cboParticipantList.Clear()

            'Fill with participant lists
            For i As Integer = 0 To oPLists.Count - 1
                cboParticipantList.AddItem(oPLists(i))
                ' The comparison is case-sensitive, and if several ids match, the last one wins
                ' because iIndex is overwritten on every match.
                If oPListFiles(i) = ControlModule.ParticpantListType Then iIndex = i
            Next

            ' The 0-based array position is shifted to the 1-based list index. For example, with
            ' three lists and a match at oPListFiles(1), iIndex is 1 and ListIndex becomes 2.
            If Not iIndex = -1 Then cboParticipantList.ListIndex = iIndex + 1
        End If

        Exit Sub

    End Sub

    Private Sub btnLoadList_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnLoadList.Click
        DisplayLoadList()
    End Sub

    Private Sub btnNewParticipantList_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnNewParticipantList.Click
        CreateNewParticipantList()
    End Sub

    Private Sub btnEditParticipantList_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnEditParticipantList.Click
        DisplayEditList()
    End Sub

    ''' <summary>
    ''' Real-Time Registration is opened through frmTPActivity.ShowPhoenixForm, the same path the
    ''' participant-list change uses. The returned reply is not used here.
    ''' </summary>
    Private Sub btnRTR_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnRTR.Click
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.ShowRealTimeRegistration)
        frmTPActivity.ShowPhoenixForm(oMsg)
    End Sub

    ''' <summary>
    ''' The Participant Monitor request goes straight out through g_oPipeClient.SendMessage, without
    ''' the activity form used for Real-Time Registration.
    ''' </summary>
    Private Sub btnParticipantMonitor_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnParticipantMonitor.Click
        Dim oMsg As TTMessage
        oMsg = g_oPipeClient.CreateMessage(Messages.ClientMessages.ShowParticipantMonitor)
        g_oPipeClient.SendMessage(oMsg)
    End Sub

    ''' <summary>
    ''' Sets the receiver button's picture and mask from HasHardware: the connected image when it is
    ''' True, the disconnected image otherwise. Any exception is swallowed, including the one raised
    ''' if the button does not exist yet, so the icon simply keeps its previous state.
    ''' </summary>
    Public Sub ToggleReceiverIcon()
        Try
            ' Picture and Mask are always set from the same resource, so the transparency always
            ' matches the image that is shown.
            If HasHardware = True Then
                btnReceiver.Picture = GetImage(My.Resources.CB_ReceiverConnected)
                btnReceiver.Mask = GetMask(My.Resources.CB_ReceiverConnected)
            Else
                btnReceiver.Picture = GetImage(My.Resources.CB_ReceiverDisconnected)
                btnReceiver.Mask = GetMask(My.Resources.CB_ReceiverDisconnected)
            End If
        Catch ex As Exception
            'catching a blink faster than the image swap in powerpoint seems to throw an error
        End Try
    End Sub

    ''' <summary>
    ''' Shows the connected ResponseWare image while RWWSessionID holds text, and the disconnected
    ''' image otherwise. As with the receiver icon, any exception leaves the current image
    ''' unchanged.
    ''' </summary>
    Public Sub ToggleResponseWareIcon()
        Try
            If RWWSessionID <> "" Then
                btnResponseWare.Picture = GetImage(My.Resources.CB_RWConnected)
                btnResponseWare.Mask = GetMask(My.Resources.CB_RWConnected)
            Else
                btnResponseWare.Picture = GetImage(My.Resources.CB_RWDisconnected)
                btnResponseWare.Mask = GetMask(My.Resources.CB_RWDisconnected)
            End If
        Catch ex As Exception
            'catching a blink faster than the image swap in powerpoint seems to throw an error
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the polling source changes; index 1 is Live Polling and index 2 is Simulated. With
    ''' no data loaded, the matching message is sent at once. With data loaded, switching modes
    ''' requires a reset, and a cancel or failed reset puts the dropdown back on the mode still in
    ''' use. For example, if UsingSimulated is True and the user picks Live Polling, OK followed by
    ''' a successful reset sends LivePolling, while Cancel restores index 2.
    ''' </summary>
    Private Sub cboPollingSource_Change(ByVal Ctrl As Office.CommandBarComboBox) Handles cboPollingSource.Change

        'if the session is loaded with data, bug the user that they can't do this without resetting
        If ControlModule.HasData Then
            'Ask is they want to reset - if they are changing from simulated to live polling
            If UsingSimulated = True AndAlso cboPollingSource.ListIndex = 1 Then
                ' Choosing OK resets the session and, if the reset succeeds, continues on to send
                ' the live-polling message.
                If CYVIRO.DradaVan.ShowForm("The session will need to be reset before changing to Live Polling. Would you like to reset the session?", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") = DialogResult.OK Then
                    If ResetSession() = False Then
                        ' Putting the selection back on 2 (Simulated) keeps the dropdown in line
                        ' with UsingSimulated, which has not changed because the reset did not
                        ' happen.
                        Ctrl.ListIndex = 2
                        Exit Sub
                    End If
                Else
                    'Change the simulated polling back to its original state
                    Ctrl.ListIndex = 2
                    Exit Sub
                End If
                'If changing from Live to Simulated
            ElseIf UsingSimulated = False AndAlso cboPollingSource.ListIndex = 2 Then
                If CYVIRO.DradaVan.ShowForm("The session will need to be reset before changing to Simulated Polling. Would you like to reset the session?", MsgBoxStyle.OkCancel, "DraleZa", Nothing, "Reset") = DialogResult.OK Then
                    If ResetSession() = False Then
                        Ctrl.ListIndex = 1
                        Exit Sub
                    End If
                Else
                    Ctrl.ListIndex = 1
                    Exit Sub
                End If
            End If
        End If

        ' Reached after a successful reset, when no data was loaded, or when the pick matches the
        ' current mode. In each case the message for the selected index is sent, so choosing the
        ' mode already in use sends its message again.
        If cboPollingSource.ListIndex = 1 Then
            g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(Messages.ClientMessages.LivePolling))
        Else
            g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(Messages.ClientMessages.SimulatedPolling))
        End If

    End Sub

    Private Sub btnReceiver_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnReceiver.Click
        DisplayReceivers()
    End Sub

    Private Sub btnResponseWare_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResponseWare.Click
        DisplayResponseWare()
    End Sub

    ''' <summary>
    ''' Save Session and Save as New Session share SaveSession. The flag is False for a plain save
    ''' and True for saving to a new session.
    ''' </summary>
    Private Sub btnSave_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSave.Click
        SaveSession(False)
    End Sub

    Private Sub btnSaveAs_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSaveAs.Click
        SaveSession(True)
    End Sub

    ''' <summary>
    ''' The result of ResetSession is not used here, unlike in the dropdown handlers, where a False
    ''' result rolls back the selection.
    ''' </summary>
    Private Sub btnResetSession_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResetSession.Click
        ResetSession()
    End Sub

    Private Sub btnResetCharts_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnResetCharts.Click
        ResetCharts()
    End Sub

    Private Sub btnContinue_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnContinue.Click
        ContinueSession()
    End Sub

    Private Sub btnReports_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnReports.Click
        DisplayReports()
    End Sub

    Private Sub btnSettings_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnSettings.Click
        DisplaySettings()
    End Sub

    Private Sub btnHelp_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnHelp.Click
        DisplayHelp()
    End Sub

    ''' <summary>
    ''' Converts an icon resource into the IPictureDisp that CommandBarButton.Picture accepts. It
    ''' passes the icon through a temporary ImageList, whose default 16 by 16 image size rescales it
    ''' to a standard button size, then converts the ImageList's copy and disposes of the list.
    ''' </summary>
    Public Function GetImage(ByRef oIcon As Icon) As stdole.IPictureDisp

        Dim oImageList As ImageList
        Dim oIPD As stdole.IPictureDisp

        oImageList = New ImageList
        oImageList.Images.Add(oIcon)
        ' Magenta is set as the list's transparent color. Pixels of that color are the ones meant
        ' to drop out, alongside the separate mask that GetMask builds.
        oImageList.TransparentColor = Color.Magenta

        ' Only Images(0) exists, because exactly one image was added. It is converted before
        ' Dispose, because disposing of the ImageList also releases the images it holds.
        oIPD = ConvertImage.ImageToIPicture(oImageList.Images(0))
        oImageList.Dispose()

        Return (oIPD)


    End Function

    ''' <summary>
    ''' This Bitmap overload follows the same steps as the Icon version, so either kind of resource
    ''' can be handed to a button's Picture.
    ''' </summary>
    Public Function GetImage(ByRef oBitmap As Bitmap) As stdole.IPictureDisp

        Dim oImageList As ImageList
        Dim oIPD As stdole.IPictureDisp

        oImageList = New ImageList
        oImageList.Images.Add(oBitmap)
        oImageList.TransparentColor = Color.Magenta

        oIPD = ConvertImage.ImageToIPicture(oImageList.Images(0))
        oImageList.Dispose()

        Return (oIPD)


    End Function

    ''' <summary>
    ''' Builds the Mask that goes with a Picture. A CommandBarButton draws the parts of its picture
    ''' that are black in the mask and lets white parts show through. Every pixel whose alpha is
    ''' exactly 0 becomes white, and every other pixel becomes black. For example, an icon with
    ''' fully transparent corners and a solid center gets white corners and a black center. A
    ''' half-transparent pixel with alpha 128 counts as visible.
    ''' </summary>
    Public Function GetMask(ByRef oIcon As Icon) As stdole.IPictureDisp
        'transparent versions of icons must have a mask associated with them
        'to achieve the transparency.

        Dim oIPD As stdole.IPictureDisp
        Dim i, j As Integer
        Dim iColors As Integer = 16
        Dim oNewBitmap As Bitmap
        Dim oBitmap As Bitmap

        ' The mask gets the icon's own size, and ToBitmap supplies the pixels whose alpha values
        ' are tested.
        oNewBitmap = New Bitmap(oIcon.Width, oIcon.Height)
        oBitmap = oIcon.ToBitmap()

        For i = 0 To oBitmap.Width - 1
            For j = 0 To oBitmap.Height - 1

                ' Only fully transparent pixels count as background. Any nonzero alpha, however
                ' faint, makes the pixel part of the visible shape.
                If (oBitmap.GetPixel(i, j).A) = 0 Then
                    oNewBitmap.SetPixel(i, j, Color.White)

                Else
                    oNewBitmap.SetPixel(i, j, Color.Black)

                End If
            Next j
        Next i

        ' The mask is converted before both bitmaps are disposed of, since the conversion needs
        ' the pixel data.
        oIPD = ConvertImage.ImageToIPicture(oNewBitmap)
        oNewBitmap.Dispose()
        oBitmap.Dispose()

        Return (oIPD)

    End Function

    ''' <summary>
    ''' This Bitmap overload applies the same rule as the Icon version: alpha 0 becomes white, and
    ''' anything else becomes black. The mask has the source bitmap's width and height.
    ''' </summary>
    Public Function GetMask(ByRef oBitmap As Bitmap) As stdole.IPictureDisp

        Dim oIPD As stdole.IPictureDisp
        Dim i, j As Integer
        Dim iColors As Integer = 16
        Dim oNewBitmap As Bitmap

        ' The caller's bitmap is only read, never disposed of here. Only the new mask bitmap is
        ' released after conversion.
        oNewBitmap = New Bitmap(oBitmap.Width, oBitmap.Height)


        For i = 0 To oBitmap.Width - 1
            For j = 0 To oBitmap.Height - 1

                ' GetPixel reads each pixel's alpha directly, so no ToBitmap step is needed for
                ' this overload.
                If (oBitmap.GetPixel(i, j).A) = 0 Then
                    oNewBitmap.SetPixel(i, j, Color.White)

                Else
                    oNewBitmap.SetPixel(i, j, Color.Black)

                End If
            Next j
        Next i

        oIPD = ConvertImage.ImageToIPicture(oNewBitmap)
        oNewBitmap.Dispose()

        Return (oIPD)

    End Function

    ''' <summary>
    ''' The Custom correct-answer indicator follows the same call pattern as the other indicator
    ''' buttons, passing its own type and Nothing.
    ''' </summary>
    Private Sub btnCustom_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnCustom.Click
        InsertCorrectAnswerIndicator(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Custom, Nothing)
    End Sub


End Module
