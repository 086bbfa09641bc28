' Builds an HTML report that walks a session's questions and, for each one, shows the question
' text, a table of response counts and percentages, and a chart image, with optional statistics,
' difficulty and discrimination tables and screenshots. DisplayReport resets the navigation index
' and, when the difficulty option is on, builds the top and bottom participant groups. It then
' lists the questions either in session order or grouped under each standard, and sends every
' question through AddQuestionContent. All output is appended to the shared m_HTMLString, and
' every GetResults call receives m_Participants. Chart PNGs are written to the reports temp
' directory and referenced by file URI, which ExportAsHtml later rewrites to a relative folder.
' The scroll methods move between the per-question anchors in the rendered page.
Imports Lorvonia.TTSessionLibrary
Imports System.Drawing
Imports System.Web
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Lorvonia.RENRENO
Imports System.Collections.Generic

''' <summary>
''' Adds its CSS and body to the inherited m_HTMLString through the AddCSS and DisplayReport
''' overrides, and supplies the options panel and HTML export used by the report window.
''' </summary>
Public Class TTResultsByQuestionReport
    Inherits TTBaseSessionReport

#Region "Member Variables"

    ' Private constants
    Private Const NUM_RESPONSES_DISPLAYED As Integer = 11
    ''' <summary>
    ''' Bottom-group percentile cutoff, also printed in the difficulty table labels; the top-group
    ''' cutoff is the literal 73 in GetTopAndBottomPercent, which equals 100 minus this value, so
    ''' the two must be kept in step.
    ''' </summary>
    Private Const TOP_BOTTOM_PERCENTAGE As Double = 27.0

    ' Protected member variables 
    Protected m_ShowDifficultyIndex As Boolean = False
    ''' <summary>
    ''' These option flags are read only while the HTML is being built, so changing one has effect
    ''' only after the report is rendered again; GetOptions copies them into the options panel
    ''' checkboxes.
    ''' </summary>
    Protected m_ShowQuestionStats As Boolean = False
    Protected m_ShowOverallStandards As Boolean = False
    Protected m_ShowScreenshots As Boolean = False

    ' Private member variables
    Private m_TopParticipants As List(Of TTParticipant)
    ''' <summary>
    ''' Filled together with m_TopParticipants by GetTopAndBottomPercent only when
    ''' m_ShowDifficultyIndex is on; AddDifficultyIndexChart reads both within the same
    ''' DisplayReport pass.
    ''' </summary>
    Private m_BottomParticipants As List(Of TTParticipant)
    ''' <summary>
    ''' Index into the browser's link collection used by the scroll methods; each question heading
    ''' adds one empty anchor to that collection.
    ''' </summary>
    Private m_CurrentQuestion As Integer = 0

    ''' <summary>
    ''' Participant filter passed to every GetResults call; AddStandard falls back to all session
    ''' participants when this is Nothing.
    ''' </summary>
    Protected m_Participants As List(Of TTParticipant) = Nothing

#End Region ' Member Variables

#Region "Properties"

    ''' <summary>
    ''' Sets the title and report type that the base report uses for this report.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ReportTitle = "Results By Question"
        m_ReportType = TTBaseReport.eReportType.ResultsByQuestion
    End Sub
    ''' <summary>
    ''' Turns on the top and bottom grouping in DisplayReport and the Difficulty &amp;
    ''' Discrimination table for each question with responses.
    ''' </summary>
    Public Property ShowDifficultyIndex() As Boolean
        Get
            Return m_ShowDifficultyIndex
        End Get
        Set(ByVal value As Boolean)
            m_ShowDifficultyIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Turns on the mean, median, variance and standard deviation table for each question with
    ''' responses.
    ''' </summary>
    Public Property ShowQuestionStats() As Boolean
        Get
            Return m_ShowQuestionStats
        End Get
        Set(ByVal value As Boolean)
            m_ShowQuestionStats = value
        End Set
    End Property

    ''' <summary>
    ''' Switches DisplayReport from a flat question list to grouping questions under each session
    ''' standard.
    ''' </summary>
    Public Property ShowOverallStandards() As Boolean
        Get
            Return m_ShowOverallStandards
        End Get
        Set(ByVal value As Boolean)
            m_ShowOverallStandards = value
        End Set
    End Property

    ''' <summary>
    ''' Adds each question's screenshot image and makes ExportAsHtml copy the screenshots folder.
    ''' </summary>
    Public Property ShowScreenshots() As Boolean
        Get
            Return m_ShowScreenshots
        End Get
        Set(ByVal value As Boolean)
            m_ShowScreenshots = value
        End Set
    End Property

#End Region '  Properties

