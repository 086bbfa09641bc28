' Builds and maintains a clustered cylinder column chart as an MSGraph OLE object on a PowerPoint
' slide for a polling question, as a TPGraph subclass. AddChart places the hidden shape, names and
' tags it, runs PopulateChart and then FormatChart, and only then shows and animates it.
' ResetChart, PopulateChart and ShowResults each call the base version first and then re-apply
' data-label size and tick-label orientation. The shape's tags "LabelFormat", "ColorType" and
' "DefinedColors" hold per-chart settings, and an empty "LabelFormat" tag falls back to
' g_oSettings. Each method that opens the Graph chart object finishes with CloseChartGraph.
Option Explicit On
Imports Lorvonia.TTSessionLibrary

Public Class TPVerticalGraph
    Inherits TPGraph

   Public Sub New(ByVal oSlide As DraleZa.TPPollingSlide)
      MyBase.New(oSlide)
   End Sub

   Public Overrides ReadOnly Property ChartType() As DraleZa.ITPChart.TPChartType
      Get
         Return ITPChart.TPChartType.Vertical
      End Get
   End Property

   Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, _
                                 ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType)
      MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

      Dim oGraph As Microsoft.Office.Interop.PowerPoint.Shape
      Dim iHeight As Integer
      Dim iTop As Integer
      Dim iLeft As Integer
      Dim iWidth As Integer

      ' The chart takes the right half of the slide, shifted 5 points left: on a 720 by 540 slide,
      ' left is 355, width 360 and height 405 (75% of the height). These Double results are stored
      ' in Integers, so fractions are rounded.
      iLeft = (PPApp.ActivePresentation.PageSetup.SlideWidth / 2) - 5
      iWidth = PPApp.ActivePresentation.PageSetup.SlideWidth / 2
         iHeight = (PPApp.ActivePresentation.PageSetup.SlideHeight) * 0.75

      ' The top edge lines up with an existing text shape: "TPResults" on short answer and numeric
      ' slides, "TPAnswers" otherwise. If the named shape lookup throws, the top falls back to 125
      ' or 0.
      Select Case iTPSlideType
         Case ITPSlide.TPSlideType.ShortAnswerSlide, ITPSlide.TPSlideType.NumericSlide
         Try
            iTop = oSlide.Shapes("TPResults").Top
         Catch ex As Exception
            iTop = 125
         End Try

         Case Else
         Try
            iTop = oSlide.Shapes("TPAnswers").Top
         Catch ex As Exception
            iTop = 0
         End Try
      End Select

      ' "MSGraph.Chart" is the ProgID of the embedded Microsoft Graph object, whose Chart is
      ' reached later through OLEFormat.Object.
      oGraph = oSlide.Shapes.AddOLEObject(iLeft, iTop, iWidth, iHeight, "MSGraph.Chart")

      ' The shape stays hidden while it is filled and formatted, and becomes visible only after
      ' FormatChart returns.
      oGraph.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
      oGraph.Name = "TPChart"
      ' Stores the numeric ChartType (Vertical) as a tag on the shape, next to the fixed name
      ' "TPChart".
      oGraph.Tags.Add("Type", CLng(ChartType))

      'Call PopulateChart with default data
      Me.PopulateChart(oQuestion, oGraph)
      ' Formatting runs after population because FormatDataLabels loops over the chart's
      ' SeriesCollection, which needs the populated series.
      Me.FormatChart(oQuestion, oGraph)

      oGraph.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

      'animate the chart
      MyBase.AddAnimation(oGraph)

   End Sub

   ''' <summary>
   ''' Same steps as PopulateChart after the base reset: label size from the question type, data
   ''' labels re-applied, tick orientation set from the label format, then the chart is closed.
   ''' </summary>
   Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)

      Dim oChart As Microsoft.Office.Interop.Graph.Chart
      Dim iLabelSize As Integer = 12
      Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion
      Dim oNRQ As Lorvonia.TTSessionLibrary.NumericResponseQuestion
      Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
      Dim eLabelFormat As TTTPSettings.LabelFormat

      MyBase.ResetChart(oQuestion, oChartShape)

      oChart = oChartShape.OLEFormat.Object

      'so we didn't have issues with the width of our horizontal labels being too long and overlapping each other.
      Select Case oQuestion.TPQuestionType
         Case eQuestionType.ShortAnswer
            oSAQ = oQuestion

         Case eQuestionType.Numeric
            oNRQ = oQuestion

         Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
            oMCQ = oQuestion
            ' Label size comes from the plot width split into two slots per answer and then
            ' halved. A 360-point plot with 4 answers gives 360 / 8 / 2 = 22.5, which
            ' GetClosestFont turns into a font size. Short answer and numeric questions keep 12.
            iLabelSize = Common.GetClosestFont(oChart.PlotArea.Width / (2 * oMCQ.AnswerCount) / 2)

      End Select

      FormatDataLabels(oChartShape, oChart, iLabelSize)
      ' An empty per-shape tag means no chart-specific choice was stored, so the global setting is
      ' used.
      If oChartShape.Tags("LabelFormat") <> "" Then
         eLabelFormat = oChartShape.Tags("LabelFormat")
      Else
         eLabelFormat = g_oSettings.TPChartLabelFormat
      End If

      ' Text labels are slanted 45 degrees so long category names do not overlap. Any other label
      ' format stays horizontal.
      If eLabelFormat = TTTPSettings.LabelFormat.Text Then
         oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 45
      Else
         oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 0
      End If

      CloseChartGraph(oChart)

   End Sub

   Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      Dim oChart As Microsoft.Office.Interop.Graph.Chart
      Dim iLabelSize As Integer = 12
      Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion
      Dim oNRQ As Lorvonia.TTSessionLibrary.NumericResponseQuestion
      Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion
      Dim eLabelFormat As TTTPSettings.LabelFormat

      MyBase.PopulateChart(oQuestion, oChartShape)

      oChart = oChartShape.OLEFormat.Object

      'so we didn't have issues with the width of our horizontal labels being too long and overlapping each other.
      Select Case oQuestion.TPQuestionType
         Case eQuestionType.ShortAnswer
            oSAQ = oQuestion

         Case eQuestionType.Numeric
            oNRQ = oQuestion

         Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
            oMCQ = oQuestion
            ' Same sizing rule as in ResetChart: plot width / (2 × AnswerCount) / 2, with 12 kept
            ' for other question types.
            iLabelSize = Common.GetClosestFont(oChart.PlotArea.Width / (2 * oMCQ.AnswerCount) / 2)

      End Select

      FormatDataLabels(oChartShape, oChart, iLabelSize)

      If oChartShape.Tags("LabelFormat") <> "" Then
         eLabelFormat = oChartShape.Tags("LabelFormat")
      Else
         eLabelFormat = g_oSettings.TPChartLabelFormat
      End If

      If eLabelFormat = TTTPSettings.LabelFormat.Text Then
         oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 45
      Else
         oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 0
      End If

      CloseChartGraph(oChart)
   End Sub

   ''' <summary>
   ''' The base class writes the results first. Then, only on numeric or short answer slides, the
   ''' data labels are resized and re-applied.
   ''' </summary>
   Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
      Dim oChart As Microsoft.Office.Interop.Graph.Chart
      Dim LabelSize As Integer

      MyBase.ShowResults(oResults, oChartShape, NumberFormat)

      'If we are resetting a numeric/shortanswer graph, then we have to fix the size of the labels that were overwritted 
      'when we added the results
      If _TPSlide.SlideType = ITPSlide.TPSlideType.NumericSlide OrElse _TPSlide.SlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then

         oChart = oChartShape.OLEFormat.Object

         'Call FormatDataLabels to format our change for the text and to reset our label font size
         If Not oChart Is Nothing Then
            ' Here the size is based on the number of results, not answers. A 360-point plot with
            ' 6 results gives 360 / 12 / 2 = 15.
            LabelSize = Common.GetClosestFont(oChart.PlotArea.Width / (2 * oResults.Results.Count) / 2)
            FormatDataLabels(oChartShape, oChart, LabelSize)
         End If

         CloseChartGraph(oChart)
      End If

   End Sub

   ''' <summary>
   ''' Applies the fixed look: cylinder columns, a flat 3D view with perspective, hidden axis
   ''' borders, tick settings by question type, and a value axis that starts at 0. It then applies
   ''' data labels, series colors and label colors, in that order.
   ''' </summary>
   Public Overrides Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      MyBase.FormatChart(oQuestion, oChartShape)

      Dim oGraph As Microsoft.Office.Interop.Graph.Chart
      Dim iLabelSize As Integer = 12
      Dim eLabelFormat As TTTPSettings.LabelFormat

      If oChartShape.Tags("LabelFormat") <> "" Then
         eLabelFormat = oChartShape.Tags("LabelFormat")
      Else
         eLabelFormat = g_oSettings.TPChartLabelFormat
      End If

      oGraph = oChartShape.OLEFormat.Object

      'clears the cluttered border by removing formatting
      oGraph.ChartArea.ClearFormats()

      ' A clustered cylinder column chart with the categories along the horizontal axis.
      oGraph.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlCylinderColClustered

      oGraph.DisplayBlanksAs = Microsoft.Office.Interop.Graph.XlDisplayBlanksAs.xlInterpolated

      'Set our vary by categories property so we can set our color scheme
      oGraph.ChartGroups(1).VaryByCategories = True

      'so we can have 3d effect
      oGraph.Rotation = 0
      ' Zero rotation and elevation give a straight-on view. Perspective 60 keeps the cylinders'
      ' depth visible.
      oGraph.Elevation = 0
      oGraph.Perspective = 60

      'position the plotarea in the chart area
      oGraph.PlotArea.Top = 50
      oGraph.PlotArea.Left = 0

      ' Axes 1 and 2 get the same border line style, and axis 2 also uses that value for its tick
      ' label position.
      oGraph.Axes(1).Border.LineStyle = -4142

      oGraph.Axes(2).Border.LineStyle = -4142

      oGraph.Axes(2).TickLabelPosition = -4142

      Select Case oQuestion.TPQuestionType
         '10/21/2007 DE381 SA/NR Questions don't have anything in their buffers
         Case eQuestionType.ShortAnswer
            Dim oSAQ As Lorvonia.TTSessionLibrary.ShortAnswerQuestion = oQuestion
            ' Short answer and numeric charts always get horizontal category labels, whatever the
            ' label format setting.
            oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 0

         Case eQuestionType.Numeric
            Dim oNRQ As Lorvonia.TTSessionLibrary.NumericResponseQuestion = oQuestion
            oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 0

         Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
            Dim oMCQ As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion

            If eLabelFormat = TTTPSettings.LabelFormat.Text Then
               oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 45
            Else
               oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Orientation = 0
            End If

            ' Up to 7 answers use 12-point category labels. Eight or more use 10 points so the
            ' labels fit.
            If oMCQ.AnswerCount < 8 Then
               oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Font.Size = 12
            Else
               oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabels.Font.Size = 10
            End If

            iLabelSize = Common.GetClosestFont(oGraph.PlotArea.Width / (2 * oMCQ.AnswerCount) / 2)

      End Select

      ' The value axis is pinned at 0 so bar heights are not measured from an automatic, possibly
      ' higher, floor.
      oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).MinimumScaleIsAuto = False
      oGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).MinimumScale = 0

      'Call FormatDataLabels
      FormatDataLabels(oChartShape, oGraph, iLabelSize)

      'Call SetChartColors
      SetChartColors(oQuestion, oChartShape, oGraph, ChartType, 0)

      'Call SetLabelColors
      SetLabelColors(oChartShape, oGraph, ChartType)

      CloseChartGraph(oGraph)

   End Sub

   ''' <summary>
   ''' Turns on data labels for every series, with the given font size and a color. The color is
   ''' taken from the shape's tags when ColorType is "DEFINED" (case-insensitive), and each label is
   ''' lifted by its font size.
   ''' </summary>
   Private Sub FormatDataLabels(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart, ByVal iDataLabelSize As Integer)
      Dim oLabel As Microsoft.Office.Interop.Graph.DataLabel = Nothing
      Dim oSeries As Microsoft.Office.Interop.Graph.Series = Nothing
      Dim sColors() As String
      Dim iLabelColor As Integer

      iLabelColor = -4105

      'Tokenize DefinedColors
      If oChartShape.Tags("ColorType").ToUpper() = "DEFINED" AndAlso _
            oChartShape.Tags("DefinedColors") <> "" Then

         ' The defined color list must have at least 11 comma-separated numeric entries. Entry
         ' index 10 is the label color, and a shorter list or a non-numeric entry makes the index
         ' or CInt throw.
         sColors = Split(oChartShape.Tags("DefinedColors"), ",")
         iLabelColor = CInt(sColors(10))
      End If

      'Loop through our series
      For Each oSeries In oChartGraph.SeriesCollection
         'so we can reset our labels to default placement not outside end
         oSeries.HasDataLabels = False
         ' Turning labels off and back on resets each label to its default position before the
         ' offset is applied.
         oSeries.HasDataLabels = True

         'Turn on DataLabels, apply our formatting
         oSeries.DataLabels().font.size = iDataLabelSize
         oSeries.DataLabels().font.colorindex = iLabelColor

         ' Each label moves up by the font size; a label at top 200 with size 15 moves to 185. A
         ' failure on one label is ignored, so the remaining labels are still moved.
         For Each oLabel In oSeries.DataLabels()
            'so that the slide label actually appears on the slide
            Try

               'give all our labels the same distance from the top of the bar
               oLabel.Top = oLabel.Top - oSeries.DataLabels().font.size
            Catch ex As Exception
            End Try
         Next
      Next

      ' Releases the COM references left in the loop variables, namely the last series and the
      ' last label visited.
      ReleaseCOMObjects(oSeries)
      ReleaseCOMObjects(oLabel)

   End Sub

End Class
