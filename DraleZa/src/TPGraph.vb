' Lays out and fills bar, column and pie style polling charts on a PowerPoint slide through the
' embedded Graph object's datasheet. AddChart places the answer and question text boxes around the
' chart. ResetChart, PopulateChart and ShowResults each build a row of category labels and a row
' of values as tab-separated text, paste both through the clipboard into the datasheet and apply a
' matching number format. After each paste the chart is recolored by one of the SetChartColors
' overloads and, for question data, by SetLabelColors; CloseChartGraph then refreshes, updates and
' quits the Graph application. Shape tags NumberFormat, LabelFormat, ColorType and DefinedColors
' carry per-chart choices between calls and take precedence over the global settings, with
' FormatChart and SetChartColors filling them in when they are still empty.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Base class for all chart types that are made up of bars/columns/etc.
''' </summary>
''' <remarks></remarks>
Partial Public MustInherit Class TPGraph
    Inherits TPChart

#Region "Member Variables"

    ''' <summary>
    ''' Slide wrapper given to the constructor. Only the results overload of SetChartColors reads
    ''' it, to check the slide type, and that overload makes no color changes when it is Nothing.
    ''' </summary>
    Protected _TPSlide As TPPollingSlide

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores the slide wrapper without checking it, so a Nothing slide is accepted and turns off
    ''' correct/incorrect coloring from results.
    ''' </summary>
    Sub New(ByVal oSlide As TPPollingSlide)
        _TPSlide = oSlide
    End Sub

