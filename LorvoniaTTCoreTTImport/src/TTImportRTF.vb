Imports RTFConverter
Imports Lorvonia.TTSessionLibrary
Imports System.IO

Public Class TTImportRTF

    Public Const kRTFFLAG As String = "RTFIMPORT"
    Public Const kHTMLTEXT As String = "HTMLTEXT"

    ''' <summary>
    ''' Copies the fields every question type shares from entry I: text, HTML text, points as the
    ''' correct score and a standard built from the parsed standard string. A TTStandard is added
    ''' even when that string is empty. Image names are attached last, and a Nothing image list ends
    ''' the method.
    ''' </summary>
    Private Sub LoadQuestion(oQuestion As TTQuestion, oData As TTRTFConverter, I As Integer)
        oQuestion.Text = oData.QuestionText(I)
        oQuestion.TTProperty(kHTMLTEXT) = Replace(oData.QuestionHTML(I), "<img src=", "<img src=", , , vbTextCompare)
        oQuestion.TTProperty(kRTFFLAG) = "True"
        oQuestion.ScoringInfo.Correct = oData.QuestionPoints(I)
        oQuestion.ScoringInfo.KeywordValueType = eValueType.Correct
        oQuestion.Standards.Add(New TTStandard("", oData.QuestionStandard(I), ""))
        If oData.QuestionImages(I) Is Nothing Then
            Exit Sub
        End If
        Dim img As String
        For Each img In oData.QuestionImages(I)
            ' Only the name is recorded here; LoadExamviewRTF later moves the file itself.
            oQuestion.AddFile(img)
        Next
    End Sub


    'Returns a session object
    Public Function LoadExamviewRTF(sFilename As String, Optional oCounts As QuestionTypeCounts = Nothing) As TTSession
        Dim rtfParser As New TTRTFConverter()
        ' On a failed parse the converter is still cleaned and Nothing is returned, so callers
        ' must check for Nothing.
        If rtfParser.Parse(sFilename) = False Then
            rtfParser.Clean()
            Return Nothing
        End If

        Dim questions As TTSession = LoadConversionObject(rtfParser)

        'Move image files into our working directory
        If questions IsNot Nothing Then
            If questions.QuestionCount > 0 Then
                For Each question As TTQuestion In questions.Questions
                    For Each img As String In question.Files
                        ' Paths are joined by plain concatenation, so both working directories
                        ' must end with a path separator. Names with no file in the converter's
                        ' directory are skipped.
                        If File.Exists(rtfParser.WorkingDirectory & img) Then
                            If Directory.Exists(questions.WorkingDirectory & "images") = False Then
                                Directory.CreateDirectory(questions.WorkingDirectory & "images")
                            End If
                            ' File.Move throws when the destination exists, so an older file with
                            ' the same name is deleted first and the newly parsed image replaces
                            ' it.
                            If File.Exists(questions.WorkingDirectory & img) Then File.Delete(questions.WorkingDirectory & img)
                            File.Move(rtfParser.WorkingDirectory & img, questions.WorkingDirectory & img)
                        End If
                    Next
                    Dim s As String = question.TTProperty(kHTMLTEXT)
                    s = Replace(s, "<img src=", "<img src=", , , vbTextCompare)

                Next
            End If
        End If

        rtfParser.Clean()
        Return questions
    End Function

    Private Function LoadConversionObject(oData As TTRTFConverter) As TTSession
        Dim s As TTAnswer
        Dim oQ As TTQuestion
        Dim j As Integer

        Dim questions As New TTSession(TTSessionType.QuestionList)
        questions.WorkingDirectory = Repository.Repository.WorkingQuestionListPath

        For I = 0 To oData.QuestionCount - 1
            Try
                ' Type names are matched case-insensitively; an unrecognized type matches no Case
                ' and produces no question.
                Select Case UCase(oData.QuestionType(I))
                    Case "SINGLE"
                        oQ = questions.AddQuestion(eQuestionType.SingleResponse)
                        Dim o As MultiChoiceQuestion = CType(oQ, MultiChoiceQuestion)
                        LoadQuestion(oQ, oData, I)

                        ' An entry with no answers is treated as true/false, with True at index 0
                        ' and False at index 1. A correct answer of "T" or "F" in either case
                        ' marks one of them, and any other value leaves neither correct.
                        If oData.AnswerCount(I) = 0 Then
                            'Need to add TRUE/FALSE answers
                            o.AddAnswer("True")
                            o.AddAnswer("False")
                            Select Case UCase(oData.QuestionCorrectAnswer(I))
                                Case "T"
                                    o.Answers(0).ValueType = eValueType.Correct
                                Case "F"
                                    o.Answers(1).ValueType = eValueType.Correct
                            End Select
                        Else
                            For j = 0 To oData.AnswerCount(I) - 1
                                o.AddAnswer(oData.AnswerText(I, j))
                                s = o.Answers(j)
                                s.Text = oData.AnswerText(I, j)
                                s.TTProperty(kHTMLTEXT) = Replace(oData.AnswerHTML(I, j), "<img src=", "<img src=", , , vbTextCompare)
                            Next
                            ' The correct letter becomes an index through its character code minus
                            ' 65, the code of "A": "c" becomes "C", and 67 - 65 = 2, the third
                            ' answer. A letter past the last answer makes Answers(j) throw, and
                            ' the Catch below skips the rest of this entry.
                            j = AscW(UCase(oData.QuestionCorrectAnswer(I))) - 65
                            o.Answers(j).ValueType = eValueType.Correct
                        End If

                    Case "MULTI"
                        oQ = questions.AddQuestion(eQuestionType.SingleResponse)
                        Dim o As MultiChoiceQuestion = CType(oQ, MultiChoiceQuestion)
                        LoadQuestion(oQ, oData, I)

                        For j = 0 To oData.AnswerCount(I) - 1
                            o.AddAnswer(oData.AnswerText(I, j))
                            s = o.Answers(j)
                            s.Text = oData.AnswerText(I, j)
                            s.TTProperty(kHTMLTEXT) = Replace(oData.AnswerHTML(I, j), "<img src=", "<img src=", , , vbTextCompare)
                        Next

                        'For .QuestionCorrectAnswer - Remove spaces from answer selection
                        Dim aAns() As String = Split(UCase(oData.QuestionCorrectAnswer(I)), ",")
                        Dim sAns As String
                        ' Each comma-separated letter is trimmed and mapped the same way, so "A,
                        ' C" gives indices 0 and 2, both marked correct, and ResponseLimit becomes
                        ' 2.
                        For Each sAns In aAns
                            j = AscW(Trim(sAns)) - 65
                            o.Answers(j).ValueType = eValueType.Correct
                        Next
                        o.ResponseLimit = aAns.Length
                    Case "SHORT ANSWER"
                        oQ = questions.AddQuestion(eQuestionType.ShortAnswer)
                        Dim o As ShortAnswerQuestion = CType(oQ, ShortAnswerQuestion)
                        LoadQuestion(oQ, oData, I)
                        o.AddKeyword(oData.QuestionCorrectAnswer(I))

                    Case "ESSAY"
                        oQ = questions.AddQuestion(eQuestionType.Essay)
                        LoadQuestion(oQ, oData, I)

                    Case "NUMERIC"
                        oQ = questions.AddQuestion(eQuestionType.Numeric)
                        LoadQuestion(oQ, oData, I)
                        Dim o As NumericResponseQuestion = CType(oQ, NumericResponseQuestion)
                        o.NumericValueType = NumericResponseValueType.CorrectOnly
                        ' CDbl throws on non-numeric text, which ends this entry through the
                        ' Catch.
                        o.AcceptableValue = CDbl(oData.QuestionCorrectAnswer(I))

                End Select
            Catch ex As Exception
                'Skip invalid question
            End Try
        Next
        Return questions

    End Function
End Class
