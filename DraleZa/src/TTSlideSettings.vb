' Provides a WinForms settings panel for the currently selected presentation slide or chart shape,
' storing each choice as a PowerPoint tag on that slide or shape. SetTPSlide or SetTPChart
' receives the target, hides every section, shows and stacks only the sections that fit the slide
' type, and calls SetControls to load the combo boxes and check boxes from the tags, writing
' default tags where none exist. The bUpdating flag is raised for that whole load so that the
' change handlers do not write back. After loading, each handler turns a user's selection into a
' tag write or, for polling charts, an ApplySetting call.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO

''' <summary>
''' One instance serves whichever slide was handed in last; the cached slide references below decide
''' which tags SetControls reads and which handlers have a target.
''' </summary>
Public Class TTSlideSettings

#Region "Member Variables"
    ''' <summary>
    ''' Only read and written through the InDraleZa property; nothing else in this class uses it.
    ''' </summary>
    Private bInDraleZa As Boolean = True
    ''' <summary>
    ''' The slide last passed to SetTPSlide or SetTPChart; the automatic polling option and the
    ''' chart handlers work through it.
    ''' </summary>
    Private m_oTPSlide As ITPSlide = Nothing
    ''' <summary>
    ''' Set by SetTPSlide for the four leaderboard-style slide types; when it is not Nothing,
    ''' SetControls loads leaderboard tags and skips the racing and chart branches.
    ''' </summary>
    Private m_oLeaderBoardSlide As TPLeaderBoardSlide = Nothing
    ''' <summary>
    ''' Set only for wager slides; AddWagerControls and SetBulletStyle cast its question to
    ''' MultiChoiceQuestion.
    ''' </summary>
    Private m_oWagerSlide As TPWagerSlide = Nothing
    ''' <summary>
    ''' Set only for racing slides; SetNumberToDisplay and SetScoreCalculations fall back to it when
    ''' no leaderboard slide is held.
    ''' </summary>
    Private m_oRacingSlide As TPTeamRacingBoard = Nothing
    ''' <summary>
    ''' The chart shape whose tags hold the color, label and number formats; set by SetTPChart and
    ''' cleared by SetTPSlide.
    ''' </summary>
    Private m_oTPChartShape As Shape = Nothing
    ''' <summary>
    ''' Raised while SetControls loads the eleven color pickers, so that UpdateColors ignores the
    ''' ColorChanged events those assignments raise.
    ''' </summary>
    Private m_bIgnoreColorChange As Boolean = False
    ''' <summary>
    ''' True while a slide is being loaded; every selection handler except the picture button and
    ''' the color pickers exits at once while it is set.
    ''' </summary>
    Private bUpdating As Boolean = False
    ''' <summary>
    ''' Next tab index given out by ShowControl; it keeps increasing across calls and is never reset
    ''' here.
    ''' </summary>
    Private iTabIndex As Integer = 0
#End Region
#Region "Public Properties"
    ''' <summary>
    ''' Exposes the bInDraleZa flag; its default is True.
    ''' </summary>
    Public Property InDraleZa As Boolean
        Get
            Return bInDraleZa
        End Get
        Set(value As Boolean)
            bInDraleZa = value
        End Set
    End Property
#End Region
#Region "Constructors"
    ''' <summary>
    ''' The combo boxes are set before any slide is held, and bUpdating is False at that point. The
    ''' handlers do run, but every Set… routine finds its slide reference Nothing, so no tag is
    ''' written.
    ''' </summary>
    Public Sub New()

        InitializeComponent()
        ' Selects the first score calculation entry as the initial display.
        cboScoreCalculations.SelectedIndex = 0
        chkDisplayCorrectRespondersOnly.Checked = True
        cboDisplayParticipant.SelectedIndex = 0
        ' Double buffering reduces flicker when whole sections are hidden and shown together.
        Me.DoubleBuffered = True
        Dim iHeight As Integer = 5
        ' Starts in the empty state: everything hidden and only the "no slide selected" label
        ' stacked at the top.
        HideAllControls()
        ShowControl(lblNoSlideSelected, iHeight)
    End Sub
#End Region
#Region "Main Public Functions"
    ''' <summary>
    ''' Loads the panel for a chart shape. The leaderboard, wager and racing references keep
    ''' whatever values they had, and SetControls checks them before the chart shape, so the chart
    ''' branch loads only when they are Nothing.
    ''' </summary>
    Public Sub SetTPChart(oTPSlide As ITPSlide, ByRef oChartShape As Shape)
        Me.SuspendLayout()
        m_oTPSlide = oTPSlide
        m_oTPChartShape = oChartShape
        ' Suppresses the handlers while AddChartControls sets the chart combo boxes, so loading
        ' does not call ApplySetting.
        bUpdating = True
        HideAllControls()
        AddChartControls()
        bUpdating = False
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Loads the panel for a slide. Every cached reference is cleared first, so only the branch
    ''' chosen by the slide type is filled in and SetControls takes the matching path. Slide types
    ''' that are not listed leave all caches Nothing, and SetControls then falls through to its
    ''' default branch.
    ''' </summary>
    Public Sub SetTPSlide(oTPSlide As ITPSlide)
        Me.SuspendLayout()
        m_oTPSlide = oTPSlide

        m_oTPChartShape = Nothing
        m_oLeaderBoardSlide = Nothing
        m_oWagerSlide = Nothing
        m_oRacingSlide = Nothing
        ' Held True until after the Add…Controls routine, which includes SetControls, has set
        ' every control, so their change events write no tags.
        bUpdating = True
        HideAllControls()

        ' Each leaderboard-style type is stored in m_oLeaderBoardSlide through an implicit
        ' conversion from ITPSlide, so the interface instance must really be a TPLeaderBoardSlide
        ' (or TPWagerSlide or TPTeamRacingBoard for the last two cases).
        Select Case oTPSlide.SlideType
            Case ITPSlide.TPSlideType.FastestResponderSlide
                m_oLeaderBoardSlide = oTPSlide
                AddFastestResponderControls()

            Case ITPSlide.TPSlideType.ParticipantLeaderboardSlide
                m_oLeaderBoardSlide = oTPSlide
                AddParticipantLeaderboardControls()

            Case ITPSlide.TPSlideType.TeamLeaderboardSlide
                m_oLeaderBoardSlide = oTPSlide
                AddTeamLeaderboardControls()

            Case ITPSlide.TPSlideType.TeamMVPSlide
                m_oLeaderBoardSlide = oTPSlide
                AddTeamMVPControls()

            Case ITPSlide.TPSlideType.WagerSlide
                m_oWagerSlide = oTPSlide
                AddWagerControls()

            Case ITPSlide.TPSlideType.RacingSlide
                m_oRacingSlide = oTPSlide
                AddRacingBoardControls()

        End Select
        ' Cleared only after all controls hold their loaded values; any change made after this
        ' point is treated as a user edit.
        bUpdating = False
        Me.ResumeLayout()
    End Sub
