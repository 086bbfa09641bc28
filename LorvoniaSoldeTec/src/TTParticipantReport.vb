' Builds the HTML body of a per-participant course report into the inherited m_HTMLString buffer,
' which the base class's InitiateReport wraps with a header and footer and passes to a browser.
' DisplayReport either walks every participant in the course master list or renders only
' SelectedParticipant. For each one, HandleParticipant writes a summary block (AddParticipantInfo)
' followed by a per-session grade table (AddGradeOverview). The option properties are read while
' the HTML is being built, so they decide which summary rows and table columns appear and must be
' set before the report is started. The m_InsertPageBreak flag is shared across those calls so
' that every participant block after the first starts a new printed page.
Imports Lorvonia.TTSessionLibrary

Public Class TTParticipantReport
    Inherits TTBaseCourseReport
    ''' <summary>
    ''' AddParticipantInfo tests only for IncludeAll, which adds the devices, user ID and
    ''' demographics rows; any other value leaves just the name and the score rows.
    ''' </summary>
    Public Enum ParticipantInfoType
        NameOnly = 1
        IncludeAll = 2
    End Enum
    ''' <summary>
    ''' Decides the leading columns of the grade table: DateOnly gives a Date column, NameOnly gives
    ''' a Session Name column, and IncludeAll gives both. The header row, the data rows and the
    ''' totals colspan all test this same value, so they stay aligned.
    ''' </summary>
    Public Enum SessionDetailsType
        NameOnly = 1
        DateOnly = 2
        IncludeAll = 3
    End Enum

    ''' <summary>
    ''' Left as Nothing, DisplayReport renders every participant in the course master list instead
    ''' of a single one.
    ''' </summary>
    Private m_SelectedParticipant As TTParticipant = Nothing

    Private m_ParticipantInfoType As ParticipantInfoType = ParticipantInfoType.IncludeAll
    Private m_SessionDetailsType As SessionDetailsType = SessionDetailsType.IncludeAll

    ''' <summary>
    ''' All four flags start off, so a new report shows only the Total Points Possible and
    ''' Percentage columns and no Performance Scale or Benchmark rows.
    ''' </summary>
    Private m_ShowPerformancePoints As Boolean = False
    Private m_ShowAttendancePoints As Boolean = False
    Private m_ShowBenchmark As Boolean = False
    Private m_ShowPerformanceScale As Boolean = False

    ''' <summary>
    ''' Becomes True once the first participant block has been written, so every later block gets a
    ''' page-break-before style.
    ''' </summary>
    Private m_InsertPageBreak As Boolean = False

    Public Property SelectedParticipant() As TTParticipant
        Get
            Return m_SelectedParticipant
        End Get
        Set(ByVal value As TTParticipant)
            m_SelectedParticipant = value
        End Set
    End Property

    Public Property ParticipantInfo() As ParticipantInfoType
        Get
            Return m_ParticipantInfoType
        End Get
        Set(ByVal value As ParticipantInfoType)
            m_ParticipantInfoType = value
        End Set
    End Property

    Public Property SessionDetails() As SessionDetailsType
        Get
            Return m_SessionDetailsType
        End Get
        Set(ByVal value As SessionDetailsType)
            m_SessionDetailsType = value
        End Set
    End Property

    Public Property ShowPerformancePoints() As Boolean
        Get
            Return m_ShowPerformancePoints
        End Get
        Set(ByVal value As Boolean)
            m_ShowPerformancePoints = value
        End Set
    End Property

    Public Property ShowAttendancePoints() As Boolean
        Get
            Return m_ShowAttendancePoints
        End Get
        Set(ByVal value As Boolean)
            m_ShowAttendancePoints = value
        End Set
    End Property

    Public Property ShowBenchmark() As Boolean
        Get
            Return m_ShowBenchmark
        End Get
        Set(ByVal value As Boolean)
            m_ShowBenchmark = value
        End Set
    End Property

    Public Property ShowPerformanceScale() As Boolean
        Get
            Return m_ShowPerformanceScale
        End Get
        Set(ByVal value As Boolean)
            m_ShowPerformanceScale = value
        End Set
    End Property

    Public Sub New()
        m_ReportTitle = "Participant Report"
        m_ReportType = eReportType.Participant
    End Sub

    ''' <summary>
    ''' Appends rules after the base stylesheet. A 48% width with float left lets two summary cells
    ''' sit side by side, and the name cell overrides this inline to 100% so it fills a full row.
    ''' </summary>
    Protected Overrides Sub AddCSS()
        MyBase.AddCSS()

        m_HTMLString.Append("div.participantInfoDiv {" & vbCrLf)
        m_HTMLString.Append(vbTab & "float: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "width: 100%;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-bottom: 30px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("div.participantChildDiv {" & vbCrLf)
        m_HTMLString.Append(vbTab & "float: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "width: 48%;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding: 3px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)
    End Sub

    ''' <summary>
    ''' Displays the data pertaining to this type of report.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DisplayReport()

        ' A fixed-width wrapper around all participant blocks; it is closed at the end of this
        ' method, after every participant has been written.
        m_HTMLString.Append("<div style='float: left; width: 760px;'>")

        'if selected participant is "Nothing", then display all participants
        If IsNothing(m_SelectedParticipant) Then

            ' Reset before each render so the first block never starts with a page break, even
            ' when the same report object is rendered again. m_Course is known to be set here
            ' because InitiateReport calls DisplayReport only when a course is loaded.
            m_InsertPageBreak = False

            For Each participant In m_Course.MasterList.Participants
                HandleParticipant(participant)
            Next

        Else

            m_InsertPageBreak = False
            ' The same reset applies when a single participant is shown, so that block never gets
            ' a page break either.
            HandleParticipant(m_SelectedParticipant)

        End If

        m_HTMLString.Append("</div>")

    End Sub

    Private Sub HandleParticipant(ByVal participant As TTParticipant)

        Dim strPageBreak As String

        ' For example, with three participants the first block has an empty break style, and the
        ' second and third each begin with page-break-before: always.
        If m_InsertPageBreak Then
            strPageBreak = "page-break-before: always;"
        Else
            m_InsertPageBreak = True
            strPageBreak = ""
        End If

        m_HTMLString.Append("<div style='float: left; width: 100%; " & strPageBreak & "'>")
        AddParticipantInfo(participant)
        AddGradeOverview(participant)
        m_HTMLString.Append("</div>")

    End Sub

    Private Sub AddParticipantInfo(ByVal participant As TTParticipant)

        m_HTMLString.Append("<div class='participantInfoDiv'>")

        m_HTMLString.Append("<div class='participantChildDiv' style='width: 100%; padding-bottom: 12px;'>" & _
                            "<table>" & _
                                "<tr>")

        m_HTMLString.Append("<td style='font-weight: bold; width: 60px;'>Name:</td>")

        ' Participant text is HTML-encoded before insertion. A name that is Nothing or empty is
        ' shown as "-".
        If Not String.IsNullOrEmpty(participant.DisplayName) Then
            m_HTMLString.Append("<td>" & System.Net.WebUtility.HtmlEncode(participant.DisplayName) & "</td>")
        Else
            m_HTMLString.Append("<td>-</td>")
        End If


        m_HTMLString.Append("</tr>" & _
                            "</table>" & _
                          "</div>")

        If ParticipantInfo = ParticipantInfoType.IncludeAll Then

            'DEVICES
            m_HTMLString.Append("<div class='participantChildDiv'>" & _
                                    "<table>" & _
                                        "<tr>")

            m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Devices:</td>")

            ' The cell text is gated on DeviceCount, and the device list itself is joined with ",
            ' " before encoding.
            If participant.DeviceCount > 0 Then
                m_HTMLString.Append("<td>" & System.Net.WebUtility.HtmlEncode(Join(participant.Devices.ToArray, ", ")) & "</td>")
            Else
                m_HTMLString.Append("<td>-</td>")
            End If


            m_HTMLString.Append("</tr>" & _
                                "</table>" & _
                                  "</div>")


            'USER ID
            m_HTMLString.Append("<div class='participantChildDiv'>" & _
                                 "<table>" & _
                                     "<tr>")

            m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>User ID:</td>")

            If Not String.IsNullOrEmpty(participant.Userinfo) Then
                m_HTMLString.Append("<td>" & System.Net.WebUtility.HtmlEncode(participant.Userinfo) & "</td>")
            Else
                m_HTMLString.Append("<td>-</td>")
            End If


            m_HTMLString.Append("</tr>" & _
                                "</table>" & _
                                  "</div>")


            'DEMOGRAPHICS
            m_HTMLString.Append("<div class='participantChildDiv'>" & _
                               "<table>" & _
                                   "<tr>")

            m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Demographics:</td>")

            ' GetGroups must return a list rather than Nothing, because Count is read on it right
            ' away.
            Dim demographics As List(Of String) = participant.GetGroups
            If demographics.Count > 0 Then
                m_HTMLString.Append("<td>" & System.Net.WebUtility.HtmlEncode(Join(demographics.ToArray, ", ")) & "</td>")
            Else
                m_HTMLString.Append("<td>-</td>")
            End If


            m_HTMLString.Append("</tr>" & _
                                "</table>" & _
                                  "</div>")

        End If

        'SESSION COUNT
        m_HTMLString.Append("<div class='participantChildDiv'>" & _
                           "<table>" & _
                               "<tr>")

        m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Session Count:</td>")
        ' The numerator comes from GetSessionCount, which counts only scored, non-manual,
        ' non-excluded sessions. The denominator is the course's own IncludedSessionCount.
        m_HTMLString.Append("<td>" & GetSessionCount(participant) & " of " & m_Course.IncludedSessionCount & "</td>")


        m_HTMLString.Append("</tr>" & _
                                "</table>" & _
                                  "</div>")


        'TOTAL POINTS
        Dim pointsEarned As Double = GetTotalPointsEarned(participant)
        m_HTMLString.Append("<div class='participantChildDiv'>" & _
                          "<table>" & _
                              "<tr>")

        ' pointsEarned comes from GetTotalPointsEarned and is shown against the course's
        ' TotalPoints.
        m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Total Points:</td>")
        m_HTMLString.Append("<td>" & Format(pointsEarned, DOUBLE_FORMAT_TWO_DECIMALS) & " of " & Format(m_Course.TotalPoints, DOUBLE_FORMAT_TWO_DECIMALS) & "</td>")

        m_HTMLString.Append("</tr>" & _
                               "</table>" & _
                                 "</div>")


        'GET PERCENT, PERFORMANCE, AND BENCHMARK
        Dim percentage As Double = 0.0
        Dim percent As String
        Dim performance As String
        Dim benchmark As String

        ' The zero check prevents a division by zero, and all three values become "-" in that
        ' case. Example: 45 of 60 points gives 0.75, FormatPercent renders it with two decimals,
        ' GetPerformance receives 75 on a 0–100 scale, and CalculateBenchmark receives the 0.75
        ' fraction. All three values are worked out even when their rows stay hidden.
        If m_Course.TotalPoints <> 0 Then
            percentage = pointsEarned / m_Course.TotalPoints
            percent = FormatPercent(percentage, 2)
            performance = m_Course.GetPerformance(percentage * 100)
            benchmark = CalculateBenchmark(percentage)
        Else
            percent = "-"
            performance = "-"
            benchmark = "-"
        End If


        'PERCENTAGE
        m_HTMLString.Append("<div class='participantChildDiv'>" & _
                           "<table>" & _
                               "<tr>")

        m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Percentage:</td>")
        m_HTMLString.Append("<td>" & percent & "</td>")

        m_HTMLString.Append("</tr>" & _
                                "</table>" & _
                                  "</div>")

        'PERFORMACE SCALE
        If ShowPerformanceScale Then

            m_HTMLString.Append("<div class='participantChildDiv'>" & _
                               "<table>" & _
                                   "<tr>")

            m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Performance Scale:</td>")
            m_HTMLString.Append("<td>" & performance & "</td>")

            m_HTMLString.Append("</tr>" & _
                                    "</table>" & _
                                      "</div>")

        End If


        'BENCHMARK
        If ShowBenchmark Then

            m_HTMLString.Append("<div class='participantChildDiv'>" & _
                               "<table>" & _
                                   "<tr>")

            m_HTMLString.Append("<td style='font-weight: bold; width: 140px;'>Benchmark:</td>")
            m_HTMLString.Append("<td>" & benchmark & "</td>")

            m_HTMLString.Append("</tr>" & _
                                    "</table>" & _
                                      "</div>")

        End If


        m_HTMLString.Append("</div>")
    End Sub

    Private Sub AddGradeOverview(ByVal participant As TTParticipant)

        m_HTMLString.Append("<table class='reportTable'>")

        AddGradeOverviewHeaders()

        Dim ge As TTGradeEntry
        Dim percentage As String
        Dim totalPerformancePointsEarned As Double = 0
        Dim totalAttendancePointsEarned As Double = 0

        For Each session In m_Course.Sessions

            If session.IsExcluded = False AndAlso Not IsNothing(session.GradeEntry(participant.ID)) Then
                ' A session without a grade entry for this participant is skipped, because the
                ' entry's members are read below.
                ge = session.GradeEntry(participant.ID)
                ' Each data row and the totals row carry page-break-inside: avoid so that a
                ' printed row is not split across pages.
                m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")

                'DATE CREATED & SESSION NAME
                If m_SessionDetailsType = TTParticipantReport.SessionDetailsType.DateOnly OrElse _
                                m_SessionDetailsType = TTParticipantReport.SessionDetailsType.IncludeAll Then
                    m_HTMLString.Append("<td>" & Format(session.DateCreated.ToShortDateString, "") & "</td>")
                End If

                If m_SessionDetailsType = TTParticipantReport.SessionDetailsType.NameOnly OrElse _
                                m_SessionDetailsType = TTParticipantReport.SessionDetailsType.IncludeAll Then
                    m_HTMLString.Append("<td>" & System.Net.WebUtility.HtmlEncode(session.Name) & "</td>")
                End If

                'PERFORMANCE POINTS EARNED
                totalPerformancePointsEarned += ge.Score
                ' The running total is increased before this check, so it counts every listed
                ' session whether or not the column is shown or the entry HasScore. A "-" replaces
                ' only the cell text.
                If ShowPerformancePoints Then
                    m_HTMLString.Append("<td>")
                    If ge.HasScore Then
                        m_HTMLString.Append(Format(ge.Score, DOUBLE_FORMAT_TWO_DECIMALS))
                    Else
                        m_HTMLString.Append("-")
                    End If
                    m_HTMLString.Append("</td>")
                End If

                'ATTENDANCE POINTS EARNED
                totalAttendancePointsEarned += ge.AttendancePoints
                ' The attendance cell is also gated on HasScore, not on the attendance value. An
                ' unscored entry shows "-" while its AttendancePoints still go into the total.
                If ShowAttendancePoints Then
                    m_HTMLString.Append("<td>")
                    If ge.HasScore Then
                        m_HTMLString.Append(Format(ge.AttendancePoints, DOUBLE_FORMAT_TWO_DECIMALS))
                    Else
                        m_HTMLString.Append("-")
                    End If
                    m_HTMLString.Append("</td>")
                End If


                'TOTAL POINTS POSSIBLE
                m_HTMLString.Append("<td>")
                m_HTMLString.Append(Format(session.TotalPoints, DOUBLE_FORMAT_TWO_DECIMALS))
                m_HTMLString.Append("</td>")

                ' The session percentage combines score and attendance. Example: a score of 8 plus
                ' 2 attendance points over a session total of 10 gives 1, shown as 100%. A session
                ' with a zero total shows "-".
                If session.TotalPoints <> 0 Then
                    percentage = FormatPercent((ge.Score + ge.AttendancePoints) / session.TotalPoints, 2)
                Else
                    percentage = "-"
                End If

                'PERCENTAGE
                m_HTMLString.Append("<td>")
                m_HTMLString.Append(percentage)
                m_HTMLString.Append("</td>")


                m_HTMLString.Append("</tr>")
            End If
        Next

        m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")

        ' The Totals label must cover the session-detail columns. IncludeAll has both Date and
        ' Session Name, so it spans 2; DateOnly and NameOnly have one such column each, so it
        ' spans 1.
        Dim colspanNumber As Integer = 1
        If m_SessionDetailsType = TTParticipantReport.SessionDetailsType.IncludeAll Then
            colspanNumber = 2
        End If

        m_HTMLString.Append("<td class='totals' colspan='" & colspanNumber & "'>Totals</td>")

        If ShowPerformancePoints Then
            m_HTMLString.Append("<td class='totals'>" & Format(totalPerformancePointsEarned, DOUBLE_FORMAT_TWO_DECIMALS) & "</td>")
        End If

        If ShowAttendancePoints Then
            m_HTMLString.Append("<td class='totals'>" & Format(totalAttendancePointsEarned, DOUBLE_FORMAT_TWO_DECIMALS) & "</td>")
        End If

        ' The possible-points figure here is the course's TotalPoints value, not a sum of the
        ' per-session totals listed above.
        m_HTMLString.Append("<td class='totals'>" & Format(m_Course.TotalPoints, DOUBLE_FORMAT_TWO_DECIMALS) & "</td>")

        If m_Course.TotalPoints <> 0 Then
            ' Example: 40 performance points plus 5 attendance points over a course total of 60
            ' gives 0.75, shown as 75%.
            percentage = FormatPercent((totalPerformancePointsEarned + totalAttendancePointsEarned) / m_Course.TotalPoints, 2)
        Else
            percentage = "-"
        End If

        m_HTMLString.Append("<td class='totals'>" & percentage & "</td>")


        m_HTMLString.Append("</tr>")

        m_HTMLString.Append("</table>")
    End Sub
    ''' <summary>
    ''' The column order here must match the cell order written in AddGradeOverview: date, name,
    ''' performance, attendance, total possible, percentage. Otherwise the headers and values would
    ''' not line up.
    ''' </summary>
    Private Sub AddGradeOverviewHeaders()
        m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")

        If m_SessionDetailsType = TTParticipantReport.SessionDetailsType.DateOnly OrElse _
                            m_SessionDetailsType = TTParticipantReport.SessionDetailsType.IncludeAll Then
            m_HTMLString.Append("<th>Date</th>")
        End If

        If m_SessionDetailsType = TTParticipantReport.SessionDetailsType.NameOnly OrElse _
                        m_SessionDetailsType = TTParticipantReport.SessionDetailsType.IncludeAll Then
            m_HTMLString.Append("<th>Session Name</th>")
        End If

        If ShowPerformancePoints Then
            m_HTMLString.Append("<th>Performance Points</th>")
        End If

        If ShowAttendancePoints Then
            m_HTMLString.Append("<th>Attendance Points</th>")
        End If

        m_HTMLString.Append("<th>Total Points Possible</th>")
        m_HTMLString.Append("<th>Percentage</th>")

        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' A session is counted only when it is not excluded, not manual, and has a grade entry with
    ''' HasScore set. Manual sessions are left out of this count but are included in
    ''' GetTotalPointsEarned.
    ''' </summary>
    Private Function GetSessionCount(ByVal participant As TTParticipant) As Integer
        Dim sessionCount As Integer = 0

        For Each session In m_Course.Sessions
            If Not session.IsExcluded AndAlso Not session.IsManual Then
                Dim ge As TTGradeEntry = session.GradeEntry(participant.ID)
                If Not IsNothing(ge) AndAlso ge.HasScore Then
                    sessionCount += 1
                End If

            End If
        Next
        Return sessionCount
    End Function

    ''' <summary>
    ''' Adds Score plus AttendancePoints for every non-excluded session that has an entry for this
    ''' participant, whether or not the entry HasScore. Sessions with no entry add nothing, so a
    ''' participant with no entries returns 0.
    ''' </summary>
    Private Function GetTotalPointsEarned(ByVal participant As TTParticipant) As Double
        Dim ge As TTGradeEntry
        Dim pointsEarned As Double = 0

        For Each session In m_Course.Sessions
            If Not session.IsExcluded Then
                ge = session.GradeEntry(participant.ID)
                If Not IsNothing(ge) Then
                    pointsEarned += (ge.Score + ge.AttendancePoints)
                End If
            End If
        Next

        Return pointsEarned
    End Function

    ''' <summary>
    ''' Takes a fraction, scales it to percent and subtracts the course Benchmark on the same scale.
    ''' Example with a benchmark of 80: 0.75 gives -5, which is formatted with its own minus sign;
    ''' 0.85 gives 5 and receives a "+" prefix. A result of exactly zero also gets "+".
    ''' </summary>
    Private Function CalculateBenchmark(ByVal percentage As Double) As String
        Dim benchmarkDiff As Double = (percentage * 100) - m_Course.Benchmark

        Dim polarity As String = ""
        If benchmarkDiff >= 0 Then
            polarity = "+"
        End If

        Return polarity & Format(benchmarkDiff, DOUBLE_FORMAT_TWO_DECIMALS) & "%"
    End Function
End Class
