' Adds to the results form a two-block leaderboard grid, the switch between chart and table for
' numeric fill-in-the-blank results, a collapsible chart menu, and filtering by demographic group.
' ClearLeaderBoardTable rebuilds the grid with empty cells, and PopulateLeaderBoardItem then
' writes into the labels that call created. PopulateDemographicsMenu builds the demographic menu
' from the question's participant list, with a None entry first. Every pick, whether made directly
' or with the previous and next buttons, goes through SelectDemographic, which either restores the
' unfiltered results or passes that group's participants to UpdateData. The chart or table choice
' and the menu state are written back to m_Settings.
Option Explicit On

Imports TTChart
Imports System.ComponentModel
Imports TTAnywhere.Repository
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTSessionLibrary.TTQuestion
Imports Lorvonia.TTSessionLibrary.DataRepresentations

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

#Region " IF Results "
    Public Enum TPLeaderBoard
        None
        TeamLeaderBoard
        ParticipantLeaderBoard
        FastestResponders
    End Enum

#End Region

#Region " Demographic Variable "

#End Region

#Region " LeaderBoard "

    ''' <summary>
    ''' Builds 20 rows as two blocks of ten: entries 0 to 9 use columns 0 and 1, and entries 10 to
    ''' 19 use columns 4 and 5, both in rows 0 to 9. Each row gets a data cell and an id cell. Odd
    ''' rows (1, 3, 5 and so on) are passed True, so they are shaded.
    ''' </summary>
    Private Sub ClearLeaderBoardTable()
        pnlLeaderBoard.Controls.Clear()

        Dim iDX As Integer = 0
        Dim iDY As Integer = 0
        Dim bAlternate As Boolean = False

        For iRow As Integer = 0 To 19
            If iDY > 9 Then
                iDY = 0
                iDX = 4
            End If

            bAlternate = ((iDY Mod 2) <> 0)
            pnlLeaderBoard.Controls.Add(GenerateLeaderBoardPanel(bAlternate), iDX, iDY)
            pnlLeaderBoard.Controls.Add(GenerateLeaderBoardPanel(bAlternate), iDX + 1, iDY)
            iDY = iDY + 1
        Next
    End Sub

    ''' <summary>
    ''' Each cell is a filling panel that wraps one filling label, which is the structure
    ''' PopulateLeaderBoardItem relies on when it reads Controls(0). True gives WhiteSmoke and False
    ''' gives white. UseMnemonic is off so that an ampersand shows as written.
    ''' </summary>
    Private Function GenerateLeaderBoardPanel(ByVal isEvenRow As Boolean) As Panel
        Dim oPanel As Panel = Nothing
        Dim oLabel As Label = Nothing
        oPanel = New Panel
        oPanel.Dock = DockStyle.Fill
        oLabel = New Label
        oLabel.UseMnemonic = False
        oLabel.AutoEllipsis = True
        oLabel.Dock = DockStyle.Fill
        oLabel.TextAlign = ContentAlignment.MiddleLeft
        oLabel.Font = m_Settings.TableFont

        If isEvenRow Then
            oPanel.BackColor = Color.WhiteSmoke
        Else
            oPanel.BackColor = Color.White
        End If
        oPanel.Controls.Add(oLabel)

        Return oPanel
    End Function

    Private Sub PopulateLeaderBoardItem(ByVal pos As Integer, ByVal data As String, ByVal id As String)
        Dim iDX As Integer = 0
        Dim iDY As Integer = 0

        ' Maps a 0-based position onto the grid from ClearLeaderBoardTable; position 12, for
        ' example, gives column 4, row 2. A position past 19 lands on a row with no cells, so the
        ' lookups return Nothing and the method exits without writing.
        If pos > 9 Then
            iDY = pos - 10
            iDX = 4
        Else
            iDX = 0
            iDY = pos
        End If

        Dim oPanelLeft = DirectCast(pnlLeaderBoard.GetControlFromPosition(iDX, iDY), Panel)
        Dim oPanelRight = DirectCast(pnlLeaderBoard.GetControlFromPosition(iDX + 1, iDY), Panel)

        If IsNothing(oPanelLeft) Then Exit Sub
        If IsNothing(oPanelRight) Then Exit Sub

        Dim oLabelLeft = DirectCast(oPanelLeft.Controls(0), Label)
        Dim oLabelRight = DirectCast(oPanelRight.Controls(0), Label)

        If IsNothing(oLabelLeft) Then Exit Sub
        If IsNothing(oLabelRight) Then Exit Sub

        oLabelLeft.Text = data
        oLabelRight.Text = id
    End Sub

