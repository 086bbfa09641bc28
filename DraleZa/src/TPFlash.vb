' Places picture-based chart placeholders on PowerPoint slides and works out the number and colour
' settings that derived chart types write into their chart data. AddChart moves the answer and
' question boxes. PopulateChart swaps the chart shape for a resource bitmap chosen by ChartType,
' and keeps the old shape's position, size, tags and animation. FormatChart and SetChartColors
' store number, label and colour choices as tags on the shape named "TPChart".
' GetFusionChartColors later reads those tags back into six-digit hex strings. The shape tags are
' the only state passed between these steps. ShowResults deletes the file at
' m_oRepositoryChartingURL so that a derived override can write fresh chart data there.
Imports System.Reflection
Imports System.Xml
Imports System.Drawing
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Office = Microsoft.Office.Core

''' <summary>
''' Class TPFlash.
''' </summary>
''' <remarks>The TPFlash class is the base class for all flash charts.  It provides the information 
''' necessary to draw flash charts based on the draleza answer choices and styles and also provides 
''' methods to draw the flash chart is powerpoint.</remarks>
Public MustInherit Class TPFlash
    Inherits TPChart

    ''' <summary>
    ''' Always reports True, which marks every derived chart as a flash chart wherever the base type
    ''' checks this flag.
    ''' </summary>
    Public Overrides ReadOnly Property isFlash() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Adds the chart.
    ''' </summary>
    ''' <param name="oQuestion">The question.</param>
    ''' <param name="oSlide">The slide.</param>
    ''' <param name="iTPSlideType">Type of the slide.</param>
    ''' <remarks></remarks>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, _
                                                         ByRef oSlide As PowerPoint.Slide, _
                                                         ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' The base layout runs first, so the positions and spacing set below are applied last and
        ' win over any the base set.
        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        ' Each shape is changed only if the lookup finds it, so a slide without an answers box or
        ' a question box is left as it was.
        Dim oShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")
        If Not oShape Is Nothing Then
            oShape.Left = 36
            oShape.Top = 126
            ' Stops the answer text at the middle of the slide so the chart can use the right
            ' half. For example, a 720-point-wide slide gives 360 - 36 = 324 points.
            oShape.Width = (CType(Common.PPApp.ActivePresentation, PowerPoint._Presentation).PageSetup.SlideWidth / 2) - oShape.Left
            ' LineRuleAfter of 0 makes SpaceAfter a count in points. LineRuleBefore and
            ' LineRuleWithin of -1 (true) make SpaceBefore and SpaceWithin counts in lines, which
            ' gives 0.2 lines before each paragraph and single spacing within it.
            oShape.TextFrame.TextRange.ParagraphFormat.LineRuleAfter = 0
            oShape.TextFrame.TextRange.ParagraphFormat.LineRuleBefore = -1
            oShape.TextFrame.TextRange.ParagraphFormat.LineRuleWithin = -1
            oShape.TextFrame.TextRange.ParagraphFormat.SpaceAfter = 0
            oShape.TextFrame.TextRange.ParagraphFormat.SpaceBefore = 0.2
            oShape.TextFrame.TextRange.ParagraphFormat.SpaceWithin = 1
        End If

        oShape = Common.GetShape(oSlide, "TPQuestion")
        If Not oShape Is Nothing Then
            ' The question box is lined up at the same left offset as the answers, 36 points, near
            ' the top of the slide.
            oShape.Top = 21.625
            oShape.Left = 36
        End If
    End Sub

    ''' <summary>
    ''' Shows the results.
    ''' </summary>
    ''' <param name="oResults">The results.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <param name="NumberFormat">The number format.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, _
                                     ByRef oChartShape As PowerPoint.Shape, _
                                     ByVal NumberFormat As TTTPSettings.DataValueFormat)

        'Clears the chart data file so the chart is refreshed.
        If System.IO.File.Exists(m_oRepositoryChartingURL) Then System.IO.File.Delete(m_oRepositoryChartingURL)
    End Sub
    ''' <summary>
    ''' Does nothing here. Derived overrides such as the 3D column chart call it and then call
    ''' PopulateChart to rebuild the picture.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)

    End Sub

    ''' <summary>
    ''' Populates the chart.
    ''' </summary>
    ''' <param name="oQuestion">The question.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <remarks></remarks>
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        Dim bAnimate As Boolean
        ' With no chart shape there is nothing to replace, so the slide is left untouched.
        If oChartShape Is Nothing Then Exit Sub

        Dim oSlide As PowerPoint.Slide
        Dim iLeft, iTop, iWidth, iHeight As Single

        ' The geometry, id and tags are captured before the shape is deleted further down. The
        ' replacement picture needs them, and the values can't be read after the delete.
        oSlide = oChartShape.Parent
        iLeft = oChartShape.Left
        iTop = oChartShape.Top
        iWidth = oChartShape.Width
        iHeight = oChartShape.Height
        Dim sSchemeIndex, sColors As String
        Dim num As Integer

        num = oChartShape.Id
        sSchemeIndex = oChartShape.Tags.Item("ColorType")
        sColors = oChartShape.Tags.Item("DefinedColors")
        Dim sNumberFormat As String = oChartShape.Tags.Item("NumberFormat")
        ' If AnimationSettings can't be read, the error is caught and the chart is treated as
        ' having no animation, so the rebuild goes on.
        Try
            If oChartShape.AnimationSettings.Animate Then
                bAnimate = True
            End If
        Catch oe As Exception
            bAnimate = False
        End Try

        ' The old chart is removed and a new picture is added in its place with the same left,
        ' top, width and height.
        oChartShape.Delete()

        ' The bitmaps are read from a Resources folder beside the running assembly, not from the
        ' presentation.
        Dim sPath As String = Assembly.GetExecutingAssembly.Location
        sPath = IO.Path.GetDirectoryName(sPath) & "\Resources\"
        ' Chooses one bitmap for each of the seven chart types. The first tri-state argument says
        ' not to link to the file and the second says to save the picture inside the presentation.
        Select Case ChartType
            Case ITPChart.TPChartType.ThreeDColumn
                oChartShape = oSlide.Shapes.AddPicture(sPath & "3DColumn.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.ThreeDDoughnut
                oChartShape = oSlide.Shapes.AddPicture(sPath & "3DDoughnut.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.ThreeDPie
                oChartShape = oSlide.Shapes.AddPicture(sPath & "3DPie.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.TwoDBar
                oChartShape = oSlide.Shapes.AddPicture(sPath & "2DBar.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.TwoDColumn
                oChartShape = oSlide.Shapes.AddPicture(sPath & "2DColumn.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.TwoDDoughnut
                oChartShape = oSlide.Shapes.AddPicture(sPath & "2DDoughnut.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
            Case ITPChart.TPChartType.TwoDPie
                oChartShape = oSlide.Shapes.AddPicture(sPath & "2DPie.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
        End Select

        ' The new picture gets the name "TPChart" so that FormatChart and other lookups by name
        ' find it. The colour and number tags captured earlier are written back onto it.
        With oChartShape
            .Name = "TPChart"
            .Tags.Add("Type", CStr(ChartType))
            .Tags.Add("ColorType", sSchemeIndex)
            .Tags.Add("DefinedColors", sColors)
            .Tags.Add("NumberFormat", sNumberFormat)
        End With

        ' Animation is added again only when the deleted shape had it, so an unanimated chart
        ' stays unanimated.
        If bAnimate Then AddAnimation(oChartShape)

    End Sub

    ''' <summary>
    ''' Formats the chart.
    ''' </summary>
    ''' <param name="oQuestion">The question.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <remarks></remarks>
    Public Overrides Sub FormatChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)

        ' Looks up the chart by name on the passed shape's slide. The ByRef parameter is then
        ' replaced with whatever the lookup returns, and the caller sees that shape.
        Dim oSlide As PowerPoint.Slide = oChartShape.Parent

        oChartShape = Common.GetShape(oSlide, "TPChart")

        If Not oChartShape Is Nothing Then
            ' Stores the global value format as a one-character tag: AbsCount becomes "3", and the
            ' 0-, 1- and 2-decimal percentages become "0", "1" and "2". Any other setting adds no
            ' tag.
            Select Case ControlModule.g_oSettings.TPChartValueFormat
                Case TTTPSettings.DataValueFormat.AbsCount
                    oChartShape.Tags.Add("NumberFormat", "3")
                Case TTTPSettings.DataValueFormat.Per0Dec
                    oChartShape.Tags.Add("NumberFormat", "0")
                Case TTTPSettings.DataValueFormat.Per1Dec
                    oChartShape.Tags.Add("NumberFormat", "1")
                Case TTTPSettings.DataValueFormat.Per2Dec
                    oChartShape.Tags.Add("NumberFormat", "2")
            End Select
            ' Bullets are stored as "1" and plain text as "0". Any other label format leaves the
            ' tag unset.
            Select Case ControlModule.g_oSettings.TPChartLabelFormat
                Case TTTPSettings.LabelFormat.Bullets
                    oChartShape.Tags.Add("LabelFormat", "1")
                Case TTTPSettings.LabelFormat.Text
                    oChartShape.Tags.Add("LabelFormat", "0")
            End Select

            ' Runs after the number tags so that the ColorType and DefinedColors tags are also
            ' present when GetFusionChartColors reads them.
            SetChartColors(oChartShape, ChartType)
        End If

    End Sub

    'Changes the numerical format (presentation) of the number.
    ''' <summary>
    ''' Sets the type of the numerical format (presentation) of the number.
    ''' </summary>
    ''' <param name="oRoot">The root.</param>
    ''' <param name="NumberFormat">The number format.</param>
    ''' <remarks></remarks>
    Protected Sub SetDivisorType(ByVal oRoot As XmlElement, _
                               ByVal NumberFormat As TTTPSettings.DataValueFormat)

        ' Writes the display settings onto the chart's XML root. For example, Per1Dec gives
        ' decimals="1" and numberSuffix="%". AbsCount sets no suffix, and any value not listed
        ' falls back to whole percentages.
        Select Case NumberFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                'suffix is blank default
                oRoot.SetAttribute("decimals", "0")
            Case TTTPSettings.DataValueFormat.Per0Dec
                oRoot.SetAttribute("decimals", "0")
                oRoot.SetAttribute("numberSuffix", "%")
            Case TTTPSettings.DataValueFormat.Per1Dec
                oRoot.SetAttribute("decimals", "1")
                oRoot.SetAttribute("numberSuffix", "%")
            Case TTTPSettings.DataValueFormat.Per2Dec
                oRoot.SetAttribute("decimals", "2")
                oRoot.SetAttribute("numberSuffix", "%")
            Case Else
                oRoot.SetAttribute("decimals", "0")
                oRoot.SetAttribute("numberSuffix", "%")
        End Select
    End Sub
    ''' <summary>
    ''' Adds the animation.
    ''' </summary>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <remarks></remarks>
    Public Overrides Sub AddAnimation(ByRef oChartShape As PowerPoint.Shape)
        ' Passes straight to the base class. It exists so PopulateChart's call goes through one
        ' overridable point.
        MyBase.AddAnimation(oChartShape)
    End Sub

    'Set the Flash Chart Colors according to scheme, users defined,
    ''' <summary>
    ''' Sets the color of the chart.
    ''' </summary>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <param name="ChartType">Type of the chart.</param>
    ''' <remarks></remarks>
    Public Sub SetChartColors(ByRef oChartShape As PowerPoint.Shape, ByVal ChartType As ITPChart.TPChartType, Optional ByVal oldNumAnswers As Integer = 0)

        ' Chooses the colour mode from the shape's ColorType tag. If the tag holds no known mode,
        ' the mode and colours come from the global settings and are saved as tags.
        Dim ColorType As TTTPSettings.TPChartColorType
        Dim DefinedColors() As String = Nothing

        ' Starts from the PowerPoint scheme so the variable has a mode before any tag is checked.
        ColorType = TTTPSettings.TPChartColorType.PowerPointScheme

        Dim sColors As String
        Dim sColorIndex As String = oChartShape.Tags.Item("ColorType")

        ' UCase makes the tag match case-insensitive, for example "scheme" or "Scheme" both pick
        ' the scheme branch.
        Select Case UCase(sColorIndex)
            Case "SCHEME"
                ColorType = TTTPSettings.TPChartColorType.PowerPointScheme
            Case "DEFINED"
                ColorType = TTTPSettings.TPChartColorType.Defined
                sColors = oChartShape.Tags.Item("DefinedColors")
                DefinedColors = Split(sColors, ",")
            Case "CORRECTINCORRECT"
                ColorType = TTTPSettings.TPChartColorType.Correct_Incorrect

            ' This branch runs for an empty or unknown tag. Once it writes the tags, later calls
            ' take one of the named branches above.
            Case Else
                ColorType = g_oSettings.ChartColorType

                ' ReDim to an upper bound of 10 gives 11 entries: ten chart colours at 0 to 9 and
                ' the label colour at 10.
                ReDim DefinedColors(10)
                For i As Integer = 0 To 9
                    DefinedColors(i) = CStr(g_oSettings(i))
                Next
                DefinedColors(10) = CStr(g_oSettings.DefinedLabelColor)
                If ColorType = TTTPSettings.TPChartColorType.Defined Then
                    ' The uppercase values written here are exactly the strings matched above and
                    ' in GetFusionChartColors.
                    oChartShape.Tags.Add("ColorType", "DEFINED")
                ElseIf ColorType = TTTPSettings.TPChartColorType.Correct_Incorrect Then
                    oChartShape.Tags.Add("ColorType", "CORRECTINCORRECT")
                Else
                    oChartShape.Tags.Add("ColorType", "SCHEME")
                End If
                ' Stored as one comma-separated string. The DEFINED branch of GetFusionChartColors
                ' splits it again and passes every entry to CInt, so each entry has to be an
                ' integer string.
                oChartShape.Tags.Add("DefinedColors", Join(DefinedColors, ","))

        End Select

    End Sub

    'runs through and assigns last color, first color for each slice and just goes through for first color and last
    ''' <summary>
    ''' Gets the color of the fusion chart.
    ''' </summary>
    ''' <param name="oResults">The results.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFusionChartColors(ByRef oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As PowerPoint.Shape) As String()

        Dim iColor As Integer
        Dim color As Drawing.Color
        Dim oSlide As PowerPoint.Slide
        Dim sColors() As String
        Dim sColorIndex As String = ""

        ' Without a shape there are no tags to read, so the caller gets Nothing and the chart uses
        ' its own colours.
        If oChartShape Is Nothing Then Return Nothing
        oSlide = oChartShape.Parent

        sColorIndex = oChartShape.Tags.Item("ColorType")

        ' A ColorType tag that matches none of the three cases leaves sColors unassigned, and
        ' Nothing is returned.
        Select Case UCase(sColorIndex)
            Case "SCHEME"
                ' Ten slots are made. Slots 0 to 3 come from the slide's colour scheme, 6 to 9 are
                ' fixed, and 4 and 5 stay Nothing.
                ReDim sColors(9)
                Dim palette As String
                ' A PowerPoint RGB value holds red in its lowest byte, and Hex drops leading
                ' zeros. FixRGBIssue pads the text and reorders it into RRGGBB.
                palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppFill).RGB)
                sColors(0) = FixRGBIssue(palette)
                palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent1).RGB)
                sColors(1) = FixRGBIssue(palette)
                palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent2).RGB)
                sColors(2) = FixRGBIssue(palette)
                palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent3).RGB)
                sColors(3) = FixRGBIssue(palette)


                ' CORRECT / IN CORRECT COLORS. APPEAR TO ONLY BE USED FOR BAR GRAPH.
                sColors(6) = "3366CC"     'Correct color
                sColors(7) = "CCCCFF"     'Inclusive color
                sColors(8) = "FF0000"     'Incorrect color
                sColors(9) = "FFE701"     'NR color
                'END CORRECT / IN CORRECT COLORS
            Case "CORRECTINCORRECT"
                ' Each result index gets green for Correct, red for Incorrect and grey for
                ' NoValue. Results of any other value type leave their slot as Nothing.
                ReDim sColors(9)
                If Not oResults Is Nothing Then
                    For iColor = 0 To oResults.Results.Count - 1
                        If oResults.Results.Item(iColor).ValueType = Lorvonia.TTSessionLibrary.eValueType.Correct Then
                            sColors(iColor) = "00FF00"
                        ElseIf oResults.Results.Item(iColor).ValueType = Lorvonia.TTSessionLibrary.eValueType.Incorrect Then
                            sColors(iColor) = "FF0000"
                        ElseIf oResults.Results.Item(iColor).ValueType = Lorvonia.TTSessionLibrary.eValueType.NoValue Then
                            sColors(iColor) = "8D8A8A"
                        End If
                    Next
                Else

                    ' With no results to inspect, the same scheme-based and fixed colours as the
                    ' SCHEME case are used.
                    Dim palette As String
                    palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppFill).RGB)
                    sColors(0) = FixRGBIssue(palette)
                    palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent1).RGB)
                    sColors(1) = FixRGBIssue(palette)
                    palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent2).RGB)
                    sColors(2) = FixRGBIssue(palette)
                    palette = Hex(oSlide.ColorScheme.Colors(PowerPoint.PpColorSchemeIndex.ppAccent3).RGB)
                    sColors(3) = FixRGBIssue(palette)


                    ' CORRECT / IN CORRECT COLORS. APPEAR TO ONLY BE USED FOR BAR GRAPH.
                    sColors(6) = "3366CC"     'Correct color
                    sColors(7) = "CCCCFF"     'Inclusive color
                    sColors(8) = "FF0000"     'Incorrect color
                    sColors(9) = "FFE701"     'NR color
                End If
            Case "DEFINED"
                'colors are defined on a chart type by chart type basic.
                If oChartShape.Tags.Item("DefinedColors") <> "" Then
                    Dim alColors() As String
                    alColors = Split(oChartShape.Tags.Item("DefinedColors"), ",")
                    For iColor = 0 To alColors.Length - 1
                        ' Each entry is converted with CInt and mapped through GetRGB. For
                        ' example, "3" gives (255, 0, 0), which becomes "FF0000".
                        color = GetRGB(CInt(alColors(iColor)))
                        ' The array grows by one each time through the loop, so its length ends up
                        ' equal to the number of comma-separated entries.
                        ReDim Preserve sColors(iColor)
                        sColors(iColor) = color.R.ToString("X2") & color.G.ToString("X2") & color.B.ToString("X2")
                    Next

                End If
        End Select

        ' Assigning to the function name sets the return value. The array may be Nothing, partly
        ' filled or fully filled, depending on the branch taken.
        GetFusionChartColors = sColors

    End Function

    ''' <summary>
    ''' Gets the RGB for the color.
    ''' </summary>
    ''' <param name="ColorIndex">Index of the color.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRGB(ByVal ColorIndex As Integer) As Drawing.Color

        ' Turns a stored colour index into a fixed colour, and some indices share a colour, for
        ' example 5 and 32 are both blue. An index that isn't listed returns the default Color,
        ' whose channels are all zero, so it is formatted as "000000".
        Select Case ColorIndex
            Case 1 'black
                Return Drawing.Color.FromArgb(0, 0, 0)
            Case 2 'White
                Return Drawing.Color.FromArgb(255, 255, 255)
            Case 3 'red
                Return Drawing.Color.FromArgb(255, 0, 0)
            Case 4 'green
                Return Drawing.Color.FromArgb(0, 255, 0)
            Case 5, 32 'blue
                Return Drawing.Color.FromArgb(0, 0, 255)
            Case 6, 27 'yellow
                Return Drawing.Color.FromArgb(255, 255, 0)
            Case 7, 26 'purple
                Return Drawing.Color.FromArgb(255, 0, 255)
            Case 8, 28 'cyan
                Return Drawing.Color.FromArgb(0, 255, 255)
            Case 9, 30 'dark red
                Return Drawing.Color.FromArgb(128, 0, 0)
            Case 10 'dark green 
                Return Drawing.Color.FromArgb(0, 128, 0)
            Case 11, 25 'navy blue
                Return Drawing.Color.FromArgb(0, 0, 128)
            Case 12 'dark yellow
                Return Drawing.Color.FromArgb(128, 128, 0)
            Case 13, 29 'dark purple
                Return Drawing.Color.FromArgb(128, 0, 128)
            Case 14, 31 'dark cyan
                Return Drawing.Color.FromArgb(0, 128, 128)
            Case 15 'silver
                Return Drawing.Color.FromArgb(192, 192, 192)
            Case 16 'grey
                Return Drawing.Color.FromArgb(128, 128, 128)
            Case 33
                Return Drawing.Color.FromArgb(0, 204, 255)
            Case 34
                Return Drawing.Color.FromArgb(204, 255, 255)
            Case 35
                Return Drawing.Color.FromArgb(204, 255, 204)
            Case 36
                Return Drawing.Color.FromArgb(255, 255, 153)
            Case 37
                Return Drawing.Color.FromArgb(153, 204, 255)
            Case 38
                Return Drawing.Color.FromArgb(255, 153, 204)
            Case 39
                Return Drawing.Color.FromArgb(204, 153, 255)
            Case 40
                Return Drawing.Color.FromArgb(255, 204, 153)
            Case 41
                Return Drawing.Color.FromArgb(51, 102, 255)
            Case 42
                Return Drawing.Color.FromArgb(51, 204, 204)
            Case 43
                Return Drawing.Color.FromArgb(153, 204, 0)
            Case 44
                Return Drawing.Color.FromArgb(255, 204, 0)
            Case 45
                Return Drawing.Color.FromArgb(255, 153, 0)
            Case 46
                Return Drawing.Color.FromArgb(255, 102, 0)
            Case 47
                Return Drawing.Color.FromArgb(102, 102, 153)
            Case 48
                Return Drawing.Color.FromArgb(150, 150, 150)
            Case 49
                Return Drawing.Color.FromArgb(0, 51, 102)
            Case 50
                Return Drawing.Color.FromArgb(51, 153, 102)
            Case 51
                Return Drawing.Color.FromArgb(0, 51, 0)
            Case 52
                Return Drawing.Color.FromArgb(51, 51, 0)
            Case 53
                Return Drawing.Color.FromArgb(153, 51, 0)
            Case 54
                Return Drawing.Color.FromArgb(153, 51, 102)
            Case 55
                Return Drawing.Color.FromArgb(51, 51, 153)
            Case 56 'charcoal
                Return Drawing.Color.FromArgb(51, 51, 51)
        End Select

    End Function

    ''' <summary>
    ''' Fix the rgb issue.
    ''' </summary>
    ''' <param name="sBrokenHex">The s broken hex.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FixRGBIssue(ByVal sBrokenHex As String) As String

        ' Pads the text on the left to six digits, then swaps the first and last byte pairs. For
        ' example, pure red has RGB value &HFF. Hex gives "FF", padding gives "0000FF", and the
        ' swap gives "FF0000". Text of six or more characters isn't padded.
        Select Case sBrokenHex.Length
            Case 1
                sBrokenHex = "00000" & sBrokenHex
            Case 2
                sBrokenHex = "0000" & sBrokenHex
            Case 3
                sBrokenHex = "000" & sBrokenHex
            Case 4
                sBrokenHex = "00" & sBrokenHex
            Case 5
                sBrokenHex = "0" & sBrokenHex
        End Select

        ' Swap the R and B.
        Return sBrokenHex.Substring(4, 2) + sBrokenHex.Substring(2, 2) + sBrokenHex.Substring(0, 2)
    End Function

    ''' <summary>
    ''' Determine if flash player is installed and show error message if not.
    ''' </summary>
    ''' <returns>True if flash is installed</returns>
    ''' <remarks></remarks>
    Public Function FlashInstalled() As Boolean
        ' Flash is checked by creating the chart form and closing and disposing it straight away.
        ' Any exception while doing this counts as Flash being missing.
        Try
            Dim frm As frmFlashCharts
            frm = frmFlashCharts.GetForm
            frm.Close()
            frm.Dispose()
            frm = Nothing
            Return True
        Catch ex As Exception
            ' The warning is shown as a modal dialog, so the caller waits until the user closes it
            ' and then receives False.
            Dim frm As frmFlashChartWarning
            frm = New frmFlashChartWarning()
            frm.ShowDialog()
            Return False
        End Try

    End Function

End Class
