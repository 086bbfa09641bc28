' Builds an HTML session log table from two optional sources: participant feedback messages and
' recorded session events. DisplayReport calls GetLogEvents, which collects the enabled sources
' into m_LogEvents and sorts them by time. AddSessionLogs then writes one table row per event.
' Participants are labelled by name, user ID or device ID according to ParticipantInfo. GetOptions
' copies the three display settings into an options panel for a WebBrowser host.
Imports system.Windows.Forms

Public Class TTSessionLogReport
    Inherits TTBaseSessionReport

#Region "Nested Classes/Structures/Enumerations"

    ''' <summary>
    ''' The declaration order fixes the values Name = 0, UserId = 1 and DeviceId = 2; GetOptions
    ''' uses these values directly as combo box indexes.
    ''' </summary>
    Public Enum eParticipantInfo
        Name    ' The participant's first and/or last name.
        UserId  ' The participant's Lorvonia User ID.
        DeviceId    ' The participant's device ID.
    End Enum

    ''' <summary>
    ''' One log row: the event time, already-built row HTML, and an insertion index that the
    ''' comparer uses to break ties between events with equal times.
    ''' </summary>
    Private Structure LogEventStruct
        ' Store the index for sort comparison purposes only.
        Public Index As Integer

        Public Time As Date
        Public ReadOnly Property Timestamp() As String
            Get
                ' CStr formats the date with the current culture's settings, and the result is
                ' wrapped in square brackets for display.
                Return "[" & CStr(Time) & "]"
            End Get
        End Property
        Public Text As String
    End Structure

    Private Class LogEventStructComparer
        Implements Generic.IComparer(Of LogEventStruct)

        ''' <summary>
        ''' Orders events by time first; when two times are equal, the lower insertion index comes
        ''' first. This keeps same-time events in the order they were collected, because List.Sort
        ''' alone does not preserve that order.
        ''' </summary>
        Public Function Compare(ByVal x As LogEventStruct, ByVal y As LogEventStruct) As Integer Implements System.Collections.Generic.IComparer(Of LogEventStruct).Compare
            Dim compareResult As Integer = DateTime.Compare(x.Time, y.Time)

            ' If both events occurred at the same time, sort them based on their index number.
            If compareResult = Nothing Then
                If x.Index > y.Index Then
                    Return 1
                ElseIf x.Index < y.Index Then
                    Return -1
                Else
                    Return Nothing
                End If
            Else : Return compareResult
            End If
        End Function

    End Class

#End Region

#Region "Instance Variables"

    Private m_ShowSessionEvents As Boolean
    Private m_ShowMessaging As Boolean
    Private m_ParticipantInfo As eParticipantInfo

    ' The events to appear on the log.
    Private m_LogEvents As New List(Of LogEventStruct)

#End Region

#Region "Public Properties"

    Public Property ShowSessionEvents() As Boolean
        Get
            Return m_ShowSessionEvents
        End Get
        Set(ByVal value As Boolean)
            m_ShowSessionEvents = value
        End Set
    End Property

    Public Property ShowMessaging() As Boolean
        Get
            Return m_ShowMessaging
        End Get
        Set(ByVal value As Boolean)
            m_ShowMessaging = value
        End Set
    End Property

    Public Property ParticipantInfo() As eParticipantInfo
        Get
            Return m_ParticipantInfo
        End Get
        Set(ByVal value As eParticipantInfo)
            m_ParticipantInfo = value
        End Set
    End Property

#End Region


#Region "Constructors"

    ''' <summary>
    ''' Creates a TTSessionLogReport object.
    ''' </summary>
    Public Sub New()
        Me.m_ReportTitle = "Session Log Report"
        Me.m_ReportType = eReportType.SessionLog
    End Sub

#End Region

