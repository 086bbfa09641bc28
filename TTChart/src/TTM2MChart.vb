' Plots per-period average M2M response values for up to five coloured series. Each series covers
' either every participant or one team, chosen in that colour's combo. Init resets the chart,
' rebuilds the team and tag lists and starts the timer. While IsPolling, each timer tick calls
' UpdateData, which extends every series with only the periods not yet computed and then redraws
' the chart. The colour name is the key both for the chart data set and for the entry in oM2MData.
' Tag events keep the question's tags in step with the tag combo, and the scroll bar sets the
' chart's first visible period.
Imports Lorvonia.TTSessionLibrary
Public Class TTM2MChart
    ''' <summary>
    ''' One plotted series: its colour name, the participants it averages over and the question it
    ''' reads from.
    ''' </summary>
    Private Class M2MDataGroup
        Public Name As String
        ''' <summary>
        ''' Gets one average per period, so its count is also the number of periods already
        ''' computed.
        ''' </summary>
        Public Data As New List(Of Double)
        Public Participants As List(Of TTParticipant)
        Private oQuestion As M2MQuestion

        Friend Sub New(ByVal sName As String, ByVal Question As M2MQuestion, ByVal oParticipants As List(Of TTParticipant))
            Name = sName
            Participants = oParticipants
            oQuestion = Question
        End Sub

        ''' <summary>
        ''' Appends averages only for periods from Data.Count to HighestPeriod - 1, so repeated
        ''' calls are incremental. For example, with 4 values stored and HighestPeriod 7, periods 4,
        ''' 5 and 6 are added.
        ''' </summary>
        Public Sub UpdateData()
            Dim oParticipant As TTParticipant
            Dim dTotal As Double = 0
            Dim iPeriod As Integer = 0
            Dim iTotalParticipants As Integer = 0
            Dim iGrabbedPeriod As Integer = Data.Count

            For iPeriod = iGrabbedPeriod To oQuestion.HighestPeriod - 1
                dTotal = 0
                iTotalParticipants = 0
                For Each oParticipant In Participants
                    ' Participants with no response for their device are skipped and not counted
                    ' in the divisor.
                    Dim oResponse As M2MResponse = oQuestion.M2MResponses(oParticipant.AssignedDeviceID)

                    If oResponse IsNot Nothing Then
                        dTotal += oResponse.ValueAtPeriod(iPeriod)
                        iTotalParticipants += 1
                    End If
                Next
                ' When the question has no responses, or none of these participants answered, the
                ' fixed value 3 is stored so each period still gets exactly one entry and list
                ' indexes stay equal to periods.
                If oQuestion.ResponseCount = 0 OrElse iTotalParticipants = 0 Then
                    Data.Add(3)
                Else
                    ' Responses of 2, 4 and 5 at a period give 11 / 3, about 3.67.
                    Data.Add(dTotal / iTotalParticipants)
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The series currently shown, matched to chart data sets by name.
    ''' </summary>
    Dim oM2MData As New List(Of M2MDataGroup)
    ''' <summary>
    ''' Filled by Init from the question's parent; HandleCombo looks team names up here.
    ''' </summary>
    Dim oTeams As Dictionary(Of String, TTTeam)
    Dim oM2MQuestion As M2MQuestion
    Public Property IsPolling As Boolean = False

    ''' <summary>
    ''' Computes the group's backlog before handing its Data to the chart, so a new series shows all
    ''' periods at once.
    ''' </summary>
    Private Sub AddM2MDataSet(ByVal sName As String, ByVal oParticipants As List(Of TTParticipant), ByVal oColor As Color)
        Dim oGroup As New M2MDataGroup(sName, oM2MQuestion, oParticipants)

        ' Removing first keeps at most one series per colour, both here and on the chart.
        RemoveM2MDataset(sName)
        oM2MData.Add(oGroup)
        oGroup.UpdateData()

        If oChart(sName) = False Then
            oChart.AddDataSet(sName, oGroup.Data, oColor, 5, 1)
        End If
    End Sub
    ''' <summary>
    ''' The argument is the series name, which is its colour. The loop runs backwards so RemoveAt
    ''' does not shift items not yet checked.
    ''' </summary>
    Private Sub RemoveM2MDataset(ByVal sColor As String)
        Dim i As Integer

        oChart.RemoveDataSet(sColor)

        For i = oM2MData.Count - 1 To 0 Step -1
            If oM2MData(i).Name = sColor Then
                oM2MData.RemoveAt(i)
            End If
        Next
    End Sub
    ''' <summary>
    ''' A different question object triggers a full Init first, which resets the chart and the
    ''' combos. Every series is then extended and the chart is redrawn.
    ''' </summary>
    Public Sub UpdateData(ByVal oQuestion As M2MQuestion)
        Dim i As Integer

        If oM2MQuestion IsNot oQuestion Then
            Init(oQuestion)
            oM2MQuestion = oQuestion
        End If
        For i = 0 To oM2MData.Count - 1
            oM2MData(i).UpdateData()
        Next
        oChart.UpdateChart()
    End Sub
    Public Sub StopUpdating()
        oM2MTimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex below fires each combo's handler. Blue at index 1 ("All") adds an
    ''' all-participant series, and the others at "None" remove theirs. oM2MQuestion must be
    ''' assigned before that, because the handlers read it.
    ''' </summary>
    Public Sub Init(ByVal oQuestion As M2MQuestion)
        Dim oM2MTag As M2MQuestion.M2MTag
        Dim oTeam As TTTeam
        oChart.Reset()

        oM2MQuestion = oQuestion

        oChart.Visible = True
        oM2MTimer.Enabled = True

        oTeams = oQuestion.Parent.BuildTeams()
        cboRed.Items.Clear()
        cboGreen.Items.Clear()
        cboBlue.Items.Clear()
        cboPurple.Items.Clear()
        cboMagenta.Items.Clear()

        ' Index 0 is "None" and index 1 is "All", with team names after them, so the index values
        ' used below mean the same in every combo.
        cboRed.Items.Add("None")
        cboGreen.Items.Add("None")
        cboBlue.Items.Add("None")
        cboPurple.Items.Add("None")
        cboMagenta.Items.Add("None")

        cboRed.Items.Add("All")
        cboGreen.Items.Add("All")
        cboBlue.Items.Add("All")
        cboPurple.Items.Add("All")
        cboMagenta.Items.Add("All")

        For Each oTeam In oTeams.Values
            cboRed.Items.Add(oTeam.TeamName)
            cboGreen.Items.Add(oTeam.TeamName)
            cboBlue.Items.Add(oTeam.TeamName)
            cboPurple.Items.Add(oTeam.TeamName)
            cboMagenta.Items.Add(oTeam.TeamName)
        Next

        ' Fires cboPeriods' handler, which sets the chart's DisplayPeriods.
        cboPeriods.SelectedIndex = 0

        cboBlue.SelectedIndex = 1
        cboRed.SelectedIndex = 0
        cboGreen.SelectedIndex = 0
        cboPurple.SelectedIndex = 0
        cboMagenta.SelectedIndex = 0

        cboTags.Items.Clear()
        For Each oM2MTag In oM2MQuestion.Tags
            cboTags.Items.Add(oM2MTag.Name)
        Next
    End Sub
    ''' <summary>
    ''' The colour is both the series key and the argument to Color.FromName. An empty selection
    ''' changes nothing.
    ''' </summary>
    Private Sub HandleCombo(ByVal sColor As String, ByVal sName As String)
        If sName = "All" Then
            AddM2MDataSet(sColor, oM2MQuestion.Parent.ParticipantList.Participants, Color.FromName(sColor))
        ElseIf sName = "None" Then
            RemoveM2MDataset(sColor)
        ElseIf sName = "" Then
            Return
        Else
            AddM2MDataSet(sColor, oTeams(sName).Participants, Color.FromName(sColor))
        End If
    End Sub
    Private Sub cboBlue_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBlue.SelectedIndexChanged
        HandleCombo("Blue", cboBlue.SelectedItem)
    End Sub

    Private Sub cboRed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRed.SelectedIndexChanged
        HandleCombo("Red", cboRed.SelectedItem)
    End Sub

    Private Sub cboGreen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboGreen.SelectedIndexChanged
        HandleCombo("Green", cboGreen.SelectedItem)
    End Sub
    Private Sub cboPurple_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPurple.SelectedIndexChanged
        HandleCombo("Purple", cboPurple.SelectedItem)
    End Sub
    Private Sub cboMagenta_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMagenta.SelectedIndexChanged
        HandleCombo("Magenta", cboMagenta.SelectedItem)
    End Sub
    ''' <summary>
    ''' Runs only for an M2M question while IsPolling. Otherwise the timer turns itself off, and
    ''' Init turns it back on.
    ''' </summary>
    Private Sub oM2MTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oM2MTimer.Tick
        Dim l_scrPeriodMax As Integer
        If oM2MQuestion IsNot Nothing AndAlso oM2MQuestion.TPQuestionType = eQuestionType.M2M Then
            If Me.IsPolling Then
                UpdateData(oM2MQuestion)
                scrPeriod.Minimum = 1
                ' Lets the scroll bar reach the last full window of periods. HighestPeriod 50 with
                ' DisplayPeriods 20 gives a maximum of 30. Below 1, the value is clamped to 1 and
                ' scrolling is disabled.
                l_scrPeriodMax = oM2MQuestion.HighestPeriod - oChart.DisplayPeriods
                If (l_scrPeriodMax < 1) Then
                    l_scrPeriodMax = 1
                    scrPeriod.Enabled = False
                End If
                scrPeriod.Maximum = l_scrPeriodMax
                'don't change the scroll value if the user has asked to keep it frozen
                If chkFreeze.Checked = False Then
                    scrPeriod.Value = scrPeriod.Maximum
                End If
            Else
                oM2MTimer.Enabled = False
            End If
        Else
            oM2MTimer.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' An out-of-range index is clamped to the last value of the current series. The clamped index
    ''' carries on to later series and to the time label. The handler exits early on an empty
    ''' series.
    ''' </summary>
    Private Sub oChart_HighlightedData(ByVal Index As Integer) Handles oChart.HighlightedData
        Dim oData As M2MDataGroup

        For Each oData In oM2MData
            If Index < 0 OrElse Index >= oData.Data.Count Then
                Index = oData.Data.Count - 1
            End If
            If Index < 0 Then Exit Sub
            Select Case oData.Name
                Case "Red"
                    lblRed.Text = oData.Data(Index)
                Case "Blue"
                    lblBlue.Text = oData.Data(Index)
                Case "Green"
                    lblGreen.Text = oData.Data(Index)
                Case "Purple"
                    lblPurple.Text = oData.Data(Index)
                Case "Magenta"
                    lblMagenta.Text = oData.Data(Index)
            End Select
        Next
        ' The index times the period length (milliseconds) gives the elapsed time.
        lblTime.Text = New TimeSpan(0, 0, 0, 0, Index * oM2MQuestion.PeriodLength).ToString
    End Sub
    ''' <summary>
    ''' Freezing turns on manual scrolling. Both branches jump to the latest window.
    ''' </summary>
    Private Sub chkFreeze_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFreeze.CheckedChanged
        If chkFreeze.Checked Then
            oChart.Frozen = True
            scrPeriod.Value = scrPeriod.Maximum
            scrPeriod.Enabled = True
            chkFreeze.Text = "Frozen"
        Else
            oChart.Frozen = False
            scrPeriod.Value = scrPeriod.Maximum
            scrPeriod.Enabled = False
            chkFreeze.Text = "Freeze"
        End If
    End Sub

    Private Sub scrPeriod_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scrPeriod.ValueChanged
        oChart.StartPeriod = scrPeriod.Value
    End Sub
    ''' <summary>
    ''' Tags added on the chart are mirrored into the combo and stored on the question with their
    ''' period.
    ''' </summary>
    Private Sub oChart_TagAdded(ByVal TagName As String, ByVal Period As Integer) Handles oChart.TagAdded
        cboTags.Items.Add(TagName)
        oM2MQuestion.AddTag(TagName, Period)
    End Sub

    Private Sub oChart_TagRemoved(ByVal TagName As String, ByVal Period As Integer) Handles oChart.TagRemoved
        cboTags.Items.Remove(TagName)
        oM2MQuestion.RemoveTag(TagName)
    End Sub

    Private Sub cboTags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTags.SelectedIndexChanged
        Dim oTag As M2MQuestion.M2MTag

        ' When no tag matches the selection, the details are cleared and Locate is disabled.
        oTag = oM2MQuestion.FindTag(cboTags.SelectedItem)
        If oTag Is Nothing Then
            txtTagDescription.Text = ""
            lblTagTime.Text = "00:00:00"
            btnTagLocate.Enabled = False
        Else
            txtTagDescription.Text = oTag.Description
            ' Elapsed time is the period times PeriodLength in milliseconds. Period 30 at 500 ms
            ' shows 00:00:15.
            lblTagTime.Text = New TimeSpan(0, 0, 0, 0, oTag.Period * oM2MQuestion.PeriodLength).ToString
            btnTagLocate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The edited text is saved to the selected tag only when the box loses focus.
    ''' </summary>
    Private Sub txtTagDescription_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTagDescription.LostFocus
        Dim oTag As M2MQuestion.M2MTag

        oTag = oM2MQuestion.FindTag(cboTags.SelectedItem)
        If oTag IsNot Nothing Then
            oTag.Description = txtTagDescription.Text
        End If
    End Sub

    ''' <summary>
    ''' Freezes the chart first, so timer ticks stop moving the scroll bar. It then places the tag's
    ''' period in the middle of the view, within the scroll range.
    ''' </summary>
    Private Sub btnTagLocate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTagLocate.Click
        Dim oTag As M2MQuestion.M2MTag
        Dim iPeriod As Integer

        oTag = oM2MQuestion.FindTag(cboTags.SelectedItem)

        If oChart.Frozen = False Then
            chkFreeze.Checked = True
        End If

        ' A tag at period 40 with 20 display periods gives a start of 30. The Double result is
        ' rounded when it is stored in the Integer.
        iPeriod = oTag.Period - (oChart.DisplayPeriods / 2)
        If iPeriod > scrPeriod.Maximum Then
            scrPeriod.Value = scrPeriod.Maximum
        ElseIf iPeriod < scrPeriod.Minimum Then
            scrPeriod.Value = scrPeriod.Minimum
        Else
            scrPeriod.Value = iPeriod
        End If
    End Sub

    Private Sub cboPeriods_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPeriods.SelectedIndexChanged
        ' Changes the window width. The next timer tick then recomputes the scroll maximum from
        ' it.
        oChart.DisplayPeriods = cboPeriods.SelectedItem
    End Sub
End Class
