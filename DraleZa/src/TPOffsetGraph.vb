' Builds and lays out an offset poll chart on a PowerPoint slide: an MSGraph clustered cylinder
' bar chart named TPChart, placed under the TPAnswers text shape so the bars sit beside the answer
' choices. AddChart creates and formats the OLE chart. PopulateChart and ResetChart fill or
' rebuild it, and both end in FormatChart. FormatChart does not lay the chart out itself; it
' restarts a 500 ms timer. The Tick handler then sizes the answer text and the chart by the number
' of answer paragraphs, sets label sizes and applies colors. Both shapes are looked up again by
' name on the polling slide, so they must keep the names TPChart and TPAnswers.
Option Explicit On

Public Class TPOffsetGraph
    Inherits TPGraph

    ''' <summary>
    ''' Declared WithEvents so the Tick handler follows whichever instance FormatChart assigns here.
    ''' It is the only state this class keeps between calls.
    ''' </summary>
    Private WithEvents tmrFormat As System.Windows.Forms.Timer

    Public Sub New(ByVal oSlide As TPPollingSlide)
        MyBase.New(oSlide)

        ' The timer is created but not started here, so no layout runs until the first FormatChart
        ' call.
        tmrFormat = New System.Windows.Forms.Timer()
    End Sub

    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.Offset
        End Get
    End Property

    Public Overrides Sub Convert2008Chart(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        MyBase.Convert2008Chart(oSlide)
    End Sub

    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        ' If the slide has no TPAnswers shape, nothing is added: the whole chart block below is
        ' skipped.
        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")
        Dim iTop As Integer
        Dim iLeft As Integer
        Dim iWidth As Integer
        Dim iHeight As Integer

        If (oShape IsNot Nothing) Then
            'place the chart slightly lower on the page than the answer choices
            iLeft = 10
            iTop = 124
            iWidth = 603

            ' Paragraph counts 1 through 10 all give a height of 92. Any other count leaves
            ' iHeight at 0 for the new chart. The visible height is set later by the timed layout
            ' pass in tmrFormat_Tick.
            Select Case oShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                Case 1 : iHeight = 92
                Case 2 : iHeight = 92
                Case 3 : iHeight = 92
                Case 4 : iHeight = 92
                Case 5 : iHeight = 92
                Case 6 : iHeight = 92
                Case 7 : iHeight = 92
                Case 8 : iHeight = 92
                Case 9 : iHeight = 92
                Case 10 : iHeight = 92
            End Select

            ' The chart is created hidden and named TPChart so tmrFormat_Tick can find it again by
            ' name. The Type tag records the chart type on the shape.
            Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape = oSlide.Shapes.AddOLEObject(iLeft, iTop, iWidth, iHeight, _
                                             ClassType:="MSGraph.Chart")
            With oChartShape
                .Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                .Name = "TPChart"
                .Tags.Add("Type", ChartType)

                ' If the OLE object is not a Graph chart, this formatting is skipped, but the
                ' chart is still closed, populated and shown below.
                Dim oChart As Microsoft.Office.Interop.Graph.Chart = .OLEFormat.Object
                If (oChart IsNot Nothing) Then
                    oChart.ChartArea.ClearFormats()
                    oChart.ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlCylinderBarClustered

                    oChart.DisplayBlanksAs = Microsoft.Office.Interop.Graph.XlDisplayBlanksAs.xlInterpolated
                    oChart.ChartGroups(1).VaryByCategories = True
                    oChart.HasLegend = False

                    ' Axis lines and axis tick labels are switched off with the same constant; the
                    ' values appear through the data labels that FormatDataLabels adds.
                    oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).Border.LineStyle = -4142
                    oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).Border.LineStyle = -4142

                    'Labels
                    oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).TickLabelPosition = -4142
                    oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).TickLabelPosition = -4142

                    'Graph Direction
                    Dim oAxis As Microsoft.Office.Interop.Graph.Axis
                    oAxis = oChart.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory)
                    If Not (oAxis Is Nothing) Then
                        ' Reversing the category axis plots the first category at the top of the
                        ' bar chart instead of the bottom.
                        oAxis.ReversePlotOrder = True
                    End If

                End If

                ' The graph is closed before PopulateChart fetches it again through
                ' OLEFormat.Object. PopulateChart ends in FormatChart, which starts the timer for
                ' the final layout.
                CloseChartGraph(oChart)
                PopulateChart(oQuestion, oChartShape)
                ' Brings the answer text in front of the chart; the chart is made visible only
                ' after it has been populated.
                oShape.ZOrder(Microsoft.Office.Core.MsoZOrderCmd.msoBringToFront)
                .Visible = Microsoft.Office.Core.MsoTriState.msoTrue
                MyBase.AddAnimation(oChartShape)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the chart for a question and sizes data labels from the current plot width before
    ''' FormatChart schedules the timed layout. Example: a plot width of 400 with 4 answers gives
    ''' 400 / 8 / 2 = 25, which GetClosestFont turns into a font size. Other question types keep 12.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        Dim iTickLabelFontSize As Integer = 12

        MyBase.ResetChart(oQuestion, oChartShape)
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object

        'Dynamic Resizing
        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion
                iTickLabelFontSize = Common.GetClosestFont((oChartGraph.PlotArea.Width / (oQuestionTF.AnswerCount * 2)) / 2)
        End Select

        FormatDataLabels(oChartShape, oChartGraph, iTickLabelFontSize)

        ' The graph reference is not kept; tmrFormat_Tick later fetches the chart again by name.
        CloseChartGraph(oChartGraph)
        FormatChart(oQuestion, oChartShape)

    End Sub

    ''' <summary>
    ''' Fills the chart through the base class and then hands off to FormatChart, so every
    ''' population is followed by one timed layout pass.
    ''' </summary>
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        Dim iTickLabelFontSize As Integer = 12

        MyBase.PopulateChart(oQuestion, oChartShape)
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart = oChartShape.OLEFormat.Object

        'Dynamic Resizing
        Select Case oQuestion.TPQuestionType
            Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = oQuestion
                iTickLabelFontSize = Common.GetClosestFont((oChartGraph.PlotArea.Width / (oQuestionTF.AnswerCount * 2)) / 2)
        End Select

        CloseChartGraph(oChartGraph)
        FormatChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' Debounces layout: each call stops and disposes the running timer and starts a new 500 ms
    ''' one. Several calls in quick succession therefore produce a single Tick, 500 ms after the
    ''' last call.
    ''' </summary>
    Public Overrides Sub FormatChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.FormatChart(oQuestion, oChartShape)

        'Timer used to format chart; avoids bouncing
        If (tmrFormat IsNot Nothing) Then
            tmrFormat.Stop()
            tmrFormat.Dispose()
        End If
        tmrFormat = New System.Windows.Forms.Timer()
        tmrFormat.Interval = 500
        tmrFormat.Start()

    End Sub

    ''' <summary>
    ''' Turns data labels on for every series with the given size and color. It then shifts each
    ''' label right by one and a half times the font size; with size 12, each label moves 18 points.
    ''' </summary>
    Private Sub FormatDataLabels(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart, ByVal iDataLabelSize As Integer)
        Dim iDataLabelColor As Integer = -4105 'Default label color to application settings: Auto
        Dim strColors() As String

        ' When the shape's ColorType tag is DEFINED and DefinedColors is not empty, the label
        ' color is the eleventh comma-separated entry. A list with fewer than 11 entries, or a
        ' non-numeric entry, throws here.
        If (oChartShape.Tags("ColorType").ToUpper = "DEFINED") Then
            If (oChartShape.Tags("DefinedColors") <> "") Then
                strColors = Split(oChartShape.Tags("DefinedColors"), ",")
                iDataLabelColor = CInt(strColors(10)) 'Defined colors store the label color as the last index
            End If
        End If

        Dim oSeries As Microsoft.Office.Interop.Graph.Series
        Dim oDataLabels As Microsoft.Office.Interop.Graph.DataLabel

        'Set the text format for each data label in the graph.
        For Each oSeries In oChartGraph.SeriesCollection
            ' Switching labels off and on again recreates them at their default positions, so the
            ' shift below starts from the default place on each call.
            oSeries.HasDataLabels = False
            oSeries.HasDataLabels = True
            oSeries.DataLabels.font.size = iDataLabelSize
            oSeries.DataLabels.font.colorindex = iDataLabelColor

            For Each oDataLabels In oSeries.DataLabels
                ' Any label whose position cannot be set is left where it is, and the loop
                ' continues.
                Try
                    oDataLabels.Left = oDataLabels.Left + (1.5 * oSeries.DataLabels.font.size)
                Catch ex As Exception
                End Try
            Next
        Next

    End Sub

    ''' <summary>
    ''' Stops first so the layout runs once per FormatChart call. Both TPChart and TPAnswers must
    ''' exist on the polling slide; otherwise nothing changes.
    ''' </summary>
    Private Sub tmrFormat_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFormat.Tick
        tmrFormat.Stop()
        Dim iLabelSize As Integer = 12

        Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(_TPSlide.PowerPointSlide, "TPChart")
        Dim oAnswerShape As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(_TPSlide.PowerPointSlide, "TPAnswers")

        If (oChartShape IsNot Nothing) AndAlso (oAnswerShape IsNot Nothing) Then
            Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart

            ' With the aspect ratio locked, setting the width also rescales the height in
            ' proportion.
            oChartShape.LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoTrue
            oChartShape.Left = 10
            oChartShape.Width = 602.75

            'This chart is to be placed next to the question/answers 
            oChartGraph = oChartShape.OLEFormat.Object

            ' The answers box starts at 110 and spans the slide width minus 140, so on a 720-point
            ' slide it is 580 wide and ends 30 points from the right edge.
            oAnswerShape.Left = 110
            oAnswerShape.Top = 90

            oAnswerShape.Width = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - 140


            oChartGraph = oChartShape.OLEFormat.Object
            ' The gap between bars is twice the BoundTop of the answer paragraph range; a BoundTop
            ' of 90 gives a GapWidth of 180.
            oChartGraph.ChartGroups(1).GapWidth = 2 * (oAnswerShape.TextFrame.TextRange.Paragraphs(0, -1).BoundTop)
            ' Counts outside 1 to 10 match no case, which leaves the font size, graph height and
            ' chart top unchanged. From 5 answers up, the height stays near 650 (650, 650, 650,
            ' 620, 580, 635) while the font shrinks from 30 to 15.
            Select Case oAnswerShape.TextFrame.TextRange.Paragraphs(-1, -1).Count
                'Set the Chart Size, Font Size, and Label Size dimensions based on the number of answer choices. The font size
                'decreases as the number of answer choices increases so that the label text doesn't crowd the chart.
                Case 1
                    oAnswerShape.TextFrame.TextRange.Font.Size = 32
                    oChartGraph.Height = 160
                    ' DoEvents lets pending window messages run after the graph height changes and
                    ' before the shape's Top is set.
                    Application.DoEvents()
                    oChartShape.Top = 124.275
                Case 2
                    oAnswerShape.TextFrame.TextRange.Font.Size = 32
                    oChartGraph.Height = 286
                    Application.DoEvents()
                    oChartShape.Top = 105.5
                Case 3
                    oAnswerShape.TextFrame.TextRange.Font.Size = 32
                    oChartGraph.Height = 440
                    Application.DoEvents()
                    oChartShape.Top = 90
                Case 4
                    oAnswerShape.TextFrame.TextRange.Font.Size = 32
                    oChartGraph.Height = 550
                    Application.DoEvents()
                    oChartShape.Top = 84
                Case 5
                    oAnswerShape.TextFrame.TextRange.Font.Size = 30
                    oChartGraph.Height = 650
                    Application.DoEvents()
                    oChartShape.Top = 78
                Case 6
                    oAnswerShape.TextFrame.TextRange.Font.Size = 25
                    oChartGraph.Height = 650
                    Application.DoEvents()
                    oChartShape.Top = 78
                Case 7
                    oAnswerShape.TextFrame.TextRange.Font.Size = 22
                    oChartGraph.Height = 650
                    Application.DoEvents()
                    oChartShape.Top = 78
                Case 8
                    oAnswerShape.TextFrame.TextRange.Font.Size = 18
                    oChartGraph.Height = 620
                    Application.DoEvents()
                    oChartShape.Top = 75
                Case 9
                    oAnswerShape.TextFrame.TextRange.Font.Size = 15
                    oChartGraph.Height = 580
                    Application.DoEvents()
                    oChartShape.Top = 75
                Case 10
                    oAnswerShape.TextFrame.TextRange.Font.Size = 15
                    oChartGraph.Height = 635
                    Application.DoEvents()
                    oChartShape.Top = 75
            End Select

            ' The plot area width is three quarters of the shape width, about 452 points for a
            ' shape 602.75 wide.
            oChartGraph.PlotArea.Width = oChartShape.Width * 0.75
            oChartGraph.Refresh()

            Select Case _TPSlide.Question.TPQuestionType
                Case Lorvonia.TTSessionLibrary.eQuestionType.SingleResponse, Lorvonia.TTSessionLibrary.eQuestionType.MultiResponse
                    Dim oQuestionTF As Lorvonia.TTSessionLibrary.MultiChoiceQuestion = _TPSlide.Question
                    ' Label size follows the plot height divided by twice the answer count. For
                    ' example, a 300-point plot with 5 answers gives 300 / 10 = 30 for
                    ' GetClosestFont, and since 5 is under 8 the result is then reduced by 2.
                    ' Other question types keep 12.
                    iLabelSize = Common.GetClosestFont((oChartGraph.PlotArea.Height / (oQuestionTF.AnswerCount * 2)))

                    'The font size is set two points less if there are fewer than 8 items.
                    If (oQuestionTF.AnswerCount < 8) Then
                        iLabelSize = iLabelSize - 2
                    End If
            End Select

            ' The value axis is pinned to start at 0 instead of using an automatic minimum.
            oChartGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).MinimumScaleIsAuto = False
            oChartGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue).MinimumScale = 0

            'The label size is set relative to the plot area height to avoid "squeezing" the chart.
            FormatDataLabels(oChartShape, oChartGraph, iLabelSize)
            ' Chart and label colors are applied last, after the data labels have been recreated.
            SetChartColors(_TPSlide.Question, oChartShape, oChartGraph, ChartType, 0)
            SetLabelColors(oChartShape, oChartGraph, ChartType)

            ' Messages are pumped once more before the graph is closed.
            Application.DoEvents()
            CloseChartGraph(oChartGraph)
        End If
    End Sub

End Class
