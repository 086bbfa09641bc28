''' <summary>
''' Lets the user choose how a results detail report is displayed, and keeps each choice both in the
''' report object given to the constructor and in the shared g_oSettings. Each control handler
''' copies its control's value into a report property and a settings field. It then regenerates the
''' report into the given browser unless m_IsLoading is set. The constructor must store the report
''' and browser before InitializeOptions runs, because loading settings into the controls raises
''' these handlers, which use m_Report.
''' </summary>
Public Class ResultsDetailOptions

    Dim m_Report As TTResultsDetailReport
    Dim m_Browser As WebBrowser
    ''' <summary>
    ''' True only while InitializeOptions loads settings. During that time the handlers still update
    ''' the report and settings but skip the rebuild, so loading does not call InitiateReport once
    ''' per control.
    ''' </summary>
    Dim m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTResultsDetailReport, ByVal browser As System.Windows.Forms.WebBrowser)
        InitializeComponent()
        m_Report = report
        m_Browser = browser
        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        ' A handler runs only when the assigned value differs from the control's current one, so
        ' settings equal to the designer defaults are not passed to the report here, except
        ' ShowAnswers, whose handler is called directly so chkExpand follows it.
        m_IsLoading = True
        ' The stored value must be -1 or an existing item index, otherwise setting SelectedIndex
        ' throws ArgumentOutOfRangeException.
        cboParticipantInfo.SelectedIndex = g_oSettings.ParticipantInfoType

        chkActiveParticipantsOnly.Checked = g_oSettings.ActiveParticipantsOnly

        chkAnswers.Checked = g_oSettings.ShowAnswers
        chkExpand.Checked = g_oSettings.AnswersExpanded
        ' When answers are off, this call unchecks the chkExpand value just loaded above. If
        ' chkExpand was checked, its handler runs and also writes False back to AnswersExpanded.
        chkAnswers_CheckedChanged(chkAnswers, System.EventArgs.Empty)
        chkTotalPoints.Checked = g_oSettings.ShowTotalPoints
        chkScore.Checked = g_oSettings.ShowScore
        m_IsLoading = False
    End Sub

    Private Sub cboParticipantInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParticipantInfo.SelectedIndexChanged
        m_Report.ParticipantInfoType = cboParticipantInfo.SelectedIndex
        g_oSettings.ParticipantInfoType = cboParticipantInfo.SelectedIndex
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)
    End Sub

    Private Sub chkActiveParticipants_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActiveParticipantsOnly.CheckedChanged
        m_Report.ActiveParticipantsOnly = chkActiveParticipantsOnly.Checked
        g_oSettings.ActiveParticipantsOnly = chkActiveParticipantsOnly.Checked
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)

    End Sub

    Private Sub chkTotalPoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotalPoints.CheckedChanged
        m_Report.DisplayTotalPoints = chkTotalPoints.Checked
        g_oSettings.ShowTotalPoints = chkTotalPoints.Checked
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)
    End Sub


    Private Sub chkScore_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScore.CheckedChanged
        m_Report.DisplayScore = chkScore.Checked
        g_oSettings.ShowScore = chkScore.Checked
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)

    End Sub

    Private Sub chkAnswers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAnswers.CheckedChanged
        If chkAnswers.Checked = True Then
            chkExpand.Enabled = True
        Else
            ' If chkExpand was checked, unchecking it fires chkExpand_CheckedChanged, which clears
            ' DisplayFullResponse and AnswersExpanded. Turning answers off therefore also clears
            ' the expand option.
            chkExpand.Checked = False
            chkExpand.Enabled = False
        End If
        m_Report.DisplayAnswers = chkAnswers.Checked
        g_oSettings.ShowAnswers = chkAnswers.Checked
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)
    End Sub

    Private Sub chkExpand_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpand.CheckedChanged
        m_Report.DisplayFullResponse = chkExpand.Checked
        g_oSettings.AnswersExpanded = chkExpand.Checked
        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)

    End Sub
End Class
