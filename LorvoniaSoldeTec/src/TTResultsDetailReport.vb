' Builds an HTML "Results Detail" report for a session: a grid of participants against questions,
' with an answer key row, one cell per response, a per-question averages row, and optional point,
' score, benchmark and performance columns. DisplayReport resets the running state, picks the
' participant list and course, and splits the questions into sets. For each set, AdjustSet moves
' the shared m_SetStart/m_SetEnd window, and AddQuestionsTable then writes the header, answer key,
' participant rows and averages in that order. Participant stats add into running totals, which
' the averages row divides by the participant count, so the participant rows must come first. With
' DivideQuestions set, sets hold 12 questions and the stats move to one trailing table written by
' AddStats.
Imports System.Text
Imports System.Windows.Forms
Imports Lorvonia.Repository
Imports Lorvonia.TTSessionLibrary

Public Class TTResultsDetailReport
    Inherits TTBaseSessionReport

#Region "Enums"
    ''' <summary>
    ''' The numeric values of these members (Name = 0, UserId = 1, DeviceId = 2) are used directly
    ''' as the options combo box's SelectedIndex in GetOptions, so reordering them changes which
    ''' combo item is selected.
    ''' </summary>
    Public Enum ParticipantInformationType
        Name
        UserId
        DeviceId
    End Enum
#End Region

#Region "Fields"
    ''' <summary>
    ''' Chooses both the first column's header text and what each participant row shows in that
    ''' column.
    ''' </summary>
    Private m_ParticipantInfoType As ParticipantInformationType = ParticipantInformationType.Name
    ''' <summary>
    ''' When True, DisplayReport takes the session's ActiveParticipants instead of Participants.
    ''' That list also sets the divisor for every average and per-question percentage.
    ''' </summary>
    Private m_ActiveParticipantsOnly As Boolean = False

    ''' <summary>
    ''' Display flags read while the report is written; each one only adds or omits columns, and the
    ''' totals are gathered whether or not their column is shown.
    ''' </summary>
    Private m_DisplayAnswers As Boolean = False
    Private m_DisplayTotalPoints As Boolean = False
    Private m_DisplayAttendancePoints As Boolean = False
    Private m_DisplayScore As Boolean = False
    Private m_DisplayBenchmark As Boolean = False
    Private m_DisplayPerformanceScale As Boolean = False
    Private m_DisplayFullResponse As Boolean = False
    Private m_DivideQuestions As Boolean = False

    ''' <summary>
    ''' -1 means no report is in progress. Reset restores these values, and m_SetEnd = -1 is what
    ''' makes the first AdjustSet call start at question index 0.
    ''' </summary>
    Private m_SetSize As Integer = -1
    Private m_SetCount As Integer = -1
    Private m_SetStart As Integer = -1
    Private m_SetEnd As Integer = -1

    ''' <summary>
    ''' Filled once per DisplayReport and walked once per table, so every table in the report lists
    ''' the same participants in the same order.
    ''' </summary>
    Private m_Participants As List(Of TTParticipant)
    ''' <summary>
    ''' Stays Nothing when there is no course info; the benchmark and performance cells then show
    ''' "-".
    ''' </summary>
    Private m_Course As TTCourse
    ''' <summary>
    ''' Running sums of participant total and attendance points. AddParticipantStats adds to them
    ''' and AddStatsAverages divides them. They are zeroed only by Reset, so they must be filled
    ''' exactly once per report.
    ''' </summary>
    Private m_TotalTotalPoints As Double = 0
    Private m_TotalAttendancePoints As Double = 0
    ''' <summary>
    ''' The session's total points, used as the score denominator. A value of 0 turns every score
    ''' into "-" and every numeric score into 0.
    ''' </summary>
    Private m_MaxPoints As Double = 0
#End Region

