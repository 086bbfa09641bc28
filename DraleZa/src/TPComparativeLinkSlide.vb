' Builds and refreshes a PowerPoint slide that charts the results of two other polling slides side
' by side, remembering those slides only by GUIDs stored in this slide's tags. SetData or
' Convert2008Slide sets the pair, SaveSlide and LoadSlide persist it, and PopulateSlide lays out
' an MSGraph bar chart filled with placeholder rows from GetBlankData. ShowResults asks the pipe
' server for comparison data through GetLiveData and pastes it into the chart's datasheet, so both
' paths use the clipboard to move the data. ToggleChartValue switches between counts and
' percentages and redraws through ShowResults.
Option Explicit On

Imports Microsoft.Office.Interop
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe

Friend Class TPComparativeLinkSlide
    Inherits TPChartSlide

#Region "Members"
    ''' <summary>
    ''' GUID of the first linked polling slide; it stays Guid.Empty until SetData, LoadSlide or
    ''' Convert2008Slide sets it.
    ''' </summary>
    Private _Primary As Guid = Guid.Empty
    ''' <summary>
    ''' GUID of the second linked slide. Its question text becomes the chart title in PopulateSlide,
    ''' and its answer texts label the placeholder columns in GetBlankData when it qualifies.
    ''' </summary>
    Private _Secondary As Guid = Guid.Empty
    ''' <summary>
    ''' Re-entry guard for ToggleChartValue: while it is set, further toggle calls return at once.
    ''' It is cleared in a Finally, so a failed redraw does not block later toggles.
    ''' </summary>
    Protected _IsTogglingChartValue As Boolean = False
    ''' <summary>
    ''' Sent to the server by GetLiveData and applied to the datasheet by ShowResults; within this
    ''' class only ToggleChartValue changes it.
    ''' </summary>
    Protected _NumberFormat As TTTPSettings.DataValueFormat
#End Region

#Region "CTor"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Shared by every instance, so the readability warning in PopulateSlide appears at most once
    ''' while the class is loaded. It only turns False after the warning has actually been shown.
    ''' </summary>
    Private Shared bFirstTime As Boolean = True
#End Region

