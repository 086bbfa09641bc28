Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary
Imports Xunit

''' <summary>
''' The answer list that 014's question settings embed: marking, adding and deleting answers.
''' </summary>
Public Class AnswerViewTests

    ''' <summary>
    ''' Builds a single-response question in a new session with one answer per given value, with the
    ''' texts "Answer 0", "Answer 1" and so on, so later checks can find an answer by its text as
    ''' well as by its index.
    ''' </summary>
    Private Shared Function Question(ParamArray values As eValueType()) As MultiChoiceQuestion
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        For i = 0 To values.Length - 1
            q.AddAnswer("Answer " & i, values(i))
        Next
        Return q
    End Function

    ''' <summary>
    ''' Rows are sorted by their Top rather than by control order, so index i is the i-th row on
    ''' screen; the tests rely on that also being the i-th answer of the question.
    ''' </summary>
    Private Shared Function Rows(av As AnswerView) As List(Of AnswerViewItem)
        Return av.Controls.OfType(Of AnswerViewItem)().OrderBy(Function(r) r.Top).ToList()
    End Function

    ''' <summary>
    ''' Single expects exactly one combo in a row and throws if a row has none or several.
    ''' </summary>
    Private Shared Function Combo(row As AnswerViewItem) As ComboBox
        Return row.Controls.OfType(Of ComboBox)().Single()
    End Function

    <Fact>
    Public Sub MarkingAnAnswer_UpdatesTheOthersAndRaisesAnswersChanged()
        Dim q = Question(eValueType.NoValue, eValueType.NoValue, eValueType.NoValue)
        Using av As New AnswerView()
            av.Width = 500
            Dim changed As ITTMultiChoiceQuestion = Nothing
            AddHandler av.AnswersChanged, Sub(x) changed = x
            av.ShowQuestion(q)
            Assert.Equal(3, Rows(av).Count)

            ' Choosing Correct on the middle row turns both unmarked answers Incorrect, as the
            ' next checks show, and raises AnswersChanged with the question itself.
            Combo(Rows(av)(1)).SelectedIndex = 0        ' Correct
            Assert.Same(q, changed)
            Assert.Equal(New eValueType() {eValueType.Incorrect, eValueType.Correct, eValueType.Incorrect}, q.Answers.Select(Function(a) a.ValueType).ToArray())
            Assert.Equal(1, Combo(Rows(av)(0)).SelectedIndex)  ' the rows show the new values

            ' No value is refused while another answer is correct.
            Combo(Rows(av)(2)).SelectedIndex = 2
            ' After the refused choice, the answer stays Incorrect and its combo is set back to
            ' index 1, the Incorrect entry.
            Assert.Equal(eValueType.Incorrect, q.Answers(2).ValueType)
            Assert.Equal(1, Combo(Rows(av)(2)).SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub ChangingTheLastAnswer_RaisesAnswersChangedOnce()
        Dim q = Question(eValueType.NoValue, eValueType.NoValue)
        Using av As New AnswerView()
            av.Width = 500
            Dim count As Integer = 0
            AddHandler av.AnswersChanged, Sub(x) count += 1
            av.ShowQuestion(q)

            ' Only the last answer changes, from no value to Incorrect, and a count of one shows
            ' that this single change raises a single event.
            Combo(Rows(av)(1)).SelectedIndex = 1        ' Incorrect
            Assert.Equal(1, count)
        End Using
    End Sub

    <Fact>
    Public Sub AddAnswerAndDeleteButton_AddAndRemoveAnswers()
        Dim q = Question(eValueType.Correct, eValueType.Incorrect)
        Using av As New AnswerView()
            av.Width = 500
            av.ShowQuestion(q)
            Assert.True(av.AddAnswer())
            Assert.Equal(3, q.AnswerCount)
            Assert.Equal(eValueType.Incorrect, q.Answers(2).ValueType)   ' graded: a new answer is incorrect
            Assert.Equal(3, Rows(av).Count)

            Dim first = Rows(av)(0)
            Dim delete = first.Controls.OfType(Of Button)().Single()
            ' OnClick is protected, so it is called by reflection. PerformClick does nothing for a
            ' control that cannot be selected, but this call raises Click on a button that is not
            ' on a shown form.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(delete, {EventArgs.Empty})
            Assert.Equal(2, q.AnswerCount)
            Assert.Equal("Answer 1", q.Answers(0).Text)
            ' With the first answer deleted, the rows show the former second answer and then the
            ' added answer, whose text is empty.
            Assert.Equal(New String() {"Answer 1", ""}, Rows(av).Select(Function(r) r.Answer.Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub PressingOnAnAnswerAfterScrolling_PicksTheAnswerUnderThePointer()
        ' Eight rows in a form 100 pixels high give the list room to scroll by two rows.
        Dim q = Question(eValueType.NoValue, eValueType.NoValue, eValueType.NoValue, eValueType.NoValue, eValueType.NoValue, eValueType.NoValue, eValueType.NoValue, eValueType.NoValue)
        Using f As New Form With {.ClientSize = New Drawing.Size(500, 100)}
            Dim av As New AnswerView With {.Dock = DockStyle.Fill, .AutoScroll = True}
            f.Controls.Add(av)
            f.Show()
            av.ShowQuestion(q)
            Dim h = Rows(av)(0).Height
            ' Scrolling down by two row heights puts the third row at the top of the client area.
            av.AutoScrollPosition = New Drawing.Point(0, 2 * h)
            Application.DoEvents()
            ' The first visible row is now the third answer.
            Cursor.Position = av.PointToScreen(New Drawing.Point(50, h \ 2))
            Application.DoEvents()
            Dim onMouse = Function(name As String) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            ' The press goes to the third row with coordinates in that row's own client space. The
            ' check is that this row becomes selected, not the row at the same offset from the
            ' unscrolled top.
            onMouse("OnMouseDown").Invoke(Rows(av)(2), {New MouseEventArgs(MouseButtons.Left, 1, 50, h \ 2, 0)})
            Assert.Same(q.Answers(2), av.Controls.OfType(Of AnswerViewItem)().Single(Function(r) r.Selected).Answer)
            onMouse("OnMouseUp").Invoke(Rows(av)(2), {New MouseEventArgs(MouseButtons.Left, 1, 50, h \ 2, 0)})
        End Using
    End Sub

End Class
