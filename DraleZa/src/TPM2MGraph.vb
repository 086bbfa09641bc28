' Builds a smoothed line chart for an M2M question that fills the slide below a 100-point top
' margin. AddChart inserts a hidden MSGraph OLE object named TPChart, fills it through
' PopulateChart, styles it in FormatChart and then shows it. Data reaches the graph's datasheet as
' tab-separated text placed on the Windows clipboard and pasted at A1, both in PopulateChart and
' in ShowM2MResults, so each of these calls replaces the clipboard contents. ShowM2MResults writes
' to the category axis title, which FormatChart turns on.
Option Explicit On

Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Interop.Graph
Imports Microsoft.Office.Core
Imports System.Windows.Forms
Imports Lorvonia.TTSessionLibrary

Public Class TPM2MGraph
   Inherits DraleZa.TPGraph

   Public Sub New(ByVal oSlide As DraleZa.TPPollingSlide)
      MyBase.New(oSlide)
   End Sub

   Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
      Get
         Return ITPChart.TPChartType.M2M
      End Get
   End Property

   Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As DraleZa.ITPSlide.TPSlideType)
      Dim iHeight As Integer
      ' The chart sits 5 points in from each side and 100 points from the top, and its height
      ' reaches exactly to the bottom of the slide.
      Dim iLeft As Integer = 5
      Dim iTop As Integer = 100
      Dim iWidth As Integer = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - 10
      iHeight = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - 100

      Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape = oSlide.Shapes.AddOLEObject(iLeft, iTop, iWidth, iHeight, "MSGraph.Chart")
      oChartShape.Visible = MsoTriState.msoFalse
      oChartShape.Name = "TPChart"
      oChartShape.Tags.Add("Type", ChartType)

      'Populate the chart
      PopulateChart(oQuestion, oChartShape)

      'Format the chart
      FormatChart(oQuestion, oChartShape)

      oChartShape.Visible = MsoTriState.msoTrue

   End Sub

   Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      MyBase.PopulateChart(oQuestion, oChartShape)
      Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
      Dim oGraphDataSheet As Microsoft.Office.Interop.Graph.DataSheet
      Dim oM2M As M2MQuestion
      Dim sClipboardText As String = ""

      oChartGraph = oChartShape.OLEFormat.Object
      oGraphDataSheet = oChartGraph.Application.DataSheet
      oGraphDataSheet.Cells.ClearContents()

      ' The series name goes in cell 01 and the first column header goes in A0.
      oGraphDataSheet.Range("01").Value = "Overall"
      oGraphDataSheet.Range("A0").Value = "0"

      oM2M = oQuestion

      ' For asked questions an empty string is put on the clipboard; otherwise twelve fixed
      ' tab-separated values are pasted across row 1, starting at A1.
      If oM2M.Asked = True Then

      Else
         sClipboardText = "5" & Chr(9) & "3" & Chr(9) & "4" & Chr(9) & "2" & Chr(9) & "5" & Chr(9) & "4.5" & Chr(9) & "5" & Chr(9)
         sClipboardText = sClipboardText & "4" & Chr(9) & "1" & Chr(9) & "3" & Chr(9) & "4" & Chr(9) & "4"
      End If

      Clipboard.SetDataObject(sClipboardText)
      oGraphDataSheet.Range("A1", "A1").Paste()

      ' Errors while closing the graph are ignored so populating still finishes.
      Try
         CloseChartGraph(oChartGraph)
      Catch ex As Exception

      End Try

   End Sub

   ''' <summary>
   ''' Rebuilds both the data and the styling without calling the base reset.
   ''' </summary>
   Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      PopulateChart(oQuestion, oChartShape)
      FormatChart(oQuestion, oChartShape)
   End Sub

   ''' <summary>
   ''' sData must already be in paste form, with tabs between columns. The category axis title must
   ''' exist, which FormatChart provides. For example, iSeconds of 30 shows "Duration: 30 Seconds".
   ''' </summary>
   Public Sub ShowM2MResults(ByVal sData As String, ByVal iSeconds As Integer, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
      Dim oGraphDataSheet As Microsoft.Office.Interop.Graph.DataSheet

      oChartGraph = oChartShape.OLEFormat.Object
      oGraphDataSheet = oChartGraph.Application.DataSheet
      oGraphDataSheet.Cells.ClearContents()

      Clipboard.SetDataObject(sData)
      oGraphDataSheet.Range("A1", "A1").Paste()
      oChartGraph.Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory).AxisTitle.Text = "Duration: " & iSeconds & " Seconds"

      Try
         CloseChartGraph(oChartGraph)
      Catch ex As Exception

      End Try

   End Sub

   ''' <summary>
   ''' Styling is applied here without calling the base FormatChart.
   ''' </summary>
   Public Overrides Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
      Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
      Dim oCategoryAxis As Microsoft.Office.Interop.Graph.Axis
      Dim oValueAxis As Microsoft.Office.Interop.Graph.Axis

      oChartGraph = oChartShape.OLEFormat.Object

      oChartGraph.ChartType = XlChartType.xlLine
      oChartGraph.HasLegend = False
      oChartGraph.PlotArea.Border.LineStyle = XlLineStyle.xlLineStyleNone

      ' SeriesCollection(1) has to exist, and the paste in PopulateChart supplies it.
      oChartGraph.SeriesCollection(1).Smooth = True
      oChartGraph.SeriesCollection(1).Border.Weight = XlBorderWeight.xlThick

      oCategoryAxis = oChartGraph.Axes(XlAxisType.xlCategory)
      oValueAxis = oChartGraph.Axes(XlAxisType.xlValue)

      oCategoryAxis.MajorTickMark = XlTickMark.xlTickMarkNone
      oCategoryAxis.MinorTickMark = XlTickMark.xlTickMarkNone

      oCategoryAxis.TickLabelPosition = XlTickLabelPosition.xlTickLabelPositionNone
      oCategoryAxis.HasTitle = True
      oCategoryAxis.AxisTitle.Text = "Duration: 0 Seconds"

      oValueAxis.Border.LineStyle = XlLineStyle.xlLineStyleNone
      oValueAxis.HasMinorGridlines = False
      oValueAxis.HasMajorGridlines = True
      ' The value axis is fixed from 1 to 5.2, with a gridline at each whole unit and the category
      ' axis crossing at 1, so the scale stays the same as data changes and values of 5 sit just
      ' below the top.
      oValueAxis.MinimumScale = 1
      oValueAxis.MaximumScale = 5.2
      oValueAxis.MajorUnit = 1
      oValueAxis.MinorUnit = 0.5
      oValueAxis.CrossesAt = 1

      CloseChartGraph(oChartGraph)

   End Sub

End Class