#Region "Overrides"

    ''' <summary>
    ''' The base CSS is appended first, then the two classes that AddQuestion and AddStandard put on
    ''' their heading divs.
    ''' </summary>
    Protected Overrides Sub AddCSS()
        MyBase.AddCSS()
        ' Bold, left-aligned question heading with bottom padding, used by AddQuestion.
        m_HTMLString.Append("div.questionDiv {" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "line-height: 22px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-bottom: 20px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf) ' End div
        ' Bold standard heading used by AddStandard.
        m_HTMLString.Append("div.standardDiv {" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf) ' End div
    End Sub

    ''' <summary>
    ''' Builds the report body: navigation reset, optional participant grouping, then one of the two
    ''' layouts inside a fixed-width container.
    ''' </summary>
    Protected Overrides Sub DisplayReport()
        ' Resets navigation because the page is rebuilt; the first ScrollToNextQuestion afterwards
        ' moves to link index 1.
        m_CurrentQuestion = 0

        ' The groups must exist before any AddDifficultyIndexChart call, and they are recreated on
        ' every render so repeated renders do not add the same participants twice.
        If m_ShowDifficultyIndex Then
            m_TopParticipants = New List(Of TTParticipant)
            m_BottomParticipants = New List(Of TTParticipant)
            GetTopAndBottomPercent(m_TopParticipants, m_BottomParticipants)
        End If

        ' Fixed-width container closed after the chosen layout; all question and standard divs
        ' float inside it.
        m_HTMLString.Append("<div style='width: 730px;'>")

        ' The standards option only changes the grouping; the per-question output is the same
        ' AddQuestionContent in both layouts.
        If Not m_ShowOverallStandards Then
            DisplayReportWithoutStandards()
        Else
            DisplayReportWithStandards()
        End If

        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Numbers the questions 1 to N in session order, the same numbering the standards layout
    ''' keeps.
    ''' </summary>
    Private Sub DisplayReportWithoutStandards()
        For i As Integer = 0 To m_Session.Questions.Count - 1
            AddQuestionContent(m_Session.Question(i), i + 1)
        Next
    End Sub

    ''' <summary>
    ''' Shows one block per standard, headed by its score from AddStandard, followed by every
    ''' question tagged with it.
    ''' </summary>
    Private Sub DisplayReportWithStandards()
        Dim standards As List(Of TTStandard) = GetStandards()
        Dim questionNumber As Integer = 1

        ' With no standards, a note is written and the flat list follows, so the report is never
        ' empty just because the option is on.
        If standards.Count = 0 Then
            ' Display
            m_HTMLString.Append("<div style='float: left; padding-bottom: 40px; font-style: italic;'>" & _
                                "Session does not contain standards" & _
                                "</div>")
            DisplayReportWithoutStandards()
            Return
        End If

        ' Each standard gets a full-width block with page-break-inside avoid; the nested indented
        ' div holds its questions.
        For Each standard As TTStandard In standards
            m_HTMLString.Append("<div style='float: left; width: 100%; padding-bottom: 40px; page-break-inside: avoid;'>")

            ' Display standard
            AddStandard(standard)

            m_HTMLString.Append("<div style='float: left; width: 100%; padding-left: 30px;'>")
            ' Restart question number
            questionNumber = 1
            For Each question As ITTQuestion In m_Session.Questions

                ' A question tagged with several standards is rendered once under each of them.
                If question.Base.HasStandard(standard) Then
                    AddQuestionContent(question, questionNumber)
                End If

                ' The number advances for every question, shown or not, so numbers match session
                ' positions; for example, if only the second and fifth questions carry the
                ' standard, they appear as 2.) and 5.).
                questionNumber = questionNumber + 1
            Next

            ' Closes the indented question div and then the standard block, in reverse order of
            ' opening.
            m_HTMLString.Append("</div>")
            m_HTMLString.Append("</div>")
        Next
    End Sub

    ''' <summary>
    ''' Renders one question block: heading, then, when there are responses, the response table with
    ''' chart, optional statistics and difficulty tables, and the screenshot; otherwise a "No
    ''' Responses" line.
    ''' </summary>
    Protected Sub AddQuestionContent(ByVal question As ITTQuestion, ByVal questionNumber As Integer)
        ' Outer block closed at the end of this method; page-break-inside avoid keeps a question
        ' and its tables together when printing.
        m_HTMLString.Append("<div style='float: left; width: 100%; padding-bottom: 76px; page-break-inside: avoid;'>")
        ' Display question
        AddQuestion(questionNumber, question)


        ' Display results
        If question.ResponseCount > 0 Then

            ' Display response chart
            m_HTMLString.Append("<div style='float: left; position: relative; width: 100%;'>")

            ' Display response chart
            AddResponseChart(question)

            ' Display chart bitmap
            AddChartBitmap(question)

            ' Closes the relative-positioned wrapper; AddChartBitmap's absolutely positioned div
            ' (bottom 0, left 440px) is placed against this wrapper, which puts the chart beside
            ' the table.
            m_HTMLString.Append("</div>") ' End 'response' div

            ' The statistics row is opened only when at least one of the two tables will be
            ' written, so no empty padded div appears.
            If m_ShowQuestionStats OrElse m_ShowDifficultyIndex Then
                ' Show stats and/or difficulty index
                m_HTMLString.Append("<div style='float: left; width: 100%; padding-top: 30px;'>")

                ' Display question stats
                If m_ShowQuestionStats Then
                    ' Both table helpers take the builder as a parameter, but here they receive
                    ' m_HTMLString itself, so their output lands in the report in sequence.
                    AddQuestionStatsChart(question, m_HTMLString)
                End If

                ' Display difficulty index
                If m_ShowDifficultyIndex Then
                    AddDifficultyIndexChart(question, m_HTMLString)
                End If

                m_HTMLString.Append("</div>")
            End If
            ' Display screenshot
            If m_ShowScreenshots Then
                ' Screenshots are inside the responses branch, so a question with no responses
                ' never shows its screenshot.
                AddScreenShots(question)
            End If
        Else
            ' No responses
            m_HTMLString.Append("<div style='float: left; width: 100%;'>No Responses</div>")
        End If

        m_HTMLString.Append("</div>") ' Close inner div
    End Sub

    ''' <summary>
    ''' Writes the question heading: an empty named anchor, the number, the encoded text and a type
    ''' suffix.
    ''' </summary>
    Protected Sub AddQuestion(ByVal questionNumber As Integer, ByVal question As ITTQuestion)
        ' The anchor written next has an href, so the browser DOM counts it as a link; this is how
        ' the scroll methods find each question through Document.Links.
        m_HTMLString.Append("<div class='questionDiv' style='float: left; width: 100%;'>")

        ' Question Link
        m_HTMLString.Append("<a name='" & question.Key & "' href=''></a>")

        ' Question number
        m_HTMLString.Append(questionNumber & ".) ")

        ' Question text
        m_HTMLString.Append(HTMLEncode(question.Text))

        ' Question type
        Select Case question.TPQuestionType
            Case eQuestionType.Essay
                m_HTMLString.Append(" (Essay)")
            Case eQuestionType.ShortAnswer
                m_HTMLString.Append(" (Short Answer)")
            Case eQuestionType.MultiResponse
                m_HTMLString.Append(" (Multiple Choice - Multiple Response)")
            ' Single-response questions are split by MultiChoiceQuestion flags; TrueFalse is
            ' tested first, so a question with both flags is labeled True / False.
            Case eQuestionType.SingleResponse
                ' Assumes the Base of a single-response question is a MultiChoiceQuestion; the
                ' same assumption is made in the mean, median and variance helpers.
                Dim mcQuestion As MultiChoiceQuestion = question.Base
                If mcQuestion.TrueFalse Then
                    m_HTMLString.Append(" (True / False)")
                ElseIf mcQuestion.GroupAssignment Then
                    m_HTMLString.Append(" (Demographic Assignment)")
                Else
                    m_HTMLString.Append(" (Multiple Choice)")
                End If
            Case eQuestionType.Numeric
                m_HTMLString.Append(" (Numeric)")
            Case eQuestionType.Matching
                m_HTMLString.Append(" (Matching)")
            ' Both moment-to-moment variants share one label; a type with no case here gets no
            ' suffix.
            Case eQuestionType.M2M, eQuestionType.M2MLegacy
                m_HTMLString.Append(" (Moment to Moment)")
            Case eQuestionType.PriorityRanking
                m_HTMLString.Append(" (Priority Ranking)")
            Case eQuestionType.Unknown
                m_HTMLString.Append(" (Unknown)")
        End Select

        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Picks the table builder by question type; types not listed, such as essay and
    ''' moment-to-moment, get no response table, only the chart if one applies.
    ''' </summary>
    Protected Sub AddResponseChart(ByVal question As ITTQuestion)
        Select Case question.TPQuestionType
            Case eQuestionType.SingleResponse, _
                 eQuestionType.MultiResponse, _
                 eQuestionType.PriorityRanking
                ' Choice and ranking questions are cast as the interface itself, while
                ' short-answer and numeric ones are cast from their Base object to the concrete
                ' class.
                Me.AddResponseChart(CType(question, ITTMultiChoiceQuestion))

            Case eQuestionType.ShortAnswer
                Me.AddResponseChart(CType(question.Base, ShortAnswerQuestion))

            Case eQuestionType.Numeric
                Me.AddResponseChart(CType(question.Base, NumericResponseQuestion))

            Case eQuestionType.Matching
                ' Matching uses its own builder because its rows come from the question's matches
                ' and its percentages are taken over responders.
                Me.AddResponseChart_Matching(CType(question, ITTMultiChoiceQuestion))
        End Select
    End Sub

    ''' <summary>
    ''' Builds the answer table for choice and ranking questions: one row per answer with percent,
    ''' count and a correct marker, then the totals row.
    ''' </summary>
    Protected Sub AddResponseChart(ByVal multipleChoiceQuestion As ITTMultiChoiceQuestion)
        Dim results As TTResults = multipleChoiceQuestion.GetResults(m_Participants)
        Dim percent As Double 'Divides the answer count by respondents to get percent
        Dim responseText As String

        ' The counts array is indexed like the question's Answers list; the row loop reads
        ' Answers(i) alongside answerCounts(i).
        Dim answerCounts() As Double = results.GetCounts

        ' Display div
        m_HTMLString.Append("<div style='float: left; margin-left: 14px;'>")
        ' Display table
        m_HTMLString.Append("<table class='reportTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn'>&nbsp;</td>") ' Font css thinks that figure spaces don't exist.
        m_HTMLString.Append("<th colspan='2'>Responses</th>")
        m_HTMLString.Append("</tr>")

        'Check for weighted count
        If multipleChoiceQuestion.TPQuestionType <> eQuestionType.PriorityRanking Then
            ' Ranking results are weighted, so the count column header says Weighted Count instead
            ' of Count.
            responseText = "Count"
        Else
            responseText = "Weighted Count"
        End If

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>&nbsp;</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>" & responseText & "</td>")
        m_HTMLString.Append("</tr>")

        percent = 0.0
        Dim numeratorInCalculation As Double = 0.0
        ' Despite its name, this value is the divisor: each percent is count over
        ' results.Responses, the same figure printed in the totals row.
        numeratorInCalculation = results.Responses

        For i As Integer = 0 To answerCounts.Length - 1
            ' Math.Round with two digits uses banker's rounding; for example, 1 of 3 gives 33.33
            ' and 3 of 12 gives 25.
            percent = Math.Round(((answerCounts(i) / numeratorInCalculation) * 100.0), 2)
            Dim correctString As String = ""
            ' Correct answers get the correctAnswer row class and also the "( c )" text marker
            ' written below, so correctness still shows where the CSS is not applied.
            If multipleChoiceQuestion.Answers(i).IsCorrect Then
                correctString = " class='correctAnswer'"
            End If

            ' Favor using css over color tag for table highlighting
            Dim colorString As String = ""
            ' Even indexes, starting with the first answer row, get the highlighted cell class,
            ' giving alternating shading.
            If i Mod 2 = 0 Then
                colorString = " class='highlightedColumn'"
            End If

            m_HTMLString.Append("<tr" & correctString & ">")
            m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>")
            m_HTMLString.Append(HTMLEncode(multipleChoiceQuestion.Answers(i).Text))
            If multipleChoiceQuestion.Answers(i).IsCorrect Then
                m_HTMLString.Append(" <i>( c )</i>")
            End If

            m_HTMLString.Append("</td>")
            m_HTMLString.Append("<td" & colorString & ">" & percent & "%</td>")
            m_HTMLString.Append("<td" & colorString & ">" & answerCounts(i) & "</td>")
            m_HTMLString.Append("</tr>")
        Next

        ' Totals come from the full results, not from the rows shown.
        AddResultChartTotals(results, multipleChoiceQuestion)

        ' Close table
        m_HTMLString.Append("</table>")
        ' Close div
        m_HTMLString.Append("</div>")

    End Sub

    ''' <summary>
    ''' Builds the matching table: one row per match, showing the match text with its paired answer
    ''' text, and the percent of responders for that match.
    ''' </summary>
    Private Sub AddResponseChart_Matching(ByVal question As ITTMultiChoiceQuestion)
        Dim matchingQuestion As MatchingQuestion = CType(question.Base, MatchingQuestion)


        Dim results As TTResults = matchingQuestion.GetResults(m_Participants)
        Dim percent As Double
        ' Counts are read by match index, so the results must have at least MatchCount entries.
        Dim answerCounts() As Double = results.GetCounts
        Dim currentMatch As MatchingQuestion.MatchAnswer
        Dim totalMatched As Double = 0.0

        ' Display div
        m_HTMLString.AppendLine("<div style='float: left; margin-left: 14px;'>")
        ' Display table
        m_HTMLString.AppendLine("<table class='reportTable'>")
        m_HTMLString.AppendLine("<tr>")
        m_HTMLString.AppendLine("<td class='responseColumn'>&nbsp;</td>") ' Font css thinks that figure spaces don't exist.
        m_HTMLString.AppendLine("<th colspan='2'>Responses</th>")
        m_HTMLString.AppendLine("</tr>")

        m_HTMLString.AppendLine("<tr>")
        m_HTMLString.AppendLine("<td class='responseColumn' style='width: 140px;'>&nbsp;</td>")
        m_HTMLString.AppendLine("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        m_HTMLString.AppendLine("<td style='width: 100px; text-align: center; font-weight: bold;'>Count</td>")
        m_HTMLString.AppendLine("</tr>")

        percent = 0.0
        ' Matching percentages divide by responders instead of responses; for example, a count of
        ' 6 with 8 responders shows 75.
        totalMatched = results.Responders

        For i As Integer = 0 To matchingQuestion.MatchCount - 1
            currentMatch = matchingQuestion.Match(i)
            percent = Math.Round(((answerCounts(i) / totalMatched) * 100.0), 2)

            ' Favor using css over color tag for table highlighting
            Dim colorString As String = ""

            If i Mod 2 = 0 Then
                colorString = " class='highlightedColumn'"
            End If

            ' Every matching row gets the correctAnswer class, since each row lists a match
            ' together with its paired answer.
            m_HTMLString.AppendLine("<tr class='correctAnswer'>")
            m_HTMLString.AppendLine("<td class='responseColumn' style='width: 140px;'>")
            ' The combined "match (answer)" string is encoded as a whole, so both parts are
            ' escaped.
            m_HTMLString.AppendLine(HTMLEncode((currentMatch.Text + " (" + currentMatch.Answer.Text + ")")))
            m_HTMLString.AppendLine("</td>")
            m_HTMLString.AppendLine("<td" & colorString & ">" & percent & "%</td>")
            m_HTMLString.AppendLine("<td" & colorString & ">" & answerCounts(i) & "</td>")
            m_HTMLString.AppendLine("</tr>")
        Next

        ' AddResultChartTotals detects the matching type and prints responders, keeping the total
        ' consistent with the divisor used above.
        AddResultChartTotals(results, question)

        ' Close table
        m_HTMLString.AppendLine("</table>")
        ' Close div
        m_HTMLString.AppendLine("</div>")

    End Sub

    ''' <summary>
    ''' Builds the short-answer table from the most frequent answers, marks answers that are
    ''' keywords of a graded question, then places the keyword summary beside the table.
    ''' </summary>
    Protected Sub AddResponseChart(ByVal shortAnswerQuestion As ShortAnswerQuestion)
        Dim results As TTResults = shortAnswerQuestion.GetResults(m_Participants)
        Dim percent As Double 'Divides the answer count by respondents to get percent
        ' The top-answer list only decides which rows appear; percentages and totals still use the
        ' full results.
        Dim topResults As TTResults = results.ShowTopResults(NUM_RESPONSES_DISPLAYED, True)
        Dim correctAnswer As Boolean = False


        ' Relative wrapper closed at the end of this method; AddKeywordDataTable's absolute div is
        ' positioned against it.
        m_HTMLString.Append("<div style='float: left; position: relative;'>")  'holds both chart and datatable, they are aligned top by default

        ' Display div
        m_HTMLString.Append("<div style='float: left;'>")
        ' Display table
        m_HTMLString.Append("<table class='reportTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn'>&nbsp;</td>") ' Font css thinks that figure spaces don't exist.
        m_HTMLString.Append("<th colspan='2'>Responses</th>")
        m_HTMLString.Append("</tr>")

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>&nbsp;</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Count</td>")
        m_HTMLString.Append("</tr>")

        percent = 0.0

        For i As Integer = 0 To topResults.Results.Count - 1
            Dim result As TTResult = topResults.Result(i)
            ' Each percent is over all responses, including answers beyond the top rows, so the
            ' listed percents can sum to less than 100 when some answers are not shown.
            percent = Math.Round(((result.Count / results.Responses) * 100.0), 2)
            Dim correctString As String = ""
            ' AndAlso skips the keyword check for ungraded questions, so their answers are never
            ' marked correct.
            correctAnswer = shortAnswerQuestion.IsGraded AndAlso IsKeyword(shortAnswerQuestion, result.Name)

            If correctAnswer Then
                correctString = " class='correctAnswer'"
            End If

            ' Favor using css over color tag for table highlighting
            Dim colorString As String = ""

            If i Mod 2 = 0 Then
                colorString = " class='highlightedColumn'"
            End If

            m_HTMLString.Append("<tr" & correctString & ">")
            m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>")
            m_HTMLString.Append(HTMLEncode(result.Name))
            If correctAnswer Then
                m_HTMLString.Append(" <i>( c )</i>")
            End If
            m_HTMLString.Append("</td>")
            m_HTMLString.Append("<td" & colorString & ">" & percent & "%</td>")
            m_HTMLString.Append("<td" & colorString & ">" & result.Count & "</td>")
            m_HTMLString.Append("</tr>")
        Next

        ' Totals are written before the table closes so they form its last row.
        AddResultChartTotals(results, shortAnswerQuestion)

        ' Close table
        m_HTMLString.Append("</table>")
        ' Close div
        m_HTMLString.Append("</div>")


        ' Written after the table div closes but inside the wrapper, so it floats at the wrapper's
        ' bottom edge.
        AddKeywordDataTable(shortAnswerQuestion, results)

        ' Close sub div
        m_HTMLString.Append("</div>")
    End Sub


    ''' <summary>
    ''' Same layout as the short-answer table, but correctness comes from IsAcceptableValue on the
    ''' answer text and the side panel shows the acceptable value and range.
    ''' </summary>
    Protected Sub AddResponseChart(ByVal numericQuestion As NumericResponseQuestion)
        Dim results As TTResults = numericQuestion.GetResults(m_Participants)
        Dim percent As Double
        Dim topResults As TTResults = results.ShowTopResults(NUM_RESPONSES_DISPLAYED, True)
        Dim correctAnswer As Boolean = False


        m_HTMLString.Append("<div style='float: left; position: relative;'>")  'holds both chart and datatable, they are aligned top by default

        'Display table
        m_HTMLString.Append("<div style='float: left;'>")

        m_HTMLString.Append("<table class='reportTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn'>&nbsp;</td>") ' Font css thinks that figure spaces don't exist.
        m_HTMLString.Append("<th colspan='2'>Responses</th>")
        m_HTMLString.Append("</tr>")

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>&nbsp;</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Count</td>")
        m_HTMLString.Append("</tr>")

        percent = 0.0

        For i As Integer = 0 To topResults.Results.Count - 1
            Dim result As TTResult = topResults.Result(i)
            percent = Math.Round(((result.Count / results.Responses) * 100.0), 2)
            Dim correctString As String = ""
            ' Correctness is tested on the result's name text, the same string that is printed in
            ' the row.
            correctAnswer = IsAcceptableValue(numericQuestion, result.Name)
            If correctAnswer Then
                correctString = " class='correctAnswer'"
            End If

            ' Favor using css over color tag for table highlighting
            Dim colorString As String = ""
            If i Mod 2 = 0 Then
                colorString = " class='highlightedColumn'"
            End If

            m_HTMLString.Append("<tr" & correctString & ">")
            m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>")
            m_HTMLString.Append(HTMLEncode(result.Name))
            If correctAnswer Then
                m_HTMLString.Append(" <i>( c )</i>")
            End If
            m_HTMLString.Append("</td>")
            m_HTMLString.Append("<td" & colorString & ">" & percent & "%</td>")
            m_HTMLString.Append("<td" & colorString & ">" & result.Count & "</td>")
            m_HTMLString.Append("</tr>")
        Next

        ' Totals row uses full results, matching the percent divisor above.
        AddResultChartTotals(results, numericQuestion)

        ' Close chart
        m_HTMLString.Append("</table>")
        ' close chart div
        m_HTMLString.Append("</div>")

        ' The acceptable-value panel is placed inside the relative wrapper, aligned to its bottom.
        AddAcceptableValueDataTable(numericQuestion, results)

        ' close float brace
        m_HTMLString.Append("</div>")

    End Sub

    ''' <summary>
    ''' Writes the totals row; the 100% cell is fixed text, not computed from the rows.
    ''' </summary>
    Private Sub AddResultChartTotals(ByVal results As TTResults, ByVal question As ITTQuestion)
        ' just a little helper variable
        Dim responseCount As Integer = results.Responses

        ' Matching tables use responders here, the same divisor as their percentages; all other
        ' types use responses.
        If question.TPQuestionType = eQuestionType.Matching Then
            responseCount = results.Responders
        End If

        ' Display totals for chart
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='font-weight: bold;'>Totals</td>")
        m_HTMLString.Append("<td class='totals'>100%</td>")
        m_HTMLString.Append("<td class='totals'>" & responseCount & "</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Side panel for short answers: the keyword list and how many results matched a keyword, or
    ''' dashes when the question has no keywords.
    ''' </summary>
    Protected Sub AddKeywordDataTable(ByVal shortAnswerQuestion As ShortAnswerQuestion, ByVal results As TTResults)

        Dim keywordString As String
        Dim matchesString As String

        If shortAnswerQuestion.KeywordCount > 0 Then
            ' The keywords are joined with "; " before encoding, so the separators are not escaped
            ' but each keyword's text is.
            keywordString = HTMLEncode(Join(shortAnswerQuestion.Keywords.ToArray, "; "))
            Dim matchCount As Integer = shortAnswerQuestion.GetMatchCount(results)
            ' The integer count is converted to text by assignment so both branches leave
            ' matchesString as a string.
            matchesString = matchCount
        Else
            keywordString = "-"
            matchesString = "-"
        End If

        ' Absolute positioning at bottom 0, left 420px places the panel beside the table, inside
        ' the relative wrapper opened by the short-answer builder.
        m_HTMLString.Append("<div style='float: left; position: absolute; bottom: 0px; left: 420px;'>")
        m_HTMLString.Append("<table class='noBordersTable' style='width: 320px;'>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 140px;'>Keyword(s):</td>" & _
                            "<td style='width: 180px;'>" & keywordString & "</td></tr>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 140px;'>Keyword Matches:</td>" & _
                            "<td style='width: 180px;'>" & matchesString & "</td></tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Side panel for numeric questions; each pair of cells stays "-" unless the question has an
    ''' acceptable value or a range.
    ''' </summary>
    Protected Sub AddAcceptableValueDataTable(ByVal numericQuestion As NumericResponseQuestion, ByVal results As TTResults)

        Dim acceptableValueString As String = "-"
        Dim rangeString As String
        Dim acceptableValueMatchesString As String = "-"
        Dim valuesInRangeString As String

        rangeString = "-"
        valuesInRangeString = "-"

        If HasAcceptableValue(numericQuestion) Then
            acceptableValueString = numericQuestion.AcceptableValue.ToString
            ' Count of results whose name equals the acceptable value's text.
            acceptableValueMatchesString = GetTotalMatches(numericQuestion, results).ToString
        End If

        If HasRange(numericQuestion) Then
            ' Shown as "minimum - maximum", using the values' default string forms.
            rangeString = numericQuestion.MinimumValue & " - " & numericQuestion.MaximumValue
            ' Sum of counts over every result name inside the range.
            valuesInRangeString = GetTotalInRange(numericQuestion, results).ToString
        End If


        m_HTMLString.Append("<div style='float: left; position: absolute; bottom: 0px; left: 420px;'>")
        m_HTMLString.Append("<table class='noBordersTable' style='width: 320px;'>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 200px;'>Acceptable Value:</td>" & _
                            "<td style='width: 120px;'>" & acceptableValueString & "</td></tr>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 200px;'>Acceptable Value Matches:</td>" & _
                            "<td style='width: 120px;'>" & acceptableValueMatchesString & "</td></tr>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 200px;'>Range:</td>" & _
                            "<td style='width: 120px;'>" & rangeString & "</td></tr>")
        m_HTMLString.Append("<tr><td style='font-weight: bold; width: 200px;'>Values In Range:</td>" & _
                            "<td style='width: 120px;'>" & valuesInRangeString & "</td></tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Renders the chart for a question to a PNG in the reports temp directory and writes an img
    ''' tag for it, only for types the chart can graph and never for moment-to-moment types.
    ''' </summary>
    Protected Sub AddChartBitmap(ByVal question As ITTQuestion)
        ' The chart image is referenced by a fully qualified file uri

        ' Chart
        Dim lorvoniaChart As New CYVIRO.TTChart
        Dim returnChartBitmap As Bitmap
        Dim saveChartPath As String
        Dim chartUri As Uri
        Dim answerChoicesCount As Integer

        ' Moment-to-moment types are excluded below even if the chart reports them as graphable.
        If lorvoniaChart.CanGraphData(question.TPQuestionType) Then

            If question.TPQuestionType = eQuestionType.M2M Then
                ' MTM questions doesn't graph
                Exit Sub
            ElseIf question.TPQuestionType = eQuestionType.M2MLegacy Then
                ' MTM questions doesn't graph
                Exit Sub
            End If

            ' Grab path for chart bitmap in the reports temp directory
            saveChartPath = Repository.Repository.ReportsTempDirectory & PublicMethods.ShowGUID(question.Base.GUID) & "_Chart.png"

            ' Create uri for html report
            chartUri = New Uri(saveChartPath)

            ' The file name comes from the question GUID, so each render overwrites one file per
            ' question; the answer count fetched here only sizes the bitmap.
            answerChoicesCount = question.GetResults(m_Participants).GetCounts.Length


            ' Set the properties of the TTChart here
            lorvoniaChart.DisplayFont = New Font("Arial", 8)
            ' The chart is configured before GetChartBitmap is called, because the bitmap is
            ' produced from these settings.
            lorvoniaChart.LabelOffset = -6 'Spaces apart horizontally
            lorvoniaChart.ChartType = CYVIRO.TTChart.ZENRODORChartType.Chart2D
            lorvoniaChart.UseAntiAliasing = True
            ' Bars use responses as their denominator, the same divisor the choice tables use for
            ' percentages.
            lorvoniaChart.Denominator = CYVIRO.TTChart.DenominatorInfo.Responses
            ' Three bar colors: for correct answers, incorrect answers, and answers with no
            ' correctness value.
            lorvoniaChart.CorrectColor = Color.FromArgb(111, 165, 67)
            lorvoniaChart.IncorrectColor = Color.FromArgb(194, 50, 49)
            lorvoniaChart.NoValueColor = Color.FromArgb(43, 91, 127)
            ' Width is 250 and height grows with the answer count; for example, 4 answers give (4
            ' + 1) * 30 + 112 = 262 pixels.
            returnChartBitmap = lorvoniaChart.GetChartBitmap(question, 250, (answerChoicesCount + 1) * 30 + 112, m_Participants)

            ' A failure creating the folder or saving the PNG is caught and ignored; the img tag
            ' below is written either way.
            Try
                ' The temp directory is created if missing so the save does not fail on a fresh
                ' install or after cleanup.
                If Not Directory.Exists(Repository.Repository.ReportsTempDirectory) Then
                    Directory.CreateDirectory(Repository.Repository.ReportsTempDirectory)
                End If

                ' Save chart to directory specified for use by html file (through a FileStream, which
                ' takes the folder's backslashes under Mono too)
                Using chartFile As New FileStream(saveChartPath, FileMode.Create)
                    returnChartBitmap.Save(chartFile, Imaging.ImageFormat.Png)
                End Using
            Catch ex As Exception

            End Try

            ' Div
            m_HTMLString.Append("<div style='float: left; width: 300px; position: absolute; bottom: 0px; left: 440px;'>")

            ' Img
            m_HTMLString.Append("<img src=""" & chartUri.AbsoluteUri & """>")

            ' The img src is the file URI of a path inside the temp directory; ExportAsHtml
            ' replaces that directory's URI prefix with a relative folder when exporting.
            m_HTMLString.Append("</div>") ' Chart div end

        End If

    End Sub

    ''' <summary>
    ''' Writes the statistics table; numbers appear only for numeric and choice types, other types
    ''' show NA.
    ''' </summary>
    Protected Sub AddQuestionStatsChart(ByVal question As ITTQuestion, ByRef sBuilder As StringBuilder)

        ' This is not a table but a bunch of divs
        sBuilder.Append("<div style='float: left; padding-right: 20px'>")
        'Catch the case when question is numeric
        Dim mean As String
        Dim median As String
        Dim stDev As String
        Dim variance As String

        ' Only these three types reach the calculation helpers; ranking, matching and the rest
        ' show NA in every cell.
        If question.TPQuestionType = eQuestionType.Numeric OrElse _
        question.TPQuestionType = eQuestionType.SingleResponse OrElse _
        question.TPQuestionType = eQuestionType.MultiResponse _
        Then
            ' Each figure is computed independently, so the results are fetched again for each
            ' one, and the variance also recomputes the mean.
            mean = Format(CalculateMean(question), DOUBLE_FORMAT_TWO_DECIMALS)
            median = Format(CalculateMedian(question), DOUBLE_FORMAT_TWO_DECIMALS)
            variance = Format(CalculateVariance(question), DOUBLE_FORMAT_TWO_DECIMALS)
            ' Standard deviation is the square root of the variance computed by the same helpers.
            stDev = Format(CalculateStandDev(question), DOUBLE_FORMAT_TWO_DECIMALS)
        Else
            mean = "NA"
            median = "NA"
            variance = "NA"
            stDev = "NA"
        End If

        sBuilder.Append("<table class='reportTable'>" & vbCrLf)
        sBuilder.Append("<tr>")
        sBuilder.Append("<th colspan=""2"">Question Statistics</th>" & vbCrLf)
        sBuilder.Append("</tr>")

        ' Mean display
        sBuilder.Append("<tr>")
        sBuilder.Append("<td width='188px'>")
        sBuilder.Append("Mean")
        sBuilder.Append("</td>")
        sBuilder.Append("<td width='70px'>")
        sBuilder.Append(mean)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")

        ' Median display
        sBuilder.Append("<tr class='highlightedRow'>")
        sBuilder.Append("<td>")
        sBuilder.Append("Median")
        sBuilder.Append("</td>")
        sBuilder.Append("<td width='70px'>")
        sBuilder.Append(median)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")

        ' Variance display
        sBuilder.Append("<tr>")
        sBuilder.Append("<td>")
        sBuilder.Append("Variance")
        sBuilder.Append("</td>")
        sBuilder.Append("<td width='70px'>")
        sBuilder.Append(variance)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")

        ' Standard deviation display
        sBuilder.Append("<tr class='highlightedRow'>")
        sBuilder.Append("<td>")
        sBuilder.Append("Standard Deviation (s)")
        sBuilder.Append("</td>")
        sBuilder.Append("<td width='70px'>")
        sBuilder.Append(stDev)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")

        ' Empty row

        sBuilder.Append("<tr>")
        ' The blank row gives this table six rows, the same as the Difficulty & Discrimination
        ' table written beside it.
        sBuilder.Append("<td>")
        sBuilder.Append("&nbsp;")
        sBuilder.Append("</td>")
        sBuilder.Append("<td>")
        sBuilder.Append("&nbsp;")
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")


        sBuilder.Append("</table>")
        sBuilder.Append("</div>") ' End div

    End Sub

    ''' <summary>
    ''' Writes the difficulty and discrimination table using the top and bottom groups built in
    ''' DisplayReport.
    ''' </summary>
    Protected Sub AddDifficultyIndexChart(ByVal question As ITTQuestion, ByRef sBuilder As StringBuilder)
        sBuilder.Append("<div style='float: left;'>")

        Dim topResponseCount As String
        Dim bottomResponseCount As String
        Dim topResponseRespondersCount As String
        Dim difficultyIndex As String
        Dim discriminationIndex As String

        ' Anonymity is checked first, so it wins over the ungraded and single-response cases that
        ' follow.
        If m_Session.BaseSession.Anonymous OrElse question.Base.Anonymous Then
            ' If sesion is anonymous then calculating the Difficulty and Discrimination index will compromise
            ' that respodent's identity
            topResponseCount = "Anonymous"
            bottomResponseCount = "Anonymous"
            topResponseRespondersCount = "Anonymous"
            difficultyIndex = "Anonymous"
            discriminationIndex = "Anonymous"
        ElseIf Not question.Base.IsGraded OrElse question.ResponseCount = 1 Then
            ' When a single person has responded, his responses can not be calculated towards Difficulty and Discrimination index

            topResponseCount = "NA"
            ' Ungraded questions, or questions with exactly one response, show NA in every cell.
            bottomResponseCount = "NA"
            topResponseRespondersCount = "NA"
            difficultyIndex = "NA"
            discriminationIndex = "NA"
        ElseIf question.ResponseCount = 0 Then
            ' When no one responds to this question, display "No Responses" under each cell
            topResponseCount = "No Responses"
            bottomResponseCount = "No Responses"
            topResponseRespondersCount = "No Responses"
            difficultyIndex = "No Responses"
            discriminationIndex = "No Responses"
        Else

            ' The responder total runs over all session participants, not the m_Participants
            ' filter and not only the two groups.
            Dim countTotalRepondersCount As Integer = GetTotalRespondersCount(question, CObj(m_Session).Participants)
            Dim countTopPartipantsCorrect As Integer = GetCorrectResponseCount(m_TopParticipants, question)
            Dim countBottomPartipantsCorret As Integer = GetCorrectResponseCount(m_BottomParticipants, question)

            ' The counts are stored as text so every branch fills the same string cells.
            topResponseCount = countTopPartipantsCorrect
            bottomResponseCount = countBottomPartipantsCorret
            topResponseRespondersCount = countTotalRepondersCount

            ' The two indexes come from the helpers below, formatted to two decimals.
            difficultyIndex = Format(CalculateDifficultyIndex(countTopPartipantsCorrect, countTotalRepondersCount), _
                                     DOUBLE_FORMAT_TWO_DECIMALS)
            discriminationIndex = Format(CalculateDiscriminationIndex(countTopPartipantsCorrect, countBottomPartipantsCorret, _
                                         countTotalRepondersCount), DOUBLE_FORMAT_TWO_DECIMALS)
        End If


        sBuilder.Append("<table class='reportTable'>" & vbCrLf)
        sBuilder.Append("<tr>")
        sBuilder.Append("<th colspan='2'>Difficulty & Discrimination</th>" & vbCrLf)
        sBuilder.Append("</tr>")
        sBuilder.Append("<tr>")
        ' Top 27 percent count
        sBuilder.Append("<td width='260px'>")
        ' The constant prints as "27", so the label reads "Top 27%".
        sBuilder.Append("Correct Responses in the Top " & TOP_BOTTOM_PERCENTAGE & "%")
        sBuilder.Append("</td>")
        sBuilder.Append("<td width='94px'>")
        sBuilder.Append(topResponseCount)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")
        sBuilder.Append("<tr class='highlightedRow'>")
        ' Bottom 27 percent count
        sBuilder.Append("<td>")
        sBuilder.Append("Correct Responses in the Bottom " & TOP_BOTTOM_PERCENTAGE & "%")
        sBuilder.Append("</td>")
        sBuilder.Append("<td>")
        sBuilder.Append(bottomResponseCount)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")
        ' Total responses
        sBuilder.Append("<tr>")
        sBuilder.Append("<td>")
        sBuilder.Append("Total Responses")
        sBuilder.Append("</td>")
        sBuilder.Append("<td>")
        ' Despite its name, this cell shows the total number of participants who answered.
        sBuilder.Append(topResponseRespondersCount)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")
        ' Difficulty Index
        sBuilder.Append("<tr class='highlightedRow'>")
        sBuilder.Append("<td>")
        sBuilder.Append("Difficulty Index")
        sBuilder.Append("</td>")
        sBuilder.Append("<td>")
        sBuilder.Append(difficultyIndex)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")
        ' Discrimination Index
        sBuilder.Append("<tr>")
        sBuilder.Append("<td>")
        sBuilder.Append("Discrimination Index")
        sBuilder.Append("</td>")
        sBuilder.Append("<td>")
        sBuilder.Append(discriminationIndex)
        sBuilder.Append("</td>")
        sBuilder.Append("</tr>")
        sBuilder.Append("</table>") ' End table

        sBuilder.Append("</div>") ' End div

    End Sub

    ''' <summary>
    ''' Appends the question's screenshot when a JPG named by the question GUID exists in the
    ''' session's Screenshots folder.
    ''' </summary>
    Protected Sub AddScreenShots(ByVal question As ITTQuestion)
        Try
            ' New Uri needs an absolute path; a relative working directory throws here and is
            ' caught below, so no screenshot is written.
            Dim screenShotFullDiskPath As String = m_Session.BaseSession.WorkingDirectory & "Screenshots\" & PublicMethods.ShowGUID(question.Base.GUID) & ".jpg"
            Dim uriPath As Uri
            uriPath = New Uri(screenShotFullDiskPath)
            ' The div is written only if the file exists, so a missing screenshot leaves no empty
            ' block.
            If File.Exists(screenShotFullDiskPath) Then
                m_HTMLString.Append("<div style='float: left; width: 100%; padding-top: 30px;'>")
                m_HTMLString.Append("<img src='" & uriPath.AbsoluteUri & "' width='100%'>")
                m_HTMLString.Append("</div>")
            End If

        Catch e As Exception
            ' Fail Screenshot icon will automatically display
        End Try
    End Sub

#End Region '  Overrides

#Region "Difficulty Index Helper functions"

    ''' <summary>
    ''' Splits the active participants by percentile rank: 73 or above goes to the top list, 27 or
    ''' below to the bottom list, and the middle band is left out.
    ''' </summary>
    Protected Sub GetTopAndBottomPercent(ByRef topParticipants As List(Of TTParticipant), ByRef bottomParticipants As List(Of TTParticipant))
        ' get full list of participants percentiles and build into list
        Dim participantPercentiles As Dictionary(Of String, Double) = CalculatePercentiles(m_Session.ActiveParticipants)

        For Each keyset As KeyValuePair(Of String, Double) In participantPercentiles
            ' The ElseIf puts each participant in at most one list; for example, with ranks 0,
            ' 37.5 and 75, the 75 goes to the top list, the 0 to the bottom list, and 37.5 to
            ' neither.
            If keyset.Value >= 73 Then
                ' The dictionary key is the device ID, which is used to look the participant up
                ' again in the session.
                topParticipants.Add(m_Session.Participant(keyset.Key))
            ElseIf keyset.Value <= TOP_BOTTOM_PERCENTAGE Then
                bottomParticipants.Add(m_Session.Participant(keyset.Key))
            End If
        Next
    End Sub


    ''' <summary>
    ''' Counts the participants who have a response to the question, looked up on each participant
    ''' by the question key converted to Integer.
    ''' </summary>
    Private Function GetTotalRespondersCount(ByVal question As ITTQuestion, ByVal participants As List(Of TTParticipant)) As Integer
        Dim totalRespondersCount As Integer = 0

        ' Get all responses
        For Each participant As TTParticipant In participants
            If Not IsNothing(participant.Responses(CType(question.Key, Integer))) Then
                totalRespondersCount = totalRespondersCount + 1
            End If
        Next

        Return totalRespondersCount
    End Function

    ''' <summary>
    ''' Counts the participants in a list whose response, looked up on the question by device ID,
    ''' has state Correct; participants without a response are skipped.
    ''' </summary>
    Private Function GetCorrectResponseCount(ByVal participants As List(Of TTParticipant), ByVal question As ITTQuestion) As Integer

        Dim countCorrectResponses As Integer = 0

        Dim specificResponse As TTResponse = Nothing

        ' Get all responses
        For Each participant As TTParticipant In participants
            specificResponse = question.Base.Responses(participant.FormatedDeviceID)
            ' participant responsed this quesiton and reponse is correct
            If Not IsNothing(specificResponse) Then
                If specificResponse.State = eValueType.Correct Then
                    countCorrectResponses = countCorrectResponses + 1
                End If

            End If
        Next

        Return countCorrectResponses
    End Function

#End Region ' Difficulty Index Helper functions

#Region "Calculation Helper Methods"


    ''' <summary>
    ''' Dispatches by type; types other than numeric fall back to the choice version, and only
    ''' numeric and choice types reach this from the statistics table.
    ''' </summary>
    Protected Function CalculateMean(ByVal question As ITTQuestion) As Double
        If question.TPQuestionType = eQuestionType.SingleResponse OrElse question.TPQuestionType = eQuestionType.MultiResponse Then
            Return CalculateMean(CType(question, ITTMultiChoiceQuestion))
        ElseIf question.TPQuestionType = eQuestionType.Numeric Then
            Return CalculateMean(CType(question.Base, NumericResponseQuestion))
        End If
        Return CalculateMean(CType(question, ITTMultiChoiceQuestion))
    End Function

    ''' <summary>
    ''' Mean of answer positions weighted by counts; positions start at 1, or at 0 when the bullet
    ''' style is Zero. For example, counts 2, 3 and 5 give (1*2 + 2*3 + 3*5) / 10 = 2.3.
    ''' </summary>
    Protected Function CalculateMean(ByVal question As ITTMultiChoiceQuestion) As Double
        Dim mean As Double = 0.0
        Dim sum As Double = 0.0
        Dim responses As Integer = 0
        Dim counts() As Double
        ' Get counts by assignment
        counts = question.GetResults(m_Participants).GetCounts
        Dim bulletStyleAdjust As Integer = 1
        Dim mcQuestion As MultiChoiceQuestion = question.Base
        If mcQuestion.BulletStyle = eBulletStyle.Zero Then
            bulletStyleAdjust = 0
        End If
        For i As Integer = 0 To counts.Length - 1
            sum = sum + ((i + bulletStyleAdjust) * counts(i))
            responses = responses + counts(i)
        Next
        mean = sum / responses

        Return mean
    End Function

    ''' <summary>
    ''' Mean of numeric answers: each result name is parsed as a number and weighted by its count;
    ''' for example, "4" twice and "6" once give 14 / 3, about 4.67.
    ''' </summary>
    Protected Function CalculateMean(ByVal question As NumericResponseQuestion) As Double
        Dim mean As Double = 0.0
        Dim sum As Double = 0.0
        Dim responses As Integer = 0
        Dim counts() As Double        ' Get counts by assignment
        Dim results As TTResults

        results = question.GetResults(m_Participants)
        counts = results.GetCounts

        For i As Integer = 0 To counts.Length - 1
            ' Result(i) is assumed to line up with counts(i), as both come from the same results
            ' object.
            sum = sum + (CType(results.Result(i).Name, Double) * counts(i))
            responses = responses + counts(i)
        Next

        mean = (sum / responses)

        Return mean
    End Function

    ''' <summary>
    ''' Same dispatch as CalculateMean, falling back to the choice version.
    ''' </summary>
    Protected Function CalculateMedian(ByVal question As ITTQuestion) As Double
        If question.TPQuestionType = eQuestionType.SingleResponse OrElse question.TPQuestionType = eQuestionType.MultiResponse Then
            Return CalculateMedian(CType(question, ITTMultiChoiceQuestion))
        ElseIf question.TPQuestionType = eQuestionType.Numeric Then
            Return CalculateMedian(CType(question.Base, NumericResponseQuestion))
        End If
        Return CalculateMedian(CType(question, ITTMultiChoiceQuestion))
    End Function

    ''' <summary>
    ''' Expands each answer position into one list entry per response; the list is already ascending
    ''' because positions increase with i, so no sort is needed.
    ''' </summary>
    Protected Function CalculateMedian(ByVal question As ITTMultiChoiceQuestion) As Double
        Dim responses As Integer = 0
        Dim counts() As Double
        ' Get counts by assignment
        Dim values As New List(Of Integer)
        counts = question.GetResults(m_Participants).GetCounts

        Dim bulletStyleAdjust As Integer = 1

        Dim mcQuestion As MultiChoiceQuestion = question.Base
        If mcQuestion.BulletStyle = eBulletStyle.Zero Then
            bulletStyleAdjust = 0
        End If

        For i As Integer = 0 To counts.Length - 1
            responses = responses + counts(i)
            ' The loop bound is a Double count; a count of zero gives no iterations.
            For j As Integer = 0 To (counts(i) - 1)
                values.Add(i + bulletStyleAdjust)
            Next
        Next

        ' if there are no resonders then return double.NaN
        If values.Count = 0 Then Return Double.NaN

        ' For example, counts 2, 3 and 5 build 1,1,2,2,2,3,3,3,3,3; the ten entries are even, so
        ' the result is the mean of items 4 and 5, (2 + 3) / 2 = 2.5. The divisions give exact
        ' whole-number indexes in both branches.
        If values.Count Mod 2 = 1 Then
            ' N is odd, there is an exact answer
            ' get the exact middle value
            Return (values.Item((values.Count - 1) / 2))
        Else
            ' N is even then (n/2 + n/2(-1) / 2
            Return ((values.Item((values.Count / 2)) + (values.Item((values.Count / 2) - 1))) / 2)
        End If
    End Function

    ''' <summary>
    ''' Numeric median: each result name is added once per count and converted to Double, then
    ''' sorted numerically, since result order is not numeric order.
    ''' </summary>
    Protected Function CalculateMedian(ByVal question As NumericResponseQuestion) As Double
        Dim values As New List(Of Double)
        Dim responses As Integer = 0
        Dim counts() As Double
        Dim results As TTResults

        results = question.GetResults(m_Participants)
        counts = results.GetCounts

        For i As Integer = 0 To counts.Length - 1
            responses = responses + counts(i)
            For j As Integer = 0 To (counts(i) - 1)
                values.Add(results.Result(i).Name)
            Next
        Next

        values.Sort()

        If values.Count = 0 Then Return Double.NaN

        If values.Count Mod 2 = 1 Then
            ' N is odd, there is an exact answer
            ' get the exact middle value
            Return (values.Item((values.Count - 1) / 2))
        Else
            ' N is even then (n/2 + n/2(-1) / 2
            Return ((values.Item((values.Count / 2)) + (values.Item((values.Count / 2) - 1))) / 2)
        End If
    End Function


    ''' <summary>
    ''' Same dispatch as CalculateMean, falling back to the choice version.
    ''' </summary>
    Protected Function CalculateVariance(ByVal question As ITTQuestion) As Double
        If question.TPQuestionType = eQuestionType.SingleResponse OrElse question.TPQuestionType = eQuestionType.MultiResponse Then
            Return CalculateVariance(CType(question, ITTMultiChoiceQuestion))
        ElseIf question.TPQuestionType = eQuestionType.Numeric Then
            Return CalculateVariance(CType(question.Base, NumericResponseQuestion))
        End If
        Return CalculateVariance(CType(question, ITTMultiChoiceQuestion))
    End Function

    ''' <summary>
    ''' Population variance of answer positions, dividing by N; for example, counts 2, 3 and 5 with
    ''' mean 2.3 give (3.38 + 0.27 + 2.45) / 10 = 0.61.
    ''' </summary>
    Protected Function CalculateVariance(ByVal question As ITTMultiChoiceQuestion) As Double
        Dim variance As Double = 0.0
        Dim responses As Integer = 0

        Dim mean As Double = CalculateMean(question)
        Dim counts() As Double
        ' Get counts by assignment
        counts = question.GetResults(m_Participants).GetCounts

        ' The same position offset as CalculateMean must be used, or the deviations would be taken
        ' from the wrong mean.
        Dim bulletStyleAdjust As Integer = 1
        Dim mcQuestion As MultiChoiceQuestion = question.Base
        If mcQuestion.BulletStyle = eBulletStyle.Zero Then
            bulletStyleAdjust = 0
        End If

        For i As Integer = 0 To counts.Length - 1
            responses = Math.Round(responses + counts(i))
            variance += (Math.Pow(((i + bulletStyleAdjust) - mean), 2.0) * counts(i))
        Next

        variance = variance / responses

        Return variance
    End Function

    ''' <summary>
    ''' Population variance of the numeric answers, using the parsed result names and the mean from
    ''' CalculateMean.
    ''' </summary>
    Protected Function CalculateVariance(ByVal question As NumericResponseQuestion) As Double

        Dim variance As Double = 0.0
        Dim responses As Integer = 0
        Dim mean As Double = CalculateMean(question)
        Dim counts() As Double
        Dim results As TTResults

        results = question.GetResults(m_Participants)
        counts = results.GetCounts

        For i As Integer = 0 To counts.Length - 1
            responses = Math.Round(responses + counts(i))
            variance += (Math.Pow((results.Result(i).Name - mean), 2.0) * counts(i))
        Next

        variance = (variance / responses)
        Return variance
    End Function

    ''' <summary>
    ''' Square root via Pow(x, 0.5); for example, a variance of 0.61 gives about 0.78.
    ''' </summary>
    Protected Function CalculateStandDev(ByVal question As ITTQuestion) As Double
        Return Math.Pow(CalculateVariance(question), 0.5)
    End Function

    ''' <summary>
    ''' Correct answers in the top group divided by all responders; VB's / on integers yields a
    ''' Double, so 9 of 30 gives 0.30.
    ''' </summary>
    Private Function CalculateDifficultyIndex(ByVal topPartipantsCorrectCount As Integer, ByVal totalResponseCount As Integer) As Double

        Return (topPartipantsCorrectCount / totalResponseCount)

    End Function

    ''' <summary>
    ''' The caller passes the total responder count as the third argument; for example, 9 top
    ''' correct, 3 bottom correct and 30 responders give (9 - 3) / 30 = 0.20.
    ''' </summary>
    Private Function CalculateDiscriminationIndex(ByVal topPartipantsCorrectCount As Integer, ByVal bottomPartipantsCorrectCount As Integer, ByVal topRespondersCount As Integer) As Double

        Return (topPartipantsCorrectCount - bottomPartipantsCorrectCount) / topRespondersCount

    End Function

    ''' <summary>
    ''' Looks up the result whose name equals the acceptable value's text, so the value 5 matches
    ''' the name "5"; an answer written as another text form of the same number has a different name
    ''' and is not counted.
    ''' </summary>
    Protected Function GetTotalMatches(ByVal question As NumericResponseQuestion, ByVal results As TTResults) As Integer
        Return CType(results.ResultByName(CStr(question.AcceptableValue)).Count, Integer)

    End Function

    ''' <summary>
    ''' Adds up the counts of every result whose name passes IsInRange, so repeated answers count
    ''' once per response.
    ''' </summary>
    Protected Function GetTotalInRange(ByVal question As NumericResponseQuestion, ByVal results As TTResults) As Integer
        Dim valuesInRange As Integer = 0
        Dim result As TTResult

        For i As Integer = 0 To results.Results.Count - 1
            result = results.Result(i)

            If IsInRange(question, result.Name) Then
                valuesInRange = valuesInRange + result.Count
            End If
        Next

        Return valuesInRange
    End Function

    ''' <summary>
    ''' Computes a midpoint percentile rank for each participant with at least one response, keyed
    ''' by device ID.
    ''' </summary>
    Private Function CalculatePercentiles(ByVal participants As List(Of TTParticipant)) As Dictionary(Of String, Double)
        ' Output is the collection of participants and their percents
        Dim participantPercentiles As New Dictionary(Of String, Double)

        Dim percentCorrectList As New List(Of Double)
        Dim lowIndex As Integer
        Dim highIndex As Integer
        Dim validParticipantCount As Integer = 0
        Dim percentileRank As Double = 0.0

        For Each participant As TTParticipant In participants
            If participant.ResponseCount > 0 Then
                percentCorrectList.Add(participant.PercentCorrect)
                validParticipantCount += 1
            End If
        Next

        ' Sort list after all the data has been entered
        percentCorrectList.Sort()

        For Each participant As TTParticipant In participants
            If participant.ResponseCount > 0 Then
                lowIndex = percentCorrectList.IndexOf(participant.PercentCorrect)
                highIndex = percentCorrectList.LastIndexOf(participant.PercentCorrect)

                ' Rank = (first + half the tie span) / N * 100; for example, scores 50, 60, 60, 90
                ' give 0 for 50, 1.5 / 4 * 100 = 37.5 for 60, and 75 for 90. The highest rank is
                ' below 100, and a lone participant ranks 0.
                percentileRank = ((lowIndex + (0.5 * (highIndex - lowIndex))) / validParticipantCount) * 100.0

                ' Device IDs must be unique among responding participants; Dictionary.Add throws
                ' on a repeated key.
                participantPercentiles.Add(participant.FormatedDeviceID, percentileRank)
            End If
        Next

        Return participantPercentiles
    End Function


    ''' <summary>
    ''' Writes a standard's heading with its score: the points earned over the points possible for
    ''' all responses to questions tagged with it.
    ''' </summary>
    Private Sub AddStandard(ByVal standard As TTStandard)
        ' StringBuilder is a reference type, so this variable writes straight into m_HTMLString.
        Dim sBuilder As StringBuilder = m_HTMLString
        Dim possiblePoints As Double = 0.0
        Dim actualPoints As Double = 0.0
        Dim percentCorrect As Double = 0.0
        Dim percentageText As String
        Dim participants As List(Of TTParticipant) = Nothing
        Dim response As TTResponse = Nothing

        ' Uses the filtered participants when set, otherwise all session participants.
        If IsNothing(m_Participants) Then
            participants = DirectCast(CObj(m_Session).Participants, List(Of TTParticipant))
        Else
            participants = m_Participants
        End If

        For Each question As ITTQuestion In m_Session.Questions
            ' Get questions in standard
            If question.Base.HasStandard(standard) Then
                For Each participant As TTParticipant In participants
                    ' Get participants who responsed
                    response = participant.Responses(CType(question.Key, Integer))

                    If Not IsNothing(response) Then
                        actualPoints += participant.Responses(CType(question.Key, Integer)).Points
                        ' Possible points grow by the question's maximum only when a response
                        ' exists; for example, two 10-point questions with 3 responders each give
                        ' 60 possible, and 45 earned shows 75.00%.
                        possiblePoints += question.Base.MaxPoints
                    End If
                Next
            End If
        Next

        ' When no tagged question has a response, the heading shows 0.00% instead of dividing by
        ' zero.
        If possiblePoints <> 0 Then
            percentCorrect = (actualPoints / possiblePoints) * 100.0
            percentageText = Format(percentCorrect, DOUBLE_FORMAT_TWO_DECIMALS) & "%"
        Else
            percentageText = "0.00%"
        End If

        sBuilder.Append("<div class='standardDiv' style='float: left; width: 100%; margin-bottom: 26px;'>")
        sBuilder.Append(HTMLEncode(standard.Text))
        sBuilder.Append(" - " + percentageText)
        sBuilder.Append("</div>")

    End Sub

#End Region  ' Calculation Helper Methods

#Region "IBaseReportTemplate"

    ''' <summary>
    ''' Builds the options panel for this report and browser, with checkboxes starting from the
    ''' current flags.
    ''' </summary>
    Public Overrides Function GetOptions(ByVal browser As System.Windows.Forms.WebBrowser) As Lorvonia.SoldeTec.BaseReportOptions
        Dim options As New ResultsByQuestionOptions(Me, browser)
        options.chkQuestionStatistics.Checked = m_ShowQuestionStats
        options.chkDifficultyDiscrimination.Checked = m_ShowDifficultyIndex
        options.chkScreenshots.Checked = m_ShowScreenshots
        options.chkOverallStandards.Checked = m_ShowOverallStandards
        options.Name = "pnlReportOptions"

        Return options
    End Function

    ''' <summary>
    ''' Moves to the next question anchor, wrapping with Mod; for example, with 5 links, index 4
    ''' goes back to 0.
    ''' </summary>
    Public Sub ScrollToNextQuestion(ByVal browser As WebBrowser)
        ' only doing this on if we have a session
        If browser.Document.Links.Count > 0 Then
            m_CurrentQuestion = (m_CurrentQuestion + 1) Mod browser.Document.Links.Count
            browser.Document.Links(m_CurrentQuestion).ScrollIntoView(True)
        End If
    End Sub

    Public Sub ScrollToPreviousQuestion(ByVal browser As WebBrowser)
        ' only doing this on if we have a session
        If browser.Document.Links.Count > 0 Then
            ' Steps back one anchor; stepping back from 0 wraps to the last link, so with 5 links
            ' index 0 goes to 4.
            m_CurrentQuestion = (m_CurrentQuestion - 1)
            ' wrap around to the last question
            If m_CurrentQuestion < 0 Then
                m_CurrentQuestion = browser.Document.Links.Count - 1
            End If
            ' only doing this on if we have a session
            browser.Document.Links(m_CurrentQuestion).ScrollIntoView(True)
        End If
    End Sub

    ''' <summary>
    ''' Saves the report as an HTML file with its images copied into a "&lt;name&gt;_files" folder
    ''' beside it, with the image URIs rewritten to point there.
    ''' </summary>
    Public Overrides Sub ExportAsHtml(ByVal html As String)
        Dim filePath As String = HtmlExportSaveDialog()
        ' A null or empty path means the save dialog returned no file, and nothing is written.
        If (String.IsNullOrEmpty(filePath)) Then Return
        Try
            ' The folder on disk uses backslashes, while the relative form written into the HTML
            ' uses "./" and forward slashes.
            Dim folder As String = System.IO.Path.GetDirectoryName(filePath) + "\" + System.IO.Path.GetFileNameWithoutExtension(filePath) + "_files\"
            Dim relativeFolder As String = "./" + System.IO.Path.GetFileNameWithoutExtension(filePath) + "_files/"
            Dim myDirectory As IO.DirectoryInfo = Nothing

            ' export these images
            Dim reportImagesFolder As New System.IO.DirectoryInfo(Repository.Repository.ReportsTempDirectory)
            ' Only when the temp directory holds files: its URI prefix in the HTML is replaced,
            ' and every file in it is copied, not only the charts of this report.
            If reportImagesFolder.Exists AndAlso reportImagesFolder.GetFiles().Length > 0 Then
                Dim reportImagesUri As New Uri(Repository.Repository.ReportsTempDirectory)
                html = html.Replace(reportImagesUri.AbsoluteUri, relativeFolder)
                ' The export folder is created only on first need, so an export without images
                ' creates no empty folder.
                If IsNothing(myDirectory) Then myDirectory = System.IO.Directory.CreateDirectory(folder)
                For Each reportImageFile As IO.FileInfo In reportImagesFolder.GetFiles()
                    ' CopyTo with overwrite set lets a second export to the same name replace
                    ' earlier copies.
                    reportImageFile.CopyTo(System.IO.Path.Combine(myDirectory.FullName, reportImageFile.Name), True)
                Next
            End If

            ' Screenshots are copied into the same folder as the charts, so one relative path
            ' serves both.
            If m_ShowScreenshots Then
                Dim screenshotFolderPath As String = System.IO.Path.Combine(m_Session.BaseSession.WorkingDirectory, "Screenshots\")
                Dim screenshotFolder As New IO.DirectoryInfo(screenshotFolderPath)
                If screenshotFolder.Exists Then
                    Dim screenshotFiles As IO.FileInfo() = screenshotFolder.GetFiles()
                    If screenshotFiles.Length > 0 Then
                        Dim screenshotFolderUri As New Uri(screenshotFolderPath)
                        html = html.Replace(screenshotFolderUri.AbsoluteUri, relativeFolder)
                        If IsNothing(myDirectory) Then myDirectory = System.IO.Directory.CreateDirectory(folder)
                        For Each screenshotFile As IO.FileInfo In screenshotFiles
                            screenshotFile.CopyTo(System.IO.Path.Combine(myDirectory.FullName, screenshotFile.Name), True)
                        Next
                    End If
                End If
            End If

            ' Writes the HTML after both replacements, so the saved page refers to the copied
            ' files.
            ExportHtmlFile(filePath, html)

        Catch ex As Exception
            ' Any failure during copying or writing shows the export error message and leaves any
            ' partial output in place.
            CYVIRO.DradaVan.ShowForm(EXPORT_ERROR, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End Try
    End Sub

#End Region '  IBaseReportTemplate

End Class
