''' <summary>
''' Options panel for the results-by-participant report that keeps six checkboxes, the report's
''' display flags and the global settings in step. The constructor stores the report and browser,
''' then loads the checkboxes from g_oSettings. Each checkbox handler copies its state to the report
''' and back to the settings, then rebuilds the report in the browser. The m_IsLoading flag stops
''' that rebuild while the form is being filled. The Previous and Next buttons only move within the
''' rendered report.
''' </summary>
Public Class ResultsByParticipantOptions
    Inherits BaseReportOptions

    Private m_Report As TTResultsByParticipantReport
    Private m_Browser As WebBrowser
    ''' <summary>
    ''' True only while InitializeOptions runs, so the CheckedChanged handlers it triggers skip the
    ''' report rebuild.
    ''' </summary>
    Private m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTResultsByParticipantReport, ByVal browser As WebBrowser)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_Report = report
        m_Browser = browser

        ' This has to come after m_Report and m_Browser are set, because changing a checkbox here
        ' raises its handler, which writes to m_Report at once.
        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        ' If the saved setting differs from the designer default, for example ShowResponseTimes
        ' True against an unchecked box, the handler still copies the value to the report but does
        ' not render it.
        m_IsLoading = True

        chkCorrectAnswers.Checked = g_oSettings.ShowCorrectAnswers
        chkAnswerChoices.Checked = g_oSettings.ShowAnswerChoices
        chkResponseHistory.Checked = g_oSettings.ShowResponseHistory
        chkResponseTimes.Checked = g_oSettings.ShowResponseTimes
        chkOverallStandards.Checked = g_oSettings.ResultsByParticipant_ShowOverallStandards
        chkActiveParticipantsOnly.Checked = g_oSettings.ShowActiveParticipantsOnly

        m_IsLoading = False
    End Sub

    Private Sub chkCorrectAnswers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCorrectAnswers.CheckedChanged
        ' The report flag is set before the rebuild below, so the new render already uses the new
        ' value.
        m_Report.ShowCorrectAnswers = chkCorrectAnswers.Checked
        g_oSettings.ShowCorrectAnswers = chkCorrectAnswers.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkAnswerChoices_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswerChoices.CheckedChanged
        m_Report.ShowAnswerChoices = chkAnswerChoices.Checked
        g_oSettings.ShowAnswerChoices = chkAnswerChoices.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkResponseHistory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResponseHistory.CheckedChanged
        m_Report.ShowResponseHistory = chkResponseHistory.Checked
        g_oSettings.ShowResponseHistory = chkResponseHistory.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkResponseTimes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResponseTimes.CheckedChanged
        m_Report.ShowResponseTimes = chkResponseTimes.Checked
        g_oSettings.ShowResponseTimes = chkResponseTimes.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkOverallStandards_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOverallStandards.CheckedChanged
        m_Report.ShowOverallStandards = chkOverallStandards.Checked
        g_oSettings.ResultsByParticipant_ShowOverallStandards = chkOverallStandards.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkActiveParticipantsOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActiveParticipantsOnly.CheckedChanged
        m_Report.ShowActiveParticipantsOnly = chkActiveParticipantsOnly.Checked
        g_oSettings.ShowActiveParticipantsOnly = chkActiveParticipantsOnly.Checked

        If (Not m_IsLoading) Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    ''' <summary>
    ''' Scrolls the existing page without rebuilding it, so the checkbox options stay as they are.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
        m_Report.ScrollToPreviousParticipant(m_Browser)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        m_Report.ScrollToNextParticipant(m_Browser)
    End Sub
End Class
