' Builds and lays out a horizontal bar chart for a polling slide, placed beside the slide's
' TPAnswers text shape. AddChart inserts a hidden MSGraph OLE object named TPChart, styles the
' bars, fills it through PopulateChart, then shows and animates it. The populate and reset paths
' end in FormatChart, which restarts a 500 ms timer. The tick handler finds the TPChart and
' TPAnswers shapes on the slide again by name. It then sizes the chart from the number of answer
' paragraphs, sizes the data labels, applies colors and moves the chart into place.
Option Explicit On

Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary

Public Class TPHorizontalGraph
	Inherits DraleZa.TPGraph

	''' <summary>
	''' Windows Forms timer shared by every FormatChart call; its Tick is raised on the UI message
	''' loop, so the delayed layout runs only while messages are being pumped.
	''' </summary>
	Dim WithEvents tmrFormat As Timer

	Public Sub New(ByVal oSlide As DraleZa.TPPollingSlide)
		MyBase.New(oSlide)
		tmrFormat = New Timer()
	End Sub

	Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
		Get
			Return ITPChart.TPChartType.Horizontal
		End Get
	End Property

	Public Overrides Sub Convert2008Chart(ByRef oSlide As Slide)
		MyBase.Convert2008Chart(oSlide)
	End Sub

	Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Slide, ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType)
		MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

		System.Windows.Forms.Application.DoEvents()

		Dim iHeight As Integer
		Dim iLeft As Integer
		Dim iTop As Integer
		Dim iWidth As Integer

		Dim oChartShape As Shape
		Dim oAnswerShape As Shape = Common.GetShape(oSlide, "TPAnswers")

		If oAnswerShape Is Nothing Then Exit Sub

		' The chart starts 100 points left of the answer text, spans the full slide width and
		' takes the height of the answer text's bounding box; the tick handler later recomputes
		' its height and position.
		iLeft = oAnswerShape.Left - 100
		iWidth = Common.PPApp.ActivePresentation.PageSetup.SlideWidth
		iHeight = oAnswerShape.TextFrame.TextRange.BoundHeight
		iTop = oAnswerShape.Top

		'****************************************
		'Used to add graph at TPAnswers shape
		'****************************************
		oChartShape = oSlide.Shapes.AddOLEObject(iLeft, iTop, iWidth, iHeight, "MSGraph.Chart")
		' Kept hidden while it is styled and filled, and shown only after the answer text has been
		' raised above it.
		oChartShape.Visible = MsoTriState.msoFalse
		oChartShape.Name = "TPChart"
		' The Type tag stores the chart kind on the shape itself.
		oChartShape.Tags.Add("Type", ChartType)

		Dim oChartGraph As Chart = oChartShape.OLEFormat.Object
		Dim oAxis As Axis

		If Not oChartGraph Is Nothing Then
			oChartGraph.ChartArea.ClearFormats()
			oChartGraph.ChartType = XlChartType.xlBarClustered
			oChartGraph.DisplayBlanksAs = XlDisplayBlanksAs.xlInterpolated

			' Each bar gets its own color instead of one color for the whole series.
			oChartGraph.ChartGroups(1).VaryByCategories = True

			oChartGraph.HasLegend = False
			oChartGraph.ChartGroups(1).GapWidth = 20
			oChartGraph.ChartGroups(1).Overlap = 0

			oChartGraph.Axes(XlAxisType.xlCategory).Border.LineStyle = XlLineStyle.xlLineStyleNone
			oChartGraph.Axes(XlAxisType.xlValue).Border.LineStyle = XlLineStyle.xlLineStyleNone
			oChartGraph.Axes(XlAxisType.xlCategory).TickLabelPosition = XlTickLabelPosition.xlTickLabelPositionNone
			oChartGraph.Axes(XlAxisType.xlValue).TickLabelPosition = XlTickLabelPosition.xlTickLabelPositionNone

			' Bar charts plot the first category at the bottom; reversing the category axis lists
			' the answers top to bottom, in the same order as the answer text.
			oAxis = oChartGraph.Axes(XlAxisType.xlCategory)
			If Not oAxis Is Nothing Then
				oAxis.ReversePlotOrder = True
			End If

		End If

		' The graph object is released here, and PopulateChart opens it again through
		' OLEFormat.Object.
		CloseChartGraph(oChartGraph)

		PopulateChart(oQuestion, oChartShape)

		' The answer text is raised above the chart so it stays readable over the bars.
		oAnswerShape.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoBringToFront)

		oChartShape.Visible = MsoTriState.msoTrue

		MyBase.AddAnimation(oChartShape)

	End Sub

	Public Overrides Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Shape)
		Dim oChartGraph As Chart
		Dim iDataLabelSize As Integer = 12

		MyBase.ResetChart(oQuestion, oChartShape)

		oChartGraph = oChartShape.OLEFormat.Object

		'Set the data label size based on the number of answers
		Select Case oQuestion.TPQuestionType
			Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
				Dim oMCQuestion As MultiChoiceQuestion = oQuestion
				' The label size comes from the plot width: a width of 400 with 5 answers gives
				' 400 / (2 * 5) / 2 = 20, which goes to GetClosestFont; other question types keep
				' 12.
				iDataLabelSize = Common.GetClosestFont(CInt(oChartGraph.PlotArea.Width / (2 * oMCQuestion.AnswerCount) / 2))
		End Select

		' Labels are formatted now, and the tick handler formats them again with a size based on
		' plot height after resizing.
		FormatDataLabels(oChartShape, oChartGraph, iDataLabelSize)

		CloseChartGraph(oChartGraph)

		' Runs after the graph is closed; the timer tick reopens it later.
		FormatChart(oQuestion, oChartShape)

	End Sub

	Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
		Dim iDataLabelSize As Integer = 12
		MyBase.PopulateChart(oQuestion, oChartShape)
		Dim oChartGraph As Chart

		oChartGraph = oChartShape.OLEFormat.Object

		'Set the data label size based on the number of answers
		Select Case oQuestion.TPQuestionType
			Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
				Dim oMCQuestion As MultiChoiceQuestion = oQuestion
				iDataLabelSize = Common.GetClosestFont(CInt(oChartGraph.PlotArea.Width / (2 * oMCQuestion.AnswerCount) / 2))
		End Select

		CloseChartGraph(oChartGraph)

		FormatChart(oQuestion, oChartShape)

	End Sub

	Public Overrides Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Shape)
		MyBase.FormatChart(oQuestion, oChartShape)
		' Formatting runs 500 ms later on the timer. Stopping and restarting the one timer
		' resets its interval, so repeated calls lead to a single tick.
		tmrFormat.Stop()
		tmrFormat.Interval = 500
		tmrFormat.Start()
	End Sub

	''' <summary>
	''' Sets label font size and color on every series and every label. The color index starts at
	''' -4105 and is replaced by entry 10 of the comma-separated DefinedColors tag when ColorType is
	''' DEFINED in any case and the list is not empty; that list then needs at least eleven numeric
	''' entries, or the indexing or CInt throws.
	''' </summary>
	Private Sub FormatDataLabels(ByRef oChartShape As Shape, ByRef oChartGraph As Chart, ByVal iDataLabelSize As Integer)
		Dim oDataLabel As DataLabel
		Dim oSeries As Series
		Dim sDefinedColors() As String
		Dim iColorIndex As Integer = -4105

		If Not oChartShape Is Nothing Then
			If oChartShape.Tags("ColorType").ToUpper() = "DEFINED" AndAlso oChartShape.Tags("DefinedColors") <> "" Then
				sDefinedColors = Split(oChartShape.Tags("DefinedColors"), ",")
				iColorIndex = CInt(sDefinedColors(10))
			End If
		End If

		For Each oSeries In oChartGraph.SeriesCollection
			oSeries.Border.LineStyle = XlLineStyle.xlLineStyleNone

			' Turning labels off and then on again gives each call a fresh set of labels before
			' size and color are set.
			oSeries.HasDataLabels = False
			oSeries.HasDataLabels = True

			oSeries.DataLabels().font.size = iDataLabelSize
			oSeries.DataLabels().font.colorindex = iColorIndex

			For Each oDataLabel In oSeries.DataLabels()
				' Errors on a single label are swallowed so the remaining labels still get
				' formatted.
				Try
					oDataLabel.AutoScaleFont = True
					oDataLabel.Font.Bold = False
					oDataLabel.Position = XlDataLabelPosition.xlLabelPositionInsideBase
					oDataLabel.Font.ColorIndex = iColorIndex
				Catch ex As Exception
					'Do nothing
				End Try
			Next
		Next

	End Sub

	''' <summary>
	''' Stopping first means each restart from FormatChart produces exactly one layout pass.
	''' </summary>
	Private Sub tmrFormat_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFormat.Tick
		tmrFormat.Stop()

		Dim oChartGraph As Chart
		Dim iDataLabelSize As Integer = 12
		Dim oChartShape As Shape = Common.GetShape(_TPSlide.PowerPointSlide, "TPChart")
		Dim oAnswerShape As Shape = Common.GetShape(_TPSlide.PowerPointSlide, "TPAnswers")
		Dim oMCQuestion As MultiChoiceQuestion
		Dim dSmall As Double
		Dim dTop As Double

		If Not oAnswerShape Is Nothing AndAlso Not oChartShape Is Nothing Then

			oChartShape.LockAspectRatio = MsoTriState.msoTrue

			' The paragraph count of the answer text, where Paragraphs(-1, -1) covers all
			' paragraphs, picks a height factor and a vertical offset; counts outside 1 to 10
			' leave both at zero.
			Select Case oAnswerShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
				Case 1
					dSmall = 0.6
					dTop = -12
				Case 2
					dSmall = 1.14
					dTop = -10
				Case 3
					dSmall = 0.97
					dTop = -10
				Case 4
					dSmall = 0.9
					dTop = -10
				Case 5
					dSmall = 0.85
					dTop = -10
				Case 6
					dSmall = 0.82
					dTop = -10
				Case 7
					dSmall = 0.795
					dTop = -10
				Case 8
					dSmall = 0.79
					dTop = -12
				Case 9
					dSmall = 0.794
					dTop = -12
				Case 10
					dSmall = 0.79
					dTop = -12
			End Select

		End If

		'****************************************
		'This correctly scales the graph after it has been centered on the slide
		'****************************************
		If oAnswerShape Is Nothing OrElse oChartShape Is Nothing Then Exit Sub
		oChartGraph = oChartShape.OLEFormat.Object
		' The value axis is pinned to start at 0 so bar lengths are measured from zero.
		oChartGraph.Axes(XlAxisType.xlValue).MinimumScaleIsAuto = False
		oChartGraph.Axes(XlAxisType.xlValue).MinimumScale = 0
		' Height is twice the answer text's bound height times the factor: 100 points of text with
		' 3 paragraphs gives 100 * 2 * 0.97 = 194.
		oChartGraph.Height = oAnswerShape.TextFrame.TextRange.BoundHeight * 2 * dSmall

		' Lets pending messages run after the resize, before the plot area height is read for
		' label sizing.
		System.Windows.Forms.Application.DoEvents()

		'*****************************************************
		'Changes the font of the chart based on the question type and number of answers
		'*****************************************************
		Select Case _TPSlide.Question.TPQuestionType
			Case eQuestionType.SingleResponse, eQuestionType.MultiResponse
				oMCQuestion = _TPSlide.Question
				oChartGraph.Axes(XlAxisType.xlCategory).TickLabels.Orientation = 45
				If oMCQuestion.AnswerCount < 8 Then
					oChartGraph.Axes(XlAxisType.xlCategory).TickLabels.Font.Size = 12
				Else
					oChartGraph.Axes(XlAxisType.xlCategory).TickLabels.Font.Size = 10
				End If
				' The label size comes from the plot height: a height of 300 with 5 answers gives
				' 300 / 10 = 30, which goes to GetClosestFont, and the result is then reduced by 2
				' because there are fewer than 8 answers.
				iDataLabelSize = Common.GetClosestFont(CInt(oChartGraph.PlotArea.Height / (oMCQuestion.AnswerCount * 2)))
				If oMCQuestion.AnswerCount < 8 Then
					iDataLabelSize -= 2
				End If
		End Select

		FormatDataLabels(oChartShape, oChartGraph, iDataLabelSize)

		SetChartColors(_TPSlide.Question, oChartShape, oChartGraph, ChartType, 0)

		'****************************************
		'This correctly scales the graph and moves it to the correct position
		'****************************************
		oChartShape.Left = oAnswerShape.Left - 100
		oChartShape.Top = oAnswerShape.Top + dTop

		CloseChartGraph(oChartGraph)

	End Sub

End Class
