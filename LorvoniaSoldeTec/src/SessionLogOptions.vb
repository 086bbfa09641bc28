''' <summary>
''' Binds the session log report's options to its controls. Each change is written to the report
''' object and to g_oSettings, and the report is then rebuilt in the browser unless m_IsLoading is
''' set during the initial load. The handlers also run inside InitializeOptions, so m_Report must be
''' assigned before it is called.
''' </summary>
Public Class SessionLogOptions
    Dim m_Report As TTSessionLogReport
    Dim m_Browser As WebBrowser
    Dim m_IsLoading As Boolean = False

    Public Sub New(ByVal report As TTSessionLogReport, ByVal browser As System.Windows.Forms.WebBrowser)
        InitializeComponent()
        m_Report = report
        m_Browser = browser
        InitializeOptions()
    End Sub

    Private Sub InitializeOptions()
        m_IsLoading = True
        chkSessionEvents.Checked = g_oSettings.ShowSessionEvents
        chkMessaging.Checked = g_oSettings.ShowMessaging
        ' The stored value must be -1 or an existing item index, otherwise setting SelectedIndex
        ' throws.
        cboParticipantInfo.SelectedIndex = g_oSettings.ParticipantInfo_SessionLogReport
        m_IsLoading = False
    End Sub

    Private Sub chkSessionEvents_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSessionEvents.CheckedChanged
        m_Report.ShowSessionEvents = chkSessionEvents.Checked
        g_oSettings.ShowSessionEvents = chkSessionEvents.Checked

        If m_IsLoading = False Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub chkMessaging_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMessaging.CheckedChanged
        m_Report.ShowMessaging = chkMessaging.Checked
        g_oSettings.ShowMessaging = chkMessaging.Checked

        If m_IsLoading = False Then
            m_Report.InitiateReport(m_Browser, True)
        End If
    End Sub

    Private Sub cboParticipantInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboParticipantInfo.SelectedIndexChanged
        m_Report.ParticipantInfo = cboParticipantInfo.SelectedIndex
        ' Kept in its own setting, separate from the results detail report's ParticipantInfoType,
        ' so each report remembers its own participant info choice.
        g_oSettings.ParticipantInfo_SessionLogReport = cboParticipantInfo.SelectedIndex

        If m_IsLoading = False Then m_Report.InitiateReport(m_Browser, True)
    End Sub
End Class
