' Builds and maintains a text column of per-answer values that sits to the right of a slide's
' "TPAnswers" text box, as a shape named "TPChart". AddChart clones the answers box and fills it
' with placeholder values through PopulateChart, ResetChart refills the placeholders, and
' ShowResults writes real counts or percentages. Every fill pads each value paragraph with line
' breaks so that its row lines up with the matching answer paragraph. FormatChart starts a 500 ms
' timer, and its tick copies paragraph spacing from the answers box and sets alignment and colour
' after the text has been written.
Option Explicit On

Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop.PowerPoint
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Lorvonia.TTSessionLibrary

Public Class TPResponsesOnlyGraph
    Inherits TPGraph

    Public Sub New(ByVal oSlide As TPPollingSlide)
        MyBase.New(oSlide)
    End Sub

    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.ResponsesOnly
        End Get
    End Property

    ''' <summary>
    ''' Renames an older "TPPercentages" shape to "TPChart" and tags it with this chart type, so the
    ''' rest of the class can find it by that name; slides without that shape are left unchanged.
    ''' </summary>
    Public Overrides Sub Convert2008Chart(ByRef oSlide As PowerPoint.Slide)
        Dim oShape As PowerPoint.Shape = GetShape(oSlide, "TPPercentages")
        If oShape Is Nothing Then Exit Sub
        oShape.Name = "TPChart"
        oShape.Tags.Add("Type", CStr(ChartType))
    End Sub

    ''' <summary>
    ''' Needs a "TPAnswers" shape on the slide after the base call. Without it no chart is added.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As TTQuestion, ByRef oSlide As Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oAnswersShape As Shape
        Dim oChartGroup As ShapeRange

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)
        oAnswersShape = GetShape(oSlide, "TPAnswers")
        If oAnswersShape Is Nothing Then Exit Sub
        ' Duplicating the answers box gives the new column the same text styling; Duplicate
        ' returns a ShapeRange, so item 1 is the copy.
        oChartGroup = oAnswersShape.Duplicate
        ' The copy stays hidden while it is moved, resized to a 136-point-wide strip at left 540
        ' with the answers' top and height, and refilled. It is shown only once its text holds
        ' placeholder values.
        oChartGroup(1).Visible = False
        oChartGroup(1).Left = 540
        oChartGroup(1).Top = oAnswersShape.Top
        oChartGroup(1).Width = 136
        oChartGroup(1).Height = oAnswersShape.Height
        oChartGroup(1).Name = "TPChart"
        oChartGroup(1).Tags.Add("Type", CStr(ChartType))
        ' Must run after the rename, because PopulateChart finds "TPAnswers" through the shape's
        ' parent slide and overwrites the copied answer text with values.
        PopulateChart(oQuestion, oChartGroup(1))
        oChartGroup(1).Visible = True
        MyBase.AddAnimation(oChartGroup(1))
    End Sub

    ''' <summary>
    ''' Only rewrites the placeholder text. Unlike PopulateChart it does not call FormatChart, so no
    ''' formatting timer is started.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oPercentagesShape As Shape)
        Dim oAnswersShape As Shape = GetShape(CType(oPercentagesShape.Parent, Slide), "TPAnswers")
        If oAnswersShape Is Nothing Then Exit Sub
        UpdatePercentageText(oQuestion, oAnswersShape, oPercentagesShape)
    End Sub

    ''' <summary>
    ''' Writes placeholders and then schedules formatting; does nothing when the slide has no
    ''' "TPAnswers" shape.
    ''' </summary>
    Public Overrides Sub PopulateChart(ByVal oQuestion As TTQuestion, ByRef oPercentagesShape As PowerPoint.Shape)
        Dim oAnswersShape As Shape = GetShape(CType(oPercentagesShape.Parent, Slide), "TPAnswers")

        If oAnswersShape Is Nothing Then Exit Sub
        UpdatePercentageText(oQuestion, oAnswersShape, oPercentagesShape)
        FormatChart(oQuestion, oPercentagesShape)
    End Sub

    ''' <summary>
    ''' Formatting is deferred: the Windows Forms timer raises Tick on the UI message loop about 500
    ''' ms after this returns, and tmrFormat_Tick does the work.
    ''' </summary>
    Public Overrides Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oPercentagesShape As PowerPoint.Shape)
        MyBase.FormatChart(oQuestion, oPercentagesShape)
        ' Each call disposes the previous timer and starts a fresh one, so several quick calls
        ' lead to a single pending tick; the WithEvents field moves the Tick handler to the new
        ' timer.
        If tmrFormat IsNot Nothing Then tmrFormat.Dispose()
        tmrFormat = New System.Windows.Forms.Timer()
        tmrFormat.Interval = 500
        tmrFormat.Start()
    End Sub


    ' This gets called when a collection stops in order to display the results for this question.
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        Dim dResponses As Double = 1
        Dim iLoop As Integer
        Dim iLinesPerResult As Integer
        Dim iLoop2 As Integer
        Dim oAnswersShape As Shape = GetShape(CType(oChartShape.Parent, Slide), "TPAnswers")

        If oAnswersShape Is Nothing Then Exit Sub
        ' Picks the percentage denominator from settings. Participants and Responses are explicit;
        ' any other setting divides by responders.
        Select Case g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dResponses = oResults.Participants()
            Case TTTPSettings.TTResponseDivisor.Responses
                dResponses = oResults.Responses()
            Case Else
                dResponses = oResults.Responders()
        End Select
        ' A zero denominator becomes 1 so the divisions below cannot fail; with no responses every
        ' count of 0 then shows as 0%.
        If dResponses = 0 Then dResponses = 1
        ' Clears the placeholder text and matches the answers' font size so that line wrapping is
        ' comparable.
        oChartShape.TextFrame.TextRange.Paragraphs(-1, -1).Delete()
        oChartShape.TextFrame.TextRange.Font.Size = oAnswersShape.TextFrame.TextRange.Font.Size
        ' Result index iLoop (zero-based) is written into paragraph iLoop + 1 of the chart shape.
        For iLoop = 0 To oResults.Results.Count - 1
            Select Case NumberFormat
                Case TTTPSettings.DataValueFormat.AbsCount
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(CStr(oResults.Result(iLoop).Count))
                Case TTTPSettings.DataValueFormat.Per0Dec
                    ' Example: a count of 3 out of 8 responses gives 100 * 3 / 8 = 37.5, shown as
                    ' "37.5%" under Per1Dec.
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(FormatNumber(100 * oResults.Result(iLoop).Count / dResponses, 0) & "%")
                Case TTTPSettings.DataValueFormat.Per1Dec
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(FormatNumber(100 * oResults.Result(iLoop).Count / dResponses, 1) & "%")
                Case TTTPSettings.DataValueFormat.Per2Dec
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(FormatNumber(100 * oResults.Result(iLoop).Count / dResponses, 2) & "%")
            End Select
            ' We have changed the text, now check to see if need to change the shape height in order to give the correct numbers of lines
            If oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).Lines(-1, -1).Count < oAnswersShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).Lines(-1, -1).Count Then
                ' Chr(11) is a line break inside the same paragraph. If an answer wraps to 3 lines
                ' and its value takes 1, two breaks are added so the next value starts level with
                ' the next answer.
                iLinesPerResult = (oAnswersShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).Lines(-1, -1).Count - oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).Lines(-1, -1).Count)
                For iLoop2 = 1 To iLinesPerResult
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(Chr(11))
                Next
            End If

            ' Need to add a new paragraph to the chart shape for each paragraph in the answers shape
            If iLoop + 1 < oAnswersShape.TextFrame.TextRange.Paragraphs(-1, -1).Count Then
                ' No paragraph is added after the last answer paragraph. PowerPointVersion above
                ' 11 separates paragraphs with Chr(13), and earlier versions use vbCrLf.
                If PowerPointVersion > 11 Then
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(Chr(13))
                Else
                    oChartShape.TextFrame.TextRange.Paragraphs(iLoop + 1, -1).InsertAfter(vbCrLf)
                End If
            End If
        Next
    End Sub

#Region "Private Methods"
    ' Displays placeholder values in the percentages shape using the shape's number format, or the default setting
    Public Sub UpdatePercentageText(ByVal oQuestion As TTQuestion, ByRef oAnswersShape As PowerPoint.Shape, ByRef oPercentagesShape As PowerPoint.Shape)
        ' The question must be a MultiChoiceQuestion; AnswerCount sets how many placeholder rows
        ' are written.
        Dim oMCQuestion As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
        Dim iAnswer As Integer
        Dim iExtraLines As Integer
        Dim iLoop As Integer
        Dim iNumberFormat As TTTPSettings.DataValueFormat

        ' A non-empty "NumberFormat" tag on the shape overrides the default format from settings;
        ' the tag text is converted to the enum, so it must hold a value the conversion accepts.
        If oPercentagesShape.Tags.Item("NumberFormat") <> "" Then
            iNumberFormat = CType(oPercentagesShape.Tags.Item("NumberFormat"), TTTPSettings.DataValueFormat)
        Else
            iNumberFormat = g_oSettings.TPChartValueFormat
        End If
        oPercentagesShape.TextFrame.TextRange.Paragraphs(-1, -1).Delete()
        oPercentagesShape.TextFrame.TextRange.Font.Size = oAnswersShape.TextFrame.TextRange.Font.Size
        For iAnswer = 1 To oMCQuestion.AnswerCount
            Select Case iNumberFormat
                Case TTTPSettings.DataValueFormat.AbsCount
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(CStr(1))
                Case TTTPSettings.DataValueFormat.Per0Dec
                    ' Placeholders spread 100% evenly over the answers: with 4 answers, Per1Dec
                    ' gives "25.0%" on each row, while AbsCount writes 1.
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(FormatNumber(100 / oMCQuestion.AnswerCount, 0) + "%")
                Case TTTPSettings.DataValueFormat.Per1Dec
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(FormatNumber(100 / oMCQuestion.AnswerCount, 1) + "%")
                Case TTTPSettings.DataValueFormat.Per2Dec
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(FormatNumber(100 / oMCQuestion.AnswerCount, 2) + "%")
            End Select
            ' We have changed the text, now check to see if need to change the shape height in order to give the correct numbers of lines
            If oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).Lines(-1, -1).Count < oAnswersShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).Lines(-1, -1).Count Then
                ' Uses the same line padding as ShowResults, so that placeholders and real results
                ' line up the same way.
                iExtraLines = oAnswersShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).Lines(-1, -1).Count - oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).Lines(-1, -1).Count
                For iLoop = 1 To iExtraLines
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(Chr(11))
                Next
            End If

            ' Need to add a new paragraph to the chart shape for each paragraph in the answers shape
            If iAnswer < oAnswersShape.TextFrame.TextRange.Paragraphs(-1, -1).Count Then
                If PowerPointVersion > 11 Then
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(Chr(13))
                Else
                    oPercentagesShape.TextFrame.TextRange.Paragraphs(iAnswer, -1).InsertAfter(vbCrLf)
                End If
            End If
        Next
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Declared WithEvents so the Handles clause below is wired to whichever timer instance the
    ''' field currently holds; this first instance is never started.
    ''' </summary>
    Private WithEvents tmrFormat As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()
    Private Sub tmrFormat_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFormat.Tick
        Dim lColor As Integer = -4105
        Dim oTPPercentages As PowerPoint.Shape
        Dim oTPAnswers As Shape
        Dim oDefinedColor As CYVIRO.frmColors
        Dim iBulletLoop As Integer
        Dim asDefinedColors() As String
        Dim sColorType As String

        ' Stopping first makes the timer fire only once for each FormatChart call.
        tmrFormat.Stop()
        ' Shapes are found on the slide held by the base class, not through a passed shape. If
        ' either shape is missing, formatting is skipped.
        oTPAnswers = GetShape(_TPSlide.PowerPointSlide, "TPAnswers")
        If oTPAnswers Is Nothing Then Exit Sub
        oTPPercentages = GetShape(_TPSlide.PowerPointSlide, "TPChart")
        If oTPPercentages Is Nothing Then Exit Sub
        oTPPercentages.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignRight
        oTPPercentages.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PpBulletType.ppBulletNone
        ' Copies spacing rules paragraph by paragraph from the matching answer paragraph, so rows
        ' keep the same heights. Each chart paragraph index must also exist in "TPAnswers".
        For iBulletLoop = 1 To oTPPercentages.TextFrame.TextRange.Paragraphs(-1, -1).Count
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleAfter = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleAfter
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleBefore = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleBefore
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleWithin = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.LineRuleWithin
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceAfter = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceAfter
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceBefore = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceBefore
            oTPPercentages.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceWithin = oTPAnswers.TextFrame.TextRange.Paragraphs(iBulletLoop, -1).ParagraphFormat.SpaceWithin
        Next
        ' Only when PowerPointVersion is exactly 11 is the font size copied again here.
        If PowerPointVersion = 11 Then
            oTPPercentages.TextFrame.TextRange.Font.Size = oTPAnswers.TextFrame.TextRange.Font.Size
        End If


        ' The "ColorType" tag chooses the colour rule. "CORRECTINCORRECT" and any unknown value
        ' leave the text colour as it is.
        sColorType = oTPPercentages.Tags.Item("ColorType")
        Select Case sColorType.ToUpper
            Case "DEFINED"
                If oTPPercentages.Tags.Item("DefinedColors") <> "" Then
                    asDefinedColors = Split(oTPPercentages.Tags.Item("DefinedColors"), ",")
                    ' The colour index is the eleventh comma-separated entry of "DefinedColors".
                    ' When that tag is empty, lColor keeps its initial value.
                    lColor = CInt(asDefinedColors(10))
                End If
                oDefinedColor = New CYVIRO.frmColors
                ' frmColors maps the colour index to components whose R, G and B values become the
                ' font's RGB colour.
                With oDefinedColor.GetColorFromIndex(lColor)
                    oTPPercentages.TextFrame.TextRange.Font.Color.RGB = RGB(.R, .G, .B)
                End With
                oDefinedColor = Nothing
            Case "CORRECTINCORRECT"

        End Select
    End Sub
#End Region

End Class