#Region "Methods"

    ''' <summary>
    ''' Saves slide properties such as the question text, answers, etc.
    ''' to metadata
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub SaveSlide()
        ' save DraleZa properties to slide's metadata
        MyBase.SaveSlide()

        ' Let's save our own specific properties
        _Slide.Tags.Add("PrimaryGUID", PublicMethods.ShowGUID(_Primary))
        ' LoadSlide parses these tags back with New Guid, so ShowGUID has to produce text that
        ' constructor accepts.
        _Slide.Tags.Add("SecondaryGUID", PublicMethods.ShowGUID(_Secondary))

    End Sub

    ''' <summary>
    ''' Reads back the two linked slides that SaveSlide stored in the tags.
    ''' </summary>
    Public Overrides Sub LoadSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.LoadSlide(oSlide)
        ' An empty or missing tag leaves the field at its current value; malformed text makes New
        ' Guid throw a FormatException.
        If oSlide.Tags("PrimaryGUID") <> "" Then _Primary = New Guid(oSlide.Tags("PrimaryGUID"))
        If oSlide.Tags("SecondaryGUID") <> "" Then _Secondary = New Guid(oSlide.Tags("SecondaryGUID"))
    End Sub

    Public Overrides Sub Convert2008Slide(ByRef oSlide As PowerPoint.Slide)
        ' _Slide is set first because SaveSlide, called at the end, writes its tags through it.
        _Slide = oSlide
        oSlide.Tags.Add("Type", CStr(ITPSlide.TPSlideType.ComparativeLinkSlide))
        ' Both legacy tags must be non-empty. Otherwise no lookup happens, and SaveSlide still
        ' writes whatever GUIDs the fields already hold.
        If oSlide.Tags("CompSlideGUID") <> "" AndAlso _
        oSlide.Tags("CompLinkToGUID") <> "" Then
            Dim oPresentation As PowerPoint.Presentation = CType(oSlide.Parent, PowerPoint.Presentation)
            Dim iCount As Int32
            ' Slides are 1-based. The CompSlideGUID match is tested first, so if both legacy tags
            ' name the same slide, only _Primary is set.
            For iCount = 1 To oPresentation.Slides.Count
                Dim oTPSlide As TPMultichoiceSlide
                If oPresentation.Slides.Item(iCount).Tags("SlideGUID") = oSlide.Tags("CompSlideGUID") Then
                    ' The field takes the SlideGUID reported by the loaded wrapper, not the raw
                    ' legacy tag text.
                    oTPSlide = CType(TPSlides.LoadSlide(oPresentation.Slides.Item(iCount), False), TPMultichoiceSlide)
                    If Not oTPSlide Is Nothing Then
                        _Primary = oTPSlide.SlideGUID
                    End If
                ElseIf oPresentation.Slides.Item(iCount).Tags("SlideGUID") = oSlide.Tags("CompLinkToGUID") Then
                    oTPSlide = CType(TPSlides.LoadSlide(oPresentation.Slides.Item(iCount), False), TPMultichoiceSlide)
                    If Not oTPSlide Is Nothing Then
                        _Secondary = oTPSlide.SlideGUID
                    End If
                End If
            Next
        End If

        SaveSlide()
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Comparative Link"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.ComparativeLinkSlide
        End Get
    End Property

    Public ReadOnly Property NumberFormat() As TTTPSettings.DataValueFormat
        Get
            Return _NumberFormat
        End Get
    End Property

    Public Overrides Sub ToggleChartValue()
        If _IsTogglingChartValue = False Then
            _IsTogglingChartValue = True

            ' From AbsCount it switches to the format chosen in settings, or to Per0Dec when
            ' settings also say AbsCount; any other current format returns to AbsCount. Example:
            ' with settings at Per1Dec, AbsCount becomes Per1Dec, and the next toggle gives
            ' AbsCount again.
            If _NumberFormat = TTTPSettings.DataValueFormat.AbsCount Then
                'in this case we come from abs count and want to show percent
                If g_oSettings.TPChartValueFormat = TTTPSettings.DataValueFormat.AbsCount Then
                    _NumberFormat = TTTPSettings.DataValueFormat.Per0Dec
                Else
                    _NumberFormat = CType(g_oSettings.TPChartValueFormat, TTTPSettings.DataValueFormat)
                End If
            Else

                _NumberFormat = TTTPSettings.DataValueFormat.AbsCount
            End If

            Try
                ' ShowResults fetches fresh data because GetLiveData sends the new _NumberFormat
                ' with the request.
                ShowResults()
            Finally
                _IsTogglingChartValue = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the ComparisonData value of the server's reply for the two linked slides, or an
    ''' empty string when GetData returns Nothing.
    ''' </summary>
    Private Function GetLiveData() As String
        ' package request
        Dim oRequestMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.GetCompartiveResults)
        oRequestMsg.Value("PrimaryGUID") = PublicMethods.ShowGUID(_Primary)
        oRequestMsg.Value("SecondaryGUID") = PublicMethods.ShowGUID(_Secondary)
        ' The enum travels as its integer value in text form, so the server must use the same
        ' numbering.
        oRequestMsg.Value("NumberFormat") = CStr(CInt(_NumberFormat))
        Dim oReceivedMessage As TTMessage = g_oPipeClient.GetData(oRequestMsg, 2000)
        If oReceivedMessage IsNot Nothing Then
            Return oReceivedMessage.Value("ComparisonData")
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Builds placeholder datasheet text: a header row of answer texts followed by the rows First
    ''' Slide and Second Slide, each with 100 in every answer column. With answers A, B and C the
    ''' header is a tab, A, tab, B, tab, C, and each row is its label followed by three
    ''' tab-separated 100s, rows joined by vbNewLine.
    ''' </summary>
    Private Function GetBlankData() As String
        Dim bHighlight As Boolean = False
        Dim iCount As Int32, iCount2 As Int32, oQuestion As MultiChoiceQuestion
        Dim oChartSlide As TPPollingSlide, oChartSlide2 As TPPollingSlide, sText() As String
        Dim sOutput As String = ""

        oChartSlide = Nothing
        oChartSlide2 = Nothing
        oQuestion = Nothing
        ' Only multiple-choice and true/false slides supply a question below; any other type
        ' leaves oQuestion unchanged.
        oChartSlide = CType(TPSlides.FindSlideBySlideGUID(_Primary), TPPollingSlide)
        oChartSlide2 = CType(TPSlides.FindSlideBySlideGUID(_Secondary), TPPollingSlide)
        If Not oChartSlide Is Nothing Then

            If oChartSlide.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide OrElse oChartSlide.SlideType = ITPSlide.TPSlideType.TrueFalse Then
                oQuestion = CType(oChartSlide.Question, MultiChoiceQuestion)
            End If
        End If

        ' Without a usable first slide the result is an empty string, so PopulateSlide pastes
        ' nothing.
        If oQuestion Is Nothing Then
            Return ""
        End If

        ' The label array is sized from the first slide's answer count, with every entry starting
        ' as an empty string.
        ReDim sText(oQuestion.AnswerCount - 1)
        For iCount = 0 To oQuestion.AnswerCount - 1
            sText(iCount) = ""
        Next 'iCount
        If Not oChartSlide2 Is Nothing Then

            ' When the second slide qualifies, its question replaces the first. When it is missing
            ' or of another type, the first slide's answers become the labels.
            If oChartSlide2.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide OrElse oChartSlide2.SlideType = ITPSlide.TPSlideType.TrueFalse Then
                oQuestion = CType(oChartSlide2.Question, MultiChoiceQuestion)
            End If
        End If

        If oQuestion Is Nothing Then
            Return ""
        End If
        ' The array only grows. If the second question has more answers it is extended; if it has
        ' fewer, the trailing entries stay empty, so the column count is the larger of the two
        ' answer counts.
        If oQuestion.AnswerCount > sText.Length Then
            ReDim Preserve sText(oQuestion.AnswerCount - 1)
        End If
        For iCount = 0 To oQuestion.AnswerCount - 1
            sText(iCount) = oQuestion.Answers(iCount).Text
        Next 'iCount

        ' The leading tab leaves cell A1 empty, so the answer labels fill B1 onward.
        sOutput = vbTab + Join(sText, vbTab)
        For iCount = 0 To 1
            Dim sHL As String = ""
            ' Writes UBound tab-terminated values plus one final value, giving exactly one 100 per
            ' label; four labels give four 100s.
            For iCount2 = 0 To UBound(sText) - 1
                sHL = sHL & CStr(100) & vbTab
            Next

            sHL = sHL & CStr(100)

            If iCount = 0 Then
                sOutput = sOutput & vbNewLine & "First Slide" & vbTab & sHL
            Else
                sOutput = sOutput & vbNewLine & "Second Slide" & vbTab & sHL
            End If
        Next

        Return sOutput
    End Function

    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)

        ' save slide properties in metadata
        SaveSlide()

        ' Deleting from the last index down keeps the remaining indices valid while shapes are
        ' removed.
        For index As Int32 = oSlide.Shapes.Count To 1 Step -1
            oSlide.Shapes(index).Delete()
        Next

        ' The result decides whether RestoreCulture runs at the end.
        Dim bCultureUS As Boolean = SetCulture()

        ' AddOLEObject takes left, top, width and height, so with the values passed the chart is
        ' 90% of the slide width wide and 90% of the slide height tall, offset 5% each way. On a
        ' 720 by 540 slide that is left 36, top 27, width 648 and height 486.
        Dim iSpace As Int32 = CInt(PPApp.ActivePresentation.PageSetup.SlideWidth * 0.05)

        Dim iHeight As Int32 = CInt(PPApp.ActivePresentation.PageSetup.SlideWidth * 0.9)

        Dim iWidth As Int32 = CInt(PPApp.ActivePresentation.PageSetup.SlideHeight * 0.9)
        Dim iTop As Int32 = CInt(PPApp.ActivePresentation.PageSetup.SlideHeight * 0.05)

        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oShape As PowerPoint.Shape
        oShape = oSlide.Shapes.AddOLEObject(iSpace, iTop, iHeight, iWidth, "MSGraph.Chart")
        ' The chart stays hidden while it is formatted and filled, and is shown after the paste.
        oShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
        oShape.Name = "TPChart"
        ' ShowResults and ValidateSlide find the chart by this name.
        oShape.Tags.Add("Type", CStr(ChartType))
        'Set the object reference to the chart
        oChartGraph = CType(oShape.OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)

        'Format the chart
        FormatComparative(oChartGraph)

        ' This runs after FormatComparative sets the title to Comparative Link, and overwrites it
        ' with the second slide's question text, or with Unknown when that slide is not found.
        Dim oChartSlide2 As TPPollingSlide
        oChartSlide2 = CType(TPSlides.FindSlideBySlideGUID(_Secondary), TPPollingSlide)
        If Not oChartSlide2 Is Nothing Then
            oChartGraph.ChartTitle.Caption = oChartSlide2.Question.Text
        Else
            oChartGraph.ChartTitle.Caption = "Unknown"
        End If


        Dim dDataPointFontSize As Double
        Dim oDataSht As Microsoft.Office.Interop.Graph.DataSheet


        ' The placeholder text travels through the clipboard into cell A1 below, and the clipboard
        ' is emptied again once the labels are formatted.
        Clipboard.SetDataObject(GetBlankData())
        'Set the datasheet reference to the chart DataSheet
        oDataSht = CType(oChartGraph.Application.DataSheet, Microsoft.Office.Interop.Graph.DataSheet)

        oDataSht.Cells.ClearContents()
        ' Columns A to J, rows 1 to 10, get a whole-number format before the paste, so the 100
        ' placeholders show without decimals.
        oDataSht.Range("A1", "J10").NumberFormat = "0"

        'set legend cell to text type so leading "0" isn't dropped for numbering purposes
        oDataSht.Cells(2, 1).NumberFormat = "@"
        oDataSht.Cells(3, 1).NumberFormat = "@"

        'PasteData
        oDataSht.Cells(1, 1).paste()

        oShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue

        ' Label font size comes from the series count plus the point count of the first series:
        ' above 14 gives 8, above 11 gives 10, otherwise 14, and a single series always gives 14.
        ' Example: 2 series with 10 points sum to 12, so the labels use size 10.
        Dim iCntPts As Integer = CInt(oChartGraph.SeriesCollection().Count)
        ' On the first run the same thresholds also show a readability warning, once.
        If bFirstTime Then
            If iCntPts > 1 Then
                If iCntPts + oChartGraph.SeriesCollection(1).points.count > 14 Then
                    CYVIRO.DradaVan.ShowForm("Combining two slides with twelve or more possible answer choices may affect the readability of the resulting chart. Please preview the demographic comparison slide to ensure adequate readability.", MsgBoxStyle.OkOnly, "DraleZa 2008", Nothing, "OK")
                    bFirstTime = False
                    dDataPointFontSize = 8
                ElseIf iCntPts + oChartGraph.SeriesCollection(1).points.count > 11 Then
                    CYVIRO.DradaVan.ShowForm("Combining two slides with twelve or more possible answer choices may affect the readability of the resulting chart. Please preview the demographic comparison slide to ensure adequate readability.", MsgBoxStyle.OkOnly, "DraleZa 2008", Nothing, "OK")
                    bFirstTime = False
                    dDataPointFontSize = 10
                Else
                    dDataPointFontSize = 14
                End If
            Else
                dDataPointFontSize = 14
            End If
        Else
            If iCntPts > 1 Then
                If iCntPts + oChartGraph.SeriesCollection(1).points.count > 14 Then
                    dDataPointFontSize = 8
                ElseIf iCntPts + oChartGraph.SeriesCollection(1).points.count > 11 Then
                    dDataPointFontSize = 10
                Else
                    dDataPointFontSize = 14
                End If
            Else
                dDataPointFontSize = 14
            End If
        End If
        For iCount As Int32 = 1 To iCntPts
            oChartGraph.SeriesCollection(iCount).hasdatalabels = True
            oChartGraph.SeriesCollection(iCount).datalabels.autoscalefont = True
            oChartGraph.SeriesCollection(iCount).datalabels.autotext = True
            oChartGraph.SeriesCollection(iCount).datalabels.font.size = dDataPointFontSize
            oChartGraph.SeriesCollection(iCount).datalabels.font.fontstyle = "Bold"
        Next

        ' FormatComparative turns the legend on, so this normally runs.
        If oChartGraph.HasLegend Then
            FormatLegEntryLength(oChartGraph)
        End If
        Clipboard.SetDataObject("")

        CloseChartGraph(oChartGraph)

        If bCultureUS Then
            RestoreCulture()
        End If
    End Sub

    ''' <summary>
    ''' Turns on the value labels of every series of the chart.
    ''' </summary>
    Private Sub DisplayDataLabels(ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        For iCount As Int32 = 1 To CInt(oChartGraph.SeriesCollection().Count)
            oChartGraph.SeriesCollection(iCount).HasDataLabels = True
            oChartGraph.SeriesCollection(iCount).DataLabels.AutoText = True
        Next
    End Sub

    Private Sub FormatComparative(ByRef oChartGraph As Microsoft.Office.Interop.Graph.Chart)
        'Clear current formats
        oChartGraph.ChartArea.ClearFormats()

        Dim oAxisX As Microsoft.Office.Interop.Graph.Axis = CType(oChartGraph.Axes(Graph.XlAxisType.xlCategory), Microsoft.Office.Interop.Graph.Axis)
        ' Bar charts draw categories from the bottom up, so reversing the plot order lists them
        ' top-down in datasheet order.
        oAxisX.ReversePlotOrder = True

        ' The value scale starts just below zero, and then the value axis itself is removed,
        ' leaving the data labels to show the numbers.
        oChartGraph.Axes(Graph.XlAxisType.xlValue).MinimumScale = -0.01
        oChartGraph.Axes(Graph.XlAxisType.xlValue).CrossesAt = -0.01
        oChartGraph.Axes(Graph.XlAxisType.xlValue).Delete()

        ' Empty datasheet cells are left out of the chart instead of being drawn.
        oChartGraph.DisplayBlanksAs = Graph.XlDisplayBlanksAs.xlNotPlotted

        oChartGraph.ChartType = Graph.XlChartType.xlBarClustered

        oChartGraph.BarShape = Graph.XlBarShape.xlBox

        oChartGraph.HasLegend = True
        oChartGraph.HasTitle = True
        oChartGraph.ChartTitle.Caption = "Comparative Link"

        oChartGraph.ChartTitle.Font.Size = 24
        oChartGraph.ChartTitle.Font.FontStyle = "Bold"

        oChartGraph.Legend.Position = Graph.XlLegendPosition.xlLegendPositionBottom
        oChartGraph.Legend.Font.Size = 12

        ' Together these settings remove the chart area border.
        oChartGraph.ChartArea.Border.Color = 0.0
        oChartGraph.ChartArea.Border.ColorIndex = Graph.XlColorIndex.xlColorIndexNone
        oChartGraph.ChartArea.Border.LineStyle = Graph.XlLineStyle.xlLineStyleNone
        oChartGraph.ChartArea.Border.Weight = 2

        'Format the category axis labels
        Dim oAxis As Object
        oAxis = oChartGraph.Axes(Graph.XlAxisType.xlCategory)

        oAxis.TickLabels.Font.Size = 14
        oAxis.TickLabels.font.fontstyle = "Bold"
        oAxis = Nothing

        Dim oDSheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim NumberFormatStr As String
        'Set the datasheet reference to the chart DataSheet
        oDSheet = CType(oChartGraph.Application.DataSheet, Microsoft.Office.Interop.Graph.DataSheet)

        ' Every datasheet cell starts with a whole-number format; ShowResults later applies the
        ' chosen format only to A1:J10.
        NumberFormatStr = "0"
        oDSheet.Cells.NumberFormat = NumberFormatStr
        ReleaseCOMObjects(oDSheet)
    End Sub

    ''' <summary>
    ''' Refreshes the existing TPChart shape with live server data in the current NumberFormat. The
    ''' Try/Finally restores the culture even when fetching or pasting fails.
    ''' </summary>
    Private Sub ShowResults()
        Dim oChartShape As PowerPoint.Shape
        Dim oChartGraph As Microsoft.Office.Interop.Graph.Chart
        Dim oDSheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim sData As String

        Dim bCultureUS As Boolean = SetCulture()

        Try
        sData = GetLiveData()

        ' Looking up a shape name that is not on the slide throws; ValidateSlide is the path that
        ' rebuilds the chart.
        oChartShape = _Slide.Shapes("TPChart")

        'Set the object reference to the chart
        oChartGraph = CType(oChartShape.OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)

        DisplayDataLabels(oChartGraph)

        ' If GetLiveData returned an empty string, the sheet is cleared below and nothing
        ' meaningful is pasted.
        Clipboard.SetDataObject(sData)

        oDSheet = CType(oChartGraph.Application.DataSheet, Microsoft.Office.Interop.Graph.DataSheet)

        With oDSheet
            .Cells.ClearContents()
            .Cells(1, 1).paste()

            ' Only A1:J10 gets the format, which covers the label column and nine data columns.
            ' The percent formats show each stored value multiplied by 100.
            Select Case NumberFormat
                Case TTTPSettings.DataValueFormat.AbsCount
                    oDSheet.Range("A1", "J10").NumberFormat = "0"
                Case TTTPSettings.DataValueFormat.Per0Dec
                    oDSheet.Range("A1", "J10").NumberFormat = "0%"
                Case TTTPSettings.DataValueFormat.Per1Dec
                    oDSheet.Range("A1", "J10").NumberFormat = "0.0%"
                Case TTTPSettings.DataValueFormat.Per2Dec
                    oDSheet.Range("A1", "J10").NumberFormat = "0.00%"
            End Select

        End With

        CloseChartGraph(oChartGraph)


        RefreshGraph(oChartShape)

        Finally
        If bCultureUS = True Then
            RestoreCulture()
        End If
        End Try
    End Sub

    Public Overrides Sub HandleSlideShowNextSlide()
        ' Refetches and redraws the chart; nothing else happens here.
        ShowResults()
    End Sub

    Public Overrides Sub ValidateSlide()
        Dim oShape As PowerPoint.Shape
        Dim bContinue As Boolean
        ' Only the presence of a shape named TPChart is checked, not its type or data.
        oShape = Common.GetShape(_Slide, "TPChart")
        If Not oShape Is Nothing Then
            bContinue = True
        End If
        ' Answering No demotes the slide. Any other answer repopulates it, which deletes every
        ' shape on the slide.
        If bContinue = False Then
            If CYVIRO.DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _
            CStr(_Slide.SlideIndex) & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
            "-must contain chart" & vbCrLf & vbCrLf & _
            "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
            "(If you choose No, the slide will  be demoted to a non-interactive slide.", _
            MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = System.Windows.Forms.DialogResult.No Then
                DemoteSlide()
                Exit Sub
            End If
            ' Repopulating deletes every shape, rebuilds the chart, and rewrites the GUID tags
            ' through SaveSlide.
            PopulateSlide(_Slide)
        End If

    End Sub

    ''' <summary>
    ''' Only the GUIDs are kept, and later lookups go through TPSlides.FindSlideBySlideGUID. Both
    ''' arguments must be non-null, and nothing is persisted until SaveSlide runs.
    ''' </summary>
    Public Sub SetData(ByVal oPrimary As TPPollingSlide, ByVal oSecondary As TPPollingSlide)
        _Primary = oPrimary.SlideGUID
        _Secondary = oSecondary.SlideGUID
    End Sub

#End Region

End Class