#End Region
#Region "Control Setup Functions"
    ''' <summary>
    ''' Shows just the chart panel at the top, then loads its combo boxes and color pickers from the
    ''' chart shape's tags.
    ''' </summary>
    Private Sub AddChartControls()
        Dim iHeight As Integer = 5
        ShowControl(pnlChart, iHeight)
        SetControls()
    End Sub
    ''' <summary>
    ''' The bullet list is filled before ShowBulletStyle selects an item, because selecting by text
    ''' needs the item to be present in the list.
    ''' </summary>
    Private Sub AddWagerControls()
        PopulateBulletStyles()
        ' The cast throws if the wager slide's question is not a MultiChoiceQuestion.
        ShowBulletStyle(DirectCast(m_oWagerSlide.Question, Lorvonia.TTSessionLibrary.MultiChoiceQuestion).BulletStyle)
        Dim iHeight As Integer = 5
        ShowControl(pnlWagerSettings, iHeight)

        SetControls()
    End Sub
    ''' <summary>
    ''' The same combo box serves every slide type, so its items are rebuilt on each load; here the
    ''' range is 1 to 20.
    ''' </summary>
    Private Sub AddFastestResponderControls()
        Dim iHeight As Integer = 5

        ' Clearing first stops items from a previous slide type from piling up.
        cboNumberToDisplay.Items.Clear()
        For index = 1 To 20
            cboNumberToDisplay.Items.Add(index)
        Next

        ' Each ShowControl call places its control at iHeight and moves iHeight below it, so the
        ' order of these calls is the top-to-bottom order on screen.
        ShowControl(chkDisplayCorrectRespondersOnly, iHeight)
        ShowControl(pnlDisplayParticipant, iHeight)
        ShowControl(pnlNumberToDisplay, iHeight)

        SetControls()
    End Sub
    ''' <summary>
    ''' Shows the participant, count and score sections; the correct-responders check box stays
    ''' hidden for this type.
    ''' </summary>
    Private Sub AddParticipantLeaderboardControls()
        Dim iHeight As Integer = 5
        cboNumberToDisplay.Items.Clear()
        For index = 1 To 20
            cboNumberToDisplay.Items.Add(index)
        Next

        ShowControl(pnlDisplayParticipant, iHeight)
        ShowControl(pnlNumberToDisplay, iHeight)
        ShowControl(pnlScoreCalculations, iHeight)

        SetControls()
    End Sub
    ''' <summary>
    ''' Team leaderboards have no participant display choice but do show the option for teams with
    ''' less than one point.
    ''' </summary>
    Private Sub AddTeamLeaderboardControls()
        Dim iHeight As Integer = 5
        cboNumberToDisplay.Items.Clear()
        For index = 1 To 20
            cboNumberToDisplay.Items.Add(index)
        Next

        ShowControl(pnlNumberToDisplay, iHeight)
        ShowControl(pnlScoreCalculations, iHeight)
        ShowControl(chkIncludeTeamsLessThanOne, iHeight)
        SetControls()
    End Sub
    ''' <summary>
    ''' Team MVP slides offer only 1 to 10 entries, which is fewer than the other leaderboards.
    ''' </summary>
    Private Sub AddTeamMVPControls()
        Dim iHeight As Integer = 5
        cboNumberToDisplay.Items.Clear()
        For index = 1 To 10
            cboNumberToDisplay.Items.Add(index)
        Next

        ShowControl(pnlDisplayParticipant, iHeight)
        ShowControl(pnlNumberToDisplay, iHeight)
        ShowControl(pnlScoreCalculations, iHeight)
        ShowControl(chkIncludeTeamsLessThanOne, iHeight)
        SetControls()
    End Sub
    ''' <summary>
    ''' Racing boards offer only 1 to 5 entries. SetControls still selects 5 when the tag is empty,
    ''' and that value is in this range.
    ''' </summary>
    Private Sub AddRacingBoardControls()
        Dim iHeight As Integer = 5
        cboNumberToDisplay.Items.Clear()
        For index = 1 To 5
            cboNumberToDisplay.Items.Add(index)
        Next

        ShowControl(pnlNumberToDisplay, iHeight)
        ShowControl(pnlScoreCalculations, iHeight)
        ShowControl(pnlRacingOptions, iHeight)
        SetControls()
    End Sub
#End Region
#Region "Reset Controls"
    ''' <summary>
    ''' Returns to the empty state. Only the leaderboard reference is cleared here; the other cached
    ''' references and the bUpdating flag keep their values.
    ''' </summary>
    Public Sub Clear()


        m_oLeaderBoardSlide = Nothing

        HideAllControls()
        Dim iHeight As Integer = 5
        ShowControl(lblNoSlideSelected, iHeight)
    End Sub
#End Region
#Region "Sub Show a Control"
    ''' <summary>
    ''' Stacks a control vertically with a 5-pixel gap and hands out the next tab index. Both
    ''' arguments are ByRef so the caller's running height moves forward; for example, starting at 5
    ''' a 30-pixel control lands at Y=5 and height becomes 40.
    ''' </summary>
    Private Sub ShowControl(ByRef oControl As Control, ByRef height As Integer)
        oControl.Visible = True
        oControl.TabIndex = iTabIndex
        iTabIndex = iTabIndex + 1
        ' Only Y is changed; each control keeps the X position from the designer.
        oControl.Location = New Point(oControl.Location.X, height)
        height = height + oControl.Height + 5
    End Sub
