' Builds an HTML report with one block per session participant: a header with name, user id,
' device, total points and score, then a table with one row per session question. DisplayReport
' drives it, calling AddParticipantInfo and then AddQuestionTable for each participant, all
' writing into the shared m_HTMLString buffer. The Show* options add columns to that table and
' control whether rows are grouped under standards. AddQuestionTableHeaders must run before any
' standard row, because it counts the columns into m_HeaderCount, which AddStandard uses as the
' row's colspan. The scroll methods move between the per-participant anchors once the HTML is in a
' WebBrowser.
Imports Lorvonia.TTSessionLibrary
Imports System.Text

Public Class TTResultsByParticipantReport
    Inherits TTBaseSessionReport

    'options
    Private m_ShowAnswerChoices As Boolean = False
    Private m_ShowCorrectAnswers As Boolean = False
    Private m_ShowResponseHistory As Boolean = False
    Private m_ShowResponseTimes As Boolean = False
    Private m_ShowOverallStandards As Boolean = False
    Private m_ShowActiveParticipantsOnly As Boolean = False
    ''' <summary>
    ''' Number of columns in the question table; it starts at 2 for the Question and Response
    ''' columns. AddQuestionTableHeaders adds one for each optional column, AddStandard reads it as
    ''' its colspan, and AddQuestionTable resets it to 2 for the next participant.
    ''' </summary>
    Private m_HeaderCount As Integer = 2

    ' List of standards in the report
    Private m_Standards As List(Of TTStandard) = Nothing

    ' used for scrolling in the report browser
    Private m_CurrentParticipant As Integer = 0

    ''' <summary>
    ''' Shown in the response history in place of an entry whose response text is empty.
    ''' </summary>
    Private kResponseCleared As String = "Response Cleared"

    ' controls output of answer choices
    Public Property ShowAnswerChoices() As Boolean
        Get
            Return m_ShowAnswerChoices
        End Get
        Set(ByVal value As Boolean)
            m_ShowAnswerChoices = value
        End Set
    End Property

    ' controls output of correct answers
    Public Property ShowCorrectAnswers() As Boolean
        Get
            Return m_ShowCorrectAnswers
        End Get
        Set(ByVal value As Boolean)
            m_ShowCorrectAnswers = value
        End Set
    End Property

    ' controls the output of response history
    Public Property ShowResponseHistory() As Boolean
        Get
            Return m_ShowResponseHistory
        End Get
        Set(ByVal value As Boolean)
            m_ShowResponseHistory = value
        End Set
    End Property

    ' controls output of response times
    Public Property ShowResponseTimes() As Boolean
        Get
            Return m_ShowResponseTimes
        End Get
        Set(ByVal value As Boolean)
            m_ShowResponseTimes = value
        End Set
    End Property

    ' controls showing of standards
    Public Property ShowOverallStandards() As Boolean
        Get
            Return m_ShowOverallStandards
        End Get
        Set(ByVal value As Boolean)
            m_ShowOverallStandards = value
        End Set
    End Property

    ' controls showing of activea participants only 
    Public Property ShowActiveParticipantsOnly() As Boolean
        Get
            Return m_ShowActiveParticipantsOnly
        End Get
        Set(ByVal value As Boolean)
            m_ShowActiveParticipantsOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Creates a new instance of the class
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The title and report type set here are stored in base-class fields that this class does
        ' not use elsewhere.
        MyBase.New()
        m_ReportTitle = "Results By Participant"
        m_ReportType = eReportType.ResultsByParticipant
    End Sub

    ''' <summary>
    ''' add a style for the class
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddCSS()
        ' These rules come after the base styles, so they can add to the reportTable styling the
        ' base class emits.
        MyBase.AddCSS()

        ' switches the layout to fixed
        ' width so the tables properly
        ' resize themselves when the 
        ' browser is resized
        m_HTMLString.Append("table.participantInfoTable {" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-collapse: collapse;" & vbCrLf)
        m_HTMLString.Append(vbTab & "border-spacing: 0px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        m_HTMLString.Append("table.participantInfoTable td {" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "vertical-align:text-top;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-top: 3px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-bottom: 3px;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)

        ' Styles the full-width standard heading rows that AddStandard writes into the question
        ' table.
        m_HTMLString.Append("table.reportTable td.Standards {" & vbCrLf)
        m_HTMLString.Append(vbTab & "text-align: left;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-top: 8px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "padding-bottom: 8px;" & vbCrLf)
        m_HTMLString.Append(vbTab & "font-weight: bold;" & vbCrLf)
        m_HTMLString.Append(vbTab & "background-color: #B0B0B0;" & vbCrLf)
        m_HTMLString.Append("}" & vbCrLf & vbCrLf)
    End Sub

    ''' <summary>
    ''' this is where the html text is written for the report
    ''' it's also where the organization of the report takes place
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DisplayReport()
        Dim participants As List(Of TTParticipant)
        Dim index As Integer

        ' Puts scrolling back at the first participant, since rebuilding the report recreates
        ' every anchor.
        m_CurrentParticipant = 0

        ' the list of stanards is only needed if the overall standards option is selected
        If ShowOverallStandards Then

            ' Loaded once per build and shared by every participant's table, so each table lists
            ' the same standards in the same order.
            m_Standards = GetStandards()

            ' Written once above all participants; the tables then fall back to plain question
            ' order, because AddQuestionTable checks for an empty list.
            If m_Standards.Count = 0 Then m_HTMLString.Append("<div style='float: left; width: 100%; padding-bottom: 40px; font-style: italic;'>Session does not contain standards</div>")
        End If


        ' if showActiveParticipantsOnly then only include participants with transmission response
        ' else show all participants
        If ShowActiveParticipantsOnly = False Then
            ' Without the option every participant is listed, including those with no responses,
            ' whose response cells come out blank.
            participants = CObj(m_Session).Participants
        Else
            participants = m_Session.ActiveParticipants
        End If

        ' creates a new table for each participant
        ' for now we just separate everything with a div
        For index = 0 To participants.Count - 1

            ' Each participant gets a wrapper div that avoids being split across printed pages.
            m_HTMLString.Append("<div style='float: left; width: 98%; padding-bottom: 60px; padding-right: 20px; page-break-inside: avoid;")
            If index > 0 Then
                ' Left off the first block so the printout does not start with a blank page; every
                ' later participant starts a new page.
                m_HTMLString.Append(" page-break-before: always;")
            End If
            m_HTMLString.Append("'>")

            AddParticipantInfo(participants(index))

            ' add quesion table including standards if needed
            AddQuestionTable(participants(index))

            m_HTMLString.Append("</div>")
        Next
    End Sub

    ''' <summary>
    ''' adds the participant info table
    ''' </summary>
    ''' <param name="participant"></param>
    ''' <remarks></remarks>
    Private Sub AddParticipantInfo(ByVal participant As TTParticipant)
        Dim score As Double
        Dim ptsPossible As Double

        m_HTMLString.Append("<div style='width: 100%'>")

        Dim name As String = ""
        ' In an anonymous session the name is never read, so it falls through to "-", just like a
        ' participant with no names at all.
        If Me.m_Session.BaseSession.IsAnonymous = False Then
            If Not String.IsNullOrEmpty(participant.FirstName) Then
                name = participant.FirstName
            End If
            If Not String.IsNullOrEmpty(participant.LastName) Then
                ' Adds the space only when a first name is present, so a last name alone gives
                ' "Smith" and not " Smith".
                If name <> "" Then name &= " "
                name &= participant.LastName
            End If
        End If
        If String.IsNullOrEmpty(name) Then
            name = "-"
        End If
        m_HTMLString.Append("<div style='width: 100%;'>")
        m_HTMLString.Append("<table class='participantInfoTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-bottom: 10px; padding-right: 8px;' nowrap><b>Name:</b></td>")
        m_HTMLString.Append("<td style='padding-bottom: 10px;' nowrap>")
        ' Named anchor keyed by the participant; the scroll methods move between these through the
        ' browser's link collection.
        m_HTMLString.Append("<a name='" & participant.Key & "' href=''></a>")
        m_HTMLString.Append(HTMLEncode(name))
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

        m_HTMLString.Append("<div style='padding-bottom: 8px; width: 100%'>")
        m_HTMLString.Append("<table class='participantInfoTable'>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>User Id:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;' nowrap>")
        ' The user id and the responding device are both shown as "-" in anonymous sessions, even
        ' when they are known.
        If Me.m_Session.BaseSession.IsAnonymous = False AndAlso String.IsNullOrEmpty(participant.Userinfo) = False Then
            m_HTMLString.Append(HTMLEncode(participant.Userinfo))
        Else
            m_HTMLString.Append("-")
        End If
        m_HTMLString.Append("</td>")

        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>Total Points:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;' nowrap>")
        m_HTMLString.Append(Format(participant.TotalPoints, DOUBLE_FORMAT_TWO_DECIMALS))
        m_HTMLString.Append("</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>Responding Device:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;'>")
        If Me.m_Session.BaseSession.IsAnonymous = False AndAlso participant.AssignedDeviceID.Length > 0 Then
            m_HTMLString.Append(HTMLEncode(participant.AssignedDeviceID))
        Else
            m_HTMLString.Append("-")
        End If
        m_HTMLString.Append("</td>")

        score = 0
        ' The score is participant points over the session's possible points. For example, 7.5 of
        ' 10 gives 0.75, which FormatPercent shows as a percentage; when possible points are 0 the
        ' score stays 0, so there is no division by zero.
        ptsPossible = m_Session.BaseSession.TotalPoints
        If ptsPossible <> 0 Then
            score = participant.TotalPoints / ptsPossible
        End If
        m_HTMLString.Append("<td style='padding-right: 8px;' nowrap><b>Score:</b></td>")
        m_HTMLString.Append("<td style='padding-right: 50px;' nowrap>" & FormatPercent(score) & "</td>")
        m_HTMLString.Append("</tr>")
        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

        m_HTMLString.Append("</div>")
    End Sub

    ''' <summary>
    ''' adds the question table to the report
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddQuestionTable(ByVal participant As TTParticipant)

        m_HTMLString.Append("<div style='width: 100%; padding-top: 10px;'>")

        m_HTMLString.Append("<table class='reportTable' style='width: 100%;'>")


        ' Headers must come before the body rows, because this call sets m_HeaderCount, which the
        ' standard rows use for their colspan.
        AddQuestionTableHeaders()


        ' OrElse short-circuits here, so m_Standards.Count is read only when the option is on and
        ' DisplayReport has filled the list.
        If ShowOverallStandards = False OrElse m_Standards.Count = 0 Then ' no standards in the session
            AddQuestionsWithoutStandards(participant)
        Else
            AddQuestionsWithStandards(participant)
        End If

        m_HTMLString.Append("</table>")
        m_HTMLString.Append("</div>")

        ' Resets the column count so the next participant's header pass counts up from 2 and not
        ' from this table's total.
        m_HeaderCount = 2
    End Sub

    ''' <summary>
    ''' Loops through the questions in the session and adds a 
    ''' row for each one that was selected.  Creates rows without
    ''' standards.
    ''' </summary>
    ''' <param name="participant"></param>
    ''' <remarks></remarks>
    Private Sub AddQuestionsWithoutStandards(ByVal participant As TTParticipant)

        Dim evenRow As Boolean = False
        Dim index As Integer

        ' Rows follow session order, and the number shown is the 1-based position, so question 0
        ' is labelled "1.".
        For index = 0 To m_Session.Questions.Count - 1

            ' evenRow starts False, so the first row is plain and every second row gets the
            ' highlighted class.
            AddQuestionRow(m_Session.Question(index), index + 1, evenRow, participant)
            evenRow = Not evenRow

        Next

    End Sub

    ''' <summary>
    ''' Loops through the questions in the session and adds a 
    ''' row for each one that was selected.  Includes questions with
    ''' standards if necessary
    ''' </summary>
    ''' <param name="participant"></param>
    ''' <remarks></remarks>
    Private Sub AddQuestionsWithStandards(ByVal participant As TTParticipant)

        Dim index As Integer
        Dim evenRow As Boolean
        Dim totalQuestions As Integer
        Dim totalCorrect As Integer
        Dim response As TTResponse

        ' reset vars 
        totalQuestions = 0
        totalCorrect = 0
        evenRow = False
        index = 0

        ' loop through each standard we need
        For Each standard As TTStandard In m_Standards

            ' Counts restart for each standard, so each heading shows only that standard's own
            ' results.
            totalQuestions = 0
            totalCorrect = 0

            ' loop through the questions in the session to find those that have the standard
            For index = 0 To m_Session.Questions.Count - 1

                ' A question carrying several standards is counted and listed under each of them,
                ' so it can appear more than once in one table.
                If m_Session.Question(index).Base.HasStandard(standard) Then

                    ' get the response if not nothing
                    ' and the response is correct
                    ' then increment vars for standard info
                    response = participant.Responses(CInt(m_Session.Question(index).Key))
                    ' A missing response and any state other than Correct both count as not
                    ' correct.
                    If IsNothing(response) = False AndAlso response.State = eValueType.Correct Then
                        totalCorrect += 1
                    End If

                    ' question has standard
                    If m_Session.Question(index).Base.IsGraded = True Then
                        ' The divisor counts graded questions only, while the correct count above
                        ' does not check IsGraded.
                        totalQuestions += 1
                    End If

                End If

            Next


            ' add the standard for the current percent and the percent title
            AddStandard(standard, totalCorrect, totalQuestions)


            ' add rows in the question table that have the current standard
            For index = 0 To m_Session.Questions.Count - 1

                If m_Session.Question(index).Base.HasStandard(standard) Then

                    ' Numbers stay the session positions, so under one standard the labels can
                    ' skip, for example 2, 5, 7. The alternating shading carries on across
                    ' standards and does not restart.
                    AddQuestionRow(m_Session.Question(index), index + 1, evenRow, participant)
                    evenRow = Not evenRow

                End If

            Next
        Next
    End Sub

    Private Sub AddStandard(ByVal standard As TTStandard, ByVal totalCorrect As Integer, ByVal totalQuestions As Integer)
        ' add the standards row with the total percentage
        m_HTMLString.Append("<tr><td colspan='" & m_HeaderCount & "' class='Standards'>")
        m_HTMLString.Append(HTMLEncode(standard.Text))
        ' Percent is correct over graded, times 100: 3 correct of 4 graded gives 75, formatted
        ' with two decimals and a "%" added. With no graded questions it shows 0, which avoids a
        ' division by zero.
        m_HTMLString.Append(" - " & Format(If(totalQuestions <> 0, totalCorrect / totalQuestions * 100, 0.0), DOUBLE_FORMAT_TWO_DECIMALS) & "%")
        m_HTMLString.Append("</td></tr>")
    End Sub

    ''' <summary>
    ''' adds a row to the table
    ''' </summary>
    ''' <param name="question"></param>
    ''' <param name="questionNum"></param>
    ''' <param name="isEvenRow"></param>
    ''' <remarks></remarks>
    Private Sub AddQuestionRow(ByVal question As ITTQuestion, ByVal questionNum As Integer, ByVal isEvenRow As Boolean, ByVal participant As TTParticipant)

        ' Cells go in the same order as AddQuestionTableHeaders writes its columns (question,
        ' response, then correct answer, choices, history, time), and each one is gated by the
        ' same flag, so rows line up with the headers.
        If isEvenRow = True Then
            m_HTMLString.Append("<tr class='highlightedRow' style='page-break-inside: avoid;'>")
        Else
            m_HTMLString.Append("<tr style='page-break-inside: avoid;'>")
        End If

        AddQuestion(question, questionNum)
        AddResponse(question, participant)

        If m_ShowCorrectAnswers = True Then
            m_HTMLString.Append("<td style='text-align: left; font-style: italic;'>")
            AddCorrectAnswers(question)
            m_HTMLString.Append("</td>")
        End If

        If m_ShowAnswerChoices = True Then
            m_HTMLString.Append("<td style='text-align: left;'>")
            AddAnswerChoices(question)
            ' A non-breaking space keeps the cell from being empty when the question type has no
            ' choices to list.
            m_HTMLString.Append("&nbsp;")
            m_HTMLString.Append("</td>")
        End If

        If m_ShowResponseHistory = True Then
            m_HTMLString.Append("<td style='text-align: left;'>")
            AddResponseHistory(question, participant)
            m_HTMLString.Append("</td>")
        End If

        If m_ShowResponseTimes = True Then
            m_HTMLString.Append("<td style='text-align: left;'>")
            AddResponseTime(question, participant)
            m_HTMLString.Append("</td>")
        End If
        m_HTMLString.Append("</tr>")

    End Sub

    Private Sub AddQuestion(ByVal question As ITTQuestion, ByVal questionNum As Integer)

        m_HTMLString.Append("<td style='text-align: left;'><b>" & questionNum & ".</b> ")
        m_HTMLString.Append(HTMLEncode(question.Text))
        ' Matching questions also list their match items under the question text, each with its
        ' match bullet, so the response and correct-answer cells can refer to them.
        If question.TPQuestionType = eQuestionType.Matching Then
            Dim matchingQuestion As MatchingQuestion = DirectCast(question.Base, MatchingQuestion)
            Dim items(matchingQuestion.MatchCount - 1) As String

            m_HTMLString.Append("<div style='padding-left: 14px; padding-top: 6px;'>")

            For index As Integer = 0 To matchingQuestion.MatchCount - 1
                items(index) = matchingQuestion.GetMatchBullet(index) & ". " & HTMLEncode(matchingQuestion.Match(index).Text)
            Next
            m_HTMLString.Append(Join(items, "<br><br class='emptySpace'>"))

            m_HTMLString.Append("</div>")

        End If

        m_HTMLString.Append("</td>")
    End Sub

    Private Sub AddQuestionTableHeaders()

        m_HTMLString.Append("<tr>")
        m_HTMLString.Append("<th>Question</th>")
        m_HTMLString.Append("<th>Response</th>")

        If m_ShowCorrectAnswers = True Then
            m_HTMLString.Append("<th>Correct Answer</th>")
            m_HeaderCount += 1
        End If

        If m_ShowAnswerChoices = True Then
            ' explicitly set count to 1 so that the bottom borders will 
            ' span this entire column
            Dim count As Integer = 1
            m_HTMLString.Append("<th colspan='" & count & "'>Answer Choices</th>")
            m_HeaderCount += 1
        End If

        If m_ShowResponseHistory = True Then
            m_HTMLString.Append("<th>Response History</th>")
            m_HeaderCount += 1
        End If

        If m_ShowResponseTimes = True Then
            m_HTMLString.Append("<th>Response Time</th>")
            m_HeaderCount += 1
        End If

        m_HTMLString.Append("</tr>")
    End Sub

    Private Sub AddResponse(ByVal question As ITTQuestion, ByVal participant As TTParticipant)
        Dim answerText As String
        Dim response As TTResponse = participant.Responses(CInt(question.Key))
        Dim indicator As String
        Dim ShadingStyle As String = ""

        answerText = ""
        indicator = ""
        ' Anonymous questions show a fixed label, and the response text and its correct or
        ' incorrect shading are left out.
        If question.Base.Anonymous Then
            m_HTMLString.Append("<td style='text-align: left; font-style: italic'>Anonymous</td>")
            Return
        End If


        If Not (IsNothing(response)) Then
            Dim answers As String()

            ' M2M responses are cast to M2MResponse and show their list of answer changes; every
            ' other type takes its answers through the shared Answers call with IsVersion.
            If question.TPQuestionType <> eQuestionType.M2M Then
                answers = response.Answers(question.IsVersion, False, False)
            Else
                answers = DirectCast(response, M2MResponse).AnswerChanges
            End If


            If IsNothing(answers) = False Then
                Dim encodedAnswers(answers.Length - 1) As String
                For answerIndex As Integer = 0 To answers.Length - 1
                    ' Nothing entries are left unset in the encoded array and are not encoded.
                    If answers(answerIndex) IsNot Nothing Then
                        encodedAnswers(answerIndex) = HTMLEncode(answers(answerIndex))
                    End If
                Next
                answerText = Join(encodedAnswers, "<br><br class='emptySpace'>")
            Else
                answerText = ""
            End If

            ' shade the response by its state
            If response.State = eValueType.Correct Then
                ShadingStyle = " class='correctAnswerShaded'"
                indicator = " <i>( c )</i>"
            ElseIf response.State = eValueType.Incorrect Then
                ShadingStyle = " class='incorrectAnswerShaded'"
                indicator = " <i>( i )</i>"
            End If

        End If

        m_HTMLString.Append("<td style='text-align: left;'" & ShadingStyle & ">")
        m_HTMLString.Append(answerText)

        ' budget for a line break in multiple choice questions
        If question.TPQuestionType = eQuestionType.SingleResponse Then
            ' A SingleResponse cell always gets an extra break, even when it is empty, so the
            ' marker sits on its own line.
            m_HTMLString.Append("<br><br class='emptySpace'>")
        End If

        m_HTMLString.Append(indicator)
        m_HTMLString.Append("</td>")
    End Sub

    Private Sub AddAnswerChoices(ByVal question As ITTQuestion)
        Select Case question.TPQuestionType
            ' Only Matching and SingleResponse questions are treated as multiple-choice here; for
            ' any other type the cell gets only the non-breaking space added by AddQuestionRow.
            Case eQuestionType.Matching, eQuestionType.SingleResponse
                AddAnswerChoices(DirectCast(question, ITTMultiChoiceQuestion))
        End Select
    End Sub

    Private Sub AddAnswerChoices(ByVal question As ITTMultiChoiceQuestion)
        Dim choiceText As String
        Dim items(question.AnswerCount - 1) As String


        For index As Integer = 0 To question.AnswerCount - 1
            choiceText = "<b>" & DirectCast(question.Base, MultiChoiceQuestion).GetBullet(index) & ".</b> " & HTMLEncode(question.Answers(index).Text)
            If question.Answers(index).IsCorrect Then
                ' The correct choices are marked inside the full list by green text and a "( c )"
                ' tag, while AddCorrectAnswers lists only the correct ones.
                choiceText = "<font style='color: green;'>" & choiceText & " <i>( c )</i></font>"
            End If
            items(index) = choiceText
        Next

        m_HTMLString.Append(Join(items, "<br><br class='emptySpace'>"))
    End Sub


    ''' <summary>
    ''' Adds a table cell with multi part correct answers depending on 
    ''' question type.  Called form the "Add QuestionResponse" function
    ''' </summary>
    ''' <param name="question">question to add answers for</param>
    ''' <remarks></remarks>
    Private Sub AddCorrectAnswers(ByVal question As ITTQuestion)

        ' Each supported type is routed to its own overload, some taking the base question object.
        ' Any type not listed here leaves the correct-answer cell empty.
        Select Case question.TPQuestionType
            Case eQuestionType.SingleResponse

                AddCorrectAnswers(DirectCast(question, ITTMultiChoiceQuestion))

            Case eQuestionType.ShortAnswer

                AddCorrectAnswers(DirectCast(question.Base, ShortAnswerQuestion))

            Case eQuestionType.Numeric

                AddCorrectAnswers(DirectCast(question.Base, NumericResponseQuestion))

            Case eQuestionType.Matching

                AddCorrectAnswers(DirectCast(question.Base, MatchingQuestion), DirectCast(question, ITTMultiChoiceQuestion))

        End Select

    End Sub

    Private Sub AddCorrectAnswers(ByVal question As ITTMultiChoiceQuestion)
        Dim choiceText As String
        Dim items As New List(Of String)
        For index As Integer = 0 To question.AnswerCount - 1
            ' Only choices flagged correct are listed, so a question with two correct choices
            ' shows two bulleted lines.
            If question.Answers(index).IsCorrect Then
                choiceText = "<b>" & DirectCast(question.Base, MultiChoiceQuestion).GetBullet(index) & ". </b>" & HTMLEncode(question.Answers(index).Text)
                items.Add(choiceText)
            End If
        Next

        m_HTMLString.Append(Join(items.ToArray, "<br><br class='emptySpace'>"))
    End Sub

    Private Sub AddCorrectAnswers(ByVal question As ShortAnswerQuestion)
        m_HTMLString.Append("<b>Keyword(s):</b> ")
        ' Keywords are joined first and then encoded as one string, so for example "cat; dog"
        ' comes out as one line.
        m_HTMLString.Append(HTMLEncode(Join(question.Keywords.ToArray, "; ")))
    End Sub

    Private Sub AddCorrectAnswers(ByVal question As NumericResponseQuestion)

        If HasAcceptableValue(question) Then
            m_HTMLString.Append("<b>Acceptable Value:</b> ")
            m_HTMLString.Append(question.AcceptableValue)
        End If

        ' The line break separates the acceptable value from the range when both are shown.
        If question.NumericValueType = NumericResponseValueType.CorrectAndRange Then
            m_HTMLString.Append("<br><br class='emptySpace'>")
        End If

        If HasRange(question) Then
            m_HTMLString.Append("<b>Range:</b> ")
            m_HTMLString.Append("{" & question.MinimumValue & ", " & question.MaximumValue & "}")
        End If

    End Sub


    Private Sub AddCorrectAnswers(ByVal matchingQuestion As MatchingQuestion, ByVal question As ITTMultiChoiceQuestion)

        Dim choiceText As String
        Dim items As New List(Of String)

        Dim answer As TTAnswer = Nothing
        For index As Integer = 0 To matchingQuestion.MatchCount - 1
            ' For each match item it shows the answer paired with it, with the bullet that answer
            ' has among the choices, so the rows line up with the match list from AddQuestion.
            answer = matchingQuestion.Match(index).Answer

            choiceText = "<b>" & question.GetBullet(answer) & ". </b>" & HTMLEncode(answer.Text)
            items.Add(choiceText)
        Next
        m_HTMLString.Append(Join(items.ToArray, "<br><br class='emptySpace'>"))

    End Sub


    Private Sub AddResponseHistory(ByVal question As ITTQuestion, ByVal participant As TTParticipant)
        Dim useBullets As Boolean = (question.TPQuestionType = eQuestionType.SingleResponse _
                    OrElse question.TPQuestionType = eQuestionType.Matching)
        Dim mChecked As Integer  ' value associated with the current char when iterating
        Dim mcQuestion As MultiChoiceQuestion = Nothing

        ' don't display response histories for anonymous questions
        ' (for privacy reasons)
        If question.Base.Anonymous Then
            m_HTMLString.Append("<i>Anonymous</i>")
            Return
        End If

        ' M2M and Unknown questions get an empty history cell; only the other types read the
        ' history entries.
        If question.TPQuestionType <> eQuestionType.M2M Then

            If question.TPQuestionType = eQuestionType.Unknown Then
                Return
            End If

            If useBullets Then mcQuestion = DirectCast(question.Base, MultiChoiceQuestion)

            ' History is looked up by the participant's assigned device id, not by the participant
            ' key used for responses.
            Dim history As List(Of ResponseEntry) = question.ResponseHistoryEntries(participant.AssignedDeviceID)

            If IsNothing(history) Then
                Return
            End If

            Dim entries As New List(Of String)
            For Each entry As ResponseEntry In history
                If useBullets = False Then
                    If String.IsNullOrEmpty(entry.Response) = False Then
                        entries.Add(HTMLEncode(entry.Response))
                    Else
                        entries.Add(kResponseCleared)
                    End If
                Else

                    Dim bulletBuilder As New System.Text.StringBuilder("")

                    ' Each digit is turned into its choice bullet and every other character is
                    ' copied through encoded, each followed by "; ". For example "13" with
                    ' non-Zero bullets gives indexes 0 and 2, and a '0' maps to index 9.
                    For Each digit As Char In entry.Response
                        If Char.IsNumber(digit) Then
                            If mcQuestion.BulletStyle <> eBulletStyle.Zero Then
                                mChecked = (CInt(digit.ToString) + 9) Mod 10 'maps '5' to 'E'; with the bullets ordered A-Z followed by 0-9, mChecked gives the correct version of the answer in the response string (regardless of its contents)
                            Else
                                mChecked = CInt(digit.ToString)
                            End If
                            bulletBuilder.Append(mcQuestion.GetBullet(mChecked) & "; ") ' ";" separates the responses to present them as lists
                        Else
                            bulletBuilder.Append(HTMLEncode(digit.ToString) & "; ")
                        End If
                    Next
                    ' The Length check guards the trim below: an empty response builds nothing to
                    ' cut, so it shows the cleared text.
                    If entry.Response.Length > 0 Then
                        entries.Add(bulletBuilder.ToString(0, bulletBuilder.Length - 2)) 'removes the final "; " (length decreases by 2 to remove the separator and the space)
                    Else
                        entries.Add(kResponseCleared)
                    End If
                End If
            Next

            Me.m_HTMLString.Append(Join(entries.ToArray, "<br><br class='emptySpace'>"))
        End If

    End Sub

    Private Sub AddResponseTime(ByVal question As ITTQuestion, ByVal participant As TTParticipant)
        Dim qTime As Double
        Dim response As TTResponse = participant.Responses(CInt(question.Key))

        If IsNothing(response) = False Then
            ' Time is the gap between when the response was recorded and when the question
            ' started, in seconds formatted with three decimals. A missing response leaves the
            ' cell empty.
            qTime = response.Time.Subtract(response.Question.StartTime).TotalSeconds
            m_HTMLString.Append(Format(qTime, DOUBLE_FORMAT_THREE_DECIMALS) & " s")
        End If
    End Sub


    ''' <summary>
    ''' gets the options control needed by this report
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetOptions(ByVal browser As System.Windows.Forms.WebBrowser) As BaseReportOptions

        ' The options panel starts from the report's current flags, so reopening it shows what the
        ' last build used.
        Dim resultsOptions As New ResultsByParticipantOptions(Me, browser)

        resultsOptions.chkCorrectAnswers.Checked = m_ShowCorrectAnswers
        resultsOptions.chkAnswerChoices.Checked = m_ShowAnswerChoices
        resultsOptions.chkResponseHistory.Checked = m_ShowResponseHistory
        resultsOptions.chkResponseTimes.Checked = m_ShowResponseTimes
        resultsOptions.chkOverallStandards.Checked = m_ShowOverallStandards
        resultsOptions.chkActiveParticipantsOnly.Checked = m_ShowActiveParticipantsOnly
        resultsOptions.Name = "pnlReportOptions"
        Return resultsOptions

    End Function

    Public Sub ScrollToNextParticipant(ByVal browser As System.Windows.Forms.WebBrowser)
        If browser.Document.Links.Count > 0 Then

            ' Moves forward and wraps with Mod. With 3 links, the index goes 0 → 1 → 2 → 0. The
            ' first call from a fresh build lands on index 1.
            m_CurrentParticipant = (m_CurrentParticipant + 1) Mod browser.Document.Links.Count
            browser.Document.Links(m_CurrentParticipant).ScrollIntoView(True)

        End If
    End Sub

    Public Sub ScrollToPreviousParticipant(ByVal browser As System.Windows.Forms.WebBrowser)
        If browser.Document.Links.Count > 0 Then

            ' Moves backward and wraps from index 0 to the last link, the mirror of the forward
            ' wrap.
            m_CurrentParticipant -= 1
            If m_CurrentParticipant < 0 Then
                m_CurrentParticipant = browser.Document.Links.Count - 1
            End If
            browser.Document.Links(m_CurrentParticipant).ScrollIntoView(True)

        End If
    End Sub

End Class
