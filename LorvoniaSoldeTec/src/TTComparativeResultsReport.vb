' Builds an HTML report that compares the results of two questions from the session. It can show
' each question's text and answer choices, then a table of per-answer percentages and counts for
' both questions, and then a chart image with a legend. The options panel from GetOptions receives
' this report, and the public properties hold the two questions, their display numbers and whether
' their text is shown. Both questions must be set before DisplayReport draws anything. The chart
' is saved as a PNG in the reports temp directory and linked by file URI. ExportAsHtml copies that
' directory beside the exported file and rewrites the links to point there.
Imports System.IO
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO
Imports Lorvonia.Repository
Imports System.Drawing.Imaging
Imports System.Drawing

Public Class TTComparativeResultsReport : Inherits TTBaseSessionReport
#Region "Variables"
    ''' <summary>
    ''' Both questions start unset, and DisplayReport shows a prompt until both are assigned.
    ''' </summary>
    Private m_Question1 As ITTQuestion = Nothing
    Private m_Question2 As ITTQuestion = Nothing
    ''' <summary>
    ''' The display numbers are used only as the labels printed before each question's text.
    ''' </summary>
    Private m_Question1Number As Integer = 1
    Private m_Question2Number As Integer = 2
    ''' <summary>
    ''' Both question texts are hidden by default, so only the table and the chart appear until the
    ''' options turn them on.
    ''' </summary>
    Private m_ShowQuestion1 As Boolean = False
    Private m_ShowQuestion2 As Boolean = False
#End Region

