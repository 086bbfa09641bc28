' Builds and refreshes a PowerPoint slide that holds an embedded MSGraph ranking chart. The chart
' is a 3D bubble chart, or a 3D column chart when no Y axis is set. The ranking settings live in a
' TTRankingData object, stored as text in the slide's "RankingData" tag. PopulateSlide clears the
' slide, adds an OLE chart named "TPChart", formats it for the current mode and fills it with
' placeholder values. During a slide show, ShowResults asks g_oPipeClient for results and pastes
' them into the chart's datasheet through the clipboard. Convert2008Slide rebuilds settings for an
' older slide from its tags and the shared ConversionData list.
Imports PPS = Microsoft.Office.Interop.PowerPoint.Slides
Imports Microsoft.Office.Interop.PowerPoint
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe
Imports CYVIRO


Friend Class TPRankingChartSlide
    Inherits TPChartSlide

    Public Property ShowBubbleName As Boolean = False
    Public Property ShowBubbleSize As Boolean = False
    Friend Shared ConversionItems As New SortedList(Of String, TTRankingItem)
    ''' <summary>
    ''' Keyed by the first "|smicln|" segment of a slide's RANKID tag; Convert2008Slide takes the
    ''' matching entry and removes it, so each stored entry feeds one slide.
    ''' </summary>
    Friend Shared ConversionData As New SortedList(Of String, TTRankingData)
    Private Shared bFirstTime As Boolean = True
    ''' <summary>
    ''' Must be assigned by LoadSlide, SetData or Convert2008Slide before IsXOnly or any populate or
    ''' format call, because all of them dereference it.
    ''' </summary>
    Dim oData As TTRankingData = Nothing
    ''' <summary>
    ''' GetBlankData sets this to the item count, while GetLiveData only raises it to a larger X, so
    ''' it keeps the highest value seen on this instance.
    ''' </summary>
    Dim dMax As Double = 0

#Region "Properties"
    ''' <summary>
    ''' X-only mode is chosen when YAxis is empty, and a Nothing string also compares equal to "" in
    ''' VB. The mode decides both the chart type and the datasheet layout.
    ''' </summary>
    Private ReadOnly Property IsXOnly As Boolean
        Get
            If oData.YAxis = "" Then
                Return True
            End If
            Return False
        End Get
    End Property
#End Region


#Region "Base Properties Overrides"
    Public Overrides Sub LoadSlide(ByRef oSlide As Slide)
        MyBase.LoadSlide(oSlide)
        ' A fresh object is parsed from the tag each time, so no settings carry over from an
        ' earlier load.
        oData = New TTRankingData(Nothing)
        oData.LoadText(oSlide.Tags("RankingData"))
    End Sub

    Public Overrides Sub SaveSlide()
        MyBase.SaveSlide()
        ' The serialized settings go into the slide tag, and LoadSlide reads them back from there.
        _Slide.Tags.Add("RankingData", oData.SaveText)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Ranking Chart"
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.RankingChartSlide
        End Get
    End Property
#End Region

#Region "Base Member Overrides"

    Public Overrides Sub Convert2008Slide(ByRef oSlide As Slide)
        _Slide = oSlide
        'FTI before setting the slide type.. see if there is criteria to load.
        oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.RankingChartSlide))
        ' Only the text before the first "|smicln|" separator is used as the lookup key into
        ' ConversionData.
        Dim sID As String = Split(oSlide.Tags("RANKID"), "|smicln|")(0)
        If ConversionData.ContainsKey(sID) Then
            oData = ConversionData(sID)
            ConversionData.Remove(sID)
        Else
            ' When no converted data exists for this id, the slide starts from empty settings, and
            ' only the axis titles come from the tags.
            oData = New TTRankingData(Nothing)
        End If
        oData.XAxis = oSlide.Tags("XTITLE")
        oData.YAxis = oSlide.Tags("YTITLE")
        oData.ZAxis = oSlide.Tags("ZTITLE")
        ' These rely on implicit conversion of tag text such as "True" to Boolean; text that is
        ' neither a Boolean nor a number raises a cast error.
        ShowBubbleSize = oSlide.Tags("BUBBLESIZEVISIBLE")
        ShowBubbleName = oSlide.Tags("BUBBLENAMEVISIBLE")
        _Slide.Tags.Add("RankingData", oData.SaveText)
        PopulateSlide(oSlide)
    End Sub
#End Region

