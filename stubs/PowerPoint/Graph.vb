' Stand-in for Microsoft Graph (Microsoft.Office.Interop.Graph), the chart object that PowerPoint embeds for
' "MSGraph.Chart": a datasheet of cells (row 0 and column 0 hold the labels, as in Graph's "A0"/"01" addresses)
' filled by Paste from the clipboard's tab-separated text, and the chart's series and points, which follow the
' datasheet's rows and columns and keep the formatting set on them. Nothing is drawn.
Namespace Microsoft.Office.Interop.Graph

    ''' <summary>
    ''' Nothing is drawn, and the Application's Update and Quit do nothing. Axes, chart groups and
    ''' legend entries are created on first request for any index, and series are always read from
    ''' datasheet rows. Graph can also plot by columns, and it raises errors for axes, groups or
    ''' entries the chart lacks.
    ''' </summary>
    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
        xlSeriesAxis = 3
    End Enum

    Public Enum XlBarShape
        xlBox = 0
    End Enum

    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlThick = 4
        xlMedium = -4138
    End Enum

    Public Enum XlChartType
        xlLine = 4
        xlBarClustered = 57
        xl3DPieExploded = 70
        xlBubble3DEffect = 87
        xlCylinderColClustered = 92
        xlCylinderBarClustered = 95
        xlCylinderBarStacked = 96
        xl3DColumn = -4100
        xl3DPie = -4102
        xlDoughnut = -4120
        xlColumnClustered = 51
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    Public Enum XlDataLabelPosition
        xlLabelPositionInsideBase = 4
        xlLabelPositionCenter = -4108
    End Enum

    Public Enum XlDisplayBlanksAs
        xlNotPlotted = 1
        xlZero = 2
        xlInterpolated = 3
    End Enum

    Public Enum XlLegendPosition
        xlLegendPositionCorner = 2
        xlLegendPositionBottom = -4107
        xlLegendPositionLeft = -4131
        xlLegendPositionRight = -4152
        xlLegendPositionTop = -4160
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlTickLabelPosition
        xlTickLabelPositionLow = -4134
        xlTickLabelPositionNone = -4142
        xlTickLabelPositionNextToAxis = 4
    End Enum

    Public Enum XlTickMark
        xlTickMarkCross = 4
        xlTickMarkInside = 2
        xlTickMarkOutside = 3
        xlTickMarkNone = -4142
    End Enum

    Public Enum XlVAlign
        xlVAlignTop = -4160
        xlVAlignCenter = -4108
        xlVAlignBottom = -4107
    End Enum

    Public Class Font
        Public Property Name As String = "Arial"
        Public Property Size As Object = 10
        Public Property Bold As Object = False
        Public Property ColorIndex As Object = XlColorIndex.xlColorIndexAutomatic
        Public Property FontStyle As Object = "Regular"
    End Class

    Public Class Border
        Public Property LineStyle As Object = XlLineStyle.xlContinuous
        Public Property Weight As Object = XlBorderWeight.xlThin
        Public Property Color As Object = 0
        Public Property ColorIndex As Object = XlColorIndex.xlColorIndexAutomatic
    End Class

    Public Class ChartColorFormat
        Public Property SchemeColor As Integer = XlColorIndex.xlColorIndexAutomatic
        Public Property RGB As Integer
    End Class

    Public Class ChartFillFormat
        Private bVisible As Boolean = True
        Public ReadOnly Property ForeColor As New ChartColorFormat
        Public ReadOnly Property BackColor As New ChartColorFormat
        ''' <summary>-4142 (none) while the fill is hidden, else solid (1).</summary>
        Public ReadOnly Property Type As Integer
            Get
                Return If(bVisible, 1, XlColorIndex.xlColorIndexNone)
            End Get
        End Property
        Public Property Visible As Object
            Get
                Return bVisible
            End Get
            Set(ByVal value As Object)
                bVisible = CBool(value)
            End Set
        End Property
        Public Sub Solid()
            bVisible = True
        End Sub
    End Class

    Public Class DataLabel
        Public ReadOnly Property Font As New Font
        Public Property AutoScaleFont As Object = True
        Public Property Position As Object = XlDataLabelPosition.xlLabelPositionCenter
        Public Property Left As Double
        Public Property Top As Double
        Public Property Text As String = ""
    End Class

    Public Class DataLabels
        Implements IEnumerable
        Private ReadOnly oLabels As New List(Of DataLabel)
        Private ReadOnly oSeries As Series
        Friend Sub New(ByVal oOwner As Series)
            oSeries = oOwner
        End Sub
        Private Sub Fill()
            Do While oLabels.Count < oSeries.PointCount
                oLabels.Add(New DataLabel)
            Loop
        End Sub
        Public ReadOnly Property Font As New Font
        Public Property AutoScaleFont As Object = True
        Public Property AutoText As Object = True
        Public Property VerticalAlignment As Object = XlVAlign.xlVAlignCenter
        Public Property Position As Object = XlDataLabelPosition.xlLabelPositionCenter
        Public Property ShowBubbleSize As Object = False
        Public Property ShowSeriesName As Object = False
        Public Property ShowValue As Object = True
        Public ReadOnly Property Count As Integer
            Get
                Return oSeries.PointCount
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As DataLabel
            Get
                Fill()
                Return oLabels(CInt(Index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Fill()
            Return oLabels.Take(Count).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Point
        Public ReadOnly Property Fill As New ChartFillFormat
        Public Property Explosion As Integer
        Public Property HasDataLabel As Boolean
    End Class

    Public Class Points
        Implements IEnumerable
        Private ReadOnly oSeries As Series
        Friend Sub New(ByVal oOwner As Series)
            oSeries = oOwner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return oSeries.PointCount
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As Point
            Get
                Return oSeries.PointAt(CInt(Index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(1, Count).Select(Function(i) oSeries.PointAt(i)).ToList().GetEnumerator()
        End Function
    End Class

    ''' <summary>One row of the datasheet; its points are the row's cells in the used columns.</summary>
    Public Class Series
        Private ReadOnly oChart As Chart
        Private ReadOnly iRow As Integer
        Private ReadOnly oPoints As New Dictionary(Of Integer, Point)
        Private ReadOnly oLabels As DataLabels

        Friend Sub New(ByVal oOwner As Chart, ByVal iSheetRow As Integer)
            oChart = oOwner
            iRow = iSheetRow
            oLabels = New DataLabels(Me)
        End Sub

        Friend ReadOnly Property PointCount As Integer
            Get
                Return oChart.DataSheet.LastColumn()
            End Get
        End Property

        Friend Function PointAt(ByVal i As Integer) As Point
            If i < 1 OrElse i > PointCount Then Throw New ArgumentOutOfRangeException(NameOf(i), "No point " & i & " in the series.")
            If Not oPoints.ContainsKey(i) Then oPoints(i) = New Point
            Return oPoints(i)
        End Function

        Public ReadOnly Property Name As String
            Get
                Return CStr(If(oChart.DataSheet.CellValue(iRow, 0), ""))
            End Get
        End Property

        ''' <summary>The row's values, one per point.</summary>
        Public ReadOnly Property Values As Object()
            Get
                Return Enumerable.Range(1, PointCount).Select(Function(c) oChart.DataSheet.CellValue(iRow, c)).ToArray()
            End Get
        End Property

        Public Function Points(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New Points(Me)
            Return PointAt(CInt(Index))
        End Function

        Public Function DataLabels(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return oLabels
            Return oLabels(Index)
        End Function

        Public Property HasDataLabels As Boolean
        Public ReadOnly Property Fill As New ChartFillFormat
        Public ReadOnly Property Border As New Border
        Public Property Shadow As Boolean
        Public Property Smooth As Boolean
    End Class

    Public Class SeriesCollection
        Implements IEnumerable
        Private ReadOnly oChart As Chart
        Friend Sub New(ByVal oOwner As Chart)
            oChart = oOwner
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return oChart.DataSheet.LastRow()
            End Get
        End Property
        Default Public ReadOnly Property Item(ByVal Index As Object) As Series
            Get
                Return oChart.SeriesAt(CInt(Index))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Enumerable.Range(1, Count).Select(Function(i) oChart.SeriesAt(i)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class TickLabels
        Public ReadOnly Property Font As New Font
        Public Property Orientation As Object = 0
    End Class

    Public Class AxisTitle
        Public Property Text As String = ""
        Public Property Caption As String = ""
        Public ReadOnly Property Font As New Font
    End Class

    Public Class Axis
        Public ReadOnly Property TickLabels As New TickLabels
        Public ReadOnly Property Border As New Border
        Public ReadOnly Property AxisTitle As New AxisTitle
        Public Property TickLabelPosition As Object = XlTickLabelPosition.xlTickLabelPositionNextToAxis
        Public Property TickLabelSpacing As Object = 1
        Public Property MinimumScale As Double
        Public Property MaximumScale As Double = 100
        Public Property MinimumScaleIsAuto As Boolean = True
        Public Property MaximumScaleIsAuto As Boolean = True
        Public Property MajorUnit As Double = 10
        Public Property MinorUnit As Double = 2
        Public Property CrossesAt As Double
        Public Property ReversePlotOrder As Boolean
        Public Property MajorTickMark As Object = XlTickMark.xlTickMarkOutside
        Public Property MinorTickMark As Object = XlTickMark.xlTickMarkNone
        Public Property HasTitle As Boolean
        Public Property HasMajorGridlines As Boolean
        Public Property HasMinorGridlines As Boolean
        Friend bDeleted As Boolean
        Public Sub Delete()
            ' Delete only sets a flag: Axes still returns the axis and HasAxis still reads True.
            ' In Graph the axis is removed and HasAxis turns False.
            bDeleted = True
        End Sub
    End Class

    Public Class LegendEntry
        Public ReadOnly Property Font As New Font
    End Class

    Public Class Legend
        Private ReadOnly oEntries As New Dictionary(Of Integer, LegendEntry)
        Public Property Position As Object = XlLegendPosition.xlLegendPositionRight
        Public ReadOnly Property Font As New Font
        Public Property AutoScaleFont As Object = True
        Public Function LegendEntries(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return oEntries.Values.ToList()
            ' Any index yields an entry, made on first use, and the call with no index lists only
            ' entries already asked for. Graph raises an error for an index past the legend's
            ' entries.
            If Not oEntries.ContainsKey(CInt(Index)) Then oEntries(CInt(Index)) = New LegendEntry
            Return oEntries(CInt(Index))
        End Function
    End Class

    Public Class PlotArea
        Public Property Left As Double = 10
        Public Property Top As Double = 10
        Public Property Width As Double = 300
        Public Property Height As Double = 200
        Public ReadOnly Property Border As New Border
    End Class

    Public Class ChartArea
        Public ReadOnly Property Border As New Border
        Public ReadOnly Property Font As New Font
        Public Sub ClearFormats()
            ' Only the border's line style is reset, whereas Graph's ClearFormats also resets the
            ' area's fill and font.
            Border.LineStyle = XlLineStyle.xlContinuous
        End Sub
    End Class

    Public Class ChartGroup
        Public Property VaryByCategories As Boolean
        Public Property GapWidth As Integer = 150
        Public Property Overlap As Integer
        Public Property DoughnutHoleSize As Integer = 50
    End Class

    Public Class ChartTitle
        Public Property Caption As String = ""
        Public Property Text As String
            Get
                Return Caption
            End Get
            Set(ByVal value As String)
                Caption = value
            End Set
        End Property
        Public ReadOnly Property Font As New Font
    End Class

    Public Class Walls
        Public ReadOnly Property Border As New Border
    End Class

    ''' <summary>
    ''' A range of datasheet cells, rows r1..r2 and columns c1..c2 (0 = the label row or column). Value reads the first
    ''' cell and sets every cell; Paste writes the clipboard's text, one line per row and one tab-separated item per
    ''' column, from the range's first cell.
    ''' </summary>
    Public Class Range
        Implements IEnumerable
        Private ReadOnly oSheet As DataSheet
        Private ReadOnly r1, c1, r2, c2 As Integer
        Private ReadOnly bAll As Boolean

        Friend Sub New(ByVal oOwner As DataSheet, ByVal iRow1 As Integer, ByVal iCol1 As Integer, ByVal iRow2 As Integer, ByVal iCol2 As Integer, Optional ByVal bWholeSheet As Boolean = False)
            oSheet = oOwner
            r1 = Math.Min(iRow1, iRow2) : r2 = Math.Max(iRow1, iRow2)
            c1 = Math.Min(iCol1, iCol2) : c2 = Math.Max(iCol1, iCol2)
            bAll = bWholeSheet
        End Sub

        Private Function Cells() As IEnumerable(Of Integer())
            ' For the whole sheet, only cells that hold a value are visited. Setting Value through
            ' Cells therefore rewrites those cells alone, where Graph would fill every cell of the
            ' sheet.
            If bAll Then Return oSheet.oValues.Keys.Select(Function(k) New Integer() {k.Item1, k.Item2}).ToList()
            Return (From r In Enumerable.Range(r1, r2 - r1 + 1) From c In Enumerable.Range(c1, c2 - c1 + 1) Select New Integer() {r, c}).ToList()
        End Function

        ''' <summary>Cells(1, 1) is the top left cell of the sheet, the corner left of "A0".</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Dim r As Integer = r1 + CInt(RowIndex) - 1
                Dim c As Integer = c1 + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
                Return New Range(oSheet, r, c, r, c)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return oSheet.CellValue(r1, c1)
            End Get
            Set(ByVal value As Object)
                For Each rc As Integer() In Cells()
                    oSheet.SetCell(rc(0), rc(1), value)
                Next
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Dim s As String = Nothing
                If oSheet.oFormats.TryGetValue(Tuple.Create(r1, c1), s) Then Return s
                Return oSheet.sDefaultFormat
            End Get
            Set(ByVal value As Object)
                If bAll Then
                    oSheet.sDefaultFormat = CStr(value)
                    oSheet.oFormats.Clear()
                Else
                    For Each rc As Integer() In Cells()
                        oSheet.oFormats(Tuple.Create(rc(0), rc(1))) = CStr(value)
                    Next
                End If
            End Set
        End Property

        Public Sub ClearContents()
            For Each rc As Integer() In Cells()
                oSheet.SetCell(rc(0), rc(1), Nothing)
            Next
        End Sub

        Public Sub Clear()
            ClearContents()
            If bAll Then oSheet.oFormats.Clear() Else Cells().ToList().ForEach(Sub(rc) oSheet.oFormats.Remove(Tuple.Create(rc(0), rc(1))))
        End Sub

        Public Sub Paste()
            Dim sText As String = If(System.Windows.Forms.Clipboard.GetText(), "")
            Dim asLines As String() = sText.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).TrimEnd(CChar(vbLf)).Split(CChar(vbLf))
            For i As Integer = 0 To asLines.Length - 1
                Dim asItems As String() = asLines(i).Split(CChar(vbTab))
                For j As Integer = 0 To asItems.Length - 1
                    ' Pasted items stay strings, so "12" is kept as text, whereas Graph's
                    ' datasheet stores numeric text as numbers. An empty item clears its cell.
                    oSheet.SetCell(r1 + i, c1 + j, If(asItems(j) = "", Nothing, CObj(asItems(j))))
                Next
            Next
        End Sub

        Public Sub [Select]()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Cells().Select(Function(rc) New Range(oSheet, rc(0), rc(1), rc(0), rc(1))).ToList().GetEnumerator()
        End Function
    End Class

    Public Class DataSheet
        Friend ReadOnly oValues As New Dictionary(Of Tuple(Of Integer, Integer), Object)
        Friend ReadOnly oFormats As New Dictionary(Of Tuple(Of Integer, Integer), String)
        Friend sDefaultFormat As String = "General"

        Friend Function CellValue(ByVal r As Integer, ByVal c As Integer) As Object
            Dim o As Object = Nothing
            oValues.TryGetValue(Tuple.Create(r, c), o)
            Return o
        End Function

        Friend Sub SetCell(ByVal r As Integer, ByVal c As Integer, ByVal value As Object)
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                oValues.Remove(Tuple.Create(r, c))
            Else
                oValues(Tuple.Create(r, c)) = value
            End If
        End Sub

        ''' <summary>The last column (from 1) holding anything: the number of points of each series.</summary>
        Friend Function LastColumn() As Integer
            Return oValues.Keys.Where(Function(k) k.Item2 >= 1).Select(Function(k) k.Item2).DefaultIfEmpty(0).Max()
        End Function

        ''' <summary>The last row (from 1) holding anything: the number of series.</summary>
        Friend Function LastRow() As Integer
            Return oValues.Keys.Where(Function(k) k.Item1 >= 1).Select(Function(k) k.Item1).DefaultIfEmpty(0).Max()
        End Function

        ''' <summary>"A1", "01" (column 0), "A0:J0", or two corners.</summary>
        Public Function Range(ByVal Range1 As Object, Optional ByVal Range2 As Object = Nothing) As Range
            Dim sAddress As String = CStr(Range1)
            If Range2 IsNot Nothing Then sAddress &= ":" & CStr(Range2)
            Dim asParts As String() = sAddress.Split(":"c)
            Dim a As Integer() = ParseCell(asParts(0))
            Dim b As Integer() = ParseCell(asParts(asParts.Length - 1))
            Return New Range(Me, a(0), a(1), b(0), b(1))
        End Function

        Private Shared Function ParseCell(ByVal sCell As String) As Integer()
            sCell = sCell.Trim().ToUpperInvariant()
            Dim iCol As Integer = 0
            Dim i As Integer = 0
            If sCell.StartsWith("0") Then
                i = 1
            Else
                Do While i < sCell.Length AndAlso Char.IsLetter(sCell(i))
                    iCol = iCol * 26 + (AscW(sCell(i)) - AscW("A"c) + 1)
                    i += 1
                Loop
            End If
            Return {CInt(sCell.Substring(i)), iCol}
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 0, 0, 0, 0, True)
            End Get
        End Property
    End Class

    Public Class Application
        Friend Sub New(ByVal oSheet As DataSheet)
            DataSheet = oSheet
        End Sub
        Public ReadOnly Property DataSheet As DataSheet
        Public Sub Update()
        End Sub
        Public Sub Quit()
        End Sub
    End Class

    Public Class Chart
        Private ReadOnly oSeries As New Dictionary(Of Integer, Series)
        Private ReadOnly oAxes As New Dictionary(Of Integer, Axis)
        Private ReadOnly oGroups As New Dictionary(Of Integer, ChartGroup)
        Private ReadOnly oHasAxis As New Dictionary(Of String, Object)
        Friend ReadOnly DataSheet As New DataSheet

        Public Sub New()
            Application = New Application(DataSheet)
        End Sub

        Public ReadOnly Property Application As Application
        Public Property ChartType As XlChartType = XlChartType.xlColumnClustered
        Public Property HasLegend As Boolean = True
        Public Property HasTitle As Boolean
        Public ReadOnly Property Legend As New Legend
        Public ReadOnly Property PlotArea As New PlotArea
        Public ReadOnly Property ChartArea As New ChartArea
        Public ReadOnly Property ChartTitle As New ChartTitle
        Public ReadOnly Property Walls As New Walls
        Public Property Height As Double = 288
        Public Property Width As Double = 480
        Public Property DisplayBlanksAs As XlDisplayBlanksAs = XlDisplayBlanksAs.xlNotPlotted
        Public Property BarShape As XlBarShape
        Public Property Elevation As Integer = 15
        Public Property Rotation As Integer = 20
        Public Property Perspective As Integer = 30
        Public Property GapDepth As Integer = 150
        Public Property RightAngleAxes As Boolean

        Friend Function SeriesAt(ByVal i As Integer) As Series
            If i < 1 OrElse i > DataSheet.LastRow() Then Throw New ArgumentOutOfRangeException(NameOf(i), "No series " & i & " in the chart.")
            If Not oSeries.ContainsKey(i) Then oSeries(i) = New Series(Me, i)
            Return oSeries(i)
        End Function

        ''' <summary>No index: the collection (Count, For Each); an index: that series.</summary>
        Public Function SeriesCollection(Optional ByVal Index As Object = Nothing) As Object
            If Index Is Nothing Then Return New SeriesCollection(Me)
            Return SeriesAt(CInt(Index))
        End Function

        Public Function Axes(Optional ByVal Type As Object = Nothing, Optional ByVal AxisGroup As Object = Nothing) As Object
            If Type Is Nothing Then Return oAxes.Values.ToList()
            ' Any axis type is made on first request, even a series axis on a flat chart, where
            ' Graph raises an error. AxisGroup is ignored, so a secondary axis is the same object
            ' as the primary one.
            If Not oAxes.ContainsKey(CInt(Type)) Then oAxes(CInt(Type)) = New Axis
            Return oAxes(CInt(Type))
        End Function

        Public Function ChartGroups(Optional ByVal Index As Object = Nothing) As Object
            Dim i As Integer = If(Index Is Nothing, 1, CInt(Index))
            ' Any index gets a group on first use, while Graph raises an error for a group the
            ' chart does not have.
            If Not oGroups.ContainsKey(i) Then oGroups(i) = New ChartGroup
            Return oGroups(i)
        End Function

        Public Function DoughnutGroups(Optional ByVal Index As Object = Nothing) As Object
            ' Every chart type, doughnut or not, gets the same groups as ChartGroups, whereas
            ' Graph's DoughnutGroups covers only doughnut groups.
            Return ChartGroups(Index)
        End Function

        Public Property HasAxis(Optional ByVal Index1 As Object = Nothing, Optional ByVal Index2 As Object = Nothing) As Object
            Get
                Dim o As Object = Nothing
                If oHasAxis.TryGetValue(Index1 & "/" & Index2, o) Then Return o
                ' An unset pair reads True even for pie charts, which in Graph have no axes. Keys
                ' are plain strings, so HasAxis(1) ("1/") and HasAxis(1, 1) ("1/1") are stored
                ' apart, although Graph treats an omitted group as primary.
                Return True
            End Get
            Set(ByVal value As Object)
                oHasAxis(Index1 & "/" & Index2) = value
            End Set
        End Property

        Public Sub Refresh()
        End Sub

        ''' <summary>A chart with the same type and datasheet (a copied slide's chart).</summary>
        Friend Function Clone() As Chart
            ' Only these settings, the datasheet and the title text are copied. Series, point,
            ' axis and legend formatting start fresh, whereas a slide copied in PowerPoint keeps
            ' the whole chart.
            Dim oCopy As New Chart With {.ChartType = ChartType, .HasLegend = HasLegend, .HasTitle = HasTitle, .Height = Height, .Width = Width}
            For Each kv In DataSheet.oValues
                oCopy.DataSheet.oValues(kv.Key) = kv.Value
            Next
            For Each kv In DataSheet.oFormats
                oCopy.DataSheet.oFormats(kv.Key) = kv.Value
            Next
            oCopy.DataSheet.sDefaultFormat = DataSheet.sDefaultFormat
            oCopy.ChartTitle.Caption = ChartTitle.Caption
            Return oCopy
        End Function
    End Class

End Namespace