#End Region

    Private Sub cboLink_VisibleChanged(sender As Object, e As System.EventArgs) Handles cboLink.VisibleChanged
        ' The label is shown and hidden together with the link combo.
        lblComparative.Visible = cboLink.Visible
    End Sub

    Private Sub frmResults_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            ' Mono disables the form, hidden though it is (FixResultsForm), when the bar's modal
            ' loop starts; a change of Enabled enables its window again.
            Me.Enabled = False
            Me.Enabled = True
            Me.Activate()
        End If
    End Sub

    Private Sub btnFIBNumericDisplay_Click(sender As Object, e As EventArgs) Handles btnFIBNumericDisplay.Click
        ToggleFIBNumericDisplay()
    End Sub

    Private Sub ToggleFIBNumericDisplay()
        ' Any value other than Chart switches to Chart. The choice is stored as the default
        ' display before the controls are updated.
        If eResultsDisplay = iTTTPAWSettings.ResultsDisplay.Chart Then
            eResultsDisplay = iTTTPAWSettings.ResultsDisplay.Table
        Else
            eResultsDisplay = iTTTPAWSettings.ResultsDisplay.Chart
        End If
        m_Settings.DefaultResultsDisplay = eResultsDisplay
        Me.SetFIBNumericDisplayControls()
    End Sub

    Private Sub SetFIBNumericDisplayControls()
        If eResultsDisplay = iTTTPAWSettings.ResultsDisplay.Chart Then
            ' Show chart
            pnlFIBNumericChart.Visible = True
            pnlFIBNumericTable.Visible = False
            ' The chart toggle is enabled only while the chart is shown; table mode disables it
            ' and clears m_CanToggleResultType. The button image shows the mode that a click would
            ' switch to.
            btnToggle.Enabled = True
            m_CanToggleResultType = True
            If m_bEditMode Then
                lblChartToggle.Visible = True
            End If
            btnFIBNumericDisplay.Image = My.Resources.Resources.ToggleGrid
        ElseIf eResultsDisplay = iTTTPAWSettings.ResultsDisplay.Table Then
            ' Show table
            pnlFIBNumericChart.Visible = False
            pnlFIBNumericTable.Visible = True
            btnToggle.Enabled = False
            m_CanToggleResultType = False
            lblChartToggle.Visible = False
            btnFIBNumericDisplay.Image = My.Resources.Resources.ToggleChart
        End If
    End Sub

#Region "Menu"

    Private Sub btnToggleMenu_Click(sender As Object, e As EventArgs) Handles btnToggleMenu.Click
        ' Flips the stored setting rather than the panel's visibility, so the menu state always
        ' follows m_Settings.DisplayChartMenu.
        ToggleMenu(Not m_Settings.DisplayChartMenu)
    End Sub

    Private Sub ToggleMenu(ByVal showMenu As Boolean)
        ''Show Menu
        If showMenu = True Then
            pnlMenuContent.Visible = True
            ' When open, the menu is 88 pixels high; when collapsed, it is 10 pixels shorter than
            ' btnToggle, with the content panel hidden.
            pnlMenu.Height = 88
            btnToggleMenu.Image = My.Resources.Resources.windowShadeDown
            m_Settings.DisplayChartMenu = True
        Else
            'Hide Menu
            pnlMenuContent.Visible = False
            pnlMenu.Height = btnToggle.Height - 10
            btnToggleMenu.Image = My.Resources.Resources.windowShadeUp
            m_Settings.DisplayChartMenu = False
        End If
    End Sub

