''' <summary>
''' Options panel for a results-by-question report that ties four checkboxes both to the report's
''' display flags and to the global settings. The constructor keeps the report and browser it is
''' given, then loads the checkbox states from settings. Each checkbox handler copies the new state
''' to the report and settings, then rebuilds the report in the browser. The Previous and Next
''' buttons hand question navigation to the report, using the same browser.
''' </summary>
Public Class ResultsByQuestionOptions : Inherits BaseReportOptions

    Private m_Report As TTResultsByQuestionReport
    Private m_Browser As System.Windows.Forms.WebBrowser

    ''' <summary>
    ''' True only while InitializeOptions sets the checkboxes, so their handlers skip the rebuild.
    ''' </summary>
    Private m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTResultsByQuestionReport, ByVal browser As System.Windows.Forms.WebBrowser)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        m_Report = report
        m_Browser = browser

        ' Must follow InitializeComponent, because it sets checkboxes that only exist after that
        ' call.
        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        ' A change to Checked here still fires the handler, which copies the value to the report
        ' but skips the rebuild; a box that stays unchecked fires nothing.
        m_IsLoading = True
        chkQuestionStatistics.Checked = Common.g_oSettings.ShowQuestionStats
        chkDifficultyDiscrimination.Checked = Common.g_oSettings.ShowDifficultyIndex
        chkScreenshots.Checked = Common.g_oSettings.ShowScreenshots
        chkOverallStandards.Checked = Common.g_oSettings.ResultsByQuestion_ShowOverallStandards
        m_IsLoading = False
    End Sub


    Private Sub chkQuestionStatistics_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkQuestionStatistics.CheckedChanged
        ' The flag and setting are copied even during loading, so report and settings stay in
        ' step.
        m_Report.ShowQuestionStats = chkQuestionStatistics.Checked
        Common.g_oSettings.ShowQuestionStats = chkQuestionStatistics.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkDifficultyDiscrimination_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDifficultyDiscrimination.CheckedChanged
        m_Report.ShowDifficultyIndex = chkDifficultyDiscrimination.Checked
        Common.g_oSettings.ShowDifficultyIndex = chkDifficultyDiscrimination.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkScreenshots_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkScreenshots.CheckedChanged
        m_Report.ShowScreenshots = chkScreenshots.Checked
        Common.g_oSettings.ShowScreenshots = chkScreenshots.Checked
        If Not m_IsLoading Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkOverallStandards_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOverallStandards.CheckedChanged
        m_Report.ShowOverallStandards = chkOverallStandards.Checked
        Common.g_oSettings.ResultsByQuestion_ShowOverallStandards = chkOverallStandards.Checked

        If Not m_IsLoading Then
            ' Each change rebuilds the whole report in the same browser.
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        ' The report does the scrolling.
        m_Report.ScrollToPreviousQuestion(m_Browser)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        m_Report.ScrollToNextQuestion(m_Browser)
    End Sub
End Class