#End Region

    ''' <summary>
    ''' Charts built from this class are never the Flash kind, so the property is fixed at False for
    ''' every subclass that does not override it again.
    ''' </summary>
    Public Overrides ReadOnly Property isFlash() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Runs the base chart creation first and then arranges the slide's TPAnswers and TPQuestion
    ''' text boxes according to ChartType; the boxes are looked up only after MyBase.AddChart
    ''' returns. Positions and widths are in points. Chart types not named in a Case, such as
    ''' DistributedPie, leave a box where it is.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)
        Dim oTextBoxesShape As PowerPoint.Shape
        'Adjust size and position of the chart to make room for AS textbox
        oTextBoxesShape = Common.GetShape(oSlide, "TPAnswers")
        ' TPAnswers is found by name, and when the slide has no such shape all answer box layout
        ' is skipped.
        If Not oTextBoxesShape Is Nothing Then
            ' Offset, Horizontal, Doughnut, Pie and Vertical share the same font size, spacing and
            ' autosize rules; M2M gets a wide box near the top, and UserSelected gets a fixed 500
            ' point box.
            Select Case ChartType
                Case ITPChart.TPChartType.Offset, ITPChart.TPChartType.Horizontal, ITPChart.TPChartType.Doughnut, ITPChart.TPChartType.Pie, ITPChart.TPChartType.Vertical
                    ' Horizontal keeps its current width and moves right to 110 points, while the
                    ' other four types sit at 36 points and are resized to the left half of the
                    ' slide.
                    If ChartType = ITPChart.TPChartType.Horizontal Then
                        oTextBoxesShape.Left = 110
                        oTextBoxesShape.Top = 126
                    Else
                        oTextBoxesShape.Left = 36
                        oTextBoxesShape.Top = 126
                        ' Width is half the slide width less the left offset, so the box ends at
                        ' the slide's center; on a 720 point wide slide that is 360 - 36 = 324
                        ' points.
                        oTextBoxesShape.Width = Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - oTextBoxesShape.Left
                    End If
                    'Set the font size based on the number of paragraphs
                    Select Case oTextBoxesShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                        ' Font size steps down as answers are added: one to eight paragraphs use
                        ' 32 points, nine use 30 and ten use 27, and any other count, including
                        ' more than ten, keeps the current size. Paragraphs(-1, -1) asks for every
                        ' paragraph of the range so that all of them are counted.
                        Case 1, 2, 3, 4, 5, 6, 7, 8
                            ' This property and each formatting property below is written only
                            ' when it differs from the wanted value, so a box that already matches
                            ' is left untouched.
                            If oTextBoxesShape.TextFrame.TextRange.Font.Size <> 32 Then
                                oTextBoxesShape.TextFrame.TextRange.Font.Size = 32
                            End If
                        Case 9
                            If oTextBoxesShape.TextFrame.TextRange.Font.Size <> 30 Then
                                oTextBoxesShape.TextFrame.TextRange.Font.Size = 30
                            End If
                        Case 10
                            If oTextBoxesShape.TextFrame.TextRange.Font.Size <> 27 Then
                                oTextBoxesShape.TextFrame.TextRange.Font.Size = 27
                            End If
                    End Select
                    ' Spacing after stays in points, while spacing before and within are switched
                    ' to line units, so the 0.2 and 1 below mean a fifth of a line before each
                    ' paragraph and single line spacing.
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter <> MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter = MsoTriState.msoFalse
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = MsoTriState.msoTrue
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore <> 0.2 Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin <> 1 Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 1
                    End If
                    ' Any exception in this block is discarded, so the position, font and spacing
                    ' already applied stay in place and the method goes on to the TPQuestion box.
                    Try 'need to put this in a Try-catch block since for some reason if the slide has been animated (e.g., builds), then this statement preforms 
                        'an illegal operation that shuts down PowerPoint
                        'XPP Presenter stopped working on shortanswer question with 9-10 answers in MCL rollcall
                        If oTextBoxesShape.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeNone Then
                            ' Only boxes with no autosize are switched to shrink text on overflow.
                            ' The text's bound height is recorded first so the loop below can tell
                            ' when the new setting has taken effect.
                            Dim dblHeight As Double = oTextBoxesShape.TextFrame2.TextRange.BoundHeight
                            oTextBoxesShape.TextFrame2.AutoSize = MsoAutoSize.msoAutoSizeTextToFitShape
                            'the height will not change until until PowerPoint actually processes the above statement 
                            'so I need to cycle until the height changes
                            Dim dtTimeout As Date = Now
                            ' Pumps the message queue until the measured height differs from the
                            ' recorded one, and gives up after 1000 ms so that a height that never
                            ' changes cannot stall the method for more than about a second.
                            Do While dblHeight = oTextBoxesShape.TextFrame.TextRange.BoundHeight AndAlso Now.Subtract(dtTimeout).TotalMilliseconds < 1000
                                System.Windows.Forms.Application.DoEvents()
                            Loop
                        End If
                    Catch ex As Exception

                    End Try

                    ' A final message pump after the layout changes, run whether or not autosizing
                    ' was attempted or failed.
                    System.Windows.Forms.Application.DoEvents()
                ' M2M raises the answers box and widens it, and unlike the other layouts it sets
                ' spacing after in line units; font size and autosize are not changed for this
                ' type.
                Case ITPChart.TPChartType.M2M
                    oTextBoxesShape.Left = 110
                    oTextBoxesShape.Top = 90
                    ' Width is the slide width less 140 points, leaving 110 on the left and 30 on
                    ' the right; a 720 point slide gives 580.
                    oTextBoxesShape.Width = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - 140
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter = MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter = MsoTriState.msoTrue
                    End If
                    ' With LineRuleAfter on, this SpaceAfter of 1 means one line after each
                    ' paragraph.
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceAfter <> 1 Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceAfter = 1
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = MsoTriState.msoTrue
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore <> 0.2 Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoFalse Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                    End If
                    If oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin <> 1 Then
                        oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 1
                    End If
                ' UserSelected writes every value without comparing first and uses a fixed 500
                ' point width whatever the slide size, with no space after paragraphs.
                Case ITPChart.TPChartType.UserSelected
                    oTextBoxesShape.Left = 36
                    oTextBoxesShape.Top = 126
                    oTextBoxesShape.Width = 500
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter = MsoTriState.msoFalse
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = MsoTriState.msoTrue
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = MsoTriState.msoTrue
                    oTextBoxesShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 1
            End Select
        End If

        oTextBoxesShape = Common.GetShape(oSlide, "TPQuestion")
        ' The question box is moved for the same chart types as the answers box plus UserSelected.
        ' M2M pins it to the top edge, above the answers box that M2M places at 90 points.
        If Not oTextBoxesShape Is Nothing Then
            Select Case ChartType
                Case ITPChart.TPChartType.Offset, ITPChart.TPChartType.Horizontal, ITPChart.TPChartType.Doughnut, ITPChart.TPChartType.Pie, ITPChart.TPChartType.Vertical, ITPChart.TPChartType.UserSelected
                    oTextBoxesShape.Top = 21.625
                    oTextBoxesShape.Left = 36
                Case ITPChart.TPChartType.M2M
                    oTextBoxesShape.Top = 0
                    oTextBoxesShape.Left = 36
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Writes live poll results into the chart. Category names or bullet labels go in row A0 and
    ''' counts or percentages in row A1 beneath them, one column per result in results order.
    ''' NumberFormat selects both the value text and the datasheet format, and the label source
    ''' comes from the shape's LabelFormat tag or the global setting. The clipboard is overwritten
    ''' and left empty afterwards, and the Graph application is quit before the method returns.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As TTResults, ByRef oChartShape As PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        Dim iIndex As Integer
        Dim strAnswers As String = ""
        Dim strValues As String = ""
        Dim dblDivisor As Double = 1
        Dim oChartGraph As Graph.Chart = oChartShape.OLEFormat.Object
        Dim astrChartLabels() As String = Nothing
        ' The datasheet belongs to the Graph application that owns the embedded chart. All of its
        ' contents are cleared so that a shorter result list leaves no stale columns from an
        ' earlier, longer paste.
        Dim oDatasheet As Microsoft.Office.Interop.Graph.DataSheet = oChartGraph.Application.DataSheet 'Grab the chart's datasheet object

        'Clear data from Datasheet so we can paste in our own results from the clipboard
        oDatasheet.Cells.ClearContents()

        ' Percentages are taken against participants, responses or, for any other setting,
        ' responders, as chosen in the global settings; AbsCount ignores the divisor.
        Select Case g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dblDivisor = oResults.Participants
            Case TTTPSettings.TTResponseDivisor.Responses
                dblDivisor = oResults.Responses
            Case Else
                dblDivisor = oResults.Responders
        End Select
        ' A zero divisor becomes 1, so the percentage math never divides by zero; a zero count
        ' then shows as 0%.
        If dblDivisor = 0 Then dblDivisor = 1

        Dim intLabelFormat As TTTPSettings.LabelFormat
        ' A LabelFormat tag written by FormatChart overrides the global label setting, and the tag
        ' text is converted implicitly to the enum.
        If oChartShape.Tags.Item("LabelFormat") <> "" Then
            intLabelFormat = oChartShape.Tags.Item("LabelFormat")
        Else
            intLabelFormat = g_oSettings.TPChartLabelFormat
        End If
        If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
            ' Bullet labels are fetched from the slide that holds the chart and are indexed by
            ' result position, so the array needs at least as many entries as there are results.
            astrChartLabels = GetChartBullets(oChartShape.Parent)
        End If

        ' Builds two parallel strings with one entry per result; with zero results both stay
        ' empty.
        For iIndex = 0 To oResults.Results.Count - 1
            If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
                strAnswers = strAnswers & astrChartLabels(iIndex)
            Else
                strAnswers = strAnswers & oResults.Results(iIndex).Name
            End If

            ' A NumberFormat outside these four cases adds no value text, so that column's value
            ' is empty while its label is still written.
            Select Case NumberFormat
                Case TTTPSettings.DataValueFormat.AbsCount
                    strValues = strValues & CType(oResults.Results(iIndex).Count, String)
                Case TTTPSettings.DataValueFormat.Per0Dec
                    ' Worked example: a count of 3 with a divisor of 12 gives 100 * 3 / 12 = 25,
                    ' written as 25% here, 25.0% for Per1Dec and 25.00% for Per2Dec.
                    strValues = strValues & FormatNumber(100 * oResults.Results(iIndex).Count / dblDivisor, 0, , , ) & "%"
                Case TTTPSettings.DataValueFormat.Per1Dec
                    strValues = strValues & FormatNumber(100 * oResults.Results(iIndex).Count / dblDivisor, 1, , , ) & "%"
                Case TTTPSettings.DataValueFormat.Per2Dec
                    strValues = strValues & FormatNumber(100 * oResults.Results(iIndex).Count / dblDivisor, 2, , , ) & "%"
            End Select

            ' Tabs go only between entries, so three results give three tab-separated fields with
            ' no trailing tab.
            If iIndex < oResults.Results.Count - 1 Then
                strAnswers = strAnswers & vbTab
                strValues = strValues & vbTab
            End If
        Next

        ' The clipboard text is pasted at A0, and its tab characters spread it across consecutive
        ' columns; the values pasted at A1 then line up under their labels.
        System.Windows.Forms.Clipboard.SetDataObject(strAnswers)
        oDatasheet.Range("A0", "A0").Paste()

        System.Windows.Forms.Clipboard.SetDataObject(strValues)
        oDatasheet.Range("A1", "A1").Paste()
        ' The number format covers A1:J10, ten columns by ten rows, and its precision matches the
        ' value text built above; AbsCount uses whole numbers.
        Select Case NumberFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                oDatasheet.Range("A1:J10").NumberFormat = "0"
            Case TTTPSettings.DataValueFormat.Per0Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0%"
            Case TTTPSettings.DataValueFormat.Per1Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.0%"
            Case TTTPSettings.DataValueFormat.Per2Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.00%"
        End Select
        ' Empties the clipboard so that the chart text does not remain there after the method
        ' ends.
        System.Windows.Forms.Clipboard.SetDataObject("")
        ' Uses the TTResults overload, which acts only when the ColorType tag is CORRECTINCORRECT.
        ' Unlike ResetChart and PopulateChart, this method does not reapply label colors.
        SetChartColors(oResults, oChartShape, oChartGraph, ChartType, 0)

        ' The datasheet is released before CloseChartGraph quits the Graph application that owns
        ' it.
        ReleaseCOMObjects(oDatasheet)
        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' PowerPoint 2008 docsn't preserve the Reverse Plot Order (i.e., bar charts go from bottom to top) or Tick Spacing (i.e., includes all integers on the y-axis) when a 
    ''' slide is converted, so these need to be restored for slides generated by 2008.
    ''' </summary>
    ''' <param name="oSlide"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Convert2008Chart(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        ' Reads the first data row of the TPChart datasheet, up to ten values, and writes them
        ' back in reverse column order after setting the category axis to show every tick label
        ' and to plot in reverse. Nothing changes when the slide has no TPChart shape or the shape
        ' holds no chart object.
        Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oYAxis As Microsoft.Office.Interop.Graph.Axis
        Dim iIndex As Integer
        Dim colDataValues As New List(Of Double)
        Dim oDatasheet As Microsoft.Office.Interop.Graph.DataSheet

        oChartShape = GetShape(oSlide, "TPChart")
        If Not oChartShape Is Nothing Then
            oChartGraph = oChartShape.OLEFormat.Object
            If Not oChartGraph Is Nothing Then
                ' The axis fetched here is the chart's category axis (xlCategory).
                oYAxis = oChartGraph.Axes(Graph.XlAxisType.xlCategory) 'PP2008 doesn't preserve the axis settings
                'Need a Try-Catch block here since in rare instances setting this value results in an unhandled error (probably due to a sporadic issue in PowerPoint)
                Try
                    ' A failure from either setting is swallowed, so the data reversal below still
                    ' runs when the axis cannot be changed.
                    oYAxis.TickLabelSpacing = 1 'ensures that every integer label is displayed
                    oYAxis.ReversePlotOrder = True 'ensures that the answers appear in the correct order (they're plotted backwards by default in 2008)
                Catch ex As Exception

                End Try

                'Need to read the values out of the datasheet and then write them back in reverse order
                oDatasheet = oChartGraph.Application.DataSheet
                ' Scans row 2 from column 2 through column 11, so at most ten values are read, and
                ' the first empty or Nothing cell ends the series early.
                iIndex = 2 'first non-Empty column

                Do
                    If oDatasheet.Cells(2, iIndex).Value Is Nothing OrElse oDatasheet.Cells(2, iIndex).Value.ToString = "" Then
                        'An empty value indicates the end of the data series
                        Exit Do
                    Else
                        ' Each value is converted to Double, so the cells in the series are
                        ' expected to hold numbers.
                        colDataValues.Add(CType(oDatasheet.Cells(2, iIndex).Value, Double))
                    End If
                    iIndex += 1
                Loop Until iIndex > 11

                'now write it back to the chart
                Dim iColumn As Integer = 2

                ' Writes the collected values back from column 2 in reverse; for example 5, 3, 8
                ' in columns 2 to 4 become 8, 3, 5, and cells after the last value are not
                ' touched.
                For iIndex = colDataValues.Count - 1 To 0 Step -1
                    oDatasheet.Cells(2, iColumn).Value = colDataValues(iIndex)
                    iColumn += 1
                Next

                'now close the chart/datasheet
                CloseChartGraph(oChartGraph)
                ' References are released after the chart has been closed.
                ReleaseCOMObjects(oDatasheet)
                ReleaseCOMObjects(oChartGraph)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeros out all values (either with '0' or '0%') and sets the labels of a chart
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <param name="oChartShape"></param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        Dim Answer As TTAnswer
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oMultiChoiceQuestion As MultiChoiceQuestion
        Dim oMultiNumericQuestion As NumericResponseQuestion
        Dim oShortAnswerQuestion As ShortAnswerQuestion
        Dim JJ As Integer
        Dim strAnswers As String = ""
        Dim strValues As String = ""
        Dim oDatasheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim oChartSlide As PowerPoint.Slide
        Dim astrChartLabels() As String = Nothing
        Dim intFormat As TTTPSettings.DataValueFormat
        Dim intLabelFormat As TTTPSettings.LabelFormat

        ' Resets a chart to empty results: labels as for a fresh question and a zero in every
        ' value cell. Number and label formats come from the shape's tags when present and from
        ' the global settings otherwise. The three percent formats all write the same 0% text, and
        ' they differ only in the datasheet number format applied later.
        If oChartShape.Tags.Item("NumberFormat") <> "" Then
            intFormat = oChartShape.Tags.Item("NumberFormat")
        Else
            intFormat = g_oSettings.TPChartValueFormat
        End If
        If oChartShape.Tags.Item("LabelFormat") <> "" Then
            intLabelFormat = oChartShape.Tags.Item("LabelFormat")
        Else
            intLabelFormat = g_oSettings.TPChartLabelFormat
        End If
        ' Bullet labels come from the slide that contains the chart and are indexed by answer
        ' position.
        If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
            oChartSlide = oChartShape.Parent
            astrChartLabels = GetChartBullets(oChartSlide)
        End If

        ' Opens the embedded Graph chart and its datasheet, then clears all contents before the
        ' new rows are pasted.
        oChartGraph = oChartShape.OLEFormat.Object
        oDatasheet = oChartGraph.Application.DataSheet 'Grab the chart's datasheet object

        'Clear data from Datasheet so we can paste in our own results from the clipboard
        oDatasheet.Cells.ClearContents()

        ' Numeric and short answer questions get six placeholder categories numbered 1 to 6, and
        ' single and multiple response questions get one category per answer. Any other question
        ' type pastes empty text, and an Unknown type also skips coloring.
        Select Case oQuestion.TPQuestionType
            Case eQuestionType.Numeric
                oMultiNumericQuestion = oQuestion
                ' JJ runs from 0 to 5, giving labels 1 to 6, with a tab after every entry except
                ' the sixth.
                For JJ = 0 To 5
                    strAnswers = strAnswers & (JJ + 1)
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "0"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & "0" & "%"
                    End Select

                    If JJ < 5 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next

            Case eQuestionType.ShortAnswer
                oShortAnswerQuestion = oQuestion
                For JJ = 0 To 5
                    strAnswers = strAnswers & (JJ + 1)
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "0"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & "0" & "%"
                    End Select

                    If JJ < 5 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next


            Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                oMultiChoiceQuestion = oQuestion

                ' One entry per answer in answer order; an AnswerCount of zero leaves both strings
                ' empty.
                For JJ = 0 To oMultiChoiceQuestion.AnswerCount - 1
                    Answer = oMultiChoiceQuestion.Answers(JJ)
                    ' In bullet mode the label array must have at least AnswerCount entries.
                    If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
                        strAnswers = strAnswers & astrChartLabels(JJ)
                    Else
                        strAnswers = strAnswers & Answer.Text
                    End If
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "0"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & "0" & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & "0" & "%"
                    End Select

                    If JJ < oMultiChoiceQuestion.AnswerCount - 1 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next
        End Select

        ' Labels are pasted at A0 and the zero values at A1 beneath them through the clipboard, as
        ' in ShowResults.
        System.Windows.Forms.Clipboard.SetDataObject(strAnswers)
        oDatasheet.Range("A0", "A0").Paste()

        System.Windows.Forms.Clipboard.SetDataObject(strValues)
        oDatasheet.Range("A1", "A1").Paste()
        ' Same A1:J10 number formats as ShowResults, chosen from the tag or setting resolved
        ' above.
        Select Case intFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                oDatasheet.Range("A1:J10").NumberFormat = "0"
            Case TTTPSettings.DataValueFormat.Per0Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0%"
            Case TTTPSettings.DataValueFormat.Per1Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.0%"
            Case TTTPSettings.DataValueFormat.Per2Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.00%"
        End Select
        ' Pumps pending messages after the paste and formatting, before the chart's points are
        ' read for coloring.
        System.Windows.Forms.Application.DoEvents()
        ' The TTQuestion overload of SetChartColors may write the ColorType and DefinedColors
        ' tags, and SetLabelColors reads those tags, so the two calls must stay in this order.
        If Not oQuestion.TPQuestionType = eQuestionType.Unknown Then
            SetChartColors(oQuestion, oChartShape, oChartGraph, ChartType, 0)
            SetLabelColors(oChartShape, oChartGraph, ChartType)
        End If
        ' Empties the clipboard before the datasheet is released and the chart closed.
        System.Windows.Forms.Clipboard.SetDataObject("")
        ReleaseCOMObjects(oDatasheet)
        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' Populates pre-set sample data using the sample data from the TPSettings. Answer values formatted based on the values from the TPSettings are filled with the sample data
    ''' as well.
    ''' </summary>
    ''' <param name="oQuestion"></param>
    ''' <param name="oChartShape"></param>
    ''' <remarks></remarks>
    Public Overrides Sub PopulateChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        Dim Answer As TTAnswer
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oMultiChoiceQuestion As MultiChoiceQuestion
        Dim oMultiNumericQuestion As NumericResponseQuestion
        Dim oShortAnswerQuestion As ShortAnswerQuestion
        Dim JJ As Integer
        Dim strAnswers As String = ""
        Dim strValues As String = ""
        Dim oDatasheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim oChartSlide As PowerPoint.Slide
        Dim astrChartLabels() As String = Nothing
        Dim intFormat As TTTPSettings.DataValueFormat
        Dim intLabelFormat As TTTPSettings.LabelFormat

        ' Fills a chart with sample data for preview. Labels are built as in ResetChart, but each
        ' category gets an equal share: a count of 1, or 100 divided evenly among the categories,
        ' formatted with the tag or global number format.
        If oChartShape.Tags.Item("NumberFormat") <> "" Then
            intFormat = oChartShape.Tags.Item("NumberFormat")
        Else
            intFormat = g_oSettings.TPChartValueFormat
        End If
        If oChartShape.Tags.Item("LabelFormat") <> "" Then
            intLabelFormat = oChartShape.Tags.Item("LabelFormat")
        Else
            intLabelFormat = g_oSettings.TPChartLabelFormat
        End If
        If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
            oChartSlide = oChartShape.Parent
            astrChartLabels = GetChartBullets(oChartSlide)
        End If

        oChartGraph = oChartShape.OLEFormat.Object
        oDatasheet = oChartGraph.Application.DataSheet 'Grab the chart's datasheet object

        'Clear data from Datasheet so we can paste in our own results from the clipboard
        oDatasheet.Cells.ClearContents()

        ' Numeric and short answer charts always show six equal sample categories, and multiple
        ' choice charts show one category per answer.
        Select Case oQuestion.TPQuestionType
            Case eQuestionType.Numeric
                oMultiNumericQuestion = oQuestion
                For JJ = 0 To 5
                    strAnswers = strAnswers & (JJ + 1)
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "1"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            ' 100 / 6 = 16.666..., so each of the six values reads 17% with no
                            ' decimals, 16.7% with one and 16.67% with two.
                            strValues = strValues & (FormatNumber(100 / 6, 0, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & (FormatNumber(100 / 6, 1, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & (FormatNumber(100 / 6, 2, , , )) & "%"
                    End Select

                    If JJ < 5 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next

            Case eQuestionType.ShortAnswer
                oShortAnswerQuestion = oQuestion
                For JJ = 0 To 5
                    strAnswers = strAnswers & (JJ + 1)
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "1"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            strValues = strValues & (FormatNumber(100 / 6, 0, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & (FormatNumber(100 / 6, 1, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & (FormatNumber(100 / 6, 2, , , )) & "%"
                    End Select

                    If JJ < 5 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next

            Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
                oMultiChoiceQuestion = oQuestion

                For JJ = 0 To oMultiChoiceQuestion.AnswerCount - 1
                    Answer = oMultiChoiceQuestion.Answers(JJ)
                    If intLabelFormat = TTTPSettings.LabelFormat.Bullets Then
                        strAnswers = strAnswers & astrChartLabels(JJ)
                    Else
                        strAnswers = strAnswers & Answer.Text
                    End If
                    Select Case intFormat
                        Case TTTPSettings.DataValueFormat.AbsCount
                            strValues = strValues & "1"
                        Case TTTPSettings.DataValueFormat.Per0Dec
                            ' Each answer gets 100 / AnswerCount percent: with four answers that
                            ' is 25%, and with three it is 33%, 33.3% or 33.33% depending on the
                            ' precision. The division happens only inside the loop, so zero
                            ' answers never reach it.
                            strValues = strValues & (FormatNumber(100 / oMultiChoiceQuestion.AnswerCount, 0, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per1Dec
                            strValues = strValues & (FormatNumber(100 / oMultiChoiceQuestion.AnswerCount, 1, , , )) & "%"
                        Case TTTPSettings.DataValueFormat.Per2Dec
                            strValues = strValues & (FormatNumber(100 / oMultiChoiceQuestion.AnswerCount, 2, , , )) & "%"
                    End Select

                    If JJ < oMultiChoiceQuestion.AnswerCount - 1 Then
                        strAnswers = strAnswers & vbTab
                        strValues = strValues & vbTab
                    End If
                Next
        End Select

        ' Pasted and formatted exactly as in ResetChart, with labels at A0 and values at A1.
        System.Windows.Forms.Clipboard.SetDataObject(strAnswers)
        oDatasheet.Range("A0", "A0").Paste()

        System.Windows.Forms.Clipboard.SetDataObject(strValues)
        oDatasheet.Range("A1", "A1").Paste()
        Select Case intFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                oDatasheet.Range("A1:J10").NumberFormat = "0"
            Case TTTPSettings.DataValueFormat.Per0Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0%"
            Case TTTPSettings.DataValueFormat.Per1Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.0%"
            Case TTTPSettings.DataValueFormat.Per2Dec
                oDatasheet.Range("A1:J10").NumberFormat = "0.00%"
        End Select
        ' Same order as ResetChart: messages are pumped, then the question overload of
        ' SetChartColors writes any missing color tags before SetLabelColors reads them.
        System.Windows.Forms.Application.DoEvents()
        If Not oQuestion.TPQuestionType = eQuestionType.Unknown Then
            SetChartColors(oQuestion, oChartShape, oChartGraph, ChartType, 0)
            SetLabelColors(oChartShape, oChartGraph, ChartType)
        End If
        System.Windows.Forms.Clipboard.SetDataObject("")
        ReleaseCOMObjects(oDatasheet)
        CloseChartGraph(oChartGraph)
    End Sub

    'Adds the number and label format tags to the chart if they are not set yet
    Public Overrides Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        ' Seeds the NumberFormat and LabelFormat tags of the slide's TPChart shape from the global
        ' settings, and leaves any tag that already has a value unchanged.
        Dim oSlide As PowerPoint.Slide

        oSlide = oChartShape.Parent
        ' The passed shape is used only to find its slide. Because the parameter is ByRef, the
        ' caller's variable is replaced by the TPChart shape found there, or by Nothing when the
        ' slide has none.
        oChartShape = GetShape(oSlide, "TPChart")

        'added check so settings are not overridden if they have been changed in the Edit Template
        If Not oChartShape Is Nothing Then
            ' Each value format is stored as a digit string, 3 for AbsCount and 0, 1 and 2 for the
            ' percentages, and the readers in this class convert that text straight back to the
            ' enum. A global setting outside these cases leaves the tag empty.
            If oChartShape.Tags.Item("NumberFormat") = "" Then
                Select Case g_oSettings.TPChartValueFormat
                    Case TTTPSettings.DataValueFormat.AbsCount
                        oChartShape.Tags.Add("NumberFormat", "3")
                    Case TTTPSettings.DataValueFormat.Per0Dec
                        oChartShape.Tags.Add("NumberFormat", "0")
                    Case TTTPSettings.DataValueFormat.Per1Dec
                        oChartShape.Tags.Add("NumberFormat", "1")
                    Case TTTPSettings.DataValueFormat.Per2Dec
                        oChartShape.Tags.Add("NumberFormat", "2")
                End Select
            End If
            ' Bullets are stored as 1 and Text as 0; if the global label format matches neither,
            ' the tag stays empty.
            If oChartShape.Tags.Item("LabelFormat") = "" Then
                Select Case g_oSettings.TPChartLabelFormat
                    Case TTTPSettings.LabelFormat.Bullets
                        oChartShape.Tags.Add("LabelFormat", "1")
                    Case TTTPSettings.LabelFormat.Text
                        oChartShape.Tags.Add("LabelFormat", "0")
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds no animation of its own; all of the work is done by the base class.
    ''' </summary>
    Public Overrides Sub AddAnimation(ByRef oChartShape As PowerPoint.Shape)
        MyBase.AddAnimation(oChartShape)
    End Sub

    ''' <summary>
    ''' Finishes a datasheet edit. When PowerPointVersion is above 11 the chart is refreshed first,
    ''' then the Graph application is updated and quit and the COM reference is released. The chart
    ''' is passed ByRef, so the caller's variable is set to Nothing and cannot be used after this
    ''' call.
    ''' </summary>
    Public Sub CloseChartGraph(ByRef oChartGraph As Graph.Chart)
        If Val(PowerPointVersion) > 11 Then
            oChartGraph.Refresh()
            ' M2M charts skip the message pump after the refresh, and every other type pumps once.
            If ChartType <> ITPChart.TPChartType.M2M Then System.Windows.Forms.Application.DoEvents()
        End If

        ' Update pushes the datasheet changes into the embedded chart before Quit closes the Graph
        ' application.
        oChartGraph.Application.Update()
        oChartGraph.Application.Quit()
        ReleaseCOMObjects(oChartGraph)
        oChartGraph = Nothing
    End Sub

    ''' <summary>
    ''' Blanks the first iNumAnswers value cells in row 1 and then closes the chart. For example, 3
    ''' empties A1:C1, while 0 clears all of A1:J1 with Clear instead of assigning empty values. A
    ''' count below 0 or above 10 changes no cells, but the chart is still closed.
    ''' </summary>
    Public Sub ClearDataSheetValues(ByRef oChartShape As PowerPoint.Shape, ByVal iNumAnswers As Integer)
        Dim oDatasheet As Graph.DataSheet
        Dim oChartGraph As Graph.Chart = oChartShape.OLEFormat.Object

        oDatasheet = oChartGraph.Application.DataSheet
        Select Case iNumAnswers
            Case 0
                oDatasheet.Range("A1", "J1").Clear()
            Case 1
                oDatasheet.Range("A1", "A1").Value = ""
            Case 2
                oDatasheet.Range("A1", "B1").Value = ""
            Case 3
                oDatasheet.Range("A1", "C1").Value = ""
            Case 4
                oDatasheet.Range("A1", "D1").Value = ""
            Case 5
                oDatasheet.Range("A1", "E1").Value = ""
            Case 6
                oDatasheet.Range("A1", "F1").Value = ""
            Case 7
                oDatasheet.Range("A1", "G1").Value = ""
            Case 8
                oDatasheet.Range("A1", "H1").Value = ""
            Case 9
                oDatasheet.Range("A1", "I1").Value = ""
            Case 10
                oDatasheet.Range("A1", "J1").Value = ""
        End Select
        ReleaseCOMObjects(oDatasheet)
        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' Recolors a live results chart by correctness. It acts only when the ColorType tag, compared
    ''' in upper case, is CORRECTINCORRECT, the slide wrapper is set and the slide is a numeric or
    ''' short answer slide; every other case returns without changes.
    ''' </summary>
    Public Sub SetChartColors(ByRef oResults As TTResults, ByRef oChartShape As PowerPoint.Shape, ByRef oChartGraph As Graph.Chart, ByVal ChartType As ITPChart.TPChartType, Optional ByVal oldNumAnswers As Integer = 0)
        Dim CX As Integer
        Dim strColorType As String

        strColorType = oChartShape.Tags.Item("ColorType")
        Select Case strColorType.ToUpper
            Case "CORRECTINCORRECT"
                If Not _TPSlide Is Nothing Then
                    If _TPSlide.SlideType = ITPSlide.TPSlideType.NumericSlide OrElse _TPSlide.SlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                        Dim seriesCount As Integer = CInt(oChartGraph.SeriesCollection.Count)
                        ' With several series, except on a doughnut, each whole series gets the
                        ' value -4105. Per-point correctness coloring applies only to a single
                        ' series or to a doughnut, and it colors the last series.
                        If seriesCount > 1 AndAlso Not ChartType = ITPChart.TPChartType.Doughnut Then
                            For CX = 1 To seriesCount
                                oChartGraph.SeriesCollection(CX).Fill.ForeColor.SchemeColor = -4105
                            Next
                        Else
                            If seriesCount > 0 Then
                                If ChartType = ITPChart.TPChartType.Vertical OrElse _
                                ChartType = ITPChart.TPChartType.Horizontal OrElse _
                                ChartType = ITPChart.TPChartType.Offset Then
                                    ' On bar charts, point INDEX is matched to result INDEX - 1,
                                    ' so results must be in plotted order and there must be at
                                    ' least as many results as points. Correct results get scheme
                                    ' color 10, incorrect 3 and NoValue 48, and any other value
                                    ' type keeps its color.
                                    For INDEX As Integer = 1 To oChartGraph.SeriesCollection(seriesCount).Points.Count
                                        If oResults.Results(INDEX - 1).ValueType = eValueType.Correct Then
                                            ' Each recolor hides the fill and writes -4142 before
                                            ' the final scheme color, the same sequence used
                                            ' throughout both overloads.
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 10
                                        ElseIf oResults.Results(INDEX - 1).ValueType = eValueType.Incorrect Then
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 3
                                        ElseIf oResults.Results(INDEX - 1).ValueType = eValueType.NoValue Then
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 48
                                        End If
                                    Next
                                    'a pie chart
                                ElseIf ChartType = ITPChart.TPChartType.Doughnut OrElse _
                                ChartType = ITPChart.TPChartType.Pie OrElse _
                                ChartType = ITPChart.TPChartType.DistributedPie Then
                                    ' Pie and doughnut charts use the same colors, and correct
                                    ' slices are also exploded: 20 on a doughnut, 30 on a pie or
                                    ' distributed pie. Incorrect and NoValue slices keep their
                                    ' current explosion.
                                    For INDEX As Integer = 1 To oChartGraph.SeriesCollection(seriesCount).Points.Count
                                        If oResults.Results(INDEX - 1).ValueType = eValueType.Correct Then
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 10
                                            If ChartType = ITPChart.TPChartType.Doughnut Then
                                                If oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Explosion <> 20 Then
                                                    oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Explosion = 20
                                                End If
                                            Else
                                                If oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Explosion <> 30 Then
                                                    oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Explosion = 30
                                                End If
                                            End If
                                        ElseIf oResults.Results(INDEX - 1).ValueType = eValueType.Incorrect Then
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 3
                                        ElseIf oResults.Results(INDEX - 1).ValueType = eValueType.NoValue Then
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.Visible = False
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                            oChartGraph.SeriesCollection(seriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 48
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Colors a chart built for a question instead of results. The scheme comes from the ColorType
    ''' tag, or from the global settings when the tag is empty or unrecognized, and in that case the
    ''' tags are written so that later calls and SetLabelColors see the same choice. In the scheme
    ''' and defined paths, points before oldNumAnswers + 1 are left alone; passing 3 on a five-point
    ''' chart recolors only points 4 and 5, and every call in this class passes 0.
    ''' </summary>
    Public Sub SetChartColors(ByRef oQuestion As TTQuestion, ByRef oChartShape As PowerPoint.Shape, ByRef oChartGraph As Graph.Chart, ByVal ChartType As ITPChart.TPChartType, Optional ByVal oldNumAnswers As Integer = 0)
        Dim CX As Integer
        Dim CT As Integer
        Dim fBackgrdPoint As Boolean = False
        Dim oMultiChoiceQuestion As MultiChoiceQuestion
        Dim JJ As Integer
        Dim astrColors() As String = Nothing

        ' The type defaults to the PowerPoint scheme. SCHEME and CORRECTINCORRECT tags leave the
        ' color array Nothing, and only the defined-color paths below read it.
        Dim eColorType As TTTPSettings.TPChartColorType = TTTPSettings.TPChartColorType.PowerPointScheme

        Select Case oChartShape.Tags.Item("ColorType").ToUpper
            Case "SCHEME"
                eColorType = TTTPSettings.TPChartColorType.PowerPointScheme
            Case "DEFINED"
                eColorType = TTTPSettings.TPChartColorType.Defined
                ' DefinedColors is a comma-separated list of scheme color numbers, and series or
                ' point N uses entry N - 1.
                astrColors = Split(oChartShape.Tags.Item("DefinedColors"), ",")
            Case "CORRECTINCORRECT"
                eColorType = TTTPSettings.TPChartColorType.Correct_Incorrect
            ' Without a usable tag, the global color type is taken and an 11-entry array is built:
            ' chart colors 0 to 9, then the label color at index 10, which SetLabelColors later
            ' reads back from the DefinedColors tag.
            Case Else
                eColorType = g_oSettings.ChartColorType
                ReDim astrColors(10)
                For JJ = 0 To 9
                    astrColors(JJ) = g_oSettings.TPChartColors(JJ)
                Next
                astrColors(10) = g_oSettings.DefinedLabelColor

                ' Records the resolved type so that later calls take a tagged branch above instead
                ' of reading the global settings again.
                If eColorType = TTTPSettings.TPChartColorType.Defined Then
                    oChartShape.Tags.Add("ColorType", "DEFINED")
                ElseIf eColorType = TTTPSettings.TPChartColorType.Correct_Incorrect Then
                    oChartShape.Tags.Add("ColorType", "CORRECTINCORRECT")
                Else
                    oChartShape.Tags.Add("ColorType", "SCHEME")
                End If

                ' DefinedColors is written for every resolved type, as 11 comma-joined entries.
                oChartShape.Tags.Add("DefinedColors", Join(astrColors, ","))
        End Select

        'Code to color the bars on a bar chart if only a single series defined. Otherwise, the color is on color for the entire series of bars will be whatever defined for 

        Dim iSeriesCount As Integer
        ' Several series, except on a doughnut, are colored series by series; a single series, or
        ' any doughnut, is colored point by point on the last series.
        iSeriesCount = oChartGraph.SeriesCollection.Count
        If iSeriesCount > 1 AndAlso Not ChartType = ITPChart.TPChartType.Doughnut Then
            'Multiple Series
            For CX = 1 To iSeriesCount
                If eColorType = TTTPSettings.TPChartColorType.PowerPointScheme Then
                    oChartGraph.SeriesCollection(CX).Fill.ForeColor.SchemeColor = -4105
                ElseIf eColorType = TTTPSettings.TPChartColorType.Defined Then
                    oChartGraph.SeriesCollection(CX).Fill.ForeColor.SchemeColor = CInt(astrColors(CX - 1))

                ElseIf eColorType = TTTPSettings.TPChartColorType.Correct_Incorrect Then
                    oChartGraph.SeriesCollection(CX).Fill.ForeColor.SchemeColor = -4105
                Else
                    ' A color type that matches none of the named cases uses global chart color 8
                    ' for every series.
                    oChartGraph.SeriesCollection(CX).Fill.ForeColor.SchemeColor = g_oSettings.TPChartColors(8)
                End If
            Next
        ElseIf iSeriesCount > 0 Then
            If eColorType = TTTPSettings.TPChartColorType.PowerPointScheme Then
                ' Horizontal and Offset run from the last point back to the first and ignore
                ' oldNumAnswers. A point whose fill type is -4142 is skipped and keeps its current
                ' fill, and every other point gets -4105.
                If ChartType = ITPChart.TPChartType.Horizontal Then
                    'write in reverse order - this one takes the longest to complete
                    Dim NumAnswers As Integer = oChartGraph.SeriesCollection(iSeriesCount).Points.Count + 1
                    For INDEX As Integer = oChartGraph.SeriesCollection(iSeriesCount).Points.Count To 1 Step -1
                        ' The flag marks the current point as skipped and is cleared right after
                        ' it, so it never carries over to the next point.
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                            fBackgrdPoint = True
                        End If
                        If fBackgrdPoint = False Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                        Else
                            fBackgrdPoint = False
                        End If
                        CT = CT + 1
                    Next INDEX
                ElseIf ChartType = ITPChart.TPChartType.Offset Then
                    'write in offset - this one takes the longest to complete
                    Dim NumAnswers As Integer = oChartGraph.SeriesCollection(iSeriesCount).Points.Count + 1
                    For INDEX As Integer = oChartGraph.SeriesCollection(iSeriesCount).Points.Count To 1 Step -1
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                            fBackgrdPoint = True
                        End If
                        If fBackgrdPoint = False Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                        Else
                            fBackgrdPoint = False
                        End If
                        CT = CT + 1
                    Next INDEX
                ElseIf ChartType = ITPChart.TPChartType.Doughnut Or ChartType = ITPChart.TPChartType.Pie Or ChartType = ITPChart.TPChartType.DistributedPie Then
                    'write in normal order
                    Dim NumAnswers As Integer = oldNumAnswers + 1
                    ' Pie types start at point oldNumAnswers + 1. Each slice's explosion is set to
                    ' 0, or to 25 on a distributed pie, its legend entry font and fill get -4105
                    ' and the fill is made solid. A slice whose fill type is -4142 is hidden first
                    ' and made visible again after the fill is set.
                    For INDEX As Integer = NumAnswers To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                        If ChartType <> ITPChart.TPChartType.DistributedPie Then
                            If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).explosion <> 0 Then
                                oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).explosion = 0
                            End If
                        Else '6.0.2893 - checking for no answers so the chart doesn't get exploded initially
                            If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion <> 25 Then
                                oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 25
                            End If
                        End If
                        '6.0.4096 - clicking on the Chart in type 'B' templates caused the chart to show the last answer as highlighted
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                            oChartGraph.Legend.LegendEntries(INDEX).Font.ColorIndex = -4105
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Solid()
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = True
                        Else
                            oChartGraph.Legend.LegendEntries(INDEX).Font.ColorIndex = -4105
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Solid()
                        End If
                    Next

                Else
                    'write in normal order
                    Dim NumAnswers As Integer = oldNumAnswers + 1
                    ' Other scheme charts, such as Vertical, also start at oldNumAnswers + 1 and
                    ' give every point -4105, with the hide-and-reset step only for points whose
                    ' fill type is -4142.
                    For INDEX As Integer = NumAnswers To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                        '6.0.4096 - clicking on the Chart in type 'B' templates caused the chart to show the last answer as highlighted
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                        Else
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                        End If
                    Next
                End If
            ElseIf eColorType = TTTPSettings.TPChartColorType.Correct_Incorrect Then
                ' Correct/incorrect coloring of a question chart needs a single or multiple
                ' response question whose answer count equals the number of plotted points; when
                ' the counts differ, the chart is left unchanged.
                If oQuestion.TPQuestionType = eQuestionType.SingleResponse OrElse oQuestion.TPQuestionType = eQuestionType.MultiResponse Then
                    oMultiChoiceQuestion = oQuestion
                    If Not oMultiChoiceQuestion Is Nothing AndAlso oMultiChoiceQuestion.AnswerCount = oChartGraph.SeriesCollection(iSeriesCount).Points.Count Then
                        If ChartType = ITPChart.TPChartType.Vertical OrElse _
                                ChartType = ITPChart.TPChartType.Horizontal OrElse _
                                ChartType = ITPChart.TPChartType.Offset Then
                            ' Graded questions color each bar by its answer's IsCorrect flag, 10
                            ' for correct and 3 for the rest, and ungraded questions color every
                            ' bar 48.
                            If oMultiChoiceQuestion.IsGraded Then
                                For INDEX As Integer = 1 To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                                    If oMultiChoiceQuestion.Answers(INDEX - 1).IsCorrect Then
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 10
                                    Else
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 3
                                    End If
                                Next
                            Else
                                'this allows the bar to change to the 'No Incorrect or Correct Answer' color
                                For INDEX As Integer = 1 To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 48
                                Next
                            End If
                            'a pie chart
                        ElseIf ChartType = ITPChart.TPChartType.Doughnut OrElse _
                                ChartType = ITPChart.TPChartType.Pie OrElse _
                                ChartType = ITPChart.TPChartType.DistributedPie Then
                            ' On pie and doughnut charts, correct slices get 10 and an explosion
                            ' of 20 on a doughnut or 30 on the pie types. Incorrect slices, and
                            ' every slice of an ungraded question, get -4105 and no explosion.
                            If oMultiChoiceQuestion.IsGraded Then
                                For INDEX As Integer = 1 To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                                    If oMultiChoiceQuestion.Answers(INDEX - 1).IsCorrect Then
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = 10
                                        If ChartType = ITPChart.TPChartType.Doughnut Then
                                            If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion <> 20 Then
                                                oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 20
                                            End If
                                        Else
                                            If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion <> 30 Then
                                                oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 30
                                            End If
                                        End If
                                    Else
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 0
                                    End If
                                Next
                            Else
                                'this allows the bar to change to the 'No Incorrect or Correct Answer' color
                                For INDEX As Integer = 1 To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                                    oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 0
                                Next
                            End If
                        End If
                    End If
                ElseIf oQuestion.TPQuestionType = eQuestionType.ShortAnswer OrElse oQuestion.TPQuestionType = eQuestionType.Numeric Then
                    ' Short answer and numeric charts are not colored per answer: every point gets
                    ' -4105, and when the chart has a legend each legend entry's font gets 48. The
                    ' answer count check above does not apply here.
                    For INDEX As Integer = 1 To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4105
                        If oChartGraph.HasLegend Then
                            oChartGraph.Legend.LegendEntries(INDEX).Font.ColorIndex = 48
                        End If
                    Next
                End If
            ElseIf (ChartType = ITPChart.TPChartType.Doughnut OrElse ChartType = ITPChart.TPChartType.Pie OrElse ChartType = ITPChart.TPChartType.DistributedPie) Then
                'write in normal order
                Dim NumAnswers As Integer = oldNumAnswers + 1
                ' Defined colors on pie types start at oldNumAnswers + 1 and set the explosion to
                ' 0, or 25 on a distributed pie, as in the scheme path. Slice N takes entry N - 1
                ' of the color list, so the list must have at least as many entries as there are
                ' points.
                For INDEX As Integer = NumAnswers To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                    If ChartType <> ITPChart.TPChartType.DistributedPie Then
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).explosion <> 0 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).explosion = 0
                        End If
                    Else '6.0.2893 - checking for no answers so the chart doesn't get exploded initially
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion <> 25 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Explosion = 25
                        End If
                    End If
                    If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = CInt(astrColors(INDEX - 1))
                    Else
                        oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = CInt(astrColors(INDEX - 1))

                    End If
                Next
            Else
                ' Defined colors on bar charts: each point from oldNumAnswers + 1 takes its entry
                ' from the color list.
                Dim NumAnswers As Integer = oldNumAnswers + 1
                For INDEX As Integer = NumAnswers To oChartGraph.SeriesCollection(iSeriesCount).Points.Count
                    ' Below version 12, a point whose fill type is -4142 is hidden and not
                    ' recolored, and the other points get the reset-then-color sequence.
                    If PowerPointVersion < 12 Then 'transparency option did not exist prior to PP2007
                        '6.0.5932 - (PP2003 - transparent charts don't initially display color options when selected.) - Added condition for transparent
                        'fill when setting color
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type = -4142 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                        End If
                        If oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Type <> -4142 Then
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = CInt(astrColors(INDEX - 1))
                        End If
                    Else
                        ' From version 12 on, every point is recolored, and a failure on one point
                        ' is swallowed so that the remaining points are still processed.
                        Try '6.0.4096 - clicking on the Chart in type 'B' templates caused the chart to show the last answer as highlighted
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.Visible = False
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = -4142
                            oChartGraph.SeriesCollection(iSeriesCount).Points(INDEX).Fill.ForeColor.SchemeColor = CInt(astrColors(INDEX - 1))
                        Catch ex As Exception

                        End Try
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets data label and category tick label colors from the ColorType tag that SetChartColors
    ''' writes: DEFINED uses a label color, and anything else uses -4105. Pie, doughnut and
    ''' distributed pie charts get no tick label change. Nothing is changed when the tag is Nothing.
    ''' </summary>
    Public Sub SetLabelColors(ByRef oChartShape As PowerPoint.Shape, ByRef oChartGraph As Graph.Chart, ByVal ChartType As ITPChart.TPChartType)
        Dim strColorType As String
        Dim CX As Integer
        Dim iColorCode As Integer = -1
        strColorType = oChartShape.Tags.Item("ColorType")
        'Set label colors based on the color format
        If Not (strColorType Is Nothing) Then
            Select Case strColorType.ToUpper
                Case "DEFINED"
                    ' The label color is the 11th DefinedColors entry when the list has exactly 11
                    ' entries; otherwise iColorCode stays -1 and the global DefinedLabelColor is
                    ' used.
                    If oChartShape.Tags.Item("DefinedColors") <> "" Then
                        Dim astrColors() As String = Split(oChartShape.Tags.Item("DefinedColors"), ",")
                        If astrColors.Length = 11 Then iColorCode = astrColors(10)
                    End If
                    If iColorCode = -1 Then
                        iColorCode = g_oSettings.DefinedLabelColor '6.0.5597 - Use the selected lable color instead of black
                    End If
                    ' Every data label of every series that has labels gets the color, and each
                    ' series reference is released after use.
                    For Each XSeries As Graph.Series In oChartGraph.SeriesCollection
                        If XSeries.HasDataLabels = True Then
                            For CX = 1 To XSeries.DataLabels.Count
                                XSeries.DataLabels.item(CX).Font.ColorIndex = iColorCode
                            Next
                        End If
                        ReleaseCOMObjects(XSeries)
                    Next
                    '6.0.2802 - label font colors changed for groups of four answers plus label.
                    If ChartType <> ITPChart.TPChartType.DistributedPie AndAlso ChartType <> ITPChart.TPChartType.Doughnut AndAlso ChartType <> ITPChart.TPChartType.Pie Then
                        ' Tick labels are recolored only on charts that have a category axis, and
                        ' the axis reference is released afterwards.
                        If oChartGraph.HasAxis(Graph.XlAxisType.xlCategory) Then
                            Dim cat As Graph.Axis = oChartGraph.Axes(Graph.XlAxisType.xlCategory)
                            cat.TickLabels.Font.ColorIndex = iColorCode
                            ReleaseCOMObjects(cat)
                        End If
                    End If
                ' Any tag other than DEFINED, including an empty one, gives data labels and
                ' category tick labels the value -4105.
                Case Else
                    For Each XSeries As Graph.Series In oChartGraph.SeriesCollection
                        If XSeries.HasDataLabels = True Then
                            For CX = 1 To XSeries.DataLabels.Count
                                XSeries.DataLabels.item(CX).Font.ColorIndex = -4105
                            Next
                        End If
                        ReleaseCOMObjects(XSeries)
                    Next
                    If ChartType <> ITPChart.TPChartType.DistributedPie AndAlso ChartType <> ITPChart.TPChartType.Doughnut AndAlso ChartType <> ITPChart.TPChartType.Pie Then
                        If oChartGraph.HasAxis(Graph.XlAxisType.xlCategory) Then
                            Dim Cat As Graph.Axis = oChartGraph.Axes(Graph.XlAxisType.xlCategory)
                            Cat.TickLabels.Font.ColorIndex = -4105
                            ReleaseCOMObjects(Cat)
                        End If
                    End If
            End Select
        End If
    End Sub
End Class
