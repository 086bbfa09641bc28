''' <summary>
''' Renders the HTML body of a one-screen session summary, starting with the CSS for its tables and
''' then the body itself. The body shows the session name, the creation date, the active participant
''' count, the average score and the question count. AddCSS and DisplayReport both append to the
''' shared m_HTMLString, extending the base report's output. The average score comes either from the
''' TTSessionInfo passed to the constructor or from the session itself, depending on the question
''' list type.
''' </summary>
Public Class TTSessionInfoReport
    Inherits TTBaseSessionReport

    ''' <summary>
    ''' Optional score source supplied by the caller; it may be Nothing, and it is read only when
    ''' choosing the Average Score value.
    ''' </summary>
    Private m_SessionInfo As Repository.TTSessionInfo

    Public Sub New(ByVal sessionInfo As Repository.TTSessionInfo)
        m_SessionInfo = sessionInfo
        Me.m_ReportTitle = "Session Overview"
        Me.m_ReportType = eReportType.SessionInfo
    End Sub

    Protected Overrides Sub AddCSS()
        ' The base styles go first so that the sessionInfoTable rules below are appended after
        ' them.
        MyBase.AddCSS()

        m_HTMLString.Append("table.sessionInfoTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "float: left;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.sessionInfoTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align:text-top;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)
    End Sub

    Protected Overrides Sub DisplayReport()
        ' Read once and used twice: its count fills the "Active Participants" cell and decides
        ' whether any average is shown.
        Dim participants As List(Of Lorvonia.TTSessionLibrary.TTParticipant) = m_Session.ActiveParticipants

        m_HTMLString.Append("<div style='float: left; padding-bottom: 20px;'>")

        ' Session name
        m_HTMLString.Append("<div style='float: left; width: 100%;'>")
        m_HTMLString.Append("<table class='sessionInfoTable' style='width: 100%;'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 10px;'><b>Session Name:</b> " & HTMLEncode(m_Session.BaseSession.Name) & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

        ' Session statistics
        m_HTMLString.Append("<div style='float: left; padding-bottom: 8px;'>")
        m_HTMLString.Append("<table class='sessionInfoTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 2px; padding-right: 8px;' nowrap><b>Date Created:</b></td>")
        m_HTMLString.Append("<td style='padding-bottom: 2px; padding-right: 50px;' nowrap>" & m_Session.BaseSession.CreationDate & "</td>")
        m_HTMLString.Append("<td style='padding-bottom: 2px; padding-right: 8px;' nowrap><b>Active Participants:</b></td>")
        ' Shows active versus total participants. For example, 3 active out of 5 registered
        ' renders as "3 of 5".
        m_HTMLString.Append("<td style='padding-bottom: 2px; padding-right: 50px;' nowrap>" & participants.Count & " of " & m_Session.ParticipantCount & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>Average Score:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;' nowrap>")
        ' With no active participants there is no score to average, so a dash is written instead
        ' of a percentage.
        If participants.Count > 0 Then
            ' The TTSessionInfo average is used only when one was supplied and the question list
            ' is not of the Version type; in every other case the session's own AverageScore is
            ' shown.
            If Not IsNothing(m_SessionInfo) AndAlso Not m_Session.QuestionListType = TTSessionLibrary.ITTQuestionList.eQuestionListType.Version Then
                ' FormatPercent multiplies by 100 and keeps two decimals, so 0.8567 renders as
                ' "85.67%".
                m_HTMLString.Append(FormatPercent(m_SessionInfo.AverageScore, 2))
            Else
                m_HTMLString.Append(FormatPercent(m_Session.AverageScore, 2))
            End If
        Else
            m_HTMLString.Append("-")
        End If

        m_HTMLString.Append("</td>")
        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>Questions:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;' nowrap>" & m_Session.Questions.Count & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

        ' Horizontal line
        m_HTMLString.Append("<div style='float: left; width: 100%;'>")
        m_HTMLString.Append("<hr>")
        m_HTMLString.Append("</div>")

        m_HTMLString.Append("</div>")
    End Sub

End Class
