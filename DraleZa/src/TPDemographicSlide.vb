' Builds and refreshes a PowerPoint slide with an MS Graph bar chart that compares the answers to
' one polling question across the groups of a demographic. The demographic comes from another
' slide or, when its slide GUID is empty, from the participant list. SetData, LoadSlide or
' Convert2008Slide fill the demographic and source fields, and SaveSlide writes them to slide
' tags. PopulateSlide draws the chart with placeholder values, and ShowResults swaps in counts or
' percentages fetched over the named pipe. Chart data reaches the graph's datasheet as
' tab-separated text pasted through the clipboard.
Option Explicit On

Imports Microsoft.Office.Interop
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia
Imports CYVIRO
Imports DraleZa.Common
Imports DraleZa.TPMultichoiceSlide
Imports DraleZa.TPQuestionSlide

'Slide that shows demographic data comparing two groups
Friend Class TPDemographicSlide
    Inherits TPChartSlide

#Region " Members "


    ''' <summary>
    ''' Re-entry guard for ToggleChartValue. It is set while ShowResults runs, because DoEvents
    ''' there can process more input that calls the toggle again.
    ''' </summary>
    Protected _IsTogglingChartValue As Boolean = False
    ''' <summary>
    ''' Starts at the enum's default value and is changed only by ToggleChartValue. It picks both
    ''' the format code sent to the server and the datasheet number format.
    ''' </summary>
    Protected _NumberFormat As TTTPSettings.DataValueFormat

    ''' <summary>
    ''' Must be set before SaveSlide or GetLiveData run, since both dereference it. It is set by
    ''' SetData, by LoadSlide when the DemoData tag exists, or by Convert2008Slide.
    ''' </summary>
    Private _Demo As DemoData
    ''' <summary>
    ''' GUID of the polling slide whose question is charted. It stays Guid.Empty until set, and then
    ''' no source slide is found, so GetBlankData returns an empty string.
    ''' </summary>
    Private _Source As Guid = Guid.Empty