#End Region

    Private Function HasDemographics() As Boolean
        If Not m_oQuestion Is Nothing Then ' IsNothing(m_oQuestion) renders HasDemographics as null type, resulting in runtime error
            ' Only single response, yes/no, numeric and alphanumeric fill-in-the-blank questions
            ' can have demographics; every other type returns False.
            If m_oQuestion.TPQuestionType = eQuestionType.SingleResponse _
                Or m_oQuestion.TPQuestionType = eQuestionType.YesNo _
                Or m_oQuestion.TPQuestionType = eQuestionType.Numeric _
                Or m_oQuestion.TPQuestionType = eQuestionType.FIBAlphanumeric Then

                ' isolate GA questions (MC, TF)
                Dim mcq As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
                mcq = TryCast(m_oQuestion.Base, MultiChoiceQuestion)

                ' GA does not currently support demographics
                If (mcq IsNot Nothing AndAlso mcq.GroupAssignment) Then
                    Return False
                End If

                Return m_oQuestion.Base.Parent.ParticipantList.HasDemographics
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

#Region "Demographic Controls"

    Private Sub Demographic_Click(sender As Object, e As EventArgs)

        Dim mnu As ToolStripMenuItem
        ' PopulateDemographicsMenu attaches this handler to every entry, including None.
        mnu = DirectCast(sender, ToolStripMenuItem)
        SelectDemographic(mnu)

    End Sub

    Private Sub SelectDemographic(ByVal selectedMenuItem As ToolStripMenuItem)

        ' Every item is a ToolStripMenuItem because PopulateDemographicsMenu adds nothing else;
        ' afterwards exactly one item is checked.
        For Each mnu As ToolStripMenuItem In cmsDemographics.Items
            mnu.Checked = False
        Next

        selectedMenuItem.Checked = True
        ' The previous and next buttons step from this stored index.
        iSelectedDemographic = cmsDemographics.Items.IndexOf(selectedMenuItem)
        Dim oDemographic As TTDemographic = TryCast(selectedMenuItem.Tag, TTDemographic)

        ' Only the None entry carries no demographic in its Tag, so choosing it restores the
        ' unfiltered results.
        If oDemographic Is Nothing Then
            DisplayOriginalResults()
        Else
            pnlDemographics.Visible = True
            pnlDemographics.BringToFront()
            lblDemographicName.Text = selectedMenuItem.Text
            ' The item's Name holds the group name, which selects that group's participants from
            ' the demographic; those participants are passed to UpdateData with the question.
            Dim oPList As List(Of TTParticipant) = oDemographic.GroupList(selectedMenuItem.Name)
            UpdateData(m_oQuestion, oPList, True)
        End If

    End Sub

    Private Sub PopulateDemographicsMenu()
        ' Load the Demographics group.
        cmsDemographics.Items.Clear()

        Dim sText As String

        ' Add a "None" entry. Differentiate between "None" and "No demographic"
        Dim mnu As New ToolStripMenuItem(My.Resources.Main.NoneSquareBrackets, Nothing, AddressOf Demographic_Click, My.Resources.Main.NoneSquareBrackets)
        mnu.Tag = Nothing
        cmsDemographics.Items.Add(mnu)

        ' Adds one item for each group of each demographic, labelled like "(Gender) - Male", with
        ' the group name as the item's Name; Nothing entries in the list are skipped.
        Dim allDem As List(Of TTDemographic) = m_oQuestion.Base.Parent.ParticipantList.Demographics

        For demIndex As Integer = 0 To allDem.Count - 1

            Dim currentDemographic As TTDemographic = allDem(demIndex)
            If currentDemographic IsNot Nothing Then
                For groupIndex As Integer = 0 To currentDemographic.GroupCount - 1

                    sText = "(" & currentDemographic.Name & ") - " & currentDemographic.GroupName(groupIndex)
                    mnu = New ToolStripMenuItem(sText, Nothing, AddressOf Demographic_Click, currentDemographic.GroupName(groupIndex))
                    mnu.Tag = currentDemographic
                    cmsDemographics.Items.Add(mnu)

                Next
            End If

        Next

        'Default to the "None" Setting
        mnu = DirectCast(cmsDemographics.Items(0), ToolStripMenuItem)
        mnu.Checked = True

        'Only enable demographic prev and next arrows if there are multiple demographics/groups
        If cmsDemographics.Items.Count > 2 Then
            btnPreviousDemographic.Enabled = True
            btnNextDemographic.Enabled = True
        Else
            btnPreviousDemographic.Enabled = False
            btnNextDemographic.Enabled = False
        End If

    End Sub

    Private Sub btnDemographic_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDemographic.Click
        If Common.m_bRightToLeft Then

            ' Only works in RTL
            cmsDemographics.Show(pnlMenu, New Point(pnlChart.Width - btnDemographic.Location.X - btnDemographic.Width, btnDemographic.Location.Y + btnDemographic.Height), ToolStripDropDownDirection.BelowLeft)

        Else

            ' Workaround is to avoid RTL property
            cmsDemographics.Show(pnlMenu, New Point(btnDemographic.Location.X, btnDemographic.Location.Y + btnDemographic.Height), ToolStripDropDownDirection.BelowRight)

        End If

    End Sub

    Private Sub btnPreviousDemographic_Click(sender As Object, e As EventArgs) Handles btnPreviousDemographic.Click

        ' A value of -1 means no entry has been picked yet, so the arrow does nothing.
        If iSelectedDemographic = -1 Then Return

        ' Steps only over entries 1 to Count - 1 and skips None at 0. Example with None plus three
        ' groups: 1 wraps to 3, and 3 goes to 2.
        If iSelectedDemographic <= 1 Then
            iSelectedDemographic = cmsDemographics.Items.Count - 1
        Else
            iSelectedDemographic -= 1
        End If

        Dim mnu As ToolStripMenuItem
        mnu = DirectCast(cmsDemographics.Items(iSelectedDemographic), ToolStripMenuItem)
        SelectDemographic(mnu)

    End Sub

    Private Sub btnNextDemographic_Click(sender As Object, e As EventArgs) Handles btnNextDemographic.Click

        If iSelectedDemographic = -1 Then Return

        ' Wraps from the last entry back to 1, never to None. Example with Count 4: 3 goes to 1,
        ' and None (0) moves to 1.
        If iSelectedDemographic = cmsDemographics.Items.Count - 1 Then
            iSelectedDemographic = 1
        Else
            iSelectedDemographic += 1
        End If

        Dim mnu As ToolStripMenuItem
        mnu = DirectCast(cmsDemographics.Items(iSelectedDemographic), ToolStripMenuItem)
        SelectDemographic(mnu)

    End Sub
#End Region

#Region " Helper classes "

    ''' <summary>
    ''' Pairs a display text with its question.
    ''' </summary>
    Private Class MyComboItem

        Private sText As String
        Private oQuestion As ITTQuestion

        Public Sub New(ByVal Text As String, ByVal Question As ITTQuestion)
            sText = Text
            oQuestion = Question
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return sText
            End Get
        End Property

        Public ReadOnly Property Question() As ITTQuestion
            Get
                Return oQuestion
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Keeps a question and its linked question together.
    ''' </summary>
    Private Class frmResultsLastState
        Public oLastQuestion As ITTQuestion = Nothing
        Public oLinkedQuestion As ITTQuestion = Nothing
    End Class


#End Region

End Class
