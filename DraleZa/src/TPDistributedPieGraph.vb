' Builds and restyles a 3D exploded pie chart as an MSGraph OLE object on a polling slide,
' overriding the base graph's add, reset, populate, format and show-results steps. AddChart places
' a hidden chart object relative to an existing results or answers shape. It then runs
' PopulateChart and FormatChart before showing the object and adding animations. The reset,
' populate and format overrides each call their base version first, take the Graph.Chart from the
' shape's OLEFormat.Object, and rebuild data labels through the private FormatDataLabels before
' passing the chart to CloseChartGraph. ShowResults does the same only for numeric and
' short-answer slides.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Lorvonia

''' <summary>
''' initialises any default methods for this chart type
''' </summary>
''' <remarks></remarks>
Public Class TPDistributedPieGraph
    Inherits TPGraph

    ''' <summary>
    ''' Passes the polling slide straight to the base constructor; the class keeps no fields of its
    ''' own.
    ''' </summary>
    Sub New(ByVal oSlide As TPPollingSlide)
        MyBase.New(oSlide)
    End Sub

    ''' <summary>
    ''' AddChart stores this value in the shape's Type tag, and FormatChart passes it to
    ''' SetChartColors and SetLabelColors.
    ''' </summary>
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.DistributedPie
        End Get
    End Property
    ''' <summary>
    ''' Used to add a chart to the current slide being worked on
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddChart(ByVal oQuestion As TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        ' AddOLEObject takes left, top, width and height in that order, so iWidth becomes the left
        ' edge, iHeight the width and iLeft the height. For a 720 by 540 slide that gives a left
        ' edge of 355, a width of 360 and a height of 405, which fills the right half of the slide
        ' from iTop down.
        Dim iWidth As Integer = (PPApp.ActivePresentation.PageSetup.SlideWidth / 2) - 5
        Dim iTop As Integer
        Dim iHeight As Integer = PPApp.ActivePresentation.PageSetup.SlideWidth / 2
        Dim iLeft As Integer
        iLeft = PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75

        ' now, what type of slide is it?
        Select Case iTPSlideType

            ' Multiple-choice and true/false slides align the chart's top with the TPResults
            ' shape. If no shape has that name, Shapes.Item throws and the chart starts at the top
            ' of the slide.
            Case ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.TrueFalse
                Try
                    ' get the results first and then the anwers
                    iTop = oSlide.Shapes.Item("TPResults").Top

                Catch ex As Exception
                    iTop = 0

                End Try

                ' short answer and numeric

            Case Else
                ' All other slide types align with the TPAnswers shape, falling back to 0 in the
                ' same way.
                Try
                    iTop = oSlide.Shapes.Item("TPAnswers").Top

                Catch ex As Exception
                    iTop = 0

                End Try


        End Select

        ' add the OLE object
        Dim oChartShape As PowerPoint.Shape = oSlide.Shapes.AddOLEObject(iWidth, iTop, iHeight, iLeft, "MSGraph.Chart")
        ' The object stays hidden while it is filled and styled. PopulateChart runs first so that
        ' the series exist when FormatChart sizes the labels from their point counts.
        oChartShape.Visible = MsoTriState.msoFalse
        ' Every chart added here gets the same name, and the Type tag records the chart kind given
        ' by ChartType.
        oChartShape.Name = "TPChart"
        oChartShape.Tags.Add("Type", ChartType)

        ' populate it
        PopulateChart(oQuestion, oChartShape)

        ' now, format it
        FormatChart(oQuestion, oChartShape)

        ' The chart is shown only after both steps have finished, and the base then adds
        ' animations to the completed shape.
        oChartShape.Visible = MsoTriState.msoTrue

        ' add the animations
        MyBase.AddAnimation(oChartShape)

    End Sub

    ''' <summary>
    ''' After the base reset, the labels are rebuilt because their font size depends on the current
    ''' point count and plot width.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)

        Dim oChartGraph As Graph.Chart = CType(oChartShape.OLEFormat.Object, Graph.Chart)


        Select Case oQuestion.TPQuestionType
            Case TTSessionLibrary.eQuestionType.SingleResponse, TTSessionLibrary.eQuestionType.MultiResponse
                Dim oMultiChoiceQuestion As TTSessionLibrary.MultiChoiceQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oShortAnswerQuestion As TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.Numeric
                Dim oNumericQuestion As TTSessionLibrary.NumericResponseQuestion = oQuestion

        End Select


        FormatDataLabels(oChartShape, oChartGraph)

        CloseChartGraph(oChartGraph)

    End Sub

    ''' <summary>
    ''' Once the base has filled the data, the labels are rebuilt so that their font fits the new
    ''' number of points.
    ''' </summary>
    Public Overrides Sub PopulateChart(ByVal oQuestion As TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)

        Dim oChartGraph As Graph.Chart = CType(oChartShape.OLEFormat.Object, Graph.Chart)

        Select Case oQuestion.TPQuestionType
            Case TTSessionLibrary.eQuestionType.SingleResponse, TTSessionLibrary.eQuestionType.MultiResponse
                Dim oMultiChoiceQuestion As TTSessionLibrary.MultiChoiceQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oShortAnswerQuestion As TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.Numeric
                Dim oNumericQuestion As TTSessionLibrary.NumericResponseQuestion = oQuestion

        End Select

        FormatDataLabels(oChartShape, oChartGraph)

        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' Only numeric and short-answer slides get their labels rebuilt after the base shows results.
    ''' Other slide types leave the labels as the base left them.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As TTSessionLibrary.TTResults, ByRef oChartShape As PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        Dim oChartGraph As Graph.Chart

        MyBase.ShowResults(oResults, oChartShape, NumberFormat)
        If _TPSlide.SlideType = ITPSlide.TPSlideType.NumericSlide OrElse _TPSlide.SlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then

            oChartGraph = CType(oChartShape.OLEFormat.Object, Graph.Chart)

            ' If the OLE object returns Nothing, the labels are skipped, but CloseChartGraph still
            ' receives that Nothing.
            If Not oChartGraph Is Nothing Then
                FormatDataLabels(oChartShape, oChartGraph)
            End If
            CloseChartGraph(oChartGraph)
        End If

    End Sub

    ''' <summary>
    ''' Prior chart-area formats are cleared before the type changes to a 3D exploded pie.
    ''' VaryByCategories then gives each slice its own colour rather than one colour per series.
    ''' </summary>
    Public Overrides Sub FormatChart(ByVal oQuestion As TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        MyBase.FormatChart(oQuestion, oChartShape)

        Dim oChartGraph As Graph.Chart = CType(oChartShape.OLEFormat.Object, Graph.Chart)

        oChartGraph.ChartArea.ClearFormats()

        oChartGraph.ChartType = Graph.XlChartType.xl3DPieExploded

        oChartGraph.ChartGroups(1).VaryByCategories = True
        oChartGraph.HasLegend = True
        oChartGraph.Legend.Position = Graph.XlLegendPosition.xlLegendPositionBottom

        ' AutoScaleFont is turned off so the legend font stays at 12 points when the chart is
        ' resized.
        oChartGraph.Legend.AutoScaleFont = False
        oChartGraph.Legend.Font.Size = 12

        oChartGraph.PlotArea.Border.LineStyle = Graph.XlLineStyle.xlLineStyleNone

        Select Case oQuestion.TPQuestionType
            Case TTSessionLibrary.eQuestionType.SingleResponse, TTSessionLibrary.eQuestionType.MultiResponse
                Dim oMultiChoiceQuestion As TTSessionLibrary.MultiChoiceQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oShortAnswerQuestion As TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case TTSessionLibrary.eQuestionType.Numeric
                Dim oNumericQuestion As TTSessionLibrary.NumericResponseQuestion = oQuestion

        End Select


        ' add the data labels
        FormatDataLabels(oChartShape, oChartGraph)

        ' set the colours of the series
        SetChartColors(oQuestion, oChartShape, oChartGraph, ChartType, 0)

        ' formats the labels colours
        SetLabelColors(oChartShape, oChartGraph, ChartType)

        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' Rebuilds the data labels of every series with top alignment, a font sized from the plot
    ''' width and point count, and one colour taken from the shape's tags.
    ''' </summary>
    Private Sub FormatDataLabels(ByRef oChartShape As PowerPoint.Shape, ByRef oChartGraph As Graph.Chart)
        Dim oSeries As Graph.Series
        Dim chartSize As Integer = 12
        Dim iColor As Integer = Graph.XlColorIndex.xlColorIndexAutomatic
        Dim sParts() As String
        'formats the items for each datapoint
        If oChartShape.Tags.Item("ColorType").ToUpper = "DEFINED" AndAlso oChartShape.Tags.Item("DefinedColors") <> "" Then
            ' This branch needs ColorType to be DEFINED in any letter case and DefinedColors to be
            ' non-empty. The eleventh comma-separated entry is then read as the label colour
            ' index, and a list with fewer than eleven entries, or a non-numeric entry there,
            ' throws.
            sParts = Split(oChartShape.Tags.Item("DefinedColors"), ",")
            iColor = CInt(sParts(10))
        Else
            ' Otherwise the labels use the chart's automatic colour.
            iColor = Graph.XlColorIndex.xlColorIndexAutomatic
        End If
        For Each oSeries In oChartGraph.SeriesCollection()

            'Must toggle HasDataLabels to use AutoScaleFont
            oSeries.HasDataLabels = False
            'Add data labels
            oSeries.HasDataLabels = True
            oSeries.DataLabels.AutoScaleFont = False
            oSeries.DataLabels.VerticalAlignment = Graph.XlVAlign.xlVAlignTop

            ' The requested size is the plot width divided by four times the point count, passed
            ' through GetClosestFont. For a plot 400 wide with 5 slices, the request is 400 / 10 /
            ' 2 = 20.
            chartSize = Common.GetClosestFont((oChartGraph.PlotArea.Width / (2 * oSeries.Points.Count)) / 2)
            oSeries.DataLabels.font.size = chartSize

            ' Every series gets the same colour index, chosen once before the loop.
            oSeries.DataLabels.font.colorindex = iColor
        Next
    End Sub

End Class