#End Region

    ''' <summary>
    ''' Describes the demographic used to split the results: a display name, its group labels, and
    ''' the slide that asked it (Guid.Empty means the participant list).
    ''' </summary>
    Friend Class DemoData
        Private _Name As String = ""
        Public Groups As New List(Of String)
        Public SlideGUID As Guid = Guid.Empty

        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        ''' <summary>
        ''' Text for a selection list. It tells a demographic taken from the participant list apart
        ''' from one taken from a slide by whether SlideGUID is empty.
        ''' </summary>
        Public ReadOnly Property ComboDisplay() As String
            Get
                If SlideGUID = Guid.Empty Then
                    Return Name & " (Participant List)"
                Else
                    Return Name & " (Slide)"
                End If
            End Get
        End Property
        Public Sub New(ByVal sName As String)
            ' Tabs and line breaks become spaces because the chart data is tab- and
            ' line-delimited. CRLF is replaced before lone CR or LF, so "A" CRLF "B" becomes "A B"
            ' with a single space.
            Name = sName.Replace(ControlChars.Tab, " ").Replace(Constants.vbCrLf, " ").Replace(Constants.vbCr, " ").Replace(Constants.vbLf, " ")
        End Sub
        Public Sub AddGroup(ByVal sGroup As String)
            ' Group labels become row headers in GetBlankData, so they get the same tab and
            ' newline cleanup as the name.
            Groups.Add(sGroup.Replace(ControlChars.Tab, " ").Replace(Constants.vbCrLf, " ").Replace(Constants.vbCr, " ").Replace(Constants.vbLf, " "))
        End Sub
        ''' <summary>
        ''' Serializes only the name and slide GUID into a demodata element. Groups are left out, so
        ''' a reloaded object has an empty group list.
        ''' </summary>
        Public Function Save() As String
            Dim d As New Xml.XmlDocument
            Dim root, n As Xml.XmlNode

            root = d.CreateElement("demodata")
            d.AppendChild(root)
            n = d.CreateElement("name")
            n.InnerText = _Name
            root.AppendChild(n)

            n = d.CreateElement("slideguid")
            n.InnerText = TTSessionLibrary.PublicMethods.ShowGUID(SlideGUID)
            root.AppendChild(n)

            Return d.InnerXml
        End Function

        ''' <summary>
        ''' Reads back what Save wrote: the name and the slide GUID (the groups are not stored).
        ''' </summary>
        Public Shared Function Load(ByVal sXml As String) As DemoData
            Dim d As New Xml.XmlDocument
            d.LoadXml(sXml)
            ' Passing the name through the constructor reapplies the tab and newline cleanup.
            Dim oDemo As New DemoData(d.SelectSingleNode("demodata/name").InnerText)
            oDemo.SlideGUID = New Guid(d.SelectSingleNode("demodata/slideguid").InnerText)
            Return oDemo
        End Function
    End Class

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Reads back the source slide and the demographic that SaveSlide stored in the tags.
    ''' </summary>
    Public Overrides Sub LoadSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        ' The base class loads first. A missing tag leaves the matching field unchanged rather
        ' than clearing it.
        MyBase.LoadSlide(oSlide)
        If oSlide.Tags("SourceGUID") <> "" Then _Source = New Guid(oSlide.Tags("SourceGUID"))
        If oSlide.Tags("DemoData") <> "" Then _Demo = DemoData.Load(oSlide.Tags("DemoData"))
    End Sub

    Public Overrides Sub SaveSlide()
        MyBase.SaveSlide()

        ' SaveSlide calls Tags.Add for these keys. Tags.Add is how later calls overwrite values
        ' that are already stored.
        _Slide.Tags.Add("SourceGUID", TTSessionLibrary.PublicMethods.ShowGUID(_Source))
        _Slide.Tags.Add("DemoData", _Demo.Save())
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Demographic Chart"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.DemographicComparisonSlide
        End Get
    End Property

    Public ReadOnly Property NumberFormat() As TTTPSettings.DataValueFormat
        Get
            Return Me._NumberFormat
        End Get
    End Property
    ''' <summary>
    ''' Flips between absolute counts and the percentage format from the settings. When the settings
    ''' format is itself AbsCount, Per0Dec is used, so every toggle shows a visible change before
    ''' ShowResults redraws.
    ''' </summary>
    Public Overrides Sub ToggleChartValue()
        If Not _IsTogglingChartValue Then
            _IsTogglingChartValue = True
            Try
            If Me._NumberFormat = TTTPSettings.DataValueFormat.AbsCount Then
                If g_oSettings.TPChartValueFormat = TTTPSettings.DataValueFormat.AbsCount Then
                    _NumberFormat = TTTPSettings.DataValueFormat.Per0Dec
                Else
                    _NumberFormat = g_oSettings.TPChartValueFormat
                End If
            Else
                _NumberFormat = TTTPSettings.DataValueFormat.AbsCount
            End If

            ShowResults()
            Finally
                _IsTogglingChartValue = False
            End Try
        End If
    End Sub

    Private Function GetLiveData() As String
        ' Asks the session over the named pipe for comparison results. The demographic is named
        ' either by its header text (participant list) or by its slide GUID, never both.
        Dim oRequest As TTNamedPipe.TTMessage = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.GetDemographicComparisonResults)
        If _Demo.SlideGUID = Guid.Empty Then
            oRequest.Value("DemoHeader") = _Demo.Name
        Else
            oRequest.Value("DemoSlideGUID") = TTSessionLibrary.PublicMethods.ShowGUID(_Demo.SlideGUID)
        End If

        oRequest.Value("QuestionGUID") = TTSessionLibrary.PublicMethods.ShowGUID(_Source)
        ' The format is sent as the enum's integer value.
        oRequest.Value("NumberFormat") = CStr(CInt(Me._NumberFormat))
        ' 2000 is the timeout argument to GetData. A Nothing response yields an empty string, so
        ' ShowResults then pastes nothing into the cleared sheet.
        Dim oResponse As TTNamedPipe.TTMessage = g_oPipeClient.GetData(oRequest, 2000)

        If oResponse Is Nothing Then
            Return "" ' give blank data
        Else
            Return oResponse.Value("DemographicData")
        End If
    End Function
    ''' <summary>
    ''' Builds the placeholder table that PopulateSlide pastes. The header row starts with a tab
    ''' followed by the answer texts, then each group gets one row with 100 in every answer column.
    ''' For example, answers A and B with groups X and Y give tab A tab B, then X tab 100 tab 100,
    ''' then Y tab 100 tab 100.
    ''' </summary>
    Private Function GetBlankData() As String
        Dim bSingular As Boolean = False
        Dim iAnswerIndex As Integer
        Dim i, iAnsIndex As Integer
        Dim sResult As String = ""
        Dim sheetSource As TPPollingSlide = Nothing
        Dim multiSource As TTSessionLibrary.MultiChoiceQuestion = Nothing
        Dim oAns As TTAnswer
        Dim sAnswerTexts(), Groups() As String
        Dim sPercents As String

        Groups = _Demo.Groups.ToArray

        sheetSource = TPSlides.FindSlideBySlideGUID(_Source)
        If Not sheetSource Is Nothing Then
            ' Only multiple-choice and true/false slides are cast to MultiChoiceQuestion. Any
            ' other source type, or a missing source slide, returns an empty string.
            If sheetSource.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide _
                OrElse sheetSource.SlideType = ITPSlide.TPSlideType.TrueFalse Then
                multiSource = CType(sheetSource.Question, TTSessionLibrary.MultiChoiceQuestion)
            End If
        End If
        If multiSource Is Nothing Then
            Return ""
        End If

        ReDim sAnswerTexts(multiSource.AnswerCount - 1)
        iAnswerIndex = 0
        For Each oAns In multiSource.Answers
            sAnswerTexts(iAnswerIndex) = oAns.Text.Replace(ControlChars.Tab, " ").Replace(Constants.vbCr, " ").Replace(Constants.vbLf, " ")
            iAnswerIndex += 1
        Next
        sResult = ControlChars.Tab & Join(sAnswerTexts, ControlChars.Tab) & Constants.vbCrLf

        ' With no groups, UBound is -1 and the loop is skipped, so only the header row is
        ' returned.
        For iAnsIndex = 0 To UBound(Groups)
            Groups(iAnsIndex) = Replace(Groups(iAnsIndex), ControlChars.Tab, "")
            sPercents = ""
            ' Writes one value per answer, joined by tabs: the loop adds all but the last value
            ' with a trailing tab, and the last is appended without one.
            For i = 0 To UBound(sAnswerTexts) - 1
                sPercents &= 100I & ControlChars.Tab
            Next
            sPercents &= 100I
            sResult &= Groups(iAnsIndex) & ControlChars.Tab & sPercents & Constants.vbCrLf
        Next
        Return sResult
    End Function

    ''' <summary>
    ''' Rebuilds this slide's state from the DCDemoGUID and DCSlideGUID tags. It scans every slide
    ''' of the presentation for matching SlideGUID tags: the demographic slide supplies the group
    ''' name and its GUID, the other supplies the source. The result is then persisted with
    ''' SaveSlide.
    ''' </summary>
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        _Slide = oSlide
        ' Starts from an empty-named demographic, so SaveSlide has an object to save even when the
        ' tags are missing or no slide matches.
        _Demo = New DemoData("")

        oSlide.Tags.Add("Type", CType(ITPSlide.TPSlideType.DemographicComparisonSlide, Long))
        If oSlide.Tags.Item("DCDemoGUID") <> "" _
            AndAlso oSlide.Tags.Item("DCSlideGUID") <> "" Then
            Dim oPresentation As PowerPoint.Presentation = oSlide.Parent
            Dim j As Integer
            Dim oMCSlide As TPMultichoiceSlide
            Dim oMCQuestion As MultiChoiceQuestion

            For j = 1 To oPresentation.Slides.Count
                If oPresentation.Slides(j).Tags("SlideGUID") = oSlide.Tags.Item("DCDemoGUID") Then
                    oMCSlide = CType(TPSlides.LoadSlide(oPresentation.Slides(j), False), TPMultichoiceSlide)
                    oMCQuestion = CType(oMCSlide.Question, MultiChoiceQuestion)
                    _Demo.Name = oMCQuestion.GroupName
                    _Demo.SlideGUID = oMCSlide.SlideGUID
                ElseIf oPresentation.Slides(j).Tags("SlideGUID") = oSlide.Tags.Item("DCSlideGUID") Then
                    oMCSlide = CType(TPSlides.LoadSlide(oPresentation.Slides(j), False), TPMultichoiceSlide)
                    _Source = oMCSlide.SlideGUID
                End If
            Next
        End If

        SaveSlide()
    End Sub
    ''' <summary>
    ''' Saves the tags first, then replaces everything on the slide with one hidden MS Graph object.
    ''' It formats the chart, fills it with placeholder data and data labels, and then shows it.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)
        SaveSlide()

        Dim j As Integer
        Dim fChartMaxHeight As Integer
        Dim left, width, right As Integer
        Dim ch As Microsoft.Office.Interop.Graph.Chart
        Dim shp As PowerPoint.Shape
        Dim leftSheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim fFontSize As Double
        Dim sCat As TPPollingSlide
        Dim i As Integer
        Dim bSetCulture As Boolean

        ' Deletes from the last shape backwards, because deleting shifts the indexes of the later
        ' shapes.
        For j = oSlide.Shapes.Count To 1 Step -1
            oSlide.Shapes(j).Delete()
        Next

        ' SetCulture's result records whether RestoreCulture must be called at the end.
        bSetCulture = SetCulture()

        'make chart
        left = CInt(PPApp.ActivePresentation.PageSetup.SlideWidth * 0.05)
        width = CInt(PPApp.ActivePresentation.PageSetup.SlideWidth * 0.9)
        fChartMaxHeight = CInt(PPApp.ActivePresentation.PageSetup.SlideHeight * 0.9)
        ' Despite its name, this value is passed as the top position, a 5% margin of the slide
        ' height. With the 90% width and height, this centres the chart.
        right = CInt(PPApp.ActivePresentation.PageSetup.SlideHeight * 0.05)
        shp = oSlide.Shapes.AddOLEObject(left, right, width, fChartMaxHeight, "MSGraph.Chart")
        ' The object stays hidden until the datasheet is filled.
        shp.Visible = MsoTriState.msoFalse
        shp.Name = "TPChart"
        shp.Tags.Add("Type", CStr(ChartType))

        ch = CType(shp.OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)
        FormatDemoCompare(ch)
        sCat = CType(TPSlides.FindSlideBySlideGUID(_Source), TPPollingSlide)
        If Not sCat Is Nothing Then
            ch.ChartTitle.Caption = sCat.Question.Text
        Else
            ch.ChartTitle.Caption = "Unknown"
        End If

        ' The tab-delimited text goes onto the clipboard and is pasted at cell 1,1 of the graph's
        ' datasheet. This also sets the series from the group rows.
        Clipboard.SetDataObject(GetBlankData)
        leftSheet = ch.Application.DataSheet
        leftSheet.Cells.ClearContents()
        leftSheet.Cells(1, 1).paste()

        leftSheet.Range("A1", "J10").NumberFormat = "0"

        shp.Visible = MsoTriState.msoTrue

        ' adjust font
        Dim iOfficeSerieses As Integer = CInt(ch.SeriesCollection().Count)
        If bFirstTime Then
            If iOfficeSerieses > 1 Then
                ' two group comparison
                'temporary workaround for large 2-group demo reports
                If iOfficeSerieses + ch.SeriesCollection(1).points.count > 14 Then
                    DradaVan.ShowForm("Combining two slides with twelve or more possible answer choices may affect the readability of the resulting chart. Please preview the demographic comparison slide to ensure adequate readability.", MsgBoxStyle.OkOnly, "DraleZa 2008", Nothing, "OK")
                    ' bFirstTime is Shared, so the readability message appears at most once per
                    ' running process. Later charts get the same sizes without the message.
                    bFirstTime = False
                    fFontSize = 8

                ElseIf iOfficeSerieses + ch.SeriesCollection(1).points.count > 11 Then
                    DradaVan.ShowForm("Combining two slides with twelve or more possible answer choices may affect the readability of the resulting chart. Please preview the demographic comparison slide to ensure adequate readability.", MsgBoxStyle.OkOnly, "DraleZa 2008", Nothing, "OK")
                    bFirstTime = False
                    fFontSize = 10

                Else
                    fFontSize = 14
                End If
            Else
                ' actually division question
                fFontSize = 14
            End If
        Else
            If iOfficeSerieses > 1 Then
                ' two group comparison
                'temporary workaround for large 2-group demo reports
                If iOfficeSerieses + ch.SeriesCollection(1).points.count > 14 Then
                    fFontSize = 8
                ElseIf iOfficeSerieses + ch.SeriesCollection(1).points.count > 11 Then
                    fFontSize = 10
                Else
                    fFontSize = 14
                End If
            Else
                ' actually division question
                fFontSize = 14
            End If
        End If

        ' Data labels are the only place values appear, because FormatDemoCompare removes the
        ' value axis.
        For i = 1 To iOfficeSerieses
            ch.SeriesCollection(i).hasdatalabels = True
            ch.SeriesCollection(i).datalabels.autoscalefont = True
            ch.SeriesCollection(i).datalabels.autotext = True
            ch.SeriesCollection(i).datalabels.font.size = fFontSize
            ch.SeriesCollection(i).datalabels.font.fontstyle = "Bold"
        Next i

        If ch.HasLegend Then
            FormatLegEntryLength(ch)
        End If
        CloseChartGraph(ch)

        ' clear clipboard
        Clipboard.SetDataObject("")

        If bSetCulture Then
            RestoreCulture()
        End If
    End Sub
    ''' <summary>
    ''' Sets up a clustered bar chart. The category axis is reversed so that the first datasheet row
    ''' plots at the top. The value axis is scaled from -0.01 and then deleted, so no value scale is
    ''' drawn.
    ''' </summary>
    Private Sub FormatDemoCompare(ByRef CurChart As Microsoft.Office.Interop.Graph.Chart)
        Dim sheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim sheetCell As String
        Dim commonAxis As Microsoft.Office.Interop.Graph.Axis

        CurChart.ChartArea.ClearFormats()
        commonAxis = CType(CurChart.Axes(Graph.XlAxisType.xlCategory, Type.Missing), Microsoft.Office.Interop.Graph.Axis)
        commonAxis.ReversePlotOrder = True

        With CurChart
            .Axes(Graph.XlAxisType.xlValue).MinimumScale = -0.01
            .Axes(Graph.XlAxisType.xlValue).CrossesAt = -0.01
            .Axes(Graph.XlAxisType.xlValue).Delete()
            .DisplayBlanksAs = Microsoft.Office.Interop.Graph.XlDisplayBlanksAs.xlNotPlotted
            .ChartType = Microsoft.Office.Interop.Graph.XlChartType.xlBarClustered
            .BarShape = Microsoft.Office.Interop.Graph.XlBarShape.xlBox
            .HasLegend = True
            .HasTitle = True
            .ChartTitle.Caption = "Demographic Comparison"
            .ChartTitle.Font.Size = 24
            .ChartTitle.Font.FontStyle = "Bold"
            .Legend.Position = Microsoft.Office.Interop.Graph.XlLegendPosition.xlLegendPositionBottom
            .Legend.Font.Size = 12
            .ChartArea.Border.Color = 0.0
            .ChartArea.Border.ColorIndex = Microsoft.Office.Interop.Graph.XlColorIndex.xlColorIndexNone
            .ChartArea.Border.LineStyle = Microsoft.Office.Interop.Graph.XlLineStyle.xlLineStyleNone
            .ChartArea.Border.Weight = 2
            With .Axes(Microsoft.Office.Interop.Graph.XlAxisType.xlCategory)
                .TickLabels.Font.Size = 14
                .TickLabels.font.fontstyle = "Bold"
            End With
        End With
        sheet = CurChart.Application.DataSheet
        sheetCell = "0"
        ' Default whole-number format for the datasheet. ShowResults overrides it for the range
        ' A1:J10.
        sheet.Cells.NumberFormat = sheetCell
        ReleaseCOMObjects(sheet)
    End Sub
    ''' <summary>
    ''' Replaces the chart data with live results, then applies the number format to A1:J10 only.
    ''' The try/finally restores the culture even if a COM call fails.
    ''' </summary>
    Private Sub ShowResults()
        Dim oGraph As Microsoft.Office.Interop.Graph.Chart
        Dim leftSheet As Microsoft.Office.Interop.Graph.DataSheet
        Dim shp As PowerPoint.Shape
        Dim bSetCulture As Boolean

        bSetCulture = SetCulture()
        Try
        shp = _Slide.Shapes.Item("TPChart")
        oGraph = CType(shp.OLEFormat.Object, Microsoft.Office.Interop.Graph.Chart)

        Clipboard.SetDataObject(GetLiveData)
        leftSheet = oGraph.Application.DataSheet
        leftSheet.Cells.ClearContents()
        leftSheet.Cells(1, 1).paste()
        Select Case NumberFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                leftSheet.Range("A1", "J10").NumberFormat = "0"
            Case TTTPSettings.DataValueFormat.Per0Dec
                leftSheet.Range("A1", "J10").NumberFormat = "0%"
            Case TTTPSettings.DataValueFormat.Per1Dec
                leftSheet.Range("A1", "J10").NumberFormat = "0.0%"
            Case TTTPSettings.DataValueFormat.Per2Dec
                leftSheet.Range("A1", "J10").NumberFormat = "0.00%"
        End Select
        CloseChartGraph(oGraph)
        ' RefreshGraph is called on both sides of DoEvents, so pending window messages are
        ' processed between the two refreshes.
        RefreshGraph(shp)
        System.Windows.Forms.Application.DoEvents()
        RefreshGraph(shp)

        ' clear clipboard
        Clipboard.SetDataObject("")

        Finally
        If bSetCulture Then
            RestoreCulture()
        End If
        End Try
    End Sub
    ''' <summary>
    ''' The slide counts as valid only if it has a shape named TPChart. Otherwise the user either
    ''' lets PopulateSlide rebuild the chart or has the slide demoted.
    ''' </summary>
    Public Overrides Sub ValidateSlide()
        Dim shape As PowerPoint.Shape
        Dim shapeFound As Boolean
        Dim quit As Boolean

        shape = GetShape(_Slide, "TPChart")
        If Not shape Is Nothing Then shapeFound = True

        If Not shapeFound Then
            If DradaVan.ShowForm("DraleZa requires the following corrections to be made " & _
                      "to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & _
                      vbCrLf & vbCrLf & "-must contain chart" & _
                      vbCrLf & vbCrLf & "Would you like DraleZa to automatically " & _
                      "fix this slide?" & vbCrLf & "(If you choose No, the slide will  be " & _
                      "demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") = Windows.Forms.DialogResult.No Then
                quit = True
            Else
                PopulateSlide(_Slide)
            End If
        End If
        If quit Then DemoteSlide()
    End Sub

    ''' <summary>
    ''' Fetches fresh results each time the slide show moves to this slide.
    ''' </summary>
    Public Overrides Sub HandleSlideShowNextSlide()
        ShowResults()
    End Sub
    ''' <summary>
    ''' Stores the demographic object itself and only the GUID of the source slide. Call this before
    ''' SaveSlide or PopulateSlide, because both need _Demo.
    ''' </summary>
    Public Sub SetData(ByVal oDemo As DemoData, ByVal oSource As TPPollingSlide)
        _Demo = oDemo
        _Source = oSource.SlideGUID
    End Sub

    ''' <summary>
    ''' Shared by all instances, so the font-size warning in PopulateSlide appears once per process,
    ''' not once per slide.
    ''' </summary>
    Private Shared bFirstTime As Boolean = True
End Class