#Region "Member Overrides"
    Public Overrides Sub ToggleChartValue()
        'do nothing
    End Sub

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Builds tab/newline text for pasting at cell A1, using each item's index as its placeholder
    ''' value and also writing those indexes back into the items. In XY mode, with items A, B and C,
    ''' the header row is tab 0 tab 1 tab 2. Item B then gives the row "B, tab, tab, 1" and a Z row
    ''' beneath it. Each item's Y therefore lands in the same column as its own X in the header.
    ''' </summary>
    Private Function GetBlankData() As String
        Dim sb As New System.Text.StringBuilder(1000)
        Dim I As Integer
        If Not IsXOnly Then
            For I = 0 To oData.Items.Count - 1
                oData.Items(I).X = CDbl(I)
                oData.Items(I).Y = CDbl(I)
                sb.Append(vbTab & oData.Items(I).X)
            Next
            For I = 0 To oData.Items.Count - 1
                oData.Items(I).Y = CDbl(I)
                sb.Append(vbCrLf & oData.Items(I).Name & vbTab & StrDup(I, vbTab) & oData.Items(I).Y)
                sb.Append(vbCrLf & vbTab & StrDup(I, vbTab) & oData.Items(I).Z)
            Next
            dMax = I
        Else
            ' In X-only mode the first row stays blank, and each following row holds a name and
            ' its X value.
            sb.Append(vbCrLf)
            For I = 0 To oData.Items.Count - 1
                oData.Items(I).X = CDbl(I)
                oData.Items(I).Y = CDbl(I)
                sb.AppendLine(oData.Items(I).Name & vbTab & oData.Items(I).X)

            Next
            dMax = I
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Sends the serialized settings to the pipe server and waits with a 2000 timeout argument. A
    ''' Nothing reply yields "", so ShowResults then pastes empty text into a cleared sheet.
    ''' </summary>
    Private Function GetLiveData() As String
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.GetRankingResults)
        oMsg.Value("RankingData") = oData.SaveText
        oMsg = g_oPipeClient.GetData(oMsg, 2000)
        If oMsg Is Nothing Then Return ""
        Dim oResultList As List(Of TTRankingItem) = TTRankingItem.LoadText(oMsg.Value("Results"))
        ' Missing axes are filled with fixed values: with no Y, each point gets Y 0 and bubble
        ' size 3; with no Z, every bubble gets size 3, so the sizes stay equal.
        If oResultList.Count > 0 Then
            If oData.YAxis = "" Then
                For I As Integer = 0 To oResultList.Count - 1
                    oResultList(I).Y = 0
                    oResultList(I).Z = 3
                Next
            ElseIf oData.ZAxis = "" Then
                For I As Integer = 0 To oResultList.Count - 1
                    oResultList(I).Z = 3
                Next
            End If
        End If
        ' Uses the same cell layout as GetBlankData, but with the server's values instead of
        ' indexes.
        Dim sb As New System.Text.StringBuilder(1000)
        If Not IsXOnly Then
            For I As Integer = 0 To oResultList.Count - 1
                sb.Append(vbTab & oResultList(I).X)
                If dMax < oResultList(I).X Then dMax = oResultList(I).X
            Next
            For I As Integer = 0 To oResultList.Count - 1
                sb.Append(vbCrLf & oResultList(I).Name & vbTab & StrDup(I, vbTab) & oResultList(I).Y)
                sb.Append(vbCrLf & vbTab & StrDup(I, vbTab) & oResultList(I).Z)
            Next
        Else
            sb.Append(vbCrLf)
            For I As Integer = 0 To oResultList.Count - 1
                sb.AppendLine(oResultList(I).Name & vbTab & oResultList(I).X)
                If dMax < oResultList(I).X Then dMax = oResultList(I).X
            Next
        End If
        Return sb.ToString

    End Function

    ''' <summary>
    ''' Populate the ranking chart
    ''' </summary>
    ''' <param name="oChartGraph"></param>
    ''' <param name="ToggleLabels"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PopulateRankingChart(ByVal oChartGraph As Microsoft.Office.Interop.Graph.Chart, Optional ToggleLabels As Boolean = False) As Integer
        Dim bVisible As Boolean = False
        Dim I As Integer = 0
        ' The passed chart is replaced by a fresh lookup of the "TPChart" shape. A missing shape
        ' returns -1; any other path returns the default 0.
        Try
            oChartGraph = _Slide.Shapes.Item("TPChart").OLEFormat.Object
        Catch ex As Exception
            Return -1
        End Try
        Dim oDataSheet As Microsoft.Office.Interop.Graph.DataSheet = oChartGraph.Application.DataSheet
        Dim sLabels() As String = {oData.XAxis, oData.YAxis, oData.ZAxis}
        oDataSheet.Cells.ClearContents()
        ' Pasting tab/newline text at A1 lets the datasheet split it into rows and cells. The
        ' clipboard is emptied afterwards.
        Clipboard.SetDataObject(GetBlankData)
        oDataSheet.Cells(1, 1).paste()

        oChartGraph.HasLegend = True
        oChartGraph.Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionBottom
        Clipboard.SetDataObject("")
        ReleaseCOMObjects(oDataSheet)

        For Each oSeries As Microsoft.Office.Interop.Graph.Series In oChartGraph.SeriesCollection
            ' ToggleLabels flips each series' current label visibility. The result is applied only
            ' in X-only mode, because XY mode always keeps labels on.
            If ToggleLabels Then
                bVisible = Not oSeries.HasDataLabels
            Else
                bVisible = True
            End If
            oSeries.HasDataLabels = True
            If Not IsXOnly Then
                oSeries.DataLabels.Position = Microsoft.Office.Interop.Graph.XlDataLabelPosition.xlLabelPositionCenter
                ' The bubble-size and series-name label options are set only when
                ' PowerPointVersion is above 9.
                If PowerPointVersion > 9 Then
                    oSeries.DataLabels.ShowBubbleSize = ShowBubbleSize
                    oSeries.DataLabels.ShowSeriesName = ShowBubbleName
                    oSeries.DataLabels.showvalue = False
                End If
            Else
                oSeries.HasDataLabels = bVisible
            End If
        Next
        ' PopulateRankingChart closes the chart itself, so callers must not use oChartGraph
        ' afterwards.
        CloseChartGraph(oChartGraph)
    End Function

    ''' <summary>
    ''' Sets the chart to 3D bubbles with crossed tick marks and axes crossing at 5, then fills it
    ''' with placeholder data.
    ''' </summary>
    Private Sub FormatRnkXY(ByRef CurSlide As Slide, ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        With oChartGraph
            '-------------------------------------------
            '  Clear Formating
            '-------------------------------------------
            .ChartArea.ClearFormats()

            '-------------------------------------------
            '  SET Display Properties (All The Same)
            '-------------------------------------------
            .DisplayBlanksAs = Microsoft.Office.Interop.Graph.XlDisplayBlanksAs.xlInterpolated

            '-------------------------------------------
            '  SET Chart Properties
            '-------------------------------------------

            .ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlBubble3DEffect
            .PlotArea.Border.LineStyle = 1

            '-------------------------------------------
            '   X Axis
            '-------------------------------------------
            With .Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory)
                ' Unpaired data gets a fixed 0 to Scale range on both axes; paired data keeps
                ' automatic scaling.
                If Not oData.IsPaired Then
                    .Minimumscale = 0
                    .Maximumscale = oData.Scale
                End If
                .MajorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkCross
                .MinorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkCross
                .TickLabelPosition = Microsoft.Office.Interop.Graph.XlTickLabelPosition.xlTickLabelPositionLow
                .CrossesAt = 5
            End With

            '-------------------------------------------
            '   Y Axis
            '-------------------------------------------
            With .Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue)
                If Not oData.IsPaired Then
                    .Minimumscale = 0
                    .Maximumscale = oData.Scale
                End If
                .MajorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkCross
                .MinorTickMark = Microsoft.Office.Interop.Graph.XlTickMark.xlTickMarkCross
                .TickLabelPosition = Microsoft.Office.Interop.Graph.XlTickLabelPosition.xlTickLabelPositionLow
                .CrossesAt = 5
            End With

        End With
        PopulateRankingChart(oChartGraph)
    End Sub
    ''' <summary>
    ''' Sets up a rotated 3D column chart with a bottom legend, an empty title and no category
    ''' ticks, then fills it with placeholder data.
    ''' </summary>
    Private Sub FormatRnkXOnly(ByRef CurSlide As Slide, ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        With oChartGraph
            .ChartArea.ClearFormats()
            .DisplayBlanksAs = Microsoft.Office.Interop.Graph.XlDisplayBlanksAs.xlInterpolated
            .ChartType = Microsoft.Office.Interop.Graph.XlChartType.xl3DColumn
            .Rotation = 50
            .Elevation = 15
            .RightAngleAxes = True
            .GapDepth = 0
            .Walls.Border.Weight = 1
            .HasLegend = True
            .HasTitle = True
            With .Legend
                .Font.Size = 12
                .Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionBottom
            End With
            With .ChartTitle
                .Font.Size = 24
                .Text = ""
            End With
            With .Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory)
                'YES... NO TICK MARKS..
                .MajorTickMark = -4142
                .TickLabelPosition = -4142
            End With
            With .Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlValue)
                .HasMajorGridlines = True
                .TickLabels.Font.size = 18
            End With
        End With
        PopulateRankingChart(oChartGraph)
    End Sub
    ''' <summary>
    ''' List positions 0, 1 and 2 map to the X, Y and Z axis titles, and missing positions become
    ''' "". A list with fewer than two entries therefore switches the slide to X-only mode.
    ''' </summary>
    Private Sub LoadCriteria(oCriteria As List(Of String))
        If oCriteria.Count > 0 Then
            oData.XAxis = oCriteria(0)
        Else
            oData.XAxis = ""
        End If
        If oCriteria.Count > 1 Then
            oData.YAxis = oCriteria(1)
        Else
            oData.YAxis = ""
        End If
        If oCriteria.Count > 2 Then
            oData.ZAxis = oCriteria(2)
        Else
            oData.ZAxis = ""
        End If
    End Sub
#End Region

#Region "Public Members"

    ''' <summary>
    ''' Only the reference is replaced; the slide tag keeps the old text until SaveSlide runs.
    ''' </summary>
    Public Sub SetData(_Data As TTRankingData)
        oData = _Data
    End Sub

    Public Overrides Sub PopulateSlide(ByRef oSlide As Slide)
        MyBase.PopulateSlide(oSlide)
        ' The settings are saved into the tag first, so they remain on the slide even though every
        ' shape is removed next.
        SaveSlide()
        'Remove current shapes
        Dim I As Integer
        ' Shapes are deleted from the last index down, because deleting forward would shift the
        ' indexes and skip shapes.
        For I = oSlide.Shapes.Count To 1 Step -1
            oSlide.Shapes(I).Delete()
        Next
        Dim bCulture As Boolean = SetCulture()
        ' The chart is created just past the slide's right edge at full slide size, and it is
        ' moved to Left 0 only after formatting and data are applied.
        Dim oGShape As Microsoft.Office.Interop.PowerPoint.Shape = oSlide.Shapes.AddOLEObject(PPApp.ActivePresentation.PageSetup.SlideWidth + 1, 0, PPApp.ActivePresentation.PageSetup.SlideWidth, PPApp.ActivePresentation.PageSetup.SlideHeight, "MSGraph.Chart")
        'Name it TPChart so it can be manipulated
        oGShape.Name = "TPChart"
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart

        oChartGraph = oGShape.OLEFormat.Object
        If IsXOnly Then
            FormatRnkXOnly(oSlide, oChartGraph)
        Else
            FormatRnkXY(oSlide, oChartGraph)
        End If
        oGShape.Left = 0
        oGShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
        If bCulture Then RestoreCulture()
    End Sub

    ''' <summary>
    ''' Replaces the datasheet contents with live results. The slide must already contain a
    ''' "TPChart" shape, because Shapes.Item fails without one.
    ''' </summary>
    Private Sub ShowResults()
        'Refresh all the tp server embeded obects assocated with this slide
        Dim bCulture As Boolean = SetCulture()
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oPPTShape As Microsoft.Office.Interop.PowerPoint.Shape = _Slide.Shapes.Item("TPChart")
        oChartGraph = oPPTShape.OLEFormat.Object
        Clipboard.SetDataObject(GetLiveData)
        Dim oDataSheet As Microsoft.Office.Interop.Graph.DataSheet = oChartGraph.Application.DataSheet
        oDataSheet.Cells.ClearContents()
        oDataSheet.Cells(1, 1).paste()
        Clipboard.SetDataObject("")
        CloseChartGraph(oChartGraph)

        ' On PowerPointVersion 12, the chart object is fetched and closed a second time before the
        ' refresh.
        If PowerPointVersion = 12 Then
            oChartGraph = oPPTShape.OLEFormat.Object
            CloseChartGraph(oChartGraph)
        End If
        RefreshGraph(oPPTShape)
        If bCulture Then RestoreCulture()
    End Sub

    ''' <summary>
    ''' Live results are fetched again each time the slide show reaches this slide.
    ''' </summary>
    Public Overrides Sub HandleSlideShowNextSlide()
        ShowResults()
    End Sub
    ''' <summary>
    ''' A slide without a "TPChart" shape triggers a prompt. Answering No demotes the slide; any
    ''' other answer rebuilds it with PopulateSlide.
    ''' </summary>
    Public Overrides Sub ValidateSlide()
        Dim bDelete As Boolean
        Dim oPPTShape As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
        Dim bFixed As Boolean = False
        If Not oPPTShape Is Nothing Then
            bFixed = True
        End If
        If Not bFixed Then
            If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & "-must contain chart" & vbCrLf & vbCrLf & "Would you like DraleZa to automatically fix this slide?" & vbCrLf & "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = DialogResult.No Then
                bDelete = True 'Demoted below.
            Else
                'Only possible change for this would be to repopulate it.
                PopulateSlide(_Slide)
            End If
        End If
        If bDelete Then DemoteSlide()
    End Sub

#End Region


End Class