#Region "Protected Methods"

    ''' <summary>
    ''' Add the CSS style information to the header.
    ''' </summary>
    Protected Overrides Sub AddCSS()
        MyBase.AddCSS()

        m_HTMLString.AppendLine("table.SessionLogTable td {")
        m_HTMLString.AppendLine("padding: 4px;")
        m_HTMLString.AppendLine("align: left;")
        m_HTMLString.AppendLine("vertical-align: top;")
        m_HTMLString.AppendLine("line-height: 22px;")
        m_HTMLString.AppendLine("word-wrap: break-word;")
        m_HTMLString.AppendLine("}")

        m_HTMLString.AppendLine("table.SessionLogTable td.Timestamp {")
        m_HTMLString.AppendLine("font-weight: bold;")
        m_HTMLString.AppendLine("white-space: nowrap;")
        m_HTMLString.AppendLine("}")
    End Sub

    Protected Overrides Sub DisplayReport()
        m_HTMLString.AppendLine("<div style='float: left; width: 100%;'>")

        ' Retrieve the log events.
        GetLogEvents()

        ' Add report content.
        AddSessionLogs()

        m_HTMLString.AppendLine("</div>")
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Messages are collected before session events, so when a message and an event share a
    ''' timestamp, the message has the lower index and sorts first. If both options are off, the
    ''' list stays empty and the table has no rows.
    ''' </summary>
    Private Sub GetLogEvents()
        ' Clearing first stops a repeated DisplayReport from duplicating the events already
        ' collected.
        m_LogEvents.Clear()

        If m_ShowMessaging Then
            ' Get the messaging events.
            GetMessagingEvents()
        End If

        If m_ShowSessionEvents Then
            ' Get the session events.
            GetSessionEvents()
        End If

        ' Sort the log events.
        m_LogEvents.Sort(New LogEventStructComparer)
    End Sub

    Private Sub GetMessagingEvents()
        Dim feedback As List(Of Lorvonia.TTSessionLibrary.TTUserFeedback) = m_Session.BaseSession.UserFeedBack
        Dim logEvent As LogEventStruct

        ' The single struct variable is reused for every message; because it is a value type, Add
        ' stores a copy, so later iterations do not change rows already added.
        For Each message As TTSessionLibrary.TTUserFeedback In feedback
            logEvent.Time = message.Time
            logEvent.Text = HTMLEncode(GetParticipantInfo(message.ID)) & " sent message: """ & HTMLEncode(message.Message) & """"
            ' Taking the count before Add gives consecutive indexes across both collectors. For
            ' example, three messages get 0 to 2, and the first session event then gets 3.
            logEvent.Index = m_LogEvents.Count

            m_LogEvents.Add(logEvent)
        Next
    End Sub

    Private Sub GetSessionEvents()
        Dim logEvent As LogEventStruct

        For Each e As TTSessionLibrary.TTEvent In m_Session.BaseSession.TTEvents
            logEvent.Time = e.Time
            ' Events that carry a device ID are prefixed with the participant label; events
            ' without one show only their description.
            If Not String.IsNullOrEmpty(e.DeviceId) Then
                logEvent.Text = HTMLEncode(GetParticipantInfo(e.DeviceId)) & " " & e.Description
            Else
                logEvent.Text = e.Description
            End If
            logEvent.Index = m_LogEvents.Count

            m_LogEvents.Add(logEvent)
        Next
    End Sub

    ''' <summary>
    ''' Returns a plain-text label for a device ID, and callers HTML-encode it. A device ID of "P"
    ''' means the presenter. Any other ID is looked up in the participant list and formatted
    ''' according to m_ParticipantInfo, falling back to the device ID itself.
    ''' </summary>
    Private Function GetParticipantInfo(deviceId As String) As String
        Dim info As String = Nothing

        ' ToUpper makes the check case-insensitive, so both "p" and "P" map to "Presenter".
        If deviceId.ToUpper <> "P" Then
            Dim participant As TTSessionLibrary.TTParticipant = m_Session.BaseSession.ParticipantList.Participants(deviceId)
            If Not IsNothing(participant) Then
                Select Case m_ParticipantInfo
                    Case eParticipantInfo.Name
                        ' Both names give "Last, First", for example "Smith, Ann". With only one
                        ' name, that name is used alone. With neither, info stays Nothing and the
                        ' fallback below applies.
                        If Not String.IsNullOrEmpty(participant.LastName) AndAlso Not String.IsNullOrEmpty(participant.FirstName) Then
                            info = participant.LastName & ", " & participant.FirstName
                        ElseIf Not String.IsNullOrEmpty(participant.LastName) Then
                            info = participant.LastName
                        ElseIf Not String.IsNullOrEmpty(participant.FirstName) Then
                            info = participant.FirstName
                        End If
                    Case eParticipantInfo.UserId
                        info = participant.Userinfo
                    Case eParticipantInfo.DeviceId
                        info = participant.AssignedDeviceID
                End Select
            End If
        Else
            ' User logged on via the web portal.
            info = "Presenter"
        End If

        ' This covers an unknown device ID, a participant with no names, and an empty user ID or
        ' assigned device ID; each falls back to the device ID passed through Common.LTrimZeros.
        If String.IsNullOrEmpty(info) Then
            ' Last ditch effort.
            info = Common.LTrimZeros(deviceId)
        End If

        Return info
    End Function

    Private Sub AddSessionLogs()
        m_HTMLString.AppendLine("<table class='SessionLogTable'>")

        ' Rows come out in the order set by the sort in GetLogEvents. Text was encoded when each
        ' event was built, so it is appended unchanged here.
        For Each logEvent As LogEventStruct In m_LogEvents
            m_HTMLString.AppendLine("<tr>")
            m_HTMLString.AppendLine("<td class='Timestamp'>")
            m_HTMLString.AppendLine(logEvent.Timestamp)
            m_HTMLString.AppendLine("</td>")
            m_HTMLString.AppendLine("<td style='padding-left: 10px;'>")
            m_HTMLString.AppendLine(logEvent.Text)
            m_HTMLString.AppendLine("</td>")
            m_HTMLString.AppendLine("</tr>")
        Next

        m_HTMLString.AppendLine("</table>")
    End Sub

#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Creates the options panel and sets its controls to this report's current settings.
    ''' </summary>
    Public Overrides Function GetOptions(browser As WebBrowser) As BaseReportOptions
        Dim options As New SessionLogOptions(Me, browser)
        options.Name = "pnlReportOptions"

        options.chkSessionEvents.Checked = m_ShowSessionEvents
        options.chkMessaging.Checked = m_ShowMessaging
        ' Assigns the enum straight to SelectedIndex, which relies on the combo box items being in
        ' the same order as the eParticipantInfo members.
        options.cboParticipantInfo.SelectedIndex = m_ParticipantInfo

        Return options
    End Function

#End Region

End Class