#End Region
#Region "Insert a Control"
    ''' <summary>
    ''' Places a control just below an existing one and pushes down every control in the panel that
    ''' sits lower. For example, with the existing control at Y=40 and 20 high and an insert 25
    ''' high, the insert goes to Y=65 and each lower control moves down by 30.
    ''' </summary>
    Private Sub InsertControl(ByRef oInsertControl As Control, ByRef oExistingControl As Control, ByRef oPanel As Panel)
        oInsertControl.Visible = True
        Dim iInsertionHeight As Integer = oInsertControl.Height + 5
        oInsertControl.Location = New Point(oInsertControl.Location.X, oExistingControl.Location.Y + oExistingControl.Height + 5)
        Dim oControl As Control
        For Each oControl In oPanel.Controls
            ' The inserted control is excluded so that its new position is not moved a second time
            ' when it is itself enumerated.
            If oControl.Location.Y > oExistingControl.Location.Y AndAlso oControl IsNot oInsertControl Then
                oControl.Location = New Point(oControl.Location.X, oControl.Location.Y + iInsertionHeight)
            End If
        Next
    End Sub
#End Region
#Region "Sub Remove a Control"
    ''' <summary>
    ''' Hides a control and pulls every lower control in the panel up by its height plus the 5-pixel
    ''' gap; for example, removing a 20-pixel control moves each lower sibling up by 25.
    ''' </summary>
    Private Sub RemoveControl(ByRef oRemoveControl As Control, ByRef oPanel As Panel)
        oRemoveControl.Visible = False
        Dim iViewedHeight As Integer = oRemoveControl.Height + 5
        Dim oControl As Control
        For Each oControl In oPanel.Controls
            If oControl.Location.Y > oRemoveControl.Location.Y AndAlso oControl IsNot oRemoveControl Then
                oControl.Location = New Point(oControl.Location.X, oControl.Location.Y - iViewedHeight)
            End If
        Next

    End Sub
#End Region
#Region "Sub Hide All The Controls"
    ''' <summary>
    ''' Hides every top-level section. The callers then show only the ones they need, so a section
    ''' left out of this list would stay visible from an earlier slide.
    ''' </summary>
    Private Sub HideAllControls()

        lblNoSlideSelected.Visible = False
        pnlNumberToDisplay.Visible = False
        pnlScoreCalculations.Visible = False
        chkIncludeTeamsLessThanOne.Visible = False
        chkDisplayCorrectRespondersOnly.Visible = False
        pnlDisplayParticipant.Visible = False
        pnlWagerSettings.Visible = False
        pnlRacingOptions.Visible = False
        pnlChart.Visible = False
    End Sub
#End Region
#Region "Sub To Set Slides"
    ''' <summary>
    ''' Loads the control values from tags, trying the leaderboard slide, then the racing slide,
    ''' then the chart shape, and otherwise setting fixed defaults. A missing leaderboard or racing
    ''' tag is written with its default value, so each later load finds a stored value. Reading an
    ''' absent PowerPoint tag returns an empty string, which is what the "" checks test for.
    ''' </summary>
    Private Sub SetControls()
        ' Stays Nothing when the chart branch is not taken or its DefinedColors block throws; the
        ' length check further down relies on that.
        Dim strColors As String()

        ' The auto-open poll check box is loaded for any slide type before the type-specific
        ' branches. Only the exact value "False" clears it, so a missing tag shows as checked.
        If m_oTPSlide IsNot Nothing AndAlso m_oTPSlide.PowerPointSlide IsNot Nothing Then
            If m_oTPSlide.PowerPointSlide.Tags("AutoOpenPoll") = "False" Then
                chkAutomaticallyOpenPolling.Checked = False
            Else
                chkAutomaticallyOpenPolling.Checked = True
            End If
        End If
        ' Leaderboard branch. Enum values are written to tags through VB's conversion of an enum
        ' to its number as text, and Enum.Parse accepts that numeric text when it is read back.
        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
            If Not m_oLeaderBoardSlide.PowerPointSlide.Tags("ParticipantDisplay") = "" Then
                ' Enum.Parse throws for text that is neither a member name nor a number, and
                ' nothing in this method catches that.
                Select Case CType([Enum].Parse(GetType(TPLeaderBoardSlide.ParticipantDisplay), m_oLeaderBoardSlide.PowerPointSlide.Tags("ParticipantDisplay")), TPLeaderBoardSlide.ParticipantDisplay)
                    Case TPLeaderBoardSlide.ParticipantDisplay.Names
                        cboDisplayParticipant.SelectedIndex = 0
                    Case TPLeaderBoardSlide.ParticipantDisplay.UserID
                        cboDisplayParticipant.SelectedIndex = 1
                    Case TPLeaderBoardSlide.ParticipantDisplay.DeviceID
                        cboDisplayParticipant.SelectedIndex = 2
                End Select
            Else
                cboDisplayParticipant.SelectedIndex = 0
                ' The stored default is the number 1 while the combo box shows its first entry;
                ' the conversion of 1 to a ParticipantDisplay member comes from that enum's
                ' definition.
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("ParticipantDisplay", "1")

            End If
            If Not m_oLeaderBoardSlide.PowerPointSlide.Tags("NumberToDisplay") = "" Then
                ' The items are Integers, so the tag text is converted with CInt before it is
                ' matched against them; non-numeric text throws here.
                cboNumberToDisplay.SelectedItem = CInt(m_oLeaderBoardSlide.PowerPointSlide.Tags("NumberToDisplay"))
            Else
                cboNumberToDisplay.SelectedItem = 5
                ' Tags.Add replaces any existing tag with the same name, so writing a default here
                ' and updating it later never creates duplicates.
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("NumberToDisplay", "5")
            End If
            If Not m_oLeaderBoardSlide.PowerPointSlide.Tags("ScoreCalculation") = "" Then
                Select Case CType([Enum].Parse(GetType(TPLeaderBoardSlide.ScoreCalculation), m_oLeaderBoardSlide.PowerPointSlide.Tags("ScoreCalculation")), TPLeaderBoardSlide.ScoreCalculation)
                    Case TPLeaderBoardSlide.ScoreCalculation.CumulativeScore
                        cboScoreCalculations.SelectedIndex = 0
                    Case TPLeaderBoardSlide.ScoreCalculation.SingleScore
                        cboScoreCalculations.SelectedIndex = 1
                End Select
            Else
                cboScoreCalculations.SelectedIndex = 0
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("ScoreCalculation", "1")
            End If

            ' ToUpper makes the comparison case-insensitive. Any value other than TRUE, including
            ' a missing tag, is normalized to "False" on the slide.
            If m_oLeaderBoardSlide.PowerPointSlide.Tags("DisplayPointsLessThanOne").ToUpper = "TRUE" Then
                chkIncludeTeamsLessThanOne.Checked = True
            Else
                chkIncludeTeamsLessThanOne.Checked = False
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("DisplayPointsLessThanOne", "False")
            End If

            If m_oLeaderBoardSlide.PowerPointSlide.Tags("CorrectOnly").ToUpper = "TRUE" Then
                chkDisplayCorrectRespondersOnly.Checked = True
            Else
                chkDisplayCorrectRespondersOnly.Checked = False
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("CorrectOnly", "False")
            End If
        ElseIf m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.PowerPointSlide IsNot Nothing Then
            ' Racing branch. Each tag is checked for Nothing as well as empty before it is used,
            ' and empty values are filled with defaults: 5 entries, score code 1, animation 1 and
            ' speed 3.
            If Not IsNothing(m_oRacingSlide.PowerPointSlide.Tags("NumberToDisplay")) AndAlso Not m_oRacingSlide.PowerPointSlide.Tags("NumberToDisplay") = "" Then
                cboNumberToDisplay.SelectedItem = CInt(m_oRacingSlide.PowerPointSlide.Tags("NumberToDisplay"))
            Else
                cboNumberToDisplay.SelectedItem = 5
                m_oRacingSlide.PowerPointSlide.Tags.Add("NumberToDisplay", "5")
            End If
            If Not IsNothing(m_oRacingSlide.PowerPointSlide.Tags("ScoreCalculation")) AndAlso Not m_oRacingSlide.PowerPointSlide.Tags("ScoreCalculation") = "" Then
                Select Case CType([Enum].Parse(GetType(TPLeaderBoardSlide.ScoreCalculation), m_oRacingSlide.PowerPointSlide.Tags("ScoreCalculation")), TPLeaderBoardSlide.ScoreCalculation)
                    Case TPLeaderBoardSlide.ScoreCalculation.CumulativeScore
                        cboScoreCalculations.SelectedIndex = 0
                    Case TPLeaderBoardSlide.ScoreCalculation.SingleScore
                        cboScoreCalculations.SelectedIndex = 1
                End Select
            Else
                cboScoreCalculations.SelectedIndex = 0
                m_oRacingSlide.PowerPointSlide.Tags.Add("ScoreCalculation", "1")
            End If
            If Not IsNothing(m_oRacingSlide.PowerPointSlide.Tags("Animation")) AndAlso Not m_oRacingSlide.PowerPointSlide.Tags("Animation") = "" Then
                Select Case CType([Enum].Parse(GetType(TPLeaderBoardSlide.Animation), m_oRacingSlide.PowerPointSlide.Tags("Animation")), TPLeaderBoardSlide.Animation)
                    Case TPLeaderBoardSlide.Animation.Horizontal
                        cboAnimation.SelectedIndex = 0
                    Case TPLeaderBoardSlide.Animation.Vertical
                        cboAnimation.SelectedIndex = 1
                End Select
            Else
                cboAnimation.SelectedIndex = 0
                ' The Integer 1 is stored as the text "1"; cboAnimation_SelectedIndexChanged
                ' writes 1 for the first entry and 2 for the second.
                m_oRacingSlide.PowerPointSlide.Tags.Add("Animation", 1)
            End If

            If Not IsNothing(m_oRacingSlide.PowerPointSlide.Tags("AnimatedImage")) AndAlso Not m_oRacingSlide.PowerPointSlide.Tags("AnimatedImage") = "" Then
                txtAnimatedImage.Text = m_oRacingSlide.PowerPointSlide.Tags("AnimatedImage")
            Else

                ' An empty AnimatedImage tag shows the global default image path but does not
                ' write it to the slide; only btnAnimatedImage_Click stores this tag.
                txtAnimatedImage.Text = g_oSettings.AnimatedImage
            End If

            If Not IsNothing(m_oRacingSlide.PowerPointSlide.Tags("AnimationSpeed")) AndAlso Not m_oRacingSlide.PowerPointSlide.Tags("AnimationSpeed") = "" Then
                Select Case CType([Enum].Parse(GetType(TPLeaderBoardSlide.AnimationSpeed), m_oRacingSlide.PowerPointSlide.Tags("AnimationSpeed")), TPLeaderBoardSlide.AnimationSpeed)
                    Case TPLeaderBoardSlide.AnimationSpeed.Slowest
                        cboAnimationSpeed.SelectedIndex = 0
                    Case TPLeaderBoardSlide.AnimationSpeed.Slow
                        cboAnimationSpeed.SelectedIndex = 1
                    Case TPLeaderBoardSlide.AnimationSpeed.Medium
                        cboAnimationSpeed.SelectedIndex = 2
                    Case TPLeaderBoardSlide.AnimationSpeed.Fast
                        cboAnimationSpeed.SelectedIndex = 3
                    Case TPLeaderBoardSlide.AnimationSpeed.Fastest
                        cboAnimationSpeed.SelectedIndex = 4
                End Select
            Else
                cboAnimationSpeed.SelectedIndex = 2
                ' Speed 3 matches the middle entry (index 2), which is the same mapping
                ' cboAnimationSpeed_SelectedIndexChanged uses (index + 1).
                m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 3)
            End If
        ElseIf m_oTPChartShape IsNot Nothing Then
            Try
                ' ColorType is compared in upper case; a value outside the three names leaves the
                ' combo box selection as it was.
                If m_oTPChartShape.Tags("ColorType") <> "" Then
                    Select Case m_oTPChartShape.Tags("ColorType").ToString.ToUpper
                        Case "SCHEME"
                            cboChartColors.SelectedIndex = 0
                        Case "DEFINED"
                            cboChartColors.SelectedIndex = 1
                        Case "CORRECTINCORRECT"
                            cboChartColors.SelectedIndex = 2
                    End Select
                Else
                    ' A chart with no color type gets SCHEME and the first entry.
                    m_oTPChartShape.Tags.Add("ColorType", "SCHEME")
                    cboChartColors.SelectedIndex = 0
                End If
            Catch ex As Exception
                'Chart has no ColorType Tag.
            End Try
            Try
                If m_oTPChartShape.Tags("LabelFormat") <> "" Then
                    Dim labelFormat As New TTTPSettings.LabelFormat
                    ' CType converts the tag text to the enum's number, so a non-numeric value
                    ' throws and the catch below ignores it.
                    labelFormat = CType((m_oTPChartShape).Tags("LabelFormat"), TTTPSettings.LabelFormat)
                    Select Case labelFormat
                        Case TTTPSettings.LabelFormat.Bullets
                            cboChartLabels.SelectedIndex = 1
                        Case TTTPSettings.LabelFormat.Text
                            cboChartLabels.SelectedIndex = 0
                    End Select
                Else
                    ' The enum is stored as its numeric text, which matches what the CType above
                    ' reads back.
                    m_oTPChartShape.Tags.Add("LabelFormat", TTTPSettings.LabelFormat.Text)
                    cboChartLabels.SelectedIndex = 0
                End If
            Catch ex As Exception
                'Chart has no LabelFormat Tag.
            End Try
            Try
                If m_oTPChartShape.Tags("NumberFormat") <> "" Then
                    Dim dataValueFormat As New TTTPSettings.DataValueFormat
                    ' Per0Dec is the default written below and maps to the second entry, "0%".
                    dataValueFormat = CType((m_oTPChartShape).Tags("NumberFormat"), TTTPSettings.DataValueFormat)
                    Select Case dataValueFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            cboChartValue.SelectedIndex = 0
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            cboChartValue.SelectedIndex = 1
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            cboChartValue.SelectedIndex = 2
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            cboChartValue.SelectedIndex = 3
                    End Select
                Else
                    m_oTPChartShape.Tags.Add("NumberFormat", TTTPSettings.DataValueFormat.Per0Dec)
                    cboChartValue.SelectedIndex = 1
                End If
            Catch ex As Exception
                'Chart has no NumberFormat Tag
            End Try
            ' The colors are stored as one comma-separated tag: ten chart colors and then the
            ' label color.
            Try
                If m_oTPChartShape.Tags("DefinedColors") <> "" Then
                    strColors = Split(m_oTPChartShape.Tags("DefinedColors"), ",")
                Else
                    ' New String(10) creates 11 slots (indices 0–10) to hold the ten global chart
                    ' colors plus the defined label color.
                    strColors = New String(10) {}
                    For i = 0 To 9
                        strColors(i) = g_oSettings.TPChartColors(i)
                    Next
                    strColors(10) = g_oSettings.DefinedLabelColor
                    m_oTPChartShape.Tags.Add("DefinedColors", Join(strColors, ","))

                End If
            Catch ex As Exception
                'Chart has no DefinedColors Tag
            End Try
            ' A stored tag that splits into any count other than 11 is left off the pickers, so
            ' they keep their previous colors.
            If strColors IsNot Nothing AndAlso strColors.Length = 11 Then
                ' Set before the picker assignments and cleared after them, so the ColorChanged
                ' events raised here do not rewrite the tag or call ApplySetting.
                m_bIgnoreColorChange = True
                cpChartColor1.ColorIndex = strColors(0)
                cpChartColor2.ColorIndex = strColors(1)
                cpChartColor3.ColorIndex = strColors(2)
                cpChartColor4.ColorIndex = strColors(3)
                cpChartColor5.ColorIndex = strColors(4)
                cpChartColor6.ColorIndex = strColors(5)
                cpChartColor7.ColorIndex = strColors(6)
                cpChartColor8.ColorIndex = strColors(7)
                cpChartColor9.ColorIndex = strColors(8)
                cpChartColor10.ColorIndex = strColors(9)
                cpDefinedLabelColor.ColorIndex = strColors(10)
                m_bIgnoreColorChange = False
            End If
        Else

            ' No leaderboard, racing or chart target is held (for example, a wager slide), so the
            ' shared controls are reset to fixed defaults without writing any tag.
            cboDisplayParticipant.SelectedIndex = 0
            cboNumberToDisplay.SelectedItem = 5
            cboScoreCalculations.SelectedIndex = 0
            chkIncludeTeamsLessThanOne.Checked = False
            chkDisplayCorrectRespondersOnly.Checked = True

        End If
    End Sub
    ''' <summary>
    ''' Selects the combo box item whose text matches the style. Any style not listed falls back to
    ''' "1, 2, 3, 4".
    ''' </summary>
    Public Sub ShowBulletStyle(ByVal style As Lorvonia.TTSessionLibrary.eBulletStyle)
        Select Case style
            Case Lorvonia.TTSessionLibrary.eBulletStyle.Normal
                cboBulletStyle.SelectedItem = "1, 2, 3, 4"
            Case Lorvonia.TTSessionLibrary.eBulletStyle.LowerAlpha
                cboBulletStyle.SelectedItem = "a, b, c, d"
            Case Lorvonia.TTSessionLibrary.eBulletStyle.LowerRoman
                cboBulletStyle.SelectedItem = "i, ii, iii, iv"
            Case Lorvonia.TTSessionLibrary.eBulletStyle.Zero
                cboBulletStyle.SelectedItem = "0, 1, 2, 3"
            Case Lorvonia.TTSessionLibrary.eBulletStyle.UpperAlpha
                cboBulletStyle.SelectedItem = "A, B, C, D"
            Case Lorvonia.TTSessionLibrary.eBulletStyle.UpperRoman
                cboBulletStyle.SelectedItem = "I, II, III, IV"
            Case Else
                cboBulletStyle.SelectedItem = "1, 2, 3, 4"
        End Select
    End Sub
    ''' <summary>
    ''' Only four styles are listed; the two Roman numeral texts handled elsewhere are not added
    ''' here.
    ''' </summary>
    Private Sub PopulateBulletStyles()
        cboBulletStyle.Items.Clear()
        cboBulletStyle.Items.Add("A, B, C, D")
        cboBulletStyle.Items.Add("a, b, c, d")
        cboBulletStyle.Items.Add("1, 2, 3, 4")
        cboBulletStyle.Items.Add("0, 1, 2, 3")
    End Sub
#End Region
#Region "Control Handling Functions"

    ''' <summary>
    ''' Converts the selected text back into a bullet style and applies it to the wager question.
    ''' </summary>
    Private Sub cboBulletStyle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboBulletStyle.SelectedIndexChanged
        If bUpdating Then Exit Sub
        ' Stays UpperAlpha when the text matches none of the cases below.
        Dim style As Lorvonia.TTSessionLibrary.eBulletStyle = Lorvonia.TTSessionLibrary.eBulletStyle.UpperAlpha

        Select Case cboBulletStyle.Text
            Case "a, b, c, d"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.LowerAlpha
            Case "i, ii, iii, iv"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.LowerRoman
            Case "1, 2, 3, 4"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.Normal
            Case "A, B, C, D"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.UpperAlpha
            Case "I, II, III, IV"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.UpperRoman
            Case "0, 1, 2, 3"
                style = Lorvonia.TTSessionLibrary.eBulletStyle.Zero
        End Select
        SetBulletStyle(style)
    End Sub
    ''' <summary>
    ''' Works only on wager slides, since it reads m_oWagerSlide, and throws if the question is not
    ''' a MultiChoiceQuestion.
    ''' </summary>
    Private Sub SetBulletStyle(ByVal style As Lorvonia.TTSessionLibrary.eBulletStyle)
        Dim q As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = DirectCast(m_oWagerSlide.Question, Lorvonia.TTSessionLibrary.MultiChoiceQuestion)
        ' Leaves the slide alone when the style is unchanged, so selecting the current entry again
        ' does not call SetBulletStyle on the slide.
        If q.BulletStyle = style Then Exit Sub
        q.BulletStyle = style
        ' The question's property is updated first, and then the slide is asked to apply the same
        ' style.
        m_oWagerSlide.SetBulletStyle(style)

    End Sub
    ''' <summary>
    ''' Items are Integers, so the CInt of SelectedItem yields the count shown, such as 5.
    ''' </summary>
    Private Sub cboNumberToDisplay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNumberToDisplay.SelectedIndexChanged
        If bUpdating Then Exit Sub
        SetNumberToDisplay(CInt(cboNumberToDisplay.SelectedItem))
    End Sub
    ''' <summary>
    ''' Index 0 maps to CumulativeScore and 1 to SingleScore, which is the reverse of the mapping
    ''' SetControls uses when loading.
    ''' </summary>
    Private Sub cboScoreCalculations_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboScoreCalculations.SelectedIndexChanged
        If bUpdating Then Exit Sub

        Dim iCalcVal As TPLeaderBoardSlide.ScoreCalculation
        Select Case cboScoreCalculations.SelectedIndex
            Case 0
                iCalcVal = TPLeaderBoardSlide.ScoreCalculation.CumulativeScore
            Case 1
                iCalcVal = TPLeaderBoardSlide.ScoreCalculation.SingleScore
        End Select
        ' If no entry is selected (index -1), iCalcVal keeps its default value of zero.
        SetScoreCalculations(iCalcVal)
    End Sub
    Private Sub chkIncludeTeamsLessThanOne_CheckedChanged(sender As Object, e As EventArgs) Handles chkIncludeTeamsLessThanOne.CheckedChanged
        If bUpdating Then Exit Sub

        SetIncludeTeamsWithLessThanOnePoint(chkIncludeTeamsLessThanOne.Checked)
    End Sub
    Private Sub chkDisplayCorrectRespondersOnly_CheckedChanged(sender As Object, e As EventArgs) Handles chkDisplayCorrectRespondersOnly.CheckedChanged
        If bUpdating Then Exit Sub

        SetAcceptCorrectRespondersOnly(chkDisplayCorrectRespondersOnly.Checked)
    End Sub
    ''' <summary>
    ''' Index 0, 1, 2 map to Names, UserID and DeviceID, matching the mapping SetControls uses when
    ''' loading.
    ''' </summary>
    Private Sub cboDisplayParticipant_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDisplayParticipant.SelectedIndexChanged
        If bUpdating Then Exit Sub
        Dim iPDVal As TPLeaderBoardSlide.ParticipantDisplay

        Select Case cboDisplayParticipant.SelectedIndex
            Case 0
                iPDVal = TPLeaderBoardSlide.ParticipantDisplay.Names
            Case 1
                iPDVal = TPLeaderBoardSlide.ParticipantDisplay.UserID
            Case 2
                iPDVal = TPLeaderBoardSlide.ParticipantDisplay.DeviceID
        End Select

        SetDisplayParticipant(iPDVal)
    End Sub
#End Region
#Region "Set Values in Slides"
    ''' <summary>
    ''' Writes only to a leaderboard slide whose IsLeaderBoardSlide is True; with any other target
    ''' the choice is dropped.
    ''' </summary>
    Private Sub SetDisplayParticipant(ByVal iParticipantDisplay As TPLeaderBoardSlide.ParticipantDisplay)

        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.IsLeaderBoardSlide AndAlso m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
            m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("ParticipantDisplay", iParticipantDisplay)
        End If

    End Sub
    ''' <summary>
    ''' The leaderboard slide takes priority and the racing board is used only when no leaderboard
    ''' slide is held; SetTPSlide never sets both at once.
    ''' </summary>
    Private Sub SetNumberToDisplay(ByVal iNumberToDisplay As Integer)
        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.IsLeaderBoardSlide Then
            If m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("NumberToDisplay", iNumberToDisplay)
            End If
        ElseIf m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.IsLeaderBoardSlide Then
            If m_oRacingSlide.PowerPointSlide IsNot Nothing Then
                m_oRacingSlide.PowerPointSlide.Tags.Add("NumberToDisplay", iNumberToDisplay)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Uses the same leaderboard-then-racing priority as SetNumberToDisplay; the enum is stored as
    ''' its numeric text.
    ''' </summary>
    Private Sub SetScoreCalculations(ByVal iScoreCalculation As TPLeaderBoardSlide.ScoreCalculation)
        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.IsLeaderBoardSlide Then
            If m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("ScoreCalculation", iScoreCalculation)
            End If
        ElseIf m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.IsLeaderBoardSlide Then
            If m_oRacingSlide.PowerPointSlide IsNot Nothing Then
                m_oRacingSlide.PowerPointSlide.Tags.Add("ScoreCalculation", iScoreCalculation)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Booleans are stored as the strings "True" and "False", which SetControls compares in upper
    ''' case.
    ''' </summary>
    Private Sub SetIncludeTeamsWithLessThanOnePoint(ByVal bEnabled As Boolean)
        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.IsLeaderBoardSlide AndAlso m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
            If bEnabled Then
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("DisplayPointsLessThanOne", "True")
            Else
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("DisplayPointsLessThanOne", "False")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same storage as SetIncludeTeamsWithLessThanOnePoint, under the CorrectOnly tag.
    ''' </summary>
    Private Sub SetAcceptCorrectRespondersOnly(ByVal bEnabled As Boolean)
        If m_oLeaderBoardSlide IsNot Nothing AndAlso m_oLeaderBoardSlide.IsLeaderBoardSlide AndAlso m_oLeaderBoardSlide.PowerPointSlide IsNot Nothing Then
            If bEnabled Then
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("CorrectOnly", "True")
            Else
                m_oLeaderBoardSlide.PowerPointSlide.Tags.Add("CorrectOnly", "False")
            End If

        End If
    End Sub
