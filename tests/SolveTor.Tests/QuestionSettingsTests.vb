Imports System.Reflection
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports SolveTor
Imports Xunit

''' <summary>
''' The question settings pane of the add-in: SetQuestion builds the controls for the question, and
''' edits in them go straight into the question.
''' </summary>
<Collection("ResponseSource")>
Public Class QuestionSettingsTests

    ' Mono's windows are safe on one thread only: the pane runs on the window thread of the host.
    Private ReadOnly F As ResponseSource

    Public Sub New(ByVal Fixture As ResponseSource)
        F = Fixture
    End Sub

    ''' <summary>
    ''' Controls.Find with True searches the whole control tree below parent. Single requires
    ''' exactly one control of that name, and the cast fails if that control isn't a T. The method
    ''' is Friend Shared so the other test classes use it too.
    ''' </summary>
    Friend Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Calls a non-public instance method of Control by reflection, passing EventArgs.Empty, which
    ''' raises its event as if it had happened. For example, "OnLostFocus" makes a numeric box hand
    ''' its text to the question without moving the focus.
    ''' </summary>
    Friend Shared Sub Raise(control As Control, method As String)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>The pane as the add-in's task pane holds it: on a shown window.</summary>
    Private Shared Function Host(pane As Control) As Form
        ' The pane goes on a form that is actually shown, because a child control's Visible reads
        ' False while its parent isn't visible. The tall window leaves room for the expanded
        ' sections.
        Dim f As New Form With {.Width = 300, .Height = 900}
        f.Controls.Add(pane)
        f.Show()
        Return f
    End Function

    ''' <summary>
    ''' Builds a single-response question in a fresh session. TrueFalse is set before the answers
    ''' are added. Every answer starts as NoValue, so none is correct at first.
    ''' </summary>
    Private Shared Function MultipleChoice(answers As Integer, Optional trueFalse As Boolean = False) As MultiChoiceQuestion
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.TrueFalse = trueFalse
        For i = 1 To answers
            q.AddAnswer("Answer " & i, eValueType.NoValue)
        Next
        Return q
    End Function

    <Fact>
    Public Sub MultipleChoice_PointsCorrectAnswerAndBulletStyleGoIntoTheQuestion()
        ' The steps go through F.Run, so the pane is created, used and disposed on the fixture's
        ' window thread.
        F.Run(Sub() MultipleChoice_PointsCorrectAnswerAndBulletStyleGoIntoTheQuestion_Steps())
    End Sub

    Private Sub MultipleChoice_PointsCorrectAnswerAndBulletStyleGoIntoTheQuestion_Steps()
        Dim q = MultipleChoice(4)
        ' The bullet style is set before SetQuestion, and the combo box must then show it as "a,
        ' b, c, d".
        q.BulletStyle = eBulletStyle.LowerAlpha
        Dim pane As New TTQuestionSettings()
        Using Host(pane)
            Dim correctText As String = Nothing
            AddHandler pane.QuestionCorrectText, Sub(t) correctText = t
            ' The answers show under the expanded scoring options.
            pane.ScoringOptionsExpanded = True
            pane.SetQuestion(q)

            Assert.True(Find(Of Panel)(pane, "pnlMCAnswers").Visible)
            Assert.Equal("a, b, c, d", Find(Of ComboBox)(pane, "cboBulletStyle").SelectedItem)

            Dim points = Find(Of CYVIRO.TTNumericBox)(pane, "tbCorrectValue")
            points.Text = "25"
            ' Setting Text alone doesn't reach the question. The value is stored on the lost-focus
            ' event, raised here directly, which makes Correct 25.
            Raise(points, "OnLostFocus")
            Assert.Equal(25.0, q.ScoringInfo.Correct)

            ' The third answer marked correct in the answer list: the others become incorrect and
            ' the pane reports the correct bullet to the slide.
            Dim rows = Find(Of TTEditor.AnswerView)(pane, "avAnswers").Controls.OfType(Of TTEditor.AnswerViewItem)().OrderBy(Function(r) r.Top).ToList()
            ' Rows are sorted by Top so that index 2 is the third answer as displayed. Choosing
            ' item 0 of its combo box marks that answer correct.
            rows(2).Controls.OfType(Of ComboBox)().Single().SelectedIndex = 0
            Assert.Equal({eValueType.Incorrect, eValueType.Incorrect, eValueType.Correct, eValueType.Incorrect}, q.Answers.Select(Function(a) a.ValueType).ToArray())
            ' With LowerAlpha bullets, the third answer's bullet is "c", and QuestionCorrectText
            ' reports that text.
            Assert.Equal("c", correctText)

            ' Changing the bullet style raises QuestionCorrectText again for the same third
            ' answer. It now reads "2", because this style numbers from zero.
            Find(Of ComboBox)(pane, "cboBulletStyle").SelectedItem = "0, 1, 2, 3"
            Assert.Equal(eBulletStyle.Zero, q.BulletStyle)
            Assert.Equal("2", correctText)
        End Using
    End Sub

    <Fact>
    Public Sub TrueFalse_RadioButtonsSetTheCorrectAnswer()
        F.Run(Sub() TrueFalse_RadioButtonsSetTheCorrectAnswer_Steps())
    End Sub

    Private Sub TrueFalse_RadioButtonsSetTheCorrectAnswer_Steps()
        ' The two answers start as NoValue, so "no correct" is the button checked on load.
        Dim q = MultipleChoice(2, trueFalse:=True)
        Dim pane As New TTQuestionSettings()
        Using Host(pane)
            Dim said As String = ""
            AddHandler pane.QuestionIsFalse, Sub() said = "false"
            pane.SetQuestion(q)
            Assert.True(Find(Of RadioButton)(pane, "rdoNoCorrect").Checked)

            ' Checking False makes the second answer Correct and the first Incorrect, and raises
            ' QuestionIsFalse. The variable said stays empty unless that event fires.
            Find(Of RadioButton)(pane, "rdoFalse").Checked = True
            Assert.Equal({eValueType.Incorrect, eValueType.Correct}, q.Answers.Select(Function(a) a.ValueType).ToArray())
            Assert.Equal("false", said)

            ' "No correct" puts both answers back to NoValue, not to Incorrect.
            Find(Of RadioButton)(pane, "rdoNoCorrect").Checked = True
            Assert.Equal({eValueType.NoValue, eValueType.NoValue}, q.Answers.Select(Function(a) a.ValueType).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Numeric_ValueAndRangeSetTheValueTypeAndShowAgain()
        F.Run(Sub() Numeric_ValueAndRangeSetTheValueTypeAndShowAgain_Steps())
    End Sub

    Private Sub Numeric_ValueAndRangeSetTheValueTypeAndShowAgain_Steps()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As NumericResponseQuestion = CType(s.AddQuestion(eQuestionType.Numeric), NumericResponseQuestion)
        Dim pane As New TTQuestionSettings()
        Using Host(pane)
            pane.SetQuestion(q)
            Dim value = Find(Of CYVIRO.TTNumericBox)(pane, "tbAcceptableValue")
            value.Text = "7"
            ' A value alone, with no minimum or maximum, gives CorrectOnly.
            Raise(value, "OnLostFocus")
            Assert.Equal(NumericResponseValueType.CorrectOnly, q.NumericValueType)
            ' The correct-value combo box writes its choice into ScoringInfo.KeywordValueType.
            Find(Of ComboBox)(pane, "cboCorrectValue").SelectedItem = "Correct"
            Assert.Equal(eValueType.Correct, q.ScoringInfo.KeywordValueType)

            ' A minimum with no maximum is a range of one value, and the value is kept inside it.
            Dim minimum = Find(Of CYVIRO.TTNumericBox)(pane, "tbMinimum")
            Dim maximum = Find(Of CYVIRO.TTNumericBox)(pane, "tbMaximum")
            minimum.Text = "8"
            Raise(minimum, "OnLostFocus")
            Assert.Equal(NumericResponseValueType.CorrectAndRange, q.NumericValueType)
            ' With the maximum left empty, a minimum of 8 sets all three values to 8. This raises
            ' the earlier value of 7 into the range.
            Assert.Equal({8.0, 8.0, 8.0}, {q.MinimumValue, q.AcceptableValue, q.MaximumValue})

            value.Text = "9"
            maximum.Text = "10"
            ' Only the maximum's lost focus is raised, yet the value 9 typed just before is stored
            ' as well.
            Raise(maximum, "OnLostFocus")
            Assert.Equal({8.0, 9.0, 10.0}, {q.MinimumValue, q.AcceptableValue, q.MaximumValue})

            ' SetQuestion on the same pane refills the boxes from the question, so the stored
            ' values show again as "9", "8" and "10".
            pane.SetQuestion(q)
            Assert.Equal({"9", "8", "10"}, {value.Text, minimum.Text, maximum.Text})
        End Using
    End Sub

    ''' <summary>
    ''' Each case pairs a question type with one control its settings must show. Both option
    ''' sections are expanded, so controls inside either one can be visible.
    ''' </summary>
    <Theory>
    <InlineData(eQuestionType.MultiResponse, "pnlMultipleResponse")>
    <InlineData(eQuestionType.ShortAnswer, "tbKeywords")>
    <InlineData(eQuestionType.Essay, "chkAnonymous")>
    <InlineData(eQuestionType.PriorityRanking, "cboPRResponses")>
    <InlineData(eQuestionType.Matching, "pnlMatching")>
    <InlineData(eQuestionType.M2M, "pnlM2M")>
    Public Sub SetQuestion_ShowsTheControlsOfEachQuestionType(type As eQuestionType, control As String)
        F.Run(Sub() SetQuestion_ShowsTheControlsOfEachQuestionType_Steps(type, control))
    End Sub

    Private Sub SetQuestion_ShowsTheControlsOfEachQuestionType_Steps(type As eQuestionType, control As String)
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q = s.AddQuestion(type)
        ' Types built on MultiChoiceQuestion get three answers and a ResponseLimit of 2 before
        ' SetQuestion. Other types are passed on exactly as AddQuestion made them.
        If TypeOf q Is MultiChoiceQuestion Then
            For i = 1 To 3
                CType(q, MultiChoiceQuestion).AddAnswer("Answer " & i, eValueType.NoValue)
            Next
            CType(q, MultiChoiceQuestion).ResponseLimit = 2
        End If
        Dim pane As New TTQuestionSettings() With {.ScoringOptionsExpanded = True, .PollingOptionsExpanded = True}
        Using Host(pane)
            pane.SetQuestion(q)
            ' Find(Of Control) matches by name only. Visible is true only if the control and every
            ' parent up to the shown window are visible.
            Assert.True(Find(Of Control)(pane, control).Visible)
        End Using
    End Sub

End Class
