' Renders an answer key for the loaded question list as HTML: a title row, a session information
' table, and one numbered row per question that shows only its correct answer. The base class's
' InitiateReport calls DisplayReport only when a session with at least one question is set, so the
' code here can assume m_Session has questions. DisplayReport opens one outer table, and each of
' the three Add methods appends complete rows to it, so their call order is the order on the page.
' AddCorrectAnswer is overloaded: the ITTQuestion version chooses a typed overload by question
' type, and each typed version appends exactly one answer cell.
Imports System.IO
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Generates the HTML for an answer key
''' </summary>
Public Class TTAnswerKeyQuestionListReport : Inherits TTBaseSessionReport

#Region "CONSTRUCTORS"

    ''' <summary>
    ''' Sets the title and report type that the base report uses for its header and its report
    ''' handling.
    ''' </summary>
    Sub New()
        MyBase.New()
        m_ReportTitle = "Answer Key Question List"
        m_ReportType = TTBaseReport.eReportType.AnswerKey
    End Sub

#End Region

#Region "FUNCTIONS"

    ''' <summary>
    ''' Adds the necessary classes to the HTML style tags
    ''' </summary>
    Protected Overrides Sub AddCSS()
        ' The base styles go first, so the answer key's table classes below are added after them
        ' in the same style block.
        MyBase.AddCSS()

        m_HTMLString.Append("table.questionListNameTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-decoration: underline;" & vbNewLine)
        m_HTMLString.Append(vbTab & "font-size: 18px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionListNameTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append(vbTab & "margin-top: 0px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.questionTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align: top;" & vbNewLine)
        m_HTMLString.Append(vbTab & "line-height: 126%;" & vbNewLine)
        m_HTMLString.Append(vbTab & "word-wrap: break-word;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.sessionInfoTable {" & vbNewLine)
        m_HTMLString.Append(vbTab & "float: left;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbNewLine)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.sessionInfoTable td {" & vbNewLine)
        m_HTMLString.Append(vbTab & "vertical-align:text-top;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding-bottom: 6px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.sessionInfoTable td.header {" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: right;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding-right: 30px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)

        m_HTMLString.Append("table.sessionInfoTable td.data {" & vbNewLine)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbNewLine)
        m_HTMLString.Append(vbTab & "padding-right: 180px;" & vbNewLine)
        m_HTMLString.Append("}" & vbNewLine & vbNewLine)
    End Sub

    ''' <summary>
    ''' Builds the HTML for the answer key question list report
    ''' </summary>
    Protected Overrides Sub DisplayReport()
        ' The single outer table spans the page width, and every section below adds a whole row to
        ' it.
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
        m_HTMLString.Append("<td style='text-align: center; padding-bottom: 30px;'>")
        ' The title is the session's plain file name. When the base session has versions, the
        ' session's own text is appended after a space so the version shown is identified.
        m_HTMLString.Append(HTMLEncode(m_Session.BaseSession.PlainFileName))
        If m_Session.BaseSession.HasVersions Then
            m_HTMLString.Append(" " & HTMLEncode(m_Session.Text))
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
        ' The dates come from the session file on disk, not from the session data. They are
        ' converted to text through the current culture's default date format.
        m_HTMLString.Append("<td class='data' nowrap>" & System.IO.File.GetCreationTime(m_Session.BaseSession.FileName) & "</td>")
        m_HTMLString.Append("<td class='header' nowrap><b>Questions:</b></td>")
        m_HTMLString.Append("<td class='data' nowrap>" & m_Session.Questions.Count & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td class='header' nowrap><b>Date Modified:</b></td>")
        m_HTMLString.Append("<td class='data' nowrap>" & System.IO.File.GetLastWriteTime(m_Session.BaseSession.FileName) & "</td>")
        ' Each row keeps four cells. When there are no versions, one blank cell spanning two
        ' columns fills the right half so the table stays aligned.
        If m_Session.BaseSession.VersionCount > 0 Then
            m_HTMLString.Append("<td class='header' nowrap><b>Number of Versions:</b></td>")
            m_HTMLString.Append("<td class='data' nowrap>" & m_Session.BaseSession.VersionCount & "</td>")
        Else
            m_HTMLString.Append("<td colspan='2'>&nbsp;</td>")
        End If

        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
    End Sub

    Private Sub AddQuestionList()
        For i As Integer = 0 To m_Session.Questions.Count - 1
            ' page-break-inside: avoid keeps a question's number and its answer on the same
            ' printed page.
            m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")
            m_HTMLString.Append("<td>")
            m_HTMLString.Append("<table class='questionTable'>")
            m_HTMLString.Append("<tr>")
            m_HTMLString.Append("<td style='width: 30px; padding-bottom: 10px;'>")
            ' Numbers start at 1, so index 0 prints as "1. ".
            m_HTMLString.Append((i + 1).ToString & ". ")
            m_HTMLString.Append("</td>")
            AddCorrectAnswer(m_Session.Question(i))
            m_HTMLString.Append("</tr>")
            m_HTMLString.Append("</table>")
            m_HTMLString.Append("</td>")
            m_HTMLString.Append("</tr>")
        Next
    End Sub

    ''' <summary>
    ''' Dispatches on TPQuestionType. Single response and matching questions go to the
    ''' multiple-choice overload. Numeric and short-answer questions cast their Base to the concrete
    ''' type. Any other type gets a "-" cell, so every row still has a second cell.
    ''' </summary>
    Private Sub AddCorrectAnswer(ByVal question As ITTQuestion)
        If question.TPQuestionType = eQuestionType.SingleResponse OrElse _
            question.TPQuestionType = eQuestionType.Matching Then
            AddCorrectAnswer(DirectCast(question, ITTMultiChoiceQuestion))
        ElseIf question.TPQuestionType = eQuestionType.Numeric Then
            AddCorrectAnswer(DirectCast(question.Base, NumericResponseQuestion))
        ElseIf question.TPQuestionType = eQuestionType.ShortAnswer Then
            AddCorrectAnswer(DirectCast(question.Base, ShortAnswerQuestion))
        Else
            m_HTMLString.Append("<td style='padding-bottom: 10px;'>-</td>")
        End If
    End Sub

    Private Sub AddCorrectAnswer(ByVal question As ITTMultiChoiceQuestion)
        ' MCQ gives access to GetBullet, which turns an answer index into the bullet label that is
        ' printed.
        Dim MCQ As MultiChoiceQuestion = CType(question.Base, MultiChoiceQuestion)
        m_HTMLString.Append("<td style='padding-bottom: 10px;'>")

        If question.TPQuestionType = eQuestionType.Matching Then
            ' For matching questions, each match's answer is located by reference equality (Is)
            ' among the question's answers. The bullet at that index becomes the entry, so the
            ' output lists, in match order, which answer each match uses. For example, matches
            ' pointing to answers 2 and 0 could print "C, A".
            Dim MATCHQ As MatchingQuestion = question.Base
            Dim Matches(MATCHQ.MatchCount - 1) As String

            For i As Integer = 0 To MATCHQ.MatchCount - 1
                For j As Integer = 0 To question.AnswerCount - 1
                    If question.Answers(j) Is MATCHQ.Match(i).Answer Then
                        Matches(i) = DirectCast(MATCHQ, MultiChoiceQuestion).GetBullet(j)
                        Exit For
                    End If
                Next
            Next

            ' An answer that no match points to leaves its slot in Matches unset.
            m_HTMLString.Append(Join(Matches, ", "))
        ElseIf question.IsGraded Then
            ' Lists the bullet of every answer marked correct, in answer order. For example,
            ' correct answers at indexes 0 and 2 are joined as "A; C".
            Dim lstCorrectAnswers As New List(Of String)

            For i As Integer = 0 To question.AnswerCount - 1
                If question.Answers(i).IsCorrect Then
                    lstCorrectAnswers.Add(MCQ.GetBullet(i))
                End If
            Next

            m_HTMLString.Append(Join(lstCorrectAnswers.ToArray, "; "))
        Else
            ' An ungraded question has no correct answer to show.
            m_HTMLString.Append("-")
        End If

        m_HTMLString.Append("</td>")
    End Sub

    ''' <summary>
    ''' Builds the answer text from two optional parts. For example, acceptable value 5 with range 4
    ''' to 6 gives "Acceptable Value: 5&lt;br&gt;Range: {4, 6}". If neither part is present, the
    ''' cell shows "-".
    ''' </summary>
    Private Sub AddCorrectAnswer(ByVal question As NumericResponseQuestion)
        Dim correctAnswer As String = Nothing
        If HasAcceptableValue(question) Then
            correctAnswer = "Acceptable Value: " & question.AcceptableValue
        End If
        If HasRange(question) Then
            If Not IsNothing(correctAnswer) Then
                correctAnswer &= "<br>"
            Else
                ' When no acceptable value was added, the range text starts from an empty string,
                ' so no leading line break appears.
                correctAnswer = ""
            End If
            correctAnswer &= "Range: {" & question.MinimumValue & ", " & question.MaximumValue & "}"
        End If

        m_HTMLString.Append("<td style='padding-bottom: 10px;'>")
        If Not String.IsNullOrEmpty(correctAnswer) Then
            m_HTMLString.Append(correctAnswer)
        Else
            m_HTMLString.Append("-")
        End If
        m_HTMLString.Append("</td>")
    End Sub

    Private Sub AddCorrectAnswer(ByVal question As ShortAnswerQuestion)
        m_HTMLString.Append("<td style='padding-bottom: 10px;'>")
        If question.KeywordCount > 0 Then
            ' The keywords are joined with "; " before encoding, so the separators are encoded
            ' together with the keyword text.
            m_HTMLString.Append("Keyword(s): " & HTMLEncode(Join(CType(question.Keywords, List(Of String)).ToArray, "; ")))
        Else
            m_HTMLString.Append("-")
        End If
        m_HTMLString.Append("</td>")
    End Sub

#End Region

End Class