#Region "Properties"
    ''' <summary>
    ''' When True, the questions are split into tables of 12 and the stats columns move to a
    ''' separate table after them. When False, everything goes in one table.
    ''' </summary>
    Public Property DivideQuestions As Boolean
        Get
            Return m_DivideQuestions
        End Get
        Set(value As Boolean)
            m_DivideQuestions = value
        End Set
    End Property

    Public Property ParticipantInfoType As ParticipantInformationType
        Get
            Return m_ParticipantInfoType
        End Get
        Set(ByVal value As ParticipantInformationType)
            m_ParticipantInfoType = value
        End Set
    End Property

    Public Property ActiveParticipantsOnly As Boolean
        Get
            Return m_ActiveParticipantsOnly
        End Get
        Set(ByVal value As Boolean)
            m_ActiveParticipantsOnly = value
        End Set
    End Property

    Public Property DisplayAnswers As Boolean
        Get
            Return m_DisplayAnswers
        End Get
        Set(ByVal value As Boolean)
            m_DisplayAnswers = value
        End Set
    End Property

    Public Property DisplayTotalPoints As Boolean
        Get
            Return m_DisplayTotalPoints
        End Get
        Set(ByVal value As Boolean)
            m_DisplayTotalPoints = value
        End Set
    End Property

    Public Property DisplayScore As Boolean
        Get
            Return m_DisplayScore
        End Get
        Set(ByVal value As Boolean)
            m_DisplayScore = value
        End Set
    End Property

    ''' <summary>
    ''' When False, answer key and response text is cut to its first three characters and no fixed
    ''' column width is applied. When True, the full text is shown in 200px columns.
    ''' </summary>
    Public Property DisplayFullResponse As Boolean
        Get
            Return m_DisplayFullResponse
        End Get
        Set(ByVal value As Boolean)
            m_DisplayFullResponse = value
        End Set
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
        ' Both values go into fields of the base report; the type tag identifies this report kind.
        m_ReportTitle = "Results Detail"
        m_ReportType = eReportType.ResultsDetail
    End Sub
#End Region