#Region "Properties"
    Public Property Question1() As ITTQuestion
        Get
            Return m_Question1
        End Get
        Set(ByVal value As ITTQuestion)
            m_Question1 = value
        End Set
    End Property

    Public Property Question2() As ITTQuestion
        Get
            Return m_Question2
        End Get
        Set(ByVal value As ITTQuestion)
            m_Question2 = value
        End Set
    End Property

    Public Property ShowQuestion1() As Boolean
        Get
            Return m_ShowQuestion1
        End Get
        Set(ByVal value As Boolean)
            m_ShowQuestion1 = value
        End Set
    End Property

    Public Property ShowQuestion2() As Boolean
        Get
            Return m_ShowQuestion2
        End Get
        Set(ByVal value As Boolean)
            m_ShowQuestion2 = value
        End Set
    End Property

    Public Property Question1Number() As Integer
        Get
            Return m_Question1Number
        End Get
        Set(ByVal value As Integer)
            m_Question1Number = value
        End Set
    End Property

    Public Property Question2Number() As Integer
        Get
            Return m_Question2Number
        End Get
        Set(ByVal value As Integer)
            m_Question2Number = value
        End Set
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Sets the title and report type used by the base report for the header and for the report's
    ''' handling.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ReportTitle = "Comparative Results"
        m_ReportType = eReportType.ComparativeResults
    End Sub
#End Region

#Region "Functions"
    ''' <summary>
    ''' Appends the legend and question-text styles after the base styles. The legend boxes are 22px
    ''' squares, and the legend cell height matches them.
    ''' </summary>
    Protected Overrides Sub AddCSS()
        MyBase.AddCSS()

        m_HTMLString.AppendLine("table.Legend {")
        m_HTMLString.AppendLine("vertical-align: middle;")
        m_HTMLString.AppendLine("}")

        m_HTMLString.AppendLine("table.Legend td.LegendText {")
        m_HTMLString.AppendLine("padding-left: 12px;")
        m_HTMLString.AppendLine("height: 22px;")
        m_HTMLString.AppendLine("}")

        m_HTMLString.AppendLine("div.LegendBox {")
        m_HTMLString.AppendLine("border: 1px solid black;")
        m_HTMLString.AppendLine("width: 22px;")
        m_HTMLString.AppendLine("height: 22px;")
        m_HTMLString.AppendLine("}")

        m_HTMLString.AppendLine("div.Question {")
        m_HTMLString.AppendLine("font-weight: bold;")
        m_HTMLString.AppendLine("line-height: 22px;")
        m_HTMLString.AppendLine("}")
    End Sub

    Protected Overrides Sub DisplayReport()
        ' Stops with a prompt, but still inside the page the base builds, when either question is
        ' missing.
        If IsNothing(m_Question1) OrElse IsNothing(m_Question2) Then
            m_HTMLString.Append("Please select two questions for comparison.")
            Exit Sub
        End If
        ' The fixed 736px width contains the table and the 690px-wide chart image.
        m_HTMLString.AppendLine("<div style='width: 736px;'>")
        If m_ShowQuestion1 Then AddQuestion(m_Question1, m_Question1Number)
        If m_ShowQuestion2 Then AddQuestion(m_Question2, m_Question2Number)
        AddResultsChart()
        AddComparativeChart()
        m_HTMLString.AppendLine("</div>")
    End Sub

    Private Sub AddQuestion(ByVal question As ITTQuestion, ByVal questionNumber As Integer)
        m_HTMLString.AppendLine("<div style='padding-left: 6px; padding-bottom: 24px;'>")
        m_HTMLString.AppendLine("<div class='Question' style='padding-bottom: 10px;'>" & questionNumber & ". " & HTMLEncode(question.Text) & "</div>")
        AddAnswerChoices(question)
        m_HTMLString.AppendLine("</div>")
    End Sub

    Private Sub AddAnswerChoices(ByVal question As ITTQuestion)
        ' Only single response and priority ranking questions list their choices. For other types,
        ' only the question text is shown.
        Select Case question.TPQuestionType
            Case eQuestionType.SingleResponse, eQuestionType.PriorityRanking
                AddAnswerChoices(CType(question, ITTMultiChoiceQuestion))
        End Select
    End Sub

    Private Sub AddAnswerChoices(ByVal question As ITTMultiChoiceQuestion)
        m_HTMLString.AppendLine("<div style='padding-left: 46px;'>")
        For i As Integer = 0 To question.AnswerCount - 1
            ' GetBullet on the concrete question turns index i into the label printed before each
            ' choice.
            Dim MCQ As MultiChoiceQuestion = DirectCast(question, ITTQuestion).Base
            Dim line As String = "<b>" & MCQ.GetBullet(i) & ".</b> " & HTMLEncode(question.Answers(i).Text)
            Dim cssClass As String
            ' Correct choices get the correctAnswer class so the base styles can mark them.
            If question.Answers(i).IsCorrect Then
                cssClass = " class='correctAnswer'"
            Else
                cssClass = ""
            End If
            m_HTMLString.AppendLine("<div style='padding-bottom: 10px;'" & cssClass & ">")

            m_HTMLString.AppendLine(line)
            m_HTMLString.AppendLine("</div>")
        Next
        m_HTMLString.AppendLine("</div>")
    End Sub

    Private Sub AddResultsChart()
        ' Both questions are used as multiple-choice questions, because the table needs
        ' AnswerCount and Answers.
        Dim question1 As ITTMultiChoiceQuestion = m_Question1
        Dim question2 As ITTMultiChoiceQuestion = m_Question2
        Dim resultsData1 As TTResults = DirectCast(question1, ITTQuestion).GetResults()
        Dim resultsData2 As TTResults = DirectCast(question2, ITTQuestion).GetResults()
        Dim result1 As Double() = resultsData1.GetCounts()
        Dim result2 As Double() = resultsData2.GetCounts()
        ' The table has one row per answer of the question with more answers. For example, with 4
        ' and 5 answers it draws 5 rows, and the shorter question shows "-" in its last row.
        Dim maxAnswers As Integer = CType(IIf(question1.AnswerCount > question2.AnswerCount, question1.AnswerCount, question2.AnswerCount), Integer)
        m_HTMLString.Append("<div style='padding-bottom: 38px;'>")
        m_HTMLString.Append("<table class='reportTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn'>&nbsp;</td>")
        ' These header colors match the chart bars and the legend boxes, so each column can be
        ' matched to its series.
        m_HTMLString.Append("<th colspan='2' style='background-color: #2B5B7F;'>First Question</th>")
        m_HTMLString.Append("<th colspan='2' style='background-color: #F1AB3B;'>Second Question</th>")

        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>&nbsp;</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        ' For priority ranking questions the header reads "Weighted Count", because the values
        ' from GetCounts are labelled as weighted for that type.
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>" & CType(IIf(DirectCast(question1, ITTQuestion).TPQuestionType <> eQuestionType.PriorityRanking, "Count", "Weighted Count"), String) & "</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>Percent</td>")
        m_HTMLString.Append("<td style='width: 100px; text-align: center; font-weight: bold;'>" & CType(IIf(DirectCast(question2, ITTQuestion).TPQuestionType <> eQuestionType.PriorityRanking, "Count", "Weighted Count"), String) & "</td>")
        m_HTMLString.Append("</tr>")

        Dim answer As TTAnswer = Nothing
        For i As Integer = 0 To maxAnswers - 1
            ' Row labels are taken from the second question's answers. A Nothing answer leaves the
            ' label cell empty and unmarked.
            answer = question2.Answers(i)
            Dim cssClass As String = ""
            If Not IsNothing(answer) AndAlso answer.IsCorrect Then
                cssClass = " class='correctAnswer'"
            End If
            m_HTMLString.Append("<tr" & cssClass & ">")
            m_HTMLString.Append("<td class='responseColumn' style='width: 140px;'>")
            If Not IsNothing(answer) Then
                m_HTMLString.Append(HTMLEncode(answer.Text))
                If answer.IsCorrect Then
                    m_HTMLString.Append(" <i>( c )</i>")
                End If
            End If
            m_HTMLString.Append("</td>")
            AddResultsData(result1, i, resultsData1.Responses)
            AddResultsData(result2, i, resultsData2.Responses)
            m_HTMLString.Append("</tr>")
        Next
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='responseColumn' style='font-weight: bold;'>Totals</td>")
        ' The totals row always prints 100% and the total number of responses for each question.
        m_HTMLString.Append("<td class='totals'>100%</td>")
        m_HTMLString.Append("<td class='totals'>" & resultsData1.Responses & "</td>")
        m_HTMLString.Append("<td class='totals'>100%</td>")
        m_HTMLString.Append("<td class='totals'>" & resultsData2.Responses & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' Writes one question's percent and count cells for a row. For example, counts {3, 1} with 4
    ''' responses give "75%" and "3" at index 0. Index 2 is past the array, so both cells show "-".
    ''' Percentages are rounded to two places, so 1 of 3 prints as 33.33%.
    ''' </summary>
    Private Sub AddResultsData(ByVal resultCounts As Double(), ByVal index As Integer, ByVal responseTotal As Double)
        Dim percent As String = 0
        Dim count As String = 0
        Dim cssClass = ""
        ' Even indexes, which are the first, third and later rows, get the highlight class on both
        ' cells.
        If (index Mod 2 = 0) Then cssClass = " class='highlightedColumn'"
        If index < resultCounts.Length Then
            percent = Math.Round((resultCounts(index) / responseTotal) * 100, 2) & "%"
            count = resultCounts(index)
        Else
            percent = "-"
            count = "-"
        End If

        m_HTMLString.Append("<td" & cssClass & ">" & percent & "</td>")
        m_HTMLString.Append("<td" & cssClass & ">" & count & "</td>")
    End Sub

    Private Sub AddComparativeChart()
        Dim chart As New TTChart()
        Dim chartImage As Bitmap = Nothing
        ' The file name comes from the first question's GUID, so generating the chart again for
        ' the same first question overwrites the earlier image.
        Dim currentPath As String = Repository.Repository.ReportsTempDirectory & PublicMethods.ShowGUID(m_Question1.Base.GUID) & "_Comparative.png"
        ' The file URI of the path is used as the img src, and ExportAsHtml looks for that URI
        ' prefix when it rewrites links.
        Dim displayPath As New Uri(currentPath)

        chart.DisplayFont = New System.Drawing.Font("Arial", 8)
        chart.LabelOffset = -6
        chart.ChartType = TTChart.ZENRODORChartType.Chart2D
        chart.ShowAxisLabels = True
        ' These RGB values are the same colors as #2B5B7F and #F1AB3B in the table header and the
        ' legend.
        chart.DualChartColors(0) = Color.FromArgb(43, 91, 127)
        chart.DualChartColors(1) = Color.FromArgb(241, 171, 59)
        chart.UseAntiAliasing = True
        ' Bar values are scaled against the number of responses, which matches the percentages in
        ' the table.
        chart.Denominator = TTChart.DenominatorInfo.Responses

        Try
            'the charts have the answer count flipped between the header and the body
            chartImage = chart.GetChartBitmap(m_Question2, m_Question1, 690, 400)
            ' The temp directory is created only when it is missing, right before the image is
            ' saved.
            If Not Directory.Exists(Repository.Repository.ReportsTempDirectory) Then _
                Directory.CreateDirectory(Repository.Repository.ReportsTempDirectory)
            ' Through a FileStream, which takes the folder's backslashes under Mono too.
            Using chartFile As New FileStream(currentPath, FileMode.Create)
                chartImage.Save(chartFile, ImageFormat.Png)
            End Using
        Catch ex As Exception
        End Try
        ' The img tag is written even if saving the chart failed, because errors above are caught
        ' and ignored.
        m_HTMLString.Append("<div>")
        AddLegend()
        m_HTMLString.AppendLine("<img src='" & displayPath.AbsoluteUri & "'>")
        m_HTMLString.Append("</div>")
    End Sub

    Private Sub AddLegend()
        m_HTMLString.AppendLine("<div style='width: 100%; padding-bottom: 10px;'>")
        ' The legend repeats the table header colors, so the chart's two series can be read
        ' against the table.
        m_HTMLString.AppendLine("<center><table class='Legend'><tr>")
        m_HTMLString.AppendLine("<td><div class='LegendBox' style='background-color: #2B5B7F;'></div></td><td class='LegendText'>First Question</td>")
        m_HTMLString.AppendLine("<td style='padding-left: 70px;'><div class='LegendBox' style='background-color: #F1AB3B;'></div></td><td class='LegendText'>Second Question</td>")
        m_HTMLString.AppendLine("</tr></table></center>")
        m_HTMLString.AppendLine("</div>")
    End Sub

    ''' <summary>
    ''' The options panel receives this report, the browser and the session. Its checkboxes and
    ''' question pickers are preset from the current fields.
    ''' </summary>
    Public Overrides Function GetOptions(ByVal browser As System.Windows.Forms.WebBrowser) As BaseReportOptions
        Dim opts As ComparativeResultsOptions = New ComparativeResultsOptions(Me, browser, m_Session)
        opts.Name = "pnlReportOptions"
        opts.chkFirstQuestion.Checked = m_ShowQuestion1
        opts.chkSecondQuestion.Checked = m_ShowQuestion2
        opts.SetFirstQuestion(m_Question1)
        opts.SetSecondQuestion(m_Question2)
        Return opts
    End Function

    Public Overrides Sub ExportAsHtml(ByVal html As String)
        Dim filename As String = HtmlExportSaveDialog()
        If String.IsNullOrEmpty(filename) Then
            Exit Sub
        End If

        Try
            'copy files associated with charts to the exported reports directory
            Dim DirTemp As DirectoryInfo = New DirectoryInfo(Repository.Repository.ReportsTempDirectory)
            ' The rewrite and copy run only when the temp directory exists and holds files.
            ' Otherwise the HTML is saved unchanged.
            If DirTemp.Exists AndAlso DirTemp.GetFiles.Length > 0 Then
                ' Chart links are made relative to the exported file. For example, saving to
                ' C:\out\report.html points images at ./report_files/ and copies the files to
                ' C:\out\report_files\.
                Dim newDir As String = "./" & Path.GetFileNameWithoutExtension(filename) & "_files/"
                Dim relativePath As New Uri(Repository.Repository.ReportsTempDirectory)
                html = html.Replace(relativePath.AbsoluteUri, newDir)

                Dim fullPath As String = Path.GetDirectoryName(filename) & "\" & Path.GetFileNameWithoutExtension(filename) & "_files\"
                Dim DirNew As DirectoryInfo = Directory.CreateDirectory(fullPath)

                ' Every file in the temp directory is copied, and any existing files with the same
                ' names are overwritten.
                For Each fi As FileInfo In DirTemp.GetFiles
                    fi.CopyTo(Path.Combine(DirNew.FullName, fi.Name), True)
                Next
            End If

            ExportHtmlFile(filename, html)
        Catch ex As Exception
            ' Any failure while copying or writing shows the export error message, and nothing is
            ' raised to the caller.
            DradaVan.ShowForm(EXPORT_ERROR, MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
        End Try
    End Sub
#End Region

End Class
