' Exports the checked sessions in chklstboxexportsession to the course's LMS. The click handler
' chooses one of three payload builders by oDescriptor.LMSDescription, sends each payload through
' ExportSessionToLMS, and collects the names of failed sessions into a comma-joined string that
' drives the final message. The Sakai builder concatenates an ExportData string, either for one
' real session or for a total summed over the non-excluded sessions. The FenraRia builder uses
' XmlDocument to build a pmDoc, with IsValidPMQuestion and IsValidPMParticipant filtering the
' content and AppendNode creating every element. Both builders read the form's oCourse and
' oDescriptor, and they show errors in a message box and return an empty string.
Option Strict Off
Option Explicit On
#Region "Imports"
Imports Lorvonia.TTSessionLibrary
Imports System.ComponentModel
Imports System.Xml

Imports Lorvonia.Repository

#End Region
Partial Public Class frmLMS
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Class Members"
#End Region

#Region "Frontpage Click Events"

    Private Sub btnExportSession_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExportSession.Click
        Try
            Dim all_exported As Boolean = True
            Dim export_success As String
            Dim exportResult As String = ""
            Dim str_failed_sessions As String = ""
            Dim strFailedArr As String()
            Dim intFailedSessionCount As Integer
            Dim selectedItem As CCBoxItem

            ' With an empty list nothing happens: the controls stay enabled and the form stays
            ' open.
            If chklstboxexportsession.Items.Count >= 1 Then
                ' The controls stay disabled for the whole loop. They are enabled again after the
                ' summary message or in the Catch block.
                ExportControlsEnableDisable(False)

                For cnt As Integer = 0 To chklstboxexportsession.Items.Count - 1
                    ' The cast happens for every row, but only checked rows use selectedItem.
                    selectedItem = TryCast(chklstboxexportsession.Items(cnt), CCBoxItem)

                    If chklstboxexportsession.GetItemChecked(cnt) Then
                        Dim LMSArray() As String
                        ' LMSSource is split on "¶". An empty first segment means no course is
                        ' linked, so the form closes and any remaining checked sessions are not
                        ' exported.
                        LMSArray = Split(oCourse.LMSSource, "¶")

                        If LMSArray(0) = "" Then
                            MsgBox(Language.DISPLAYTEXT("NO_COURSE"), MsgBoxStyle.Critical, "DraleZa")
                            Me.Close()
                            Return
                        End If

                        ' The builder is chosen by the descriptor: the literal "Sakai", the
                        ' kFenraRiaDescription constant, and otherwise the generic builder. Every
                        ' branch returns the payload string passed to ExportSessionToLMS.
                        If oDescriptor.LMSDescription = "Sakai" Then 'CUSTOM EXPORT
                            exportResult = Create_ExportSessionXmlData_Sakai(selectedItem)
                        ElseIf oDescriptor.LMSDescription = kFenraRiaDescription Then 'CUSTOM EXPORT
                            exportResult = Create_ExportSessionXmlData_FenraRia(selectedItem)
                        Else
                            exportResult = Create_ExportSessionXmlData_New(selectedItem)
                        End If

                        ' "0" is the only result counted as success. Any other code adds the
                        ' session name to str_failed_sessions.
                        export_success = ExportSessionToLMS(oDescriptor, exportResult)
                        If export_success <> "0" Then
                            ' These two codes are treated as a permission refusal. The form closes
                            ' at once, so the summary message and SaveExportSessionInfo are
                            ' skipped for the whole batch.
                            If export_success = "EG1002" Or export_success = "EG300" Then
                                MsgBox(Strings.Replace(Language.DISPLAYTEXT("NO-PERMISSION-FOR-EXPORT"), "<LMSNAME>", cboLMS.SelectedItem.ToString), MsgBoxStyle.Information, "DraleZa")
                                Me.Close()
                                Return
                            End If
                            all_exported = False
                            ' Failed names are joined with commas. For example, failures on
                            ' "Quiz1" and then "Quiz2" give "Quiz1,Quiz2".
                            If str_failed_sessions = "" Then
                                str_failed_sessions = selectedItem.Name
                            Else
                                str_failed_sessions = str_failed_sessions & "," & selectedItem.Name
                            End If
                        End If
                    End If
                Next
                loadImage.Visible = False
                intFailedSessionCount = 0
                If all_exported Then
                    MsgBox(Strings.Replace(Strings.Replace(Language.DISPLAYTEXT("EXPORT-SESSION-SUCCESSFUL"), "<NOOFCOLUMNS>", chkExportSessioncount), "<LMSNAME>", cboLMS.SelectedItem.ToString), MsgBoxStyle.Information, "DraleZa")
                    ExportControlsEnableDisable(True)
                Else
                    If str_failed_sessions <> "" Then
                        ' The failure count is recovered by splitting the joined names.
                        ' "Quiz1,Quiz2" gives 2.
                        strFailedArr = str_failed_sessions.Split(",")
                        intFailedSessionCount = strFailedArr.Count
                    End If

                    ' If the failure count equals chkExportSessioncount, a general failure is
                    ' shown. Otherwise the partial message reports chkExportSessioncount minus the
                    ' failures as succeeded (for example 5 - 2 = 3) and lists the failed names.
                    If intFailedSessionCount = chkExportSessioncount Then
                        MsgBox(Language.DISPLAYTEXT("LMSServices-UnableToExport"), MsgBoxStyle.Information, "DraleZa")
                    Else
                        MsgBox(Strings.Replace(Strings.Replace(Strings.Replace(Language.DISPLAYTEXT("EXPORT-SESSION-SUCCESSFUL-EXCEPT"), "<NOOFCOLUMNS>", chkExportSessioncount - intFailedSessionCount), "<LMSNAME>", cboLMS.SelectedItem.ToString), "<EXCEPTSESSIONS>", str_failed_sessions), MsgBoxStyle.Information, "DraleZa")
                    End If
                End If
                ExportControlsEnableDisable(True)
                ' This runs for both full and partial success: the course name and str_sessions
                ' are saved, and then the form closes.
                help.SaveExportSessionInfo(oCourse.Name.ToString.Trim, str_sessions.ToString.Trim)
                Me.Close()


            End If
        Catch ex As Exception
            ' Any exception ends the batch. The form stays open with its controls enabled, so the
            ' user can retry.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            ExportControlsEnableDisable(True)
        End Try
    End Sub

    Private Function Create_ExportSessionXmlData_Sakai(SessionItem As CCBoxItem) As String
        Try
            Dim _ExportSessionXmlData As String = ""
            Dim SplitLMSSource() As String
            ' The course id is the text before the first "(" in LMSSource, trimmed later. For
            ' example, "ABC (x)" gives "ABC " and then "ABC".
            SplitLMSSource = Split(oCourse.LMSSource, "(")
            Dim objScoringOption As TTSessionLibrary.TTGradeEntry
            Dim selectedSession As TTSessionLibrary.TTSessionMetaData = Nothing
            Dim TotalScore As Decimal = 0
            Dim UserId As String = ""
            ' There is no Exit For, so if two sessions share the name, the last one wins.
            For Each item As TTSessionMetaData In oCourse.Sessions
                If item.Name = SessionItem.Name Then
                    selectedSession = item
                End If
            Next
            ' When no session matches, the item is a total column. Its max score sums, over the
            ' non-excluded sessions, the PerformancePoints or AttendancePoints when the name
            ' equals the localized TotalPerformance or TotalAttendance text, and TotalPoints
            ' otherwise. For example, included sessions worth 10 and 15 plus one excluded session
            ' give 25.
            If selectedSession Is Nothing Then
                Dim newGradeSum As Decimal = 0
                For i As Integer = 0 To oCourse.SessionCount - 1
                    If oCourse.Session(i).IsExcluded = False Then
                        If SessionItem.Name = Language.DISPLAYTEXT("TotalPerformance") Then
                            newGradeSum += oCourse.Session(i).PerformancePoints
                        ElseIf SessionItem.Name = Language.DISPLAYTEXT("TotalAttendance") Then
                            newGradeSum += oCourse.Session(i).AttendancePoints
                        Else
                            newGradeSum += oCourse.Session(i).TotalPoints
                        End If
                    End If
                Next
                _ExportSessionXmlData = "<ExportData>"
                _ExportSessionXmlData &= "<courseId>" & Trim(SplitLMSSource(0)) & "</courseId>"
                ' SecurityElement.Escape replaces XML special characters in the name so that the
                ' attribute stays well formed.
                _ExportSessionXmlData &= "<exportobject name=""" & System.Security.SecurityElement.Escape(SessionItem.Name) & """ maxscore=""" & newGradeSum & """></exportobject>"
                _ExportSessionXmlData &= "<participants>"
                Dim participant As TTParticipant
                ' Every master-list participant gets a row. The score adds the field that matches
                ' the column kind (Score, AttendancePoints or Total) from each grade entry whose
                ' parent session is not excluded.
                For cnt As Integer = 0 To oCourse.MasterList.Count - 1
                    participant = oCourse.MasterList.Participants(cnt)
                    TotalScore = 0
                    For Each item As TTGradeEntry In oCourse.GradeEntries(participant)
                        If item.Parent.IsExcluded = False Then
                            If SessionItem.Name = Language.DISPLAYTEXT("TotalPerformance") Then
                                TotalScore += item.Score
                            ElseIf SessionItem.Name = Language.DISPLAYTEXT("TotalAttendance") Then
                                TotalScore += item.AttendancePoints
                            Else
                                TotalScore += item.Total
                            End If
                        End If
                    Next
                    ' The deviceid attribute is written only when the participant has at least one
                    ' device, and it uses the first device.
                    If participant.DeviceCount > 0 Then
                        _ExportSessionXmlData &= "<participant userid=""" & System.Security.SecurityElement.Escape(participant.Userinfo) & """ deviceid=""" & participant.Device(0) & """ score=""" & TotalScore & """></participant>"
                    Else
                        _ExportSessionXmlData &= "<participant userid=""" & System.Security.SecurityElement.Escape(participant.Userinfo) & """ score=""" & TotalScore & """></participant>"
                    End If
                Next
            Else
                ' For a real session, maxscore is the session's TotalPoints. A row is written only
                ' for a grade entry with a non-empty ParticipantID that FindParticipantByID
                ' resolves; any other entry is skipped.
                _ExportSessionXmlData = "<ExportData>"
                _ExportSessionXmlData &= "<courseId>" & Trim(SplitLMSSource(0)) & "</courseId>"
                _ExportSessionXmlData &= "<exportobject name=""" & System.Security.SecurityElement.Escape(SessionItem.Name) & """ maxscore=""" & selectedSession.TotalPoints & """></exportobject>"
                _ExportSessionXmlData &= "<participants>"
                For no As Integer = 0 To selectedSession.GradeEntryCount - 1
                    objScoringOption = selectedSession.GradeEntry(no)
                    If objScoringOption.ParticipantID <> "" Then
                        Dim tpParticipant As TTParticipant = oCourse.MasterList.FindParticipantByID(objScoringOption.ParticipantID)
                        If tpParticipant IsNot Nothing Then
                            If tpParticipant.DeviceCount > 0 Then
                                _ExportSessionXmlData &= "<participant userid=""" & System.Security.SecurityElement.Escape(tpParticipant.Userinfo) & """ deviceid=""" & tpParticipant.Device(0) & """ score=""" & objScoringOption.Total & """></participant>"
                            Else
                                _ExportSessionXmlData &= "<participant userid=""" & System.Security.SecurityElement.Escape(tpParticipant.Userinfo) & """ score=""" & objScoringOption.Total & """></participant>"
                            End If
                        End If
                    End If
                Next
            End If
            ' Both branches leave participants open, so these closing tags complete either form of
            ' the string.
            _ExportSessionXmlData &= "</participants>"
            _ExportSessionXmlData &= "</ExportData>"
            Return _ExportSessionXmlData
        Catch ex As Exception
            ' After the message, an empty payload is returned, and the caller still passes it to
            ' ExportSessionToLMS.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            Return ""
        End Try
    End Function

#End Region

#Region "Export Session Custom Xml"


#Region "Functions"

    Private Function Create_ExportSessionXmlData_FenraRia(SessionItem As CCBoxItem) As String
        Try
            Dim exportResult As String = ""
            ' Option Strict Off lets the service object be assigned to the adapter type without a
            ' cast. If it is not that adapter, the exception lands in the Catch block.
            Dim pmService As LMS.Services.FenraRia.FenraRiaServiceAdapter = objILMSService

            Dim Session As TTSessionMetaData = Nothing
            Dim fullSession As TTSession = Nothing

            ' The adapter receives the whole LMSSource as its course id, not the segment before
            ' "(" that the Sakai builder uses.
            pmService.CourseId = oCourse.LMSSource
            pmService.SessionName = SessionItem.Name

            'if Im checking on a session, it should be available in the list of sessions in the course
            For Each item As TTSessionMetaData In oCourse.Sessions
                If item.Name = SessionItem.Name Then
                    Session = item
                    Exit For
                End If
            Next

            If IsNothing(Session) = False Then
                ' The full session, with its questions and participants, is resolved from course
                ' Info through the session's RepositoryGUID.
                Dim sessionInfo As TTSessionInfo = oCourse.Info.Session(Session.RepositoryGUID)
                If IsNothing(sessionInfo) = False Then
                    fullSession = sessionInfo.Session
                End If
            End If

            ' An empty string is returned for a total column with no matching session, a missing
            ' full session, or a session with no questions or no participants.
            If IsNothing(fullSession) Then
                Return ""
            Else
                If fullSession.QuestionCount < 1 Then
                    Return ""
                End If

                If fullSession.ParticipantCount < 1 Then
                    Return ""
                End If
            End If

            'craft the xml message
            Dim xmlDoc As New XmlDocument()
            xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "utf-8", ""))
            ' The DOCTYPE points at a DTD path under the LMS URL. Passing xmlDoc itself to
            ' AppendNode below works because AppendNode handles a parent without an OwnerDocument.
            xmlDoc.AppendChild(xmlDoc.CreateDocumentType("pmDoc", "SYSTEM", oDescriptor.LMSUrl & "/ws/lorvonia/studentTestResults.dtd", Nothing))

            'ROOT
            Dim rootElement As XmlNode = AppendNode(xmlDoc, "pmDoc")

            'USER
            Dim userElement As XmlNode = AppendNode(rootElement, "user")
            ' The user block identifies the source and takes the district and user ids from the
            ' service adapter.
            AppendNode(userElement, "sourceCode", "Lorvonia")
            AppendNode(userElement, "PMDistrictId", pmService.DistrictId)
            AppendNode(userElement, "userId", pmService.UserId)

            'TEST
            Dim testElement As XmlNode = AppendNode(rootElement, "test")
            AppendNode(testElement, "testName", fullSession.Name)
            ' No value is passed, so PMTestId is written as an empty element.
            AppendNode(testElement, "PMTestId")

            'QUESTIONS
            Dim questionsElement As XmlNode = AppendNode(testElement, "questions")
            Dim questionElement As XmlNode = Nothing

            Dim question As ITTQuestion = Nothing
            Dim sQuestionType As String = Nothing
            Dim mcQuestion As ITTMultiChoiceQuestion = Nothing
            Dim nrQuestion As NumericResponseQuestion = Nothing
            Dim saQuestion As ShortAnswerQuestion = Nothing

            ' The responses element is created now and filled during the question loop, but it is
            ' attached only at the end. In the output it therefore comes after students.
            Dim questionResponsesElement As XmlElement = xmlDoc.CreateElement("responses")
            Dim responseElement As XmlNode = Nothing

            For i As Integer = 0 To fullSession.QuestionCount - 1

                question = fullSession.Question(i)
                ' Skipped questions still use up an index, so the exported questionNumber values
                ' can have gaps. For example, exporting the first and third questions gives 1 and
                ' 3.
                If IsValidPMQuestion(question) = False Then
                    Continue For
                End If

                'QUESTION TYPE
                Select Case question.TPQuestionType
                    Case eQuestionType.SingleResponse
                        mcQuestion = question
                        If mcQuestion.MCBase.TrueFalse = False Then
                            sQuestionType = "SR" 'single answer multiple choice
                        Else
                            sQuestionType = "TF" 'true/false multiple choice
                        End If
                    Case eQuestionType.Numeric
                        nrQuestion = question
                        sQuestionType = "GR" 'numeric response
                    Case eQuestionType.ShortAnswer
                        saQuestion = question
                        sQuestionType = "GR" 'short answer
                End Select

                'QUESTION
                questionElement = AppendNode(questionsElement, "question")
                ' AppendNode takes a String. Option Strict Off converts the numeric arguments
                ' implicitly.
                AppendNode(questionElement, "questionNumber", i + 1)
                AppendNode(questionElement, "questionType", sQuestionType)
                AppendNode(questionElement, "sectionNumber", 1)
                AppendNode(questionElement, "pointsPossible", question.Base.MaxPoints) 'This takes care of weighing by question

                'STANDARDS
                Dim standardsElement As XmlNode = AppendNode(questionElement, "standards")
                If question.Base.Standards.Count > 0 Then
                    Dim standardElement As XmlNode = Nothing
                    Dim sParts() As String
                    Dim sStandardCode As String
                    Dim sStandardDescription As String

                    For Each standard As TTStandard In question.Base.Standards
                        ' The standard text must split on " - " into exactly two parts. "MA.1 -
                        ' Add numbers" gives the code "MA.1" and the description "Add numbers",
                        ' while "A - B - C" has three parts and becomes "N/A" for both.
                        sParts = Split(standard.Text, " - ")
                        If sParts.Length = 2 Then
                            sStandardCode = sParts(0)
                            sStandardDescription = sParts(1).Trim
                        Else
                            sStandardCode = "N/A"
                            sStandardDescription = "N/A"
                        End If

                        standardElement = AppendNode(standardsElement, "standard")
                        AppendNode(standardElement, "standardType", "ACADBM")
                        AppendNode(standardElement, "standardCode", sStandardCode)
                        AppendNode(standardElement, "standardGUID", standard.ID)
                        AppendNode(standardElement, "standardDescription", sStandardDescription)
                    Next
                End If

                'ANSWERS
                Dim answersElement As XmlNode = AppendNode(questionElement, "answers")
                Dim answerElement As XmlNode = Nothing

                Select Case question.TPQuestionType

                    Case eQuestionType.SingleResponse
                        Dim mcAnswer As TTAnswer = Nothing
                        Dim dCorrectValue As Double = 0

                        ' Every option is written. The one correct option, which validation
                        ' guarantees is unique, gets its own Points, or 1.0 when its Points is
                        ' zero; the wrong options get 0.
                        For j As Integer = 0 To mcQuestion.AnswerCount - 1
                            mcAnswer = mcQuestion.MCBase.Answers(j)

                            If mcAnswer.IsCorrect Then
                                If mcAnswer.Points <> 0.0 Then
                                    dCorrectValue = mcAnswer.Points
                                Else
                                    dCorrectValue = 1.0
                                End If
                            Else
                                dCorrectValue = 0.0
                            End If

                            answerElement = AppendNode(answersElement, "answer")
                            AppendNode(answerElement, "answerNumber", mcQuestion.GetBullet(mcAnswer))
                            ' Normal and Zero bullet styles are reported as numeric, and every
                            ' other style as alphanumeric.
                            Select Case mcQuestion.MCBase.BulletStyle
                                Case eBulletStyle.Normal, eBulletStyle.Zero
                                    AppendNode(answerElement, "answerType", "numeric")
                                Case Else
                                    AppendNode(answerElement, "answerType", "alphanumeric")
                            End Select
                            AppendNode(answerElement, "correctValue", dCorrectValue)
                        Next

                    Case eQuestionType.Numeric
                        answerElement = AppendNode(answersElement, "answer")
                        ' answerNumber carries the acceptable value, which validation has already
                        ' ensured is a whole number. correctValue comes from the TTQuestion
                        ' scoring info.
                        AppendNode(answerElement, "answerNumber", nrQuestion.AcceptableValue)
                        AppendNode(answerElement, "answerType", "numeric") 'only "numeric" or "alphanumeric" allowed
                        AppendNode(answerElement, "correctValue", DirectCast(nrQuestion, TTQuestion).ScoringInfo.Correct)

                    Case eQuestionType.ShortAnswer

                        answerElement = AppendNode(answersElement, "answer")
                        ' answerNumber carries the single keyword, which validation has already
                        ' ensured is numeric.
                        AppendNode(answerElement, "answerNumber", saQuestion.Keywords(0))

                        AppendNode(answerElement, "answerType", "numeric") 'only "numeric" or "alphanumeric" allowed
                        AppendNode(answerElement, "correctValue", DirectCast(saQuestion, TTQuestion).ScoringInfo.Correct)

                End Select

                'POPULATE RESPONSES SECTION 
                Dim response As TTResponse = Nothing

                ' These three checks match IsValidPMParticipant, so only participants who will
                ' also appear under students get responses.
                For Each participant As TTParticipant In fullSession.Participants
                    If participant.ResponseCount < 1 Then
                        Continue For
                    End If

                    If String.IsNullOrEmpty(participant.Userinfo) = True Then
                        Continue For
                    End If

                    If String.IsNullOrEmpty(participant.Header("Performance Matters ID")) = True Then
                        Continue For
                    End If

                    ' The response is looked up by the participant's assigned device. A
                    ' participant without a response to this question gets no response element.
                    response = question.Base.Responses(participant.AssignedDeviceID)

                    If IsNothing(response) = False Then
                        responseElement = AppendNode(questionResponsesElement, "response")
                        AppendNode(responseElement, "responseStudentCode", participant.Userinfo)
                        ' This number comes from the question's base Index, not from the loop
                        ' counter used for questionNumber.
                        AppendNode(responseElement, "responseQuestionNumber", question.Base.Index + 1)
                        AppendNode(responseElement, "pointsEarned", response.Points)
                        AppendNode(responseElement, "responseValue", response.Answers(False, False, True)(0)) ' Performance Matters only accepts first selection (or one selection for that matter)
                    End If
                Next

            Next

            'PARTICIPANTS
            Dim studentsElement As XmlNode = AppendNode(rootElement, "students")
            Dim studentElement As XmlNode = Nothing

            'add participants for whom we have a PM ID
            For Each participant As TTParticipant In fullSession.Participants

                If Not IsValidPMParticipant(participant) Then
                    Continue For
                End If

                studentElement = AppendNode(studentsElement, "student")
                AppendNode(studentElement, "PMStudentId", participant.Header("Performance Matters ID"))
                AppendNode(studentElement, "studentCode", participant.Userinfo)
                AppendNode(studentElement, "firstName", participant.FirstName)
                AppendNode(studentElement, "lastName", participant.LastName)

            Next

            ' Attaching responses last places it after students in pmDoc.
            rootElement.AppendChild(questionResponsesElement)

            ' InnerXml returns the whole document, including the declaration and DOCTYPE.
            exportResult = xmlDoc.InnerXml

            Return exportResult

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DraleZa")
            Return ""
        End Try

    End Function

    Private Function IsValidPMQuestion(question As ITTQuestion) As Boolean

        ' Single-response questions must have exactly one correct option. Numeric questions must
        ' not be range-only, and their acceptable value must be whole: Fix(4.5) is 4, so 4.5 is
        ' rejected and 4.0 passes. Short-answer questions need exactly one keyword, and it must be
        ' numeric. Every other type is rejected.
        Select Case question.TPQuestionType
            Case eQuestionType.SingleResponse
                Dim totalCorrect As Integer

                Dim mcQuestion As ITTMultiChoiceQuestion = question
                totalCorrect = 0
                For j As Integer = 0 To mcQuestion.AnswerCount - 1
                    If mcQuestion.MCBase.Answers(j).IsCorrect Then
                        totalCorrect += 1
                    End If
                Next

                'MC questions should have 1 correct answer
                If totalCorrect <> 1 Then
                    Return False
                End If
            Case eQuestionType.Numeric
                Dim nrQuestion As NumericResponseQuestion = question
                If nrQuestion.NumericValueType = NumericResponseValueType.RangeOnly OrElse nrQuestion.AcceptableValue <> Fix(nrQuestion.AcceptableValue) Then
                    Return False
                End If
            Case eQuestionType.ShortAnswer
                Dim saQuestion As ShortAnswerQuestion = question
                'SA questions should have 1 numeric, acceptable answer
                If (saQuestion.KeywordCount <> 1) OrElse (IsNumeric(saQuestion.Keywords(0)) = False) Then
                    Return False
                End If
            Case Else
                Return False
        End Select

        Return True

    End Function

    Private Function IsValidPMParticipant(participant As TTParticipant)

        ' A participant is valid only with at least one response, a non-empty Userinfo, and a
        ' non-empty "Performance Matters ID" header.
        If (participant.ResponseCount > 0) AndAlso (String.IsNullOrEmpty(participant.Userinfo) = False) AndAlso (String.IsNullOrEmpty(participant.Header("Performance Matters ID")) = False) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Creates an element named name under parentNode and returns it so that callers can nest
    ''' further nodes. A parent that is an XmlDocument has no OwnerDocument, so the element is then
    ''' created from the parent itself. When value is Nothing, the element is left empty.
    ''' </summary>
    Private Function AppendNode(parentNode As XmlNode, name As String, Optional value As String = Nothing) As XmlNode
        Dim childNode As XmlNode = Nothing

        If IsNothing(parentNode.OwnerDocument) = False Then
            childNode = parentNode.OwnerDocument.CreateElement(name)
        Else
            childNode = CType(parentNode, XmlDocument).CreateElement(name)
        End If
        If IsNothing(value) = False Then
            childNode.InnerText = value
        End If

        parentNode.AppendChild(childNode)

        Return childNode

    End Function

#End Region

#End Region

End Class