#End Region
#Region "Racing Board Control Settings"
    ''' <summary>
    ''' Lets the user pick a picture for the racing board and stores its full path in the
    ''' AnimatedImage tag. This handler does not check bUpdating, since it responds only to a button
    ''' click.
    ''' </summary>
    Private Sub btnAnimatedImage_Click(sender As Object, e As EventArgs) Handles btnAnimatedImage.Click
        If m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.PowerPointSlide IsNot Nothing Then
            Using oDlg As New OpenFileDialog

            ' The filter lists only raster and vector picture extensions, under a single "All
            ' Pictures" entry.
            oDlg.Filter = "All Pictures|*.emf;*.wmf;*.jpg;*.jpeg;*.jfif;*.jpe;*.png;*.bmp;*.dib;*.rle;*.bmz;*.gif;*.gfa;*.emz;*.wmz;*.pcz;*.tif;*.tiff;*.cdr;*.cgm;*.eps;*.pct;*.pict;*.wpg"
            If oDlg.ShowDialog() = DialogResult.OK Then
                ' The slide tag and the text box change only when the chosen file exists;
                ' cancelling the dialog leaves both as they were.
                If File.Exists(oDlg.FileName) Then
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimatedImage", oDlg.FileName)
                    txtAnimatedImage.Text = oDlg.FileName
                End If
            End If
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Stores the animation direction as 1 for the first entry and 2 for the second, matching the
    ''' default of 1 that SetControls writes.
    ''' </summary>
    Private Sub cboAnimation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAnimation.SelectedIndexChanged
        If bUpdating Then Exit Sub

        If m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.PowerPointSlide IsNot Nothing Then
            Select Case cboAnimation.SelectedIndex
                Case 0
                    m_oRacingSlide.PowerPointSlide.Tags.Add("Animation", 1)
                Case 1
                    m_oRacingSlide.PowerPointSlide.Tags.Add("Animation", 2)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Stores the speed as index + 1, so the five entries map to 1 through 5 and the middle entry
    ''' stores 3.
    ''' </summary>
    Private Sub cboAnimationSpeed_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboAnimationSpeed.SelectedIndexChanged
        If bUpdating Then Exit Sub

        If m_oRacingSlide IsNot Nothing AndAlso m_oRacingSlide.PowerPointSlide IsNot Nothing Then
            Select Case cboAnimationSpeed.SelectedIndex
                Case 0
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 1)
                Case 1
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 2)
                Case 2
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 3)
                Case 3
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 4)
                Case 4
                    m_oRacingSlide.PowerPointSlide.Tags.Add("AnimationSpeed", 5)
            End Select
        End If
    End Sub
#End Region
#Region "Chart Specific Functions"

    ''' <summary>
    ''' Sends the chosen color type to a polling slide as a single value: the color type number, a
    ''' newline, and then the stored comma-separated DefinedColors list.
    ''' </summary>
    Private Sub cboChartColors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChartColors.SelectedIndexChanged
        If bUpdating Then Exit Sub
        Dim sVal As String = ""
        Dim oTPPolling As TPPollingSlide
        ' m_oTPSlide must already be set, because it is dereferenced before any check for Nothing.
        If m_oTPSlide.IsPollingSlide Then
            oTPPolling = CType(m_oTPSlide, TPPollingSlide)
            ' The setting is applied only when DefinedColors is present. SetControls writes that
            ' tag when it is missing, so after a chart load the setting is normally sent.
            If oTPPolling IsNot Nothing AndAlso m_oTPChartShape IsNot Nothing AndAlso m_oTPChartShape.Tags("DefinedColors") <> "" Then


                Select Case cboChartColors.SelectedIndex
                    Case 0          'Scheme
                        ' Concatenating the enum with & turns it into its numeric text, so the
                        ' value sent is that number, a newline, and the color list.
                        sVal = TTTPSettings.TPChartColorType.PowerPointScheme & ControlChars.NewLine
                        sVal &= m_oTPChartShape.Tags("DefinedColors")

                    Case 1          'Defined
                        sVal = TTTPSettings.TPChartColorType.Defined & ControlChars.NewLine
                        sVal &= m_oTPChartShape.Tags("DefinedColors")

                    Case 2          'Correct/Incorrect
                        sVal = TTTPSettings.TPChartColorType.Correct_Incorrect & ControlChars.NewLine
                        sVal &= m_oTPChartShape.Tags("DefinedColors")

                End Select
                ' An index outside 0–2 leaves sVal empty, and the empty string is still passed to
                ' ApplySetting.
                oTPPolling.ApplySetting("TPChartColors", sVal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the label format to the polling slide through ApplySetting; unlike the load path, it
    ''' does not write the LabelFormat tag itself.
    ''' </summary>
    Private Sub cboChartLabels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChartLabels.SelectedIndexChanged
        If bUpdating Then Exit Sub
        If m_oTPSlide.IsPollingSlide Then
            Dim oTPPolling As TPPollingSlide = CType(m_oTPSlide, TPPollingSlide)
            If oTPPolling IsNot Nothing AndAlso m_oTPChartShape IsNot Nothing Then
                Select Case cboChartLabels.SelectedIndex
                    Case 0  'Answer Text
                        oTPPolling.ApplySetting("tpchartlabelformat", TTTPSettings.LabelFormat.Text)
                    Case 1  'Bullets
                        oTPPolling.ApplySetting("tpchartlabelformat", TTTPSettings.LabelFormat.Bullets)


                End Select

            End If
        End If
    End Sub
    ''' <summary>
    ''' Index 0 is the raw response count and 1 to 3 are percentages with 0, 1 or 2 decimals,
    ''' matching the order SetControls uses when loading.
    ''' </summary>
    Private Sub cboChartValue_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChartValue.SelectedIndexChanged
        If bUpdating Then Exit Sub
        If m_oTPSlide.IsPollingSlide Then
            Dim oTPPolling As TPPollingSlide = CType(m_oTPSlide, TPPollingSlide)
            If oTPPolling IsNot Nothing AndAlso m_oTPChartShape IsNot Nothing Then
                Select Case cboChartValue.SelectedIndex
                    Case 0  'Response Count
                        oTPPolling.ApplySetting("tpchartvalueformat", TTTPSettings.DataValueFormat.AbsCount)
                    Case 1  '0%
                        oTPPolling.ApplySetting("tpchartvalueformat", TTTPSettings.DataValueFormat.Per0Dec)
                    Case 2  '0.0%
                        oTPPolling.ApplySetting("tpchartvalueformat", TTTPSettings.DataValueFormat.Per1Dec)
                    Case 3  '0.00%
                        oTPPolling.ApplySetting("tpchartvalueformat", TTTPSettings.DataValueFormat.Per2Dec)
                End Select

            End If
        End If
    End Sub


    ''' <summary>
    ''' Each of the eleven pickers sends its ColorChanged event to UpdateColors, which rebuilds the
    ''' whole list instead of updating a single entry.
    ''' </summary>
    Private Sub cpChartColor1_ColorChanged() Handles cpChartColor1.ColorChanged
        UpdateColors()
    End Sub

    Private Sub cpChartColor2_ColorChanged() Handles cpChartColor2.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor3_ColorChanged() Handles cpChartColor3.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor4_ColorChanged() Handles cpChartColor4.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor5_ColorChanged() Handles cpChartColor5.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor6_ColorChanged() Handles cpChartColor6.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor7_ColorChanged() Handles cpChartColor7.ColorChanged
        UpdateColors()
    End Sub

    Private Sub cpChartColor8_ColorChanged() Handles cpChartColor8.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor9_ColorChanged() Handles cpChartColor9.ColorChanged
        UpdateColors()

    End Sub

    Private Sub cpChartColor10_ColorChanged() Handles cpChartColor10.ColorChanged
        UpdateColors()

    End Sub


    Private Sub cpDefinedLabelColor_ColorChanged() Handles cpDefinedLabelColor.ColorChanged
        UpdateColors()

    End Sub

    ''' <summary>
    ''' Rebuilds the 11-entry color list from the pickers and saves it to the chart shape. The list
    ''' is applied to the slide right away only when the "Defined" color type (index 1) is selected;
    ''' otherwise it is stored for later use by cboChartColors_SelectedIndexChanged.
    ''' </summary>
    Private Sub UpdateColors()
        Dim strColors(10) As String
        ' Skips the update while SetControls is setting the pickers one by one; otherwise the
        ' first assignment would save a list made of one new color and ten old ones.
        If m_bIgnoreColorChange Then Exit Sub
        If m_oTPChartShape IsNot Nothing Then
            strColors(0) = cpChartColor1.ColorIndex
            strColors(1) = cpChartColor2.ColorIndex
            strColors(2) = cpChartColor3.ColorIndex
            strColors(3) = cpChartColor4.ColorIndex
            strColors(4) = cpChartColor5.ColorIndex
            strColors(5) = cpChartColor6.ColorIndex
            strColors(6) = cpChartColor7.ColorIndex
            strColors(7) = cpChartColor8.ColorIndex
            strColors(8) = cpChartColor9.ColorIndex
            strColors(9) = cpChartColor10.ColorIndex
            strColors(10) = cpDefinedLabelColor.ColorIndex
            ' The order must match what SetControls reads back: ten chart colors, then the label
            ' color at index 10.
            m_oTPChartShape.Tags.Add("DefinedColors", Join(strColors, ","))
            Dim oTPPolling As TPPollingSlide
            ' The value sent has the same form as in cboChartColors_SelectedIndexChanged: the
            ' Defined type number, a newline, and the color list.
            If cboChartColors.SelectedIndex = 1 AndAlso m_oTPSlide.IsPollingSlide Then
                oTPPolling = CType(m_oTPSlide, TPPollingSlide)
                oTPPolling.ApplySetting("TPChartColors", TTTPSettings.TPChartColorType.Defined & ControlChars.NewLine & Join(strColors, ","))
            End If
        End If
    End Sub


#End Region
    ''' <summary>
    ''' Handles Click rather than CheckedChanged, so setting Checked from SetControls does not run
    ''' this handler; the Checked value read below is already the new state.
    ''' </summary>
    Private Sub chkAutomaticallyOpenPolling_Click(sender As Object, e As EventArgs) Handles chkAutomaticallyOpenPolling.Click
        If bUpdating Then Exit Sub
        If Not m_oTPSlide Is Nothing _
        AndAlso Not m_oTPSlide.PowerPointSlide Is Nothing _
        AndAlso m_oTPSlide.IsPollingSlide Then
            Dim oTPPolling As TPPollingSlide = CType(m_oTPSlide, TPPollingSlide)
            ' When checked, the AutoOpenPoll tag is set to True and the start-poll animation is
            ' removed; when unchecked, the tag is set to False and the animation is added.
            If chkAutomaticallyOpenPolling.Checked Then

                m_oTPSlide.PowerPointSlide.Tags.Add("AutoOpenPoll", "True")
                oTPPolling.RemoveStartPollAnimation()

            Else
                m_oTPSlide.PowerPointSlide.Tags.Add("AutoOpenPoll", "False")
                oTPPolling.AddStartPollAnimation()
            End If
        End If
    End Sub
End Class
