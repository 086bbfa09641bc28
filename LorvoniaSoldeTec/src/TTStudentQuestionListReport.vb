''' <summary>
''' Builds a printable worksheet of the session's questions for students. It has blank Name and Date
''' lines, a centred title taken from the file name, and a numbered list of the questions.
''' Single-response and matching questions also get their answer choices, and matching questions get
''' an extra column of match items. AddCSS styles the question and answer tables using the session
''' template's fonts. DisplayReport then calls the row builders in order, each appending to the
''' shared m_HTMLString inside one 700px outer table.
''' </summary>
Public Class TTStudentQuestionListReport
    Inherits TTBaseSessionReport

    Public Sub New()
        Me.m_ReportTitle = "Student Question List"
        Me.m_ReportType = eReportType.StudentQuestionList
    End Sub

    Protected Overrides Sub AddCSS()
        MyBase.AddCSS()

        m_HTMLString.Append("table.testHeaderTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-weight: normal;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 14px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.testHeaderTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionListNameTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-decoration: underline;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 18px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionListNameTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: center;" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionTable tr.question {" & vbNewLine)
        ' Question and answer fonts come from the session template, so the worksheet matches the
        ' template's configured typography.
        m_HTMLString.Append(vbTab & "font-family: " & m_Session.BaseSession.Template.QuestionFont & ";" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: " & m_Session.BaseSession.Template.QuestionFontSize & "px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.answersTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-family: " & m_Session.BaseSession.Template.AnswerFont & ";" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: " & m_Session.BaseSession.Template.AnswerFontSize & "px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.answersTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)
    End Sub

    Protected Overrides Sub DisplayReport()
        ' Every helper below appends complete rows to this outer table; the call order sets the
        ' page order: header, title, then questions.
        m_HTMLString.Append("<table style='width: 700px;'>")

        ' Name and date fields.
        AddNameAndDateFields()

        ' Add question list name.
        AddQuestionListName()

        ' Add question list.
        AddQuestionList()

        m_HTMLString.Append("</table>")
    End Sub

    ''' <summary>
    ''' Writes a single row of underscore blanks for students to fill in their name and date by
    ''' hand.
    ''' </summary>
    Private Sub AddNameAndDateFields()
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>")
        m_HTMLString.Append("<table class='testHeaderTable' style='width: 100%'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 30px; text-align: left;'>Name: <b>__________________________________________</b></td>")
        m_HTMLString.Append("<td style='padding-bottom: 30px; text-align: right;'>Date: <b>_________________________</b></td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    Private Sub AddQuestionListName()
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>")
        m_HTMLString.Append("<table class='questionListNameTable' style='width: 100%'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 30px;'>")
        m_HTMLString.Append(m_Session.BaseSession.PlainFileName)

        ' When the session has versions, the session's Text is added after the file name so that
        ' printed versions of the same list can be told apart.
        If m_Session.BaseSession.HasVersions Then
            m_HTMLString.Append(" " & m_Session.Text)
        End If

        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    Private Sub AddQuestionList()
        ' One outer row per question, with the question position i used both to fetch the question
        ' and to number it.
        For i = 0 To m_Session.Questions.Count - 1
            ' page-break-inside: avoid asks the browser not to split a question and its answers
            ' across printed pages.
            m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")
            m_HTMLString.Append("<td>")
            m_HTMLString.Append("<table class='questionTable'>")

            AddQuestion(m_Session.Question(i), i)

            ' Only single-response and matching questions list choices; every other type prints
            ' just its numbered text.
            If m_Session.Question(i).TPQuestionType = TTSessionLibrary.eQuestionType.SingleResponse Or m_Session.Question(i).TPQuestionType = TTSessionLibrary.eQuestionType.Matching Then
                AddAnswerChoices(m_Session.Question(i))
            End If

            ' Trailing empty row that spans both columns to leave space before the next question.
            m_HTMLString.Append("<tr><td colspan='2' style='height:40;'>&nbsp;</td></tr>") ' To add space between questions.
            m_HTMLString.Append("</table>")
            m_HTMLString.Append("</td>")
            m_HTMLString.Append("</tr>")
        Next
    End Sub

    ''' <summary>
    ''' Picks the question body in priority order: stored HTML with full image paths, then
    ''' HTML-encoded plain text, then the base question's EmptyQuestionText placeholder. The HTML is
    ''' appended without encoding because it is already markup.
    ''' </summary>
    Private Sub AddQuestion(ByVal question As TTSessionLibrary.ITTQuestion, ByVal index As Integer)
        Dim qText As String = Nothing

        ' Use the HTML when available.
        If Not String.IsNullOrEmpty(question.HTML) Then
            qText = question.HTMLWithFullImagePaths
        ElseIf Not String.IsNullOrEmpty(question.Text) Then
            qText = HTMLEncode(question.Text)
        Else
            qText = question.Base.EmptyQuestionText
        End If

        m_HTMLString.Append("<tr class='question'>")
        ' Numbering is one-based, so the question at index 0 prints as "1. ".
        m_HTMLString.Append("<td style='width: 30px;'>" & index + 1 & ". </td>")
        m_HTMLString.Append("<td style='width: 630px;'>" & qText & "</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Adds a row whose first cell is blank, keeping the choices aligned under the question text in
    ''' the second column. For matching questions, AddMatches first writes the match column.
    ''' </summary>
    Private Sub AddAnswerChoices(ByVal question As TTSessionLibrary.ITTMultiChoiceQuestion)
        Dim baseQuestion As TTSessionLibrary.MultiChoiceQuestion = question.Base
        Dim bullet As String = Nothing
        Dim aText As String = Nothing
        Dim answersDivWidth As String = "625px;"

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td>&nbsp;</td><td style='padding-top: 16px;'>")

        If question.TPQuestionType = TTSessionLibrary.eQuestionType.Matching Then
            AddMatches(question.Base)
            ' The match column is a 300px floated div, so the answer column narrows from 625px to
            ' 300px and the two columns sit side by side.
            answersDivWidth = "300px;"
        End If

        m_HTMLString.Append("<div style='float: left; width: " & answersDivWidth & "'>")
        m_HTMLString.Append("<table class='answersTable' style='float: left;'>")

        ' Each answer uses the same HTML, then encoded text, then EmptyAnswerText priority as the
        ' question body.
        For i = 0 To question.AnswerCount - 1
            ' If answer contains HTML then use it instead of plain text.
            If Not String.IsNullOrEmpty(question.Answers(i).HTML) Then
                aText = question.Answers(i).HTMLWithFullImagePaths
            ElseIf Not String.IsNullOrEmpty(question.Answers(i).Text) Then
                aText = HTMLEncode(question.Answers(i).Text)
            Else
                aText = baseQuestion.EmptyAnswerText
            End If

            ' The bullet label for each position comes from the base question's GetBullet, and the
            ' row appends it followed by ". ".
            bullet = baseQuestion.GetBullet(i)
            m_HTMLString.Append("<tr>")
            m_HTMLString.Append("<td style='padding-bottom: 6px;'>" & bullet & ". </td>")
            m_HTMLString.Append("<td style='padding-bottom: 6px; padding-left: 6px;'>" & aText & "</td>")
            m_HTMLString.Append("</tr>")
        Next

        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    ''' <summary>
    ''' Writes the matching question's match items as their own floated 300px column, using
    ''' GetMatchBullet labels. Each item falls back from HTML to encoded text to EmptyMatchText.
    ''' </summary>
    Private Sub AddMatches(ByVal question As TTSessionLibrary.MatchingQuestion)
        Dim aText As String = Nothing

        m_HTMLString.Append("<div style='float: left; width: 300px;'>")
        m_HTMLString.Append("<table class='answersTable' style='float: left; position: relative; padding-right: 10px;'>")

        ' MatchCount is independent of AnswerCount, so the two columns can have different lengths.
        For i = 0 To question.MatchCount - 1
            ' If answer contains HTML then use it instead of plain text.
            If Not String.IsNullOrEmpty(question.Match(i).HTML) Then
                aText = question.Match(i).HTMLWithFullImagePaths
            ElseIf Not String.IsNullOrEmpty(question.Match(i).Text) Then
                aText = HTMLEncode(question.Match(i).Text)
            Else
                aText = question.EmptyMatchText
            End If

            m_HTMLString.Append("<tr>")
            m_HTMLString.Append("<td style='padding-bottom: 6px;'>" & question.GetMatchBullet(i) & ". </td>")
            m_HTMLString.Append("<td style='padding-bottom: 6px; padding-left: 6px;'>" & aText & "</td>")
            m_HTMLString.Append("</tr>")
        Next

        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")
    End Sub


End Class
