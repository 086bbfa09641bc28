' Builds a 3D pie poll chart as an MSGraph OLE object named TPChart on the right half of a
' PowerPoint slide, with a bottom legend and data labels. AddChart creates the hidden shape;
' PopulateChart and FormatChart then fill and style it before it is shown and animated.
' FormatChart sets the chart type, legend and border, sizes labels from the plot width and the
' number of points, and finally applies chart and label colors. ShowResults reruns the label
' formatting for numeric and short answer slides only.
Option Explicit On

Public Class TPPieGraph
    Inherits TPGraph

    Public Sub New(ByVal oSlide As TPPollingSlide)
        MyBase.New(oSlide)
    End Sub

#Region " Props & Methods "
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.Pie
        End Get
    End Property

    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim iTop0 As Integer
        Dim iLeft As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer

        'Add the chart
        'Ideally this will be the width and height of the body text placeholder from the master slide
        'adding any more height at this point causes the bottom of the chart to run into the slide number
        'placeholder
        iLeft = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5)
        iWidth = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2)
        iHeight = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        ' The chart's top follows TPResults on short answer and numeric slides and TPAnswers
        ' otherwise. If that shape is missing, the lookup throws and the top falls back to 0.
        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.ShortAnswerSlide, ITPSlide.TPSlideType.NumericSlide
                Try
                    iTop0 = oSlide.Shapes.Item("TPResults").Top
                Catch ex As Exception
                    iTop0 = 0
                End Try

            Case Else
                Try
                    iTop0 = oSlide.Shapes.Item("TPAnswers").Top
                Catch ex As Exception
                    iTop0 = 0
                End Try
        End Select

        Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape = oSlide.Shapes.AddOLEObject(iLeft, iTop0, iWidth, iHeight, _
                                        ClassType:="MSGraph.Chart")
        With oChartShape
            .Visible = Microsoft.Office.Core.MsoTriState.msoFalse
            .Name = "TPChart"

            'Bookmark this as a special chart for changing colors and turning on datalabels
            .Tags.Add("Type", ChartType)

            ' Population runs before formatting so the styling and label sizes use the filled
            ' series. The shape is shown and animated only after both have run.
            PopulateChart(oQuestion, oChartShape)
            FormatChart(oQuestion, oChartShape)

            .Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            MyBase.AddAnimation(oChartShape)

        End With

    End Sub

    ''' <summary>
    ''' After the base reset, the data labels are recreated and sized for the rebuilt series, then
    ''' the graph is closed.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object

        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oQuestionSA As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.Numeric
                Dim oQuestionNR As Lorvonia.TTSessionLibrary.NumericResponseQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion
        End Select
        FormatDataLabels(oChartShape, oChartGraph)

        CloseChartGraph(oChartGraph)
    End Sub

    ''' <summary>
    ''' Same flow as ResetChart but after base population; the label size is recomputed from the new
    ''' point count.
    ''' </summary>
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object

        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oQuestionSA As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.Numeric
                Dim oQuestionNR As Lorvonia.TTSessionLibrary.NumericResponseQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion
        End Select

        FormatDataLabels(oChartShape, oChartGraph)

        CloseChartGraph(oChartGraph)
    End Sub

    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        MyBase.ShowResults(oResults, oChartShape, NumberFormat)

        ' Only numeric and short answer slides get their labels redone after results are shown;
        ' other slide types keep the base result display.
        If (_TPSlide.SlideType = ITPSlide.TPSlideType.NumericSlide OrElse _TPSlide.SlideType = ITPSlide.TPSlideType.ShortAnswerSlide) Then

            Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object
            If (oChartGraph IsNot Nothing) Then
                FormatDataLabels(oChartShape, oChartGraph)
            End If

            ' CloseChartGraph is called even when no graph object was obtained.
            CloseChartGraph(oChartGraph)

        End If

    End Sub

    ''' <summary>
    ''' Restyles from scratch: ClearFormats drops earlier formatting before the type becomes a 3D
    ''' pie. VaryByCategories gives each slice its own color, and the legend is placed at the
    ''' bottom.
    ''' </summary>
    Public Overrides Sub FormatChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.FormatChart(oQuestion, oChartShape)

        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object

        oChartGraph.ChartArea.ClearFormats()
        oChartGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DPie

        oChartGraph.ChartGroups(1).VaryByCategories = True
        oChartGraph.HasLegend = True

        'The legend is displayed at the bottom.
        oChartGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionBottom
        ' Auto-scaling is turned off so the legend stays at 12 points when the chart is resized.
        oChartGraph.Legend.AutoScaleFont = False
        oChartGraph.Legend.Font.Size = 12
        oChartGraph.PlotArea.Border.LineStyle = -4142 'Turn off Plotarea border line

        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.ShortAnswer
                Dim oQuestionSA As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.Numeric
                Dim oQuestionNR As Lorvonia.TTSessionLibrary.NumericResponseQuestion = oQuestion
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion
        End Select

        FormatDataLabels(oChartShape, oChartGraph)
        ' Colors are applied after label formatting so they reach the labels just recreated.
        SetChartColors(oQuestion, oChartShape, oChartGraph, ChartType, 0)
        SetLabelColors(oChartShape, oChartGraph, ChartType)

        CloseChartGraph(oChartGraph)

    End Sub

#End Region

#Region " Private Routines "

    ''' <summary>
    ''' Unlike the offset chart, the label size is computed here for each series, from the plot
    ''' width and that series' point count. For example, a 300-point plot with 5 slices gives 300 /
    ''' 10 / 2 = 15 before GetClosestFont. Labels are aligned to the top and not shifted.
    ''' </summary>
    Private Sub FormatDataLabels(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        Dim iDataLabelSize As Integer = 12 'Default label size proportional to chart size
        Dim iDataLabelColor As Integer = -4105 'Default label color to application settings: Auto
        Dim strColors() As String

        ' When ColorType is DEFINED and DefinedColors is not empty, the eleventh comma-separated
        ' entry becomes the label color. Fewer than 11 entries, or a non-numeric entry, throws
        ' here.
        If (oChartShape.Tags("ColorType").ToUpper = "DEFINED") Then
            If (oChartShape.Tags("DefinedColors") <> "") Then
                strColors = Split(oChartShape.Tags("DefinedColors"), ",")
                iDataLabelColor = CInt(strColors(10)) 'Defined colors store the label color as the last index
            End If
        End If

        Dim oSeries As Microsoft.Office.Interop.Graph.Series

        'Set the text format for each data label in the graph.
        For Each oSeries In oChartGraph.SeriesCollection
            ' Turning labels off and then on recreates them for the current points before they are
            ' restyled.
            oSeries.HasDataLabels = False
            oSeries.HasDataLabels = True

            'Turn off font auto-scaling so the labels keep the size set below.
            oSeries.DataLabels.AutoScaleFont = False

            'Data labels are aligned to the top.
            oSeries.DataLabels.VerticalAlignment = -4160

            'Font size from the plot area width and the number of points
            iDataLabelSize = Common.GetClosestFont(oChartGraph.PlotArea.Width / (2 * (oSeries.Points.Count)) / 2)

            'Set the label size and color
            oSeries.DataLabels.font.size = iDataLabelSize
            ' Every series gets the same color: either the Auto default or the defined label
            ' color.
            oSeries.DataLabels.font.colorindex = iDataLabelColor

        Next

    End Sub

#End Region

End Class
