Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The question viewer and the settings panel, laid out from their .resx files.
''' </summary>
Public Class EditorTests

    ''' <summary>
    ''' Searches the whole control tree below parent for the name and casts the first match. With no
    ''' match, indexing the empty array throws.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub Viewer_ShowsChoiceAnswersAndNumericValues()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim mc As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        mc.Text = "Color?"
        mc.AddAnswer("Red") : mc.AddAnswer("Green")
        Dim nr As NumericResponseQuestion = CType(s.AddQuestion(eQuestionType.Numeric), NumericResponseQuestion)
        nr.NumericValueType = NumericResponseValueType.CorrectAndRange
        ' Three distinct values, so each of the viewer's numeric boxes can be told apart in the
        ' checks.
        nr.AcceptableValue = 5 : nr.MinimumValue = 1 : nr.MaximumValue = 10

        Using v As New TTQuestionViewer()
            v.SetQuestion(mc)
            Assert.Equal("Color?", Find(Of TextBox)(v, "txtQuestion").Text)
            ' The answer view holds one child control per answer, so two answers give a count of
            ' two.
            Assert.Equal(2, Find(Of AnswerView)(v, "avAnswers").Controls.Count)

            ' The same viewer is reused, so switching from a choice question to a numeric one must
            ' fill the numeric fields.
            v.SetQuestion(nr)
            Assert.Equal("5", Find(Of Control)(v, "txtAcceptableVal").Text)
            Assert.Equal("1", Find(Of Control)(v, "txtMinVal").Text)
            Assert.Equal("10", Find(Of Control)(v, "txtMaxVal").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Settings_MarkDifferingPointsAndLockTrueFalsePoints()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q1 As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        Dim q2 As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        ' The two questions get different correct points, so showing them together has no single
        ' value to display.
        q1.ScoringInfo.Correct = 1
        q2.ScoringInfo.Correct = 2

        Using st As New TTQuestionSettings()
            st.SetQuestions(New List(Of ITTQuestion) From {q1, q2})
            ' With both questions selected, the field shows the indeterminate marker rather than
            ' either value.
            Assert.Equal(TTQuestionSettings.kNUMERIC_INDETERMINITE, Find(Of Control)(st, "txtCorrectValue").Text)

            st.SetQuestions(New List(Of ITTQuestion) From {q1})
            Assert.Equal("1", Find(Of Control)(st, "txtCorrectValue").Text)
            Assert.True(Find(Of Control)(st, "txtCorrectValue").Enabled)

            ' The settings are applied again after the question becomes true/false, and the
            ' correct-points field is then locked.
            q1.TrueFalse = True
            st.SetQuestions(New List(Of ITTQuestion) From {q1})
            Assert.False(Find(Of Control)(st, "txtCorrectValue").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub QuestionList_NumbersTheSessionsQuestions()
        Dim s As New TTSession(TTSessionType.DraleZa)
        CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion).Text = "First"
        CType(s.AddQuestion(eQuestionType.Numeric), NumericResponseQuestion).Text = "Second"

        Using ql As New TTQuestionList()
            ql.Populate(s)
            Dim lv = Find(Of ListView)(ql, "lstViewQuestions")
            Assert.Equal(2, lv.Items.Count)
            ' Items are numbered from 1 with a trailing dot, and the question's text is in the
            ' first subitem.
            Assert.Equal("2.", lv.Items(1).Text)
            Assert.Equal("Second", lv.Items(1).SubItems(1).Text)
        End Using
    End Sub

    <Fact>
    Public Sub QuestionList_CtrlVPastesNothingIntoAListWithResponses()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.AddAnswer("Red") : q.AddAnswer("Green")
        q.AddResponse("1", "2", Now)

        Using f As New Form()
            Dim ql As New TTQuestionList With {.AllowCutPaste = True}
            f.Controls.Add(ql)
            f.Show()
            ql.Populate(s)
            Dim lv = Find(Of ListView)(ql, "lstViewQuestions")
            Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' OnKeyDown is protected, so it is called by reflection to send Ctrl+C and then Ctrl+V
            ' to the list view as key presses.
            onKeyDown.Invoke(lv, {New KeyEventArgs(Keys.Control Or Keys.C)})
            onKeyDown.Invoke(lv, {New KeyEventArgs(Keys.Control Or Keys.V)})
            ' A count of one means the paste added no question to the session.
            Assert.Equal(1, s.QuestionCount)   ' the menu hides Paste for a list with responses
        End Using
    End Sub

End Class
