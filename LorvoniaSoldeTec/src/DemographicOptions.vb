' Provides the option controls for a demographic report, keeping the report object, the shared
' settings and the rendered page in the given browser in step. The constructor runs
' InitializeOptions, which raises a loading flag while it builds one expanding panel of checkboxes
' per demographic from the session and restores the three report toggles from settings. While that
' flag is up, changes update values but do not re-render. Afterwards, every toggle or group-option
' change re-renders the report. The report's Demographics list is read to carry over earlier
' selections and is then replaced by the freshly built list.
Imports Lorvonia.TTSessionLibrary

Public Class DemographicOptions

    Private m_Report As TTDemographicReport
    Private m_Browser As WebBrowser
    Private m_Session As ITTQuestionList
    Private m_Demographics As List(Of TTDemographic)
    ''' <summary>
    ''' While True, checkbox handlers skip calling InitiateReport, and DemographicsCheckChanged
    ''' ignores changes entirely.
    ''' </summary>
    Private m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTDemographicReport, ByVal browser As WebBrowser, ByVal session As ITTQuestionList)
        ' This call is required by the designer.
        InitializeComponent()

        m_Report = report
        m_Browser = browser
        m_Session = session

        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        m_IsLoading = True

        InitializeDemographics()

        ' Assigning Checked raises CheckedChanged only when the value actually differs from the
        ' current state, so the handler copies a setting into the report only in that case.
        chkQuestionStatistics.Checked = Common.g_oSettings.Demographic_ShowQuestionStats
        chkScreenshots.Checked = Common.g_oSettings.Demographic_ShowScreenshots
        chkOverallStandards.Checked = Common.g_oSettings.Demographic_ShowOverallStandards

        m_IsLoading = False
    End Sub

#Region "Report Options Events"

    Private Sub chkQuestionStatistics_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkQuestionStatistics.CheckedChanged
        m_Report.ShowQuestionStats = chkQuestionStatistics.Checked
        Common.g_oSettings.Demographic_ShowQuestionStats = chkQuestionStatistics.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    ''' <summary>
    ''' Only re-renders and changes no report or settings value; no Handles clause attaches it here.
    ''' </summary>
    Private Sub chkDifficultyDiscrimination_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkScreenshots_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkScreenshots.CheckedChanged
        m_Report.ShowScreenshots = chkScreenshots.Checked
        Common.g_oSettings.Demographic_ShowScreenshots = chkScreenshots.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkOverallStandards_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOverallStandards.CheckedChanged
        m_Report.ShowOverallStandards = chkOverallStandards.Checked
        Common.g_oSettings.Demographic_ShowOverallStandards = chkOverallStandards.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

#End Region

    Private Sub InitializeDemographics()
        ' With no session, no panels are built and the report's Demographics is left as it was.
        If IsNothing(m_Session) Then
            Return
        End If
        m_Demographics = m_Session.BuildDemographics

        For Each d As TTDemographic In m_Demographics
            AddDemographicPanel(d)
        Next

        ' Assigned only after the panels are built, because AddDemographicPanel reads the report's
        ' previous list to restore selections; assigning earlier would match each demographic
        ' against itself.
        m_Report.Demographics = m_Demographics
    End Sub

    Private Sub AddDemographicPanel(ByVal demographic As TTDemographic)
        Dim expandingPanel As New CYVIRO.TTExpandingPanel()
        expandingPanel.Title = demographic.DisplayName
        expandingPanel.TitleFont = Me.Font
        expandingPanel.ExpandedImage = My.Resources.ExpandedArrow
        expandingPanel.CollapsedImage = My.Resources.CollapsedArrow
        expandingPanel.Expanded = True
        expandingPanel.AutoSize = True
        expandingPanel.Dock = DockStyle.Top
        Me.pnlDemographics.Controls.Add(expandingPanel)
        expandingPanel.BringToFront()

        ' The first checkbox sits at 24 and each adds 19, so the third option is placed at 24 + 38
        ' = 62.
        Dim optionY As Integer = 24

        Dim originalDemographic As TTDemographic = Nothing
        ' The first earlier demographic for which HasSameOrigin is true supplies the saved
        ' selections.
        If Not IsNothing(m_Report.Demographics) Then
            For i As Integer = 0 To m_Report.Demographics.Count - 1
                If m_Report.Demographics(i).HasSameOrigin(demographic) Then
                    originalDemographic = m_Report.Demographics(i)
                    Exit For
                End If
            Next
        End If

        Dim originalDemographicGroupOption As TTDemographicGroupOption = Nothing
        For Each dgo As TTDemographicGroupOption In demographic.DemographicGroupOptions
            Dim cb As New CheckBox
            cb.Text = dgo.Name
            cb.Tag = dgo
            cb.Location = New Point(30, optionY)
            cb.AutoSize = False
            cb.AutoEllipsis = True
            ' Sized from the panel's width at creation time, so later resizing does not widen the
            ' checkboxes.
            cb.Width = expandingPanel.Width - 20
            cb.Height = 19
            AddHandler cb.CheckedChanged, AddressOf DemographicsCheckChanged
            expandingPanel.Controls.Add(cb)

            optionY += cb.Height

            ' With an earlier demographic, an option whose name has no saved match keeps its own
            ' IsSelected, and its box stays unchecked; with no earlier demographic every option
            ' starts selected.
            If Not IsNothing(originalDemographic) Then
                originalDemographicGroupOption = originalDemographic.DemographicGroupOptions(dgo.Name)
                If Not IsNothing(originalDemographicGroupOption) Then
                    dgo.IsSelected = originalDemographicGroupOption.IsSelected
                    cb.Checked = originalDemographicGroupOption.IsSelected
                End If
            Else
                dgo.IsSelected = True
                cb.Checked = True
            End If
        Next
    End Sub

    Private Sub DemographicsCheckChanged(sender As Object, e As EventArgs)
        ' Checks set while panels are built land here and are skipped, since AddDemographicPanel
        ' already set IsSelected.
        If m_IsLoading Then Return
        Dim chk As CheckBox = DirectCast(sender, CheckBox)
        Dim option_ As TTDemographicGroupOption = DirectCast(chk.Tag, TTDemographicGroupOption)

        ' The Tag holds the option object from m_Demographics itself, so this updates the list
        ' that is handed back to the report.
        option_.IsSelected = chk.Checked

        m_Report.Demographics = m_Demographics
        m_Report.InitiateReport(m_Browser, True)
    End Sub

#Region " Toggle Question Selection "

    ''' <summary>
    ''' Scrolling is delegated to the report, which acts on the browser's current page.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        m_Report.ScrollToPreviousQuestion(m_Browser)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        m_Report.ScrollToNextQuestion(m_Browser)
    End Sub

#End Region

End Class
