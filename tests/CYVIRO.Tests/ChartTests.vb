Imports Lorvonia.TTSessionLibrary
Imports Xunit

Public Class ChartTests

    ''' <summary>
    ''' One fixed time for every response, so nothing these tests check depends on the clock.
    ''' </summary>
    Private Shared ReadOnly T0 As New Date(2024, 3, 1, 10, 0, 0)
    ''' <summary>
    ''' These shades are set below as the chart's correct and incorrect colours. CountPixels needs
    ''' an exact ARGB match, so only pixels painted in precisely these values are counted, and a
    ''' blended edge pixel is not.
    ''' </summary>
    Private Shared ReadOnly CorrectGreen As Color = Color.FromArgb(0, 200, 0)
    Private Shared ReadOnly IncorrectRed As Color = Color.FromArgb(200, 0, 0)

    ''' <summary>
    ''' Visits every pixel with GetPixel, which is 60,000 calls for a 300 by 200 bitmap. It compares
    ''' whole ARGB values, so alpha must match as well.
    ''' </summary>
    Private Shared Function CountPixels(ByVal bmp As Bitmap, ByVal c As Color) As Integer
        Dim n As Integer = 0
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If bmp.GetPixel(x, y).ToArgb() = c.ToArgb() Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub GetChartBitmap_DrawsABarPerAnswerInItsValueColour_ScaledToItsCount()
        RunSta(AddressOf DrawChart)
    End Sub

    Private Sub DrawChart()
        Dim s As New TTSession(TTSessionType.DraleZa)
        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.Text = "Color?"
        q.AddAnswer("Red", eValueType.Incorrect)
        q.AddAnswer("Green", eValueType.Correct)
        ' The second argument picks the answer. Two responses choose answer 2, Green, the correct
        ' one, and one chooses answer 1, Red. That gives the 2 to 1 split that the ratio check
        ' relies on.
        q.AddResponse("1", "2", T0)
        q.AddResponse("2", "2", T0)
        q.AddResponse("3", "1", T0)
        q.Score()

        Using chart As New TTChart()
            chart.CorrectColor = CorrectGreen
            chart.IncorrectColor = IncorrectRed
            Dim bmp As Bitmap = chart.GetChartBitmap(q, 300, 200)

            Dim green As Integer = CountPixels(bmp, CorrectGreen)
            Dim red As Integer = CountPixels(bmp, IncorrectRed)
            ' Besides showing that a red bar exists, this keeps the ratio check from dividing by
            ' zero or by a few stray pixels. With counts of 2 and 1 the ratio should be near 2,
            ' and 1.6 to 2.4 allows 20 percent either way.
            Assert.True(red > 100, "no bar for the incorrect answer")
            ' Two responses against one: the correct answer's bar is about twice as large.
            Assert.InRange(green / red, 1.6, 2.4)

            ' Text answers are not charted.
            Dim sa As ITTQuestion = s.AddQuestion(eQuestionType.ShortAnswer)
            Assert.Null(chart.GetChartBitmap(sa, 300, 200))
            ' A numeric question is charted from its results alone.
            Dim nq As TTQuestion = s.AddQuestion(eQuestionType.Numeric)
            nq.AddResponse("1", "4", T0)
            Assert.NotNull(chart.GetChartBitmap(nq, 300, 200))
        End Using
    End Sub

    <Fact>
    Public Sub GetChartBitmap_ChartsMoreThanTenAnswers_AndAComparisonWithAnUnansweredQuestion()
        RunSta(AddressOf DrawWideAndComparedCharts)
    End Sub

    Private Sub DrawWideAndComparedCharts()
        Dim s As New TTSession(TTSessionType.DraleZa)
        ' Twelve different numbers give twelve bars.
        Dim nq As TTQuestion = s.AddQuestion(eQuestionType.Numeric)
        ' Keypads "1" to "12" each answer their own number, so no value repeats and there are
        ' twelve distinct values, more than ten.
        For i As Integer = 1 To 12
            nq.AddResponse(CStr(i), CStr(i), T0)
        Next

        Dim q As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        q.AddAnswer("Red", eValueType.Incorrect)
        q.AddAnswer("Green", eValueType.Correct)
        ' A single response, to Green, puts that answer at 100 percent for q, while unanswered
        ' gets no responses at all.
        q.AddResponse("1", "2", T0)
        Dim unanswered As MultiChoiceQuestion = CType(s.AddQuestion(eQuestionType.SingleResponse), MultiChoiceQuestion)
        unanswered.AddAnswer("Red", eValueType.Incorrect)
        unanswered.AddAnswer("Green", eValueType.Correct)

        Using chart As New TTChart()
            ' Only checks that a bitmap comes back for twelve values; its look is not examined.
            Assert.NotNull(chart.GetChartBitmap(nq, 400, 200))

            ' The comparative report's chart, in percent: the answered question's bar is drawn.
            chart.DualChartColors(1) = CorrectGreen
            ' q is passed first, and its bar is looked for in DualChartColors(1). The unanswered
            ' question, with zero responses, must not stop the chart being drawn.
            Dim bmp As Bitmap = chart.GetChartBitmap(q, unanswered, 300, 200)
            Assert.True(CountPixels(bmp, CorrectGreen) > 100, "no bar for the answered question")
        End Using
    End Sub

End Class
