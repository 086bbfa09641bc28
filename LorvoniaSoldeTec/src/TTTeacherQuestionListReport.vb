' Builds the HTML for a teacher's question list of one session: a title row, a block of file and
' session facts, then one block per question with its answer key. The base report's hooks drive
' it: AddCSS writes style rules, and DisplayReport fills one outer table by calling the row
' builders in order. Every builder appends to the shared m_HTMLString, so output order is call
' order. Each question block chooses its answer-key rows by question type. Two public flags add
' the question's standards and its point value.
Imports System.IO
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' TTTeacherQuestionListReport is used to display the Question List Report.
''' </summary>
Public Class TTTeacherQuestionListReport
    Inherits TTBaseSessionReport

    ''' <summary>
    ''' When True, AddQuestionList puts an italic row for each matching standard above the question
    ''' row.
    ''' </summary>
    Private m_ShowStandards As Boolean
    ''' <summary>
    ''' When True, AddQuestion adds a point label after the question text, but only for graded
    ''' questions.
    ''' </summary>
    Private m_ShowMaxPoints As Boolean
    ''' <summary>
    ''' Filled by DisplayReport before any rows are built; AddStandards walks it in list order, so
    ''' that order sets the order of standard rows under each question.
    ''' </summary>
    Private m_Standards As List(Of TTStandard)

    ''' <summary>
    ''' Creates a new TTTeacherQuestionListReport, assigning its title to 'Teacher Question List'.
    ''' </summary>
    Sub New()

        ' Both flags start off, so a caller must set ShowStandards or ShowMaxPoints before the
        ' report is built to get those extras.
        m_ShowStandards = False
        m_ShowMaxPoints = False
        m_Standards = New List(Of TTStandard)
        m_ReportTitle = "Teacher Question List"
        m_ReportType = TTBaseReport.eReportType.TeacherQuestionList
    End Sub

    ''' <summary>
    ''' Sets or returns whether or not to show associated standards for each question.
    ''' </summary>
    Public Property ShowStandards() As Boolean
        Get
            Return m_ShowStandards
        End Get
        Set(ByVal value As Boolean)
            m_ShowStandards = value
        End Set
    End Property

    ''' <summary>
    ''' Sets or returns whether or not to show the maximum points for each question.
    ''' </summary>
    Public Property ShowMaxPoints() As Boolean
        Get
            Return m_ShowMaxPoints
        End Get
        Set(ByVal value As Boolean)
            m_ShowMaxPoints = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the report's CSS information.
    ''' </summary>
    Protected Overrides Sub AddCSS()
        ' Base rules come first and the rules below follow them. The classes defined here are the
        ' ones the row builders put on their tables.
        MyBase.AddCSS()

        m_HTMLString.Append("table.questionListNameTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-decoration: underline;" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-size: 18px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.questionListNameTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: center;" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.questionTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.questionTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbCrLf)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.questionTable tr.question {" & vbCrLf)
        ' Fonts come from the base session's template, so every version of a session shares the
        ' same question and answer styling.
        m_HTMLString.Append(vbTab & "font-family: " & _
            m_Session.BaseSession.Template.QuestionFont & ";" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-size: " & _
            m_Session.BaseSession.Template.QuestionFontSize & "px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.answersTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-family: " & _
            m_Session.BaseSession.Template.AnswerFont & ";" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-size: " & _
            m_Session.BaseSession.Template.AnswerFontSize & "px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.answersTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.nonMultiChoiceAnswersTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.nonMultiChoiceAnswersTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        ' Session facts use a four-column grid of header and data cells. AddQuestionListInfo fills
        ' it two pairs per row.
        m_HTMLString.Append("table.sessionInfoTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "float: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.sessionInfoTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align:text-top;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-bottom: 6px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.sessionInfoTable td.header {" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: right;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-right: 30px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.sessionInfoTable td.data {" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-right: 180px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)
    End Sub

    ''' <summary>
    ''' Displays the Question List Report
    ''' </summary>
    Protected Overrides Sub DisplayReport()

        ' Standards must be loaded before AddQuestionList runs, because AddStandards reads
        ' m_Standards and does not load it.
        m_Standards = GetStandards()
        ' Each builder below appends its own <tr> rows to this single full-width table, so all of
        ' them must run between this open tag and its close.
        m_HTMLString.Append("<table style='width: 100%;'>")
        AddQuestionListName()
        AddQuestionListInfo()
        AddQuestionList()
        m_HTMLString.Append("</table>")

    End Sub

    Private Sub AddQuestionListName()

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>")
        m_HTMLString.Append("<table class='questionListNameTable' style='width: 680px;'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 30px;'>")
        ' The title is the base session's file name. A version adds its own text after it, for
        ' example a file name followed by " Version B". A session that is its own base shows only
        ' the file name.
        m_HTMLString.Append(m_Session.BaseSession.PlainFileName)
        ' Both tests are needed: the session must be a different object from its base, and the
        ' base must report that it has versions.
        If Not m_Session.BaseSession Is m_Session AndAlso m_Session.BaseSession.HasVersions Then
            m_HTMLString.Append(" " & m_Session.Text)
        End If
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    Private Sub AddQuestionListInfo()

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 20px;'>")
        m_HTMLString.Append("<table class='sessionInfoTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='header' nowrap><b>Date Created:</b></td>")
        ' Both dates are read from the file system for the base session's file, not from data
        ' stored in the session. So copying or re-saving the file changes what is shown here.
        m_HTMLString.Append("<td class='data' nowrap>" & _
            File.GetCreationTime(m_Session.BaseSession.FileName) & "</td>")
        m_HTMLString.Append("<td class='header' nowrap><b>Questions:</b></td>")
        ' The question count is taken from the current session, which may be a version. The
        ' version count below is taken from its base.
        m_HTMLString.Append("<td class='data' nowrap>" & _
            m_Session.Questions.Count & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='header' nowrap><b>Date Modified:</b></td>")
        m_HTMLString.Append("<td class='data' nowrap>" & _
            File.GetLastWriteTime(m_Session.BaseSession.FileName) & "</td>")
        If m_Session.BaseSession.VersionCount > 0 Then
            m_HTMLString.Append("<td class='header' nowrap><b>Number of Versions:</b></td>")
            m_HTMLString.Append("<td class='data' nowrap>" & _
                m_Session.BaseSession.VersionCount & "</td>")
        Else
            ' With no versions, one empty cell spanning two columns keeps the second row as wide
            ' as the first.
            m_HTMLString.Append("<td colspan='2'>&nbsp;</td>")
        End If
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    Private Sub AddQuestionList()

        Dim question As ITTQuestion = Nothing

        ' Questions are numbered from their zero-based position, so question i is shown as i + 1,
        ' and the order on the page follows m_Session.Question(i).
        For i As Integer = 0 To m_Session.Questions.Count - 1

            ' Each question sits in its own nested table inside one outer row, with page breaks
            ' avoided inside it, so a question and its answer key stay together when printed.
            m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")
            m_HTMLString.Append("<td>")
            m_HTMLString.Append("<table class='questionTable'>")

            question = m_Session.Question(i)

            ' Standard rows are appended before the question row, so they appear above the
            ' question text.
            If m_ShowStandards Then
                AddStandards(question)
            End If

            AddQuestion(question, i)

            ' Single response, multi response and matching share the multiple-choice answer
            ' layout. Numeric and short answer get their own key rows. Any other type gets only
            ' the question row.
            If question.TPQuestionType = eQuestionType.SingleResponse OrElse _
                    question.TPQuestionType = eQuestionType.MultiResponse OrElse _
                    question.TPQuestionType = eQuestionType.Matching Then
                AddAnswerChoices(CType(question, ITTMultiChoiceQuestion))
            ElseIf question.TPQuestionType = eQuestionType.Numeric Then
                AddAcceptableValueAndRange(CType(question.Base, NumericResponseQuestion))
            ElseIf question.TPQuestionType = eQuestionType.ShortAnswer Then
                AddKeywords(CType(question.Base, ShortAnswerQuestion))
            End If

            ' Matching questions get a second key row after the choices: one correct answer bullet
            ' for each match.
            If question.TPQuestionType = eQuestionType.Matching Then
                AddCorrectMatches(CType(question, ITTMultiChoiceQuestion))
            End If

            ' A blank spacer row separates this question from the next.
            m_HTMLString.Append("<tr><td colspan='2' style='height:40;'>&nbsp;</td></tr>")

            m_HTMLString.Append("</table>")
            m_HTMLString.Append("</td>")
            m_HTMLString.Append("</tr>")

        Next

    End Sub

    Private Sub AddQuestion(ByVal question As ITTQuestion, _
            ByVal index As Integer)

        Dim text As String = Nothing
        Dim maxPoints As String = ""

        ' Rich HTML is preferred over plain text, with the base's empty-question text as the
        ' last fallback. HTML is appended as markup so formatting and images render, and
        ' plain text is encoded.
        If Not String.IsNullOrEmpty(question.HTML) Then
            text = question.HTMLWithFullImagePaths
        ElseIf Not String.IsNullOrEmpty(question.Text) Then
            text = HTMLEncode(question.Text)
        Else
            text = question.Base.EmptyQuestionText
        End If

        ' maxPoints stays empty unless the flag is on and the question is graded. Ungraded
        ' questions never get a point label.
        If m_ShowMaxPoints Then

            If question.Base.IsGraded Then
                ' The label is plural only above 1. MaxPoints 3 gives " (3 points)", and MaxPoints
                ' 1 gives " (1 point)".
                If question.Base.MaxPoints > 1 Then
                    maxPoints = " (<i>" & question.Base.MaxPoints & " points</i>)"
                Else
                    maxPoints = " (<i>" & question.Base.MaxPoints & " point</i>)"
                End If
            Else
                maxPoints = ""
            End If

        End If

        m_HTMLString.Append("<tr class='question'>")
        ' The number and the text cells are 30px and 630px wide, which fits inside the 680px title
        ' table above.
        m_HTMLString.Append("<td style='width: 30px;'>" & (index + 1) & ". </td>")
        m_HTMLString.Append("<td style='width: 630px;'>" & text & maxPoints & "</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    ''' <summary>
    ''' Writes one row whose second cell holds the answer choices, each with a check mark if
    ''' correct, its bullet, and its text. For matching questions, the match column is written first
    ''' in the same cell.
    ''' </summary>
    Private Sub AddAnswerChoices(ByVal question As ITTMultiChoiceQuestion)

        Dim multiChoiceQuestion As MultiChoiceQuestion = _
            CType(question.Base, MultiChoiceQuestion)
        Dim bullet As String = Nothing
        Dim correct As String = Nothing
        Dim text As String = Nothing
        Dim divWidth As String = "625px;"

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>&nbsp;</td><td style='padding-top: 16px;'>")

        ' AddMatches appends its own 300px floated div before the answers div. The answers div
        ' then shrinks from 625px to 300px, so the two columns sit side by side.
        If question.TPQuestionType = eQuestionType.Matching Then
            AddMatches(CType(question.Base, MatchingQuestion))
            divWidth = "300px;"
        End If

        m_HTMLString.Append("<div style='float: left; width: " & divWidth & "'>")
        m_HTMLString.Append("<table class='answersTable'>")

        For i As Integer = 0 To question.AnswerCount - 1

            ' The bullet comes from the answer's position, so answer i gets GetBullet(i), and
            ' AddCorrectMatches uses the same mapping.
            bullet = multiChoiceQuestion.GetBullet(i)

            m_HTMLString.Append("<tr>")

            ' "&#x2713;" is the HTML character reference for a check mark. Wrong answers get an
            ' empty cell, so the bullets stay aligned.
            If question.Answers(i).IsCorrect Then
                correct = "&#x2713;"
            Else
                correct = ""
            End If

            ' Answer text uses the same fallback order as question text: HTML with full image
            ' paths, then encoded plain text, then the question's empty-answer text.
            If Not String.IsNullOrEmpty(question.Answers(i).HTML) Then
                text = question.Answers(i).HTMLWithFullImagePaths
            ElseIf Not String.IsNullOrEmpty(question.Answers(i).Text) Then
                text = HTMLEncode(question.Answers(i).Text)
            Else
                text = multiChoiceQuestion.EmptyAnswerText
            End If

            m_HTMLString.Append("<td class='correctAnswer' style='width: 20px; vertical-align: middle;'>" & _
                    correct & "</td>")
            m_HTMLString.Append("<td style='padding-bottom: 6px; ")

            m_HTMLString.Append("font-size: " & _
                        m_Session.BaseSession.Template.AnswerFontSize & "px; ")
            m_HTMLString.Append("font-family: " & _
                        m_Session.BaseSession.Template.AnswerFont & ";")

            m_HTMLString.Append("'>" & bullet & ". </td>")
            m_HTMLString.Append("<td style='padding-bottom: 6px;")

            ' Only true/false answers get the template font set inline on the text cell. Other
            ' answer text relies on the answersTable rule and on any styling inside its own HTML.
            If question.MCBase.TrueFalse Then

                m_HTMLString.Append(" font-size: " & _
                            m_Session.BaseSession.Template.AnswerFontSize & "px; ")
                m_HTMLString.Append("font-family: " & _
                            m_Session.BaseSession.Template.AnswerFont & ";")

            End If

            m_HTMLString.Append("'>" & text & "</td>")
            m_HTMLString.Append("</tr>")

        Next

        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    ''' <summary>
    ''' Writes the left column of a matching question. Each match shows its match bullet and text,
    ''' with the same HTML, encoded text, or empty-text fallback as answers.
    ''' </summary>
    Private Sub AddMatches(ByVal question As MatchingQuestion)

        Dim text As String = Nothing

        m_HTMLString.Append("<div style='float: left; width: 300px;'>")
        m_HTMLString.Append("<table class='answersTable' style='float: left; padding-right: 10px;'>")

        ' Matches are listed by their own index and bullet, separate from the answer bullets shown
        ' in the right column.
        For i As Integer = 0 To question.MatchCount - 1

            If Not String.IsNullOrEmpty(question.Match(i).HTML) Then
                text = question.Match(i).HTMLWithFullImagePaths
            ElseIf Not String.IsNullOrEmpty(question.Match(i).Text) Then
                text = HTMLEncode(question.Match(i).Text)
            Else
                text = question.EmptyMatchText
            End If

            m_HTMLString.Append("<tr>")
            m_HTMLString.Append("<td style='padding-bottom: 6px; ")

            m_HTMLString.Append("font-size: " & _
                m_Session.BaseSession.Template.AnswerFontSize & "px; ")
            m_HTMLString.Append("font-family: " & _
                m_Session.BaseSession.Template.AnswerFont & ";")

            m_HTMLString.Append("'>" & question.GetMatchBullet(i) & _
                ". </td>")
            m_HTMLString.Append("<td style='padding-bottom: 6px;'>" & text & "</td>")
            m_HTMLString.Append("</tr>")

        Next

        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

    End Sub

    ''' <summary>
    ''' Writes the numeric answer key. Acceptable value 5 with range 1 to 10 gives "Acceptable
    ''' Value: 5&lt;br&gt;Range: {1, 10}". With only the range, it gives "Range: {1, 10}".
    ''' </summary>
    Private Sub AddAcceptableValueAndRange(ByVal question As NumericResponseQuestion)

        Dim text As String = Nothing

        If HasAcceptableValue(question) Then
            text = "Acceptable Value: " & question.AcceptableValue
        End If

        If HasRange(question) Then
            ' The line break is added only when an acceptable value came first. Otherwise text
            ' starts as an empty string, so the range begins the cell.
            If Not IsNothing(text) Then
                text &= "<br>"
            Else
                text = ""
            End If
            text &= "Range: {" & question.MinimumValue & ", " & _
                question.MaximumValue & "}"
        End If

        ' The row is written even when neither part is present. In that case text stays Nothing
        ' and the cell is empty.
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>&nbsp;</td><td colspan='2' style='padding-top: 16px;'>")
        m_HTMLString.Append("<table class='nonMultiChoiceAnswersTable'>")
        m_HTMLString.Append("<tr><td style='padding-bottom: 6px;'>" & text & "</td></tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    ''' <summary>
    ''' Writes the short-answer key as a single "Keyword(s):" row, in the same indented layout as
    ''' the numeric key.
    ''' </summary>
    Private Sub AddKeywords(ByVal question As ShortAnswerQuestion)

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>&nbsp;</td><td colspan='2' style='padding-top: 16px;'>")
        m_HTMLString.Append("<table class='nonMultiChoiceAnswersTable'>")
        m_HTMLString.Append("<tr><td style='padding-bottom: 6px;'>Keyword(s): ")
        ' Keywords are joined with "; " and HTML-encoded, so the list {"cell", "a<b"} prints
        ' as "cell; a&lt;b". The cast requires Keywords to be a List(Of String) at run time.
        m_HTMLString.Append(HTMLEncode(Join(CType(question.Keywords, List(Of String)).ToArray, "; ")))
        m_HTMLString.Append("</td></tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    ''' <summary>
    ''' Lists, for each match in order, the bullet of the answer it is linked to. If match 0 is
    ''' linked to the object at Answers(2), the first entry is GetBullet(2).
    ''' </summary>
    Private Sub AddCorrectMatches(ByVal question As ITTMultiChoiceQuestion)

        Dim matchingQuestion As MatchingQuestion = _
            CType(question.Base, MatchingQuestion)
        ' The array has one slot per match. With MatchCount 0, the bound is -1, the array is
        ' empty, and the row shows no bullets.
        Dim correctMatches(matchingQuestion.MatchCount - 1) As String

        For i As Integer = 0 To matchingQuestion.MatchCount - 1
            For j As Integer = 0 To question.AnswerCount - 1
                ' Is compares object identity, so an answer matches only if it is the very object
                ' the match refers to. An answer with equal content does not match.
                If question.Answers(j) Is matchingQuestion.Match(i).Answer Then
                    correctMatches(i) = CType(matchingQuestion, MultiChoiceQuestion).GetBullet(j)
                    ' The search stops at the first identical answer. If none is found, that slot
                    ' stays Nothing and adds an empty entry to the joined list.
                    Exit For
                End If
            Next
        Next

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>&nbsp;</td><td colspan='2' style='padding-top: 16px;'>")
        m_HTMLString.Append("<table class='nonMultiChoiceAnswersTable'>")
        m_HTMLString.Append("<tr><td style='padding-bottom: 6px;'>Correct Matches: ")
        ' Entries are joined in match order with ", ".
        m_HTMLString.Append(Join(correctMatches, ", "))
        m_HTMLString.Append("</td></tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")

    End Sub

    ''' <summary>
    ''' Writes one italic row for each report standard the question carries, in m_Standards order.
    ''' If the question has none, or the list is empty, nothing is written.
    ''' </summary>
    Private Sub AddStandards(ByVal question As ITTQuestion)

        For Each standard As TTStandard In m_Standards
            If question.Base.HasStandard(standard) Then
                m_HTMLString.Append("<tr><td>&nbsp;</td>" & _
                    "<td style='padding-bottom: 4px; font-style: italic;'>" & _
                    standard.Text & "</td></tr>")
            End If
        Next

    End Sub

End Class