#Region "CSS"
    ''' <summary>
    ''' Adds CSS to the HTML document
    ''' </summary>
    Protected Overrides Sub AddCSS()

        ' The base styles are written first, so the questionsTable rules follow them in the style
        ' output. The response and shaded classes defined below are the ones the table-building
        ' methods use.
        MyBase.AddCSS()

        m_HTMLString.Append("table.questionsTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border: 1px solid black;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-family: Tahoma;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 12px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionsTable th {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border: 1px solid black;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 12px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding: 10px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: center;" & vbNewLine)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionsTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border: 1px solid black;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding: 10px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        m_HTMLString.Append(vbTab & "white-space: nowrap;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        ' Response cells drop the full border and keep only a top border, so the inner bordered
        ' div written by AddResponse forms the visible box.
        m_HTMLString.Append("table.questionsTable td.response {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-top: 1px solid black;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: center;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 10px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding: 1px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionsTable tr {" & vbNewLine)
        m_HTMLString.Append(vbTab & "page-break-inside: avoid;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionsTable tr.shaded {" & vbNewLine)
        m_HTMLString.Append(vbTab & "background-color: #ECECEC;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)
    End Sub
#End Region

#Region "Display"
    ''' <summary>
    ''' If the session is anonymous, appends "Anonymous Session" to the html string.
    ''' Otherwise, loops through the sets and adds a questions table for each set.
    ''' </summary>
    Protected Overrides Sub DisplayReport()
        ' Anonymous sessions get only a text line: no tables, no stats and no state changes.
        If m_Session.BaseSession.Anonymous Then
            m_HTMLString.Append("Anonymous Session")
        Else
            ' Must run before AdjustSet and AddParticipantStats. Otherwise a second run would
            ' continue from the previous set window and add onto the previous totals.
            Reset()

            If m_CourseInfo Is Nothing Then
                m_Course = Nothing
            Else
                m_Course = m_CourseInfo.OpenCourse
            End If

            If (Not Me.m_ActiveParticipantsOnly) Then
                ' The list chosen here is walked by every table and supplies the Count used in all
                ' averages.
                m_Participants = CType(CObj(Me.m_Session).Participants, List(Of TTParticipant))
            Else
                m_Participants = CType(Me.m_Session.ActiveParticipants, List(Of TTParticipant))
            End If

            m_MaxPoints = m_Session.BaseSession.TotalPoints

            ' When undivided, the set size equals the question count, so there is exactly one set
            ' and one table.
            If m_DivideQuestions Then
                m_SetSize = 12
            Else
                m_SetSize = m_Session.Questions.Count
            End If

            ' Example: 30 questions divided into sets of 12 gives Ceiling(30 / 12) = Ceiling(2.5)
            ' = 3 sets, covering indexes 0–11, 12–23 and 24–29.
            m_SetCount = Math.Ceiling(m_Session.Questions.Count / m_SetSize)

            ' Each pass must call AdjustSet before AddQuestionsTable, because all the table
            ' methods read the set window from m_SetStart and m_SetEnd.
            For i As Integer = 0 To m_SetCount - 1
                AdjustSet(i)
                AddQuestionsTable()
                m_HTMLString.Append("<br/>")
            Next

            ' In divided mode the per-set tables carry no stats columns, so the stats are gathered
            ' once here. This also keeps the running totals from being added once per set.
            If m_DivideQuestions Then
                m_HTMLString.Append("<br/>")
                AddStats()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets local reporting variables
    ''' </summary>
    Private Sub Reset()
        m_SetSize = -1
        m_SetCount = -1
        m_SetStart = -1
        m_SetEnd = -1
        m_TotalTotalPoints = 0
        m_TotalAttendancePoints = 0
    End Sub

    ''' <summary>
    ''' Updates SetStart and SetEnd fields.
    ''' </summary>
    ''' <param name="setNum">The current set, one less than the set number</param>
    Private Sub AdjustSet(setNum As Integer)
        ' Each set starts right after the previous one ends, so the sets are contiguous and never
        ' overlap. The first start of 0 comes from Reset's -1.
        m_SetStart = m_SetEnd + 1

        ' Every set but the last is exactly m_SetSize long. The last runs to the final question,
        ' so a short remainder (6 of 30 with size 12) lands there.
        If setNum < m_SetCount - 1 Then
            m_SetEnd = m_SetStart + m_SetSize - 1
        Else
            m_SetEnd = m_Session.Questions.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Adds a questions table to the HTML string
    ''' </summary>
    Private Sub AddQuestionsTable()
        m_HTMLString.Append("<div style='float: left; width: 100%; padding-bottom: 26px;'>")

        m_HTMLString.Append("<table class='questionsTable'>")

        ' The row order matters: the averages row reads the totals built while the participant
        ' rows are written.
        AddQuestionsTableHeaders()

        AddAnswerKey()

        For Each participant In m_Participants
            AddParticipantRecord(participant)
        Next

        AddAverages()

        m_HTMLString.Append("</table>")

        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Adds headers to the questions table
    ''' </summary>
    Private Sub AddQuestionsTableHeaders()
        m_HTMLString.Append("<tr style='background-color: #CCCCCC;'>")

        AddParticipantInfoHeader()

        If m_DisplayAnswers Then
            Dim responseWidth As String

            If m_DisplayFullResponse = False Then
                responseWidth = ""
            Else
                responseWidth = " width: 200px;"
            End If

            For i As Integer = m_SetStart To m_SetEnd
                ' Headers use 1-based global numbering, so the second set of 12 is labelled Q13 to
                ' Q24, not Q1 to Q12.
                m_HTMLString.Append("<th style='font-size: 10px;" & responseWidth & "'>Q" & i + 1 & "</th>")
            Next
        End If

        ' In divided mode the stats headers appear only in the separate table from AddStats, so
        ' the question tables have no stats columns.
        If Not m_DivideQuestions Then
            AddStatsHeaders()
        End If

        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Adds the Participant Info header to the questions table
    ''' </summary>
    Private Sub AddParticipantInfoHeader()
        m_HTMLString.Append("<th style='text-align: left;'>")

        ' No other values of the enum exist, so every header gets one of these three labels.
        Select Case m_ParticipantInfoType
            Case ParticipantInformationType.Name
                m_HTMLString.Append("Name")
            Case ParticipantInformationType.UserId
                m_HTMLString.Append("User ID")
            Case ParticipantInformationType.DeviceId
                m_HTMLString.Append("Device ID")
        End Select

        m_HTMLString.Append("</th>")
    End Sub

    ''' <summary>
    ''' Adds stat headers to the questions table
    ''' </summary>
    Private Sub AddStatsHeaders()
        ' Each stats column here has a matching conditional cell in AddStatsAnswerKey,
        ' AddParticipantStats and AddStatsAverages under the same flag. All four must stay in the
        ' same order, or the columns will not line up with their headers.
        If m_DisplayTotalPoints Then
            m_HTMLString.Append("<th style='width: 90px;'>Total Points</th>")
        End If

        If m_DisplayAttendancePoints Then
            m_HTMLString.Append("<th style='width: 90px;'>Attendance Points</th>")
        End If

        If m_DisplayScore Then
            m_HTMLString.Append("<th style='width: 90px;'>Score</th>")
        End If

        If m_DisplayBenchmark Then
            m_HTMLString.Append("<th style='width: 90px;'>Benchmark</th>")
        End If

        If m_DisplayPerformanceScale Then
            m_HTMLString.Append("<th style='width: 90px;'>Performance Scale</th>")
        End If
    End Sub

    ''' <summary>
    ''' Adds the Answer Key row and the correct answers to the questions table
    ''' </summary>
    Private Sub AddAnswerKey()
        ' The first cell is always present, so this row lines up with the participant-info header
        ' column.
        m_HTMLString.Append("<tr class='shaded'>")

        m_HTMLString.Append("<td style='font-weight: bold;'>Answer Key</td>")

        If m_DisplayAnswers Then
            Dim responseWidth As String

            If m_DisplayFullResponse = False Then
                responseWidth = ""
            Else
                responseWidth = " style='width: 200px;'"
            End If

            ' One cell is written per question in the current set window, matching the Q headers
            ' written for the same range.
            For i As Integer = m_SetStart To m_SetEnd
                m_HTMLString.Append("<td class='response" & responseWidth & "'>" & GetCorrectAnswer(m_Session.Question(i)) & "</td>")
            Next
        End If

        If Not m_DivideQuestions Then
            AddStatsAnswerKey()
        End If

        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Adds stats information to the answer key row
    ''' </summary>
    Private Sub AddStatsAnswerKey()
        ' In the answer key row the stats show the ideal result: maximum points, the session's
        ' attendance points, and a 100% score.
        If m_DisplayTotalPoints Then
            m_HTMLString.Append("<td>")
            m_HTMLString.Append(m_MaxPoints)
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayAttendancePoints Then
            m_HTMLString.Append("<td>")
            m_HTMLString.Append(m_Session.BaseSession.AttendancePoints)
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayScore Then
            ' With no maximum points a percentage has no meaning, so "-" is shown, as in the
            ' participant rows.
            If m_MaxPoints = 0 Then
                m_HTMLString.Append("<td>-</td>")
            Else
                m_HTMLString.Append("<td>100%</td>")
            End If
        End If

        If m_DisplayBenchmark Then
            Dim benchmark As String

            If Not IsNothing(m_Course) Then
                benchmark = Format(m_Course.Benchmark, DOUBLE_FORMAT_TWO_DECIMALS) & "%"
            Else
                benchmark = "-"
            End If

            m_HTMLString.Append("<td>" & benchmark & "</td>")
        End If

        If m_DisplayPerformanceScale Then
            Dim performanceScale As String

            If Not IsNothing(m_Course) Then
                ' Asks the course for the performance label of a perfect 100 score, on the same
                ' 0–100 scale used for participants.
                performanceScale = m_Course.GetPerformance(100)
            Else
                performanceScale = "-"
            End If

            m_HTMLString.Append("<td>" & performanceScale & "</td>")
        End If
    End Sub

    ''' <summary>
    ''' Returns the correct answer printout for the question
    ''' </summary>
    ''' <param name="question">The question to transform the data from</param>
    ''' <returns>A string to display as the correct answer</returns>
    Private Function GetCorrectAnswer(question As ITTQuestion) As String
        Dim str As String

        ' Dispatches on question type. Single-response and matching questions go through the
        ' multi-choice overload. Short-answer and numeric questions go to overloads that take
        ' their Base object. Any other type, such as essay, gets an empty string, which becomes
        ' "-" below.
        If (question.TPQuestionType = eQuestionType.SingleResponse OrElse
            question.TPQuestionType = eQuestionType.Matching) Then
            str = GetCorrectAnswer(CType(question, ITTMultiChoiceQuestion))
        ElseIf question.TPQuestionType = eQuestionType.ShortAnswer Then
            str = GetCorrectAnswer(CType(question.Base, ShortAnswerQuestion))
        ElseIf (question.TPQuestionType = eQuestionType.Numeric) Then
            str = GetCorrectAnswer(CType(question.Base, NumericResponseQuestion))
        Else
            str = ""
        End If

        ' Truncation happens after the overload builds the full text. Example: "A, C" is cut to
        ' "A, ".
        If Not m_DisplayFullResponse Then
            If str.Length > 3 Then
                str = str.Substring(0, 3)
            End If
        End If

        ' Covers both a question with no defined answer and the types not handled above, so an
        ' answer key cell is never empty.
        If String.IsNullOrEmpty(str) Then
            str = "-"
        End If

        Return str
    End Function

    ''' <summary>
    ''' Returns the correct answer printout for the multi-choice question
    ''' </summary>
    ''' <param name="question">The question to transform the data from</param>
    ''' <returns>A string to display as the correct answer</returns>
    Private Function GetCorrectAnswer(question As ITTMultiChoiceQuestion) As String
        Dim lst As New List(Of String)

        ' For single-response questions, the bullet of each answer flagged correct is listed in
        ' answer order. For matching questions, one bullet is listed per match, in match order,
        ' for the answer that match points to.
        If question.TPQuestionType <> eQuestionType.Matching Then
            For i As Integer = 0 To question.AnswerCount - 1
                If question.Answers(i).IsCorrect = True Then
                    lst.Add(CType(question.Base, MultiChoiceQuestion).GetBullet(i))
                End If
            Next
        Else
            Dim matching As MatchingQuestion = CType(question.Base, MatchingQuestion)
            For i As Integer = 0 To matching.MatchCount - 1
                lst.Add(question.GetBullet(matching.Match(i).Answer))
            Next
        End If

        ' Returns an empty string rather than Nothing when nothing qualifies, so the caller can
        ' safely read Length.
        If lst.Count > 0 Then
            Return Join(lst.ToArray, ", ")
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the correct answer printout for short answer questions
    ''' </summary>
    ''' <param name="question">The question to transform the data from</param>
    ''' <returns>A string to display as the correct answer</returns>
    Private Function GetCorrectAnswer(question As ShortAnswerQuestion) As String
        ' The keywords are joined and then HTML-encoded here, because the answer key cell writes
        ' this text into the page without further encoding.
        If question.KeywordCount > 0 Then
            Return HTMLEncode(Join(question.Keywords.ToArray(), ", "))
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Returns the correct answer printout for numeric questions
    ''' </summary>
    ''' <param name="question">The question to transform the data from</param>
    ''' <returns>A string to display as the correct answer</returns>
    Private Function GetCorrectAnswer(question As NumericResponseQuestion) As String
        Dim str As New System.Text.StringBuilder("")

        If HasAcceptableValue(question) Then
            str.Append(question.AcceptableValue)
        End If

        ' The separator depends only on the value type, not on whether a value or range was
        ' actually written. Example: acceptable value 5 with range 4 to 6 gives "5, {4, 6}".
        If question.NumericValueType = NumericResponseValueType.CorrectAndRange Then
            str.Append(", ")
        End If

        If HasRange(question) Then
            str.Append("{" & question.MinimumValue & ", " & question.MaximumValue & "}")
        End If

        Return str.ToString()
    End Function

    ''' <summary>
    ''' Adds a record to the questions table for the participant. Includes
    ''' the participant info along with the participant's responses and the
    ''' computed stats
    ''' </summary>
    ''' <param name="participant">The participant whose record we are adding</param>
    Private Sub AddParticipantRecord(participant As TTParticipant)
        m_HTMLString.Append("<tr>")

        AddParticipantInfo(participant)

        If m_DisplayAnswers Then
            For i As Integer = m_SetStart To m_SetEnd
                ' Responses are looked up by the question's Key. AddResponse accepts Nothing and
                ' renders it as "-".
                AddResponse(participant.Responses(m_Session.Question(i).Key))
            Next
        End If

        ' Calling AddParticipantStats here also adds to the running totals. In divided mode this
        ' is skipped, and AddStats does the adding instead.
        If Not m_DivideQuestions Then
            AddParticipantStats(participant)
        End If

        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Adds participant info to the questions table
    ''' </summary>
    Private Sub AddParticipantInfo(participant As TTParticipant)
        m_HTMLString.Append("<td style='width: 200px; word-wrap: break-word;'>")

        Select Case m_ParticipantInfoType
            Case ParticipantInformationType.Name
                ' The name is omitted only when both parts are empty. If only one is set, the
                ' other side of the comma stays blank, for example "Smith, ".
                If Not (String.IsNullOrEmpty(participant.LastName) AndAlso String.IsNullOrEmpty(participant.FirstName)) Then
                    m_HTMLString.Append(HTMLEncode(participant.LastName & ", " & participant.FirstName))
                Else
                    m_HTMLString.Append("")
                End If

            Case ParticipantInformationType.UserId
                m_HTMLString.Append(HTMLEncode(participant.Userinfo))

            Case ParticipantInformationType.DeviceId
                ' The device ID is appended without HTML encoding, unlike the name and user info.
                m_HTMLString.Append(participant.AssignedDeviceID)
        End Select

        m_HTMLString.Append("</td>")
    End Sub

    ''' <summary>
    ''' Adds the participant stats to the questions table
    ''' </summary>
    ''' <param name="participant">The participant to compute stats from</param>
    Private Sub AddParticipantStats(participant As TTParticipant)
        Dim scorestr As String
        Dim score As Double

        If m_DisplayTotalPoints Then
            m_HTMLString.Append("<td>")
            m_HTMLString.Append(Format(participant.TotalPoints, DOUBLE_FORMAT_TWO_DECIMALS))
            m_HTMLString.Append("</td>")
        End If

        ' Added regardless of the display flags, so the averages are right even when the column is
        ' hidden.
        m_TotalTotalPoints += participant.TotalPoints

        If m_DisplayAttendancePoints Then
            m_HTMLString.Append("<td>")
            m_HTMLString.Append(Format(participant.AttendancePoints, DOUBLE_FORMAT_TWO_DECIMALS))
            m_HTMLString.Append("</td>")
        End If

        m_TotalAttendancePoints += participant.AttendancePoints

        ' Two forms of the same ratio are computed. The string is shown in the Score column, and
        ' the number feeds the benchmark and performance columns. Example: 15 of 20 points gives
        ' 0.75, shown as a percentage.
        If m_MaxPoints <> 0 Then
            scorestr = FormatPercent(participant.TotalPoints / m_MaxPoints)
        Else
            scorestr = "-"
        End If

        score = 0.0
        If (m_MaxPoints <> 0) Then
            score = participant.TotalPoints / m_MaxPoints
        End If

        If m_DisplayScore Then
            m_HTMLString.Append("<td>")
            m_HTMLString.Append(scorestr)
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayBenchmark Then
            Dim benchmark As String

            If Not IsNothing(m_Course) Then
                benchmark = CalculateBenchmark(score)
            Else
                benchmark = "-"
            End If

            m_HTMLString.Append("<td>" & benchmark & "</td>")
        End If

        If m_DisplayPerformanceScale Then
            Dim performanceScale As String

            If Not IsNothing(m_Course) Then
                ' GetPerformance is given a 0–100 value, so the 0.75 fraction becomes 75.
                ' CalculateBenchmark instead takes the fraction and scales it itself.
                performanceScale = m_Course.GetPerformance(score * 100)
            Else
                performanceScale = "-"
            End If

            m_HTMLString.Append("<td>" & performanceScale & "</td>")
        End If
    End Sub

    ''' <summary>
    ''' Adds a participant's response for a specific question to the questions table
    ''' </summary>
    ''' <param name="response">The response to display</param>
    Private Sub AddResponse(response As TTResponse)
        Dim responseStr As String = ""
        Dim shadeAreaStr As String = ""
        Dim responseWidth As String

        If Not IsNothing(response) Then
            ' Only Correct and Incorrect states get a shading class. Any other state leaves the
            ' class empty and the box unshaded.
            If response.State = eValueType.Correct Then
                shadeAreaStr = "correctAnswerShaded"
            ElseIf response.State = eValueType.Incorrect Then
                shadeAreaStr = "incorrectAnswerShaded"
            End If

            ' Essay responses always show the fixed text "ESSAY". Question types not listed keep
            ' the empty string and end up as "-".
            Select Case response.Question.TPQuestionType
                Case eQuestionType.Essay
                    responseStr = "ESSAY"
                Case eQuestionType.Numeric, eQuestionType.ShortAnswer
                    responseStr = Join(response.Answers(False), ", ")
                Case eQuestionType.Matching, eQuestionType.SingleResponse
                    responseStr = Join(response.Answers(m_Session.Question(0).IsVersion, False, True), ", ")
            End Select

            ' The three-character cut happens before HTML encoding, so an encoded entity is never
            ' split. A Nothing result from Join is skipped here and caught by the empty check
            ' below.
            If m_DisplayFullResponse = False Then
                If Not IsNothing(responseStr) Then
                    If responseStr.Length > 3 Then
                        responseStr = responseStr.Substring(0, 3)
                    End If
                End If
            End If
        End If

        If String.IsNullOrEmpty(responseStr) Then
            responseStr = "-"
        End If

        responseStr = HTMLEncode(responseStr)

        ' The fixed width is applied to the inner cell of the nested table, so full responses wrap
        ' at 200px inside the bordered box.
        If m_DisplayFullResponse = False Then
            responseWidth = ""
        Else
            responseWidth = " width: 200px;"
        End If

        m_HTMLString.Append("<td class='response'>")
        m_HTMLString.Append("<center>")
        m_HTMLString.Append("<div style='border: 1px solid #474747; font-size: 10px; height: 30px;' class='" & shadeAreaStr & "'>")
        m_HTMLString.Append("<table style='height: 100%;'><tr><td style='border: 0px; padding: 0px; text-align: center;" & responseWidth & "'>" & responseStr & "</td></tr></table>")
        m_HTMLString.Append("</div>")
        m_HTMLString.Append("</center>")
        m_HTMLString.Append("</td>")
    End Sub

    ''' <summary>
    ''' Adds the averages row to the questions table
    ''' </summary>
    Private Sub AddAverages()
        m_HTMLString.Append("<tr class='shaded'>")

        m_HTMLString.Append("<td style='font-weight: bold;'>Participant List Averages</td>")

        If m_DisplayAnswers Then
            For i As Integer = m_SetStart To m_SetEnd
                m_HTMLString.Append("<td class='response'>")
                ' Graded questions show the percent of participants who answered correctly,
                ' rounded to a whole number with the "0" format. Example: 7 correct out of 10
                ' participants shows "70". Ungraded questions show "-".
                If m_Session.Question(i).Base.IsGraded Then
                    m_HTMLString.Append(Format(GetPercentCorrect(m_Session.Question(i)), "0"))
                Else
                    m_HTMLString.Append("-")
                End If

                m_HTMLString.Append("</td>")
            Next
        End If

        If Not m_DivideQuestions Then
            AddStatsAverages()
        End If

        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Adds the stats averages to the averages row
    ''' </summary>
    Private Sub AddStatsAverages()
        If m_DisplayTotalPoints Then
            Dim totalPtsAve As Double

            totalPtsAve = 0

            ' An empty participant list gives 0 instead of dividing by zero.
            If m_Participants.Count <> 0 Then
                totalPtsAve = (m_TotalTotalPoints / m_Participants.Count)
            End If

            m_HTMLString.Append("<td>")
            m_HTMLString.Append(Format(totalPtsAve, DOUBLE_FORMAT_TWO_DECIMALS))
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayAttendancePoints Then
            Dim attendancePtsAve As Double

            attendancePtsAve = 0

            If m_Participants.Count <> 0 Then
                attendancePtsAve = m_TotalAttendancePoints / m_Participants.Count
            End If

            m_HTMLString.Append("<td>")
            m_HTMLString.Append(Format(attendancePtsAve, DOUBLE_FORMAT_TWO_DECIMALS))
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayScore Then
            Dim scoreStr As String

            ' The average score is total points divided by the most points everyone together could
            ' earn. Example: totals of 10, 15 and 20 with a maximum of 20 give 45 / (3 × 20) =
            ' 0.75.
            If m_Participants.Count <> 0 AndAlso m_MaxPoints <> 0 Then
                scoreStr = FormatPercent(m_TotalTotalPoints / (m_Participants.Count * m_MaxPoints))
            Else
                scoreStr = "-"
            End If

            m_HTMLString.Append("<td>")
            m_HTMLString.Append(scoreStr)
            m_HTMLString.Append("</td>")
        End If

        If m_DisplayBenchmark Then
            Dim benchmark As String
            If Not IsNothing(m_Course) Then
                Dim score As Double
                score = 0.0
                ' The benchmark takes the 0–1 fraction because CalculateBenchmark multiplies by
                ' 100 itself. If the score cannot be computed, it falls back to 0, not "-".
                If m_Participants.Count <> 0 AndAlso m_MaxPoints <> 0 Then
                    score = m_TotalTotalPoints / (m_Participants.Count * m_MaxPoints)
                End If
                benchmark = CalculateBenchmark(score)
            Else
                benchmark = "-"
            End If

            m_HTMLString.Append("<td>" & benchmark & "</td>")
        End If

        If m_DisplayPerformanceScale Then
            Dim performance As String

            If Not IsNothing(m_Course) Then
                Dim score As Double
                score = 0.0
                If m_Participants.Count <> 0 AndAlso m_MaxPoints <> 0 Then
                    ' Scaled to 0–100 here, matching the scale that AddParticipantStats passes to
                    ' GetPerformance.
                    score = m_TotalTotalPoints / (m_Participants.Count * m_MaxPoints) * 100
                End If
                performance = m_Course.GetPerformance(score)
            Else
                performance = "-"
            End If

            m_HTMLString.Append("<td>" & performance & "</td>")
        End If
    End Sub

    ''' <summary>
    ''' Adds stat information as a separate table on the page
    ''' </summary>
    Private Sub AddStats()
        ' Uses the same row structure as a question table, with no per-question columns: header,
        ' answer key stats, one row per participant, then averages.
        m_HTMLString.Append("<table class='questionsTable'>")

        m_HTMLString.Append("<tr style='background-color: #CCCCCC;'>")
        AddParticipantInfoHeader()
        AddStatsHeaders()
        m_HTMLString.Append("</tr>")

        m_HTMLString.Append("<tr class='shaded'>")
        m_HTMLString.Append("<td style='font-weight: bold;'>Answer Key</td>")
        AddStatsAnswerKey()
        m_HTMLString.Append("</tr>")

        For Each participant In m_Participants
            m_HTMLString.Append("<tr>")
            AddParticipantInfo(participant)
            ' This is where the running totals are gathered in divided mode, just before
            ' AddStatsAverages reads them below.
            AddParticipantStats(participant)
            m_HTMLString.Append("</tr>")
        Next

        m_HTMLString.Append("<tr class='shaded'>")
        m_HTMLString.Append("<td style='font-weight: bold;'>Participant List Averages</td>")
        AddStatsAverages()
        m_HTMLString.Append("</tr>")

        m_HTMLString.Append("</table>")
    End Sub

    ''' <summary>
    ''' Calculates and formats the benchmark of the participant score
    ''' </summary>
    ''' <param name="percentage">The score percentage of the participant</param>
    ''' <returns>A formatted string of the participant's benchmark</returns>
    Private Function CalculateBenchmark(percentage As Double) As String
        Dim difference As Double
        Dim symbol As String

        ' The difference is in percentage points. Example: a score of 0.75 against a benchmark of
        ' 70 gives 75 − 70 = 5, shown with a leading "+".
        difference = ((percentage * 100) - m_Course.Benchmark)

        ' A negative difference already carries its own minus sign from Format, so only zero and
        ' positive values get a "+". A score exactly at the benchmark shows as "+0".
        If difference >= 0 Then
            symbol = "+"
        Else
            symbol = ""
        End If

        Return symbol + Format(difference, DOUBLE_FORMAT_TWO_DECIMALS) + "%"
    End Function
#End Region

#Region "Options"
    Public Overrides Function GetOptions(browser As WebBrowser) As BaseReportOptions
        ' The panel is given this report and the browser, and is loaded from the current field
        ' values so it opens showing the active settings.
        Dim pnl As New ResultsDetailOptions(Me, browser)

        pnl.cboParticipantInfo.SelectedIndex = Me.m_ParticipantInfoType

        pnl.chkActiveParticipantsOnly.Checked = Me.m_ActiveParticipantsOnly

        pnl.chkAnswers.Checked = Me.m_DisplayAnswers
        ' The expand option only matters when answers are shown. With answers off, it is forced
        ' unchecked and disabled, so a stale full-response setting is not displayed.
        If (Me.m_DisplayAnswers) Then
            pnl.chkExpand.Enabled = True
            pnl.chkExpand.Checked = Me.DisplayFullResponse
        Else
            pnl.chkExpand.Checked = False
            pnl.chkExpand.Enabled = False
        End If

        pnl.chkTotalPoints.Checked = Me.DisplayTotalPoints

        pnl.Name = "pnlReportOptions"

        Return pnl
    End Function
#End Region

#Region "Helpers"
    ''' <summary>
    ''' Adds a note to the HTML string
    ''' </summary>
    ''' <param name="note">The note to add</param>
    Private Sub AddNote(note As String)
        ' The note is appended as given, with no encoding, so any markup in it is rendered as
        ' HTML.
        m_HTMLString.Append("<div style='width: 100%; text-align: left; margin-right: 20px; font-style: italic; font-size: 14px; padding-bottom: 10px;'>")
        m_HTMLString.Append(note)
        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Returns the percent of correct responses for the question
    ''' </summary>
    ''' <param name="question">The question to calculate the percentage from</param>
    ''' <returns>The percentage of correct answers</returns>
    Private Function GetPercentCorrect(question As ITTQuestion) As Double
        Dim pct As Double = 0

        ' The divisor is the report's participant list, not a count kept by the question. An empty
        ' list returns 0.
        If m_Participants.Count > 0 Then
            pct = (question.TotalCorrect / m_Participants.Count) * 100
        End If

        Return pct
    End Function
#End Region
End Class
