' Three chart classes, each derived from TPFlash, put a placeholder bitmap on a PowerPoint slide
' and later write poll results as an XML chart document to the location held in
' m_oRepositoryChartingURL. AddChart sizes the picture, places it in the right half of the slide,
' aligns its top with the slide's results or answers shape, and names and tags it. ShowResults
' turns a TTResults set into a chart root element and one set element per result. Each set element
' carries a label, a value, a tooltip count and an optional colour. The classes differ only in
' their bitmap, chart type and the styling attributes on the chart root, and every override calls
' its base method first.
Imports System.Reflection

Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint


''' <summary>
''' Doughnut variant: gets its Flash handling from TPFlash and supplies only its bitmap, its chart
''' type and two background attributes on the chart root.
''' </summary>
Public Class TPThreeDDoughnutFlash
    Inherits TPFlash

    Public Sub New()
    End Sub

    ''' <summary>
    ''' AddChart writes this value into the picture's Type tag, so the shape on the slide records
    ''' which variant created it.
    ''' </summary>
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.ThreeDDoughnut
        End Get
    End Property


    ''' <summary>
    ''' Runs the base AddChart first, then adds an embedded placeholder picture sized from the
    ''' active presentation's page setup rather than from the slide passed in.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim iLeft As Integer
        ' The left edge is 5 points left of the slide's centre line. On a 720-point-wide slide,
        ' iLeft = 355 and iWidth = 360, so the picture ends at 715, 5 points short of the right
        ' edge.
        iLeft = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5)
        Dim iWidth As Integer
        iWidth = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2)

        Dim iHeight As Integer
        ' The height is three quarters of the slide height, for example 405 on a 540-point-tall
        ' slide; CInt rounds any fraction to a whole number.
        iHeight = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        Dim iTop As Integer

        'SLIDE 1

        Select Case iTPSlideType
            'slide 2,3
            Case ITPSlide.TPSlideType.NumericSlide, ITPSlide.TPSlideType.ShortAnswerSlide
                ' Numeric and short-answer slides align the chart's top with the TPResults shape,
                ' and every other slide type uses TPAnswers. Looking up a shape name that isn't on
                ' the slide throws, and the Catch then puts the chart at the top edge.
                Try
                    iTop = CInt(oSlide.Shapes("TPResults").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
            Case Else
                Try
                    iTop = CInt(oSlide.Shapes("TPAnswers").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
        End Select


        Dim m_oChart As PowerPoint.Shape
        ' The bitmap is read from a Resources folder beside the running assembly. LinkToFile is
        ' false and SaveWithDocument is true, so the picture is embedded in the presentation
        ' rather than linked to the file.
        m_oChart = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) + "\Resources\3DDoughnut.bmp", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
        m_oChart.Name = "TPChart"
        ' CStr turns the chart-type enum into text because tag values are strings.
        m_oChart.Tags.Add("Type", CStr(ChartType))

        'set default flash chart animation to play
        MyBase.AddAnimation(m_oChart)

        'if we do not have flash 9 or flash 10
        'show download flash prompt
        FlashInstalled()
    End Sub

    ''' <summary>
    ''' Resets through the base class and then repopulates by calling the base PopulateChart
    ''' directly, not this class's override; the override only delegates, so the result is the same.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' Builds the chart XML from the results after the base ShowResults has run, then saves it.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)

        MyBase.ShowResults(oResults, oChartShape, NumberFormat)

        ' Declare objects
        Dim oChartDoc As Xml.XmlDocument = New XmlDocument
        Dim oChartSet As XmlElement
        Dim oChartData As XmlElement
        Dim m_oChartDecl As XmlDeclaration
        Dim m_oResult As Lorvonia.TTSessionLibrary.TTResult
        Dim m_oSW As StringWriter
        Dim m_oXtw As XmlTextWriter

        Dim iLoop As Integer

        ' The document's XmlDeclaration.
        m_oChartDecl = oChartDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)

        ' Create root node
        oChartSet = oChartDoc.CreateElement("chart")
        ' The root has not been appended yet, so DocumentElement is Nothing and InsertBefore
        ' simply adds the declaration as the only child. Appending the root later keeps the
        ' declaration first, as XML requires.
        oChartDoc.InsertBefore(m_oChartDecl, oChartDoc.DocumentElement)

        'set 3ddoughnut root node attributes
        If oResults.Title.Length > 65 Then
            ' Titles longer than 65 characters are cut to 62 characters plus "...", which is
            ' exactly 65. An 80-character title becomes 65 characters, and a 65-character title is
            ' kept whole.
            oChartSet.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            oChartSet.SetAttribute("caption", oResults.Title)
        End If
        ' Animation is off only while the current show slide is a polling slide that is still
        ' polling. In every other case, including when there is no current show slide, it is on.
        If g_oCurrentShowTPSlide IsNot Nothing Then
            ' Is the slide a poll slide
            If g_oCurrentShowTPSlide.IsPollingSlide Then
                ' If polling is going on
                Dim oPollingSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                If oPollingSlide.IsPolling Then
                    ' Turn animation off
                    oChartSet.SetAttribute("animation", "0")
                Else
                    ' Turn animation on so that the user can see results
                    oChartSet.SetAttribute("animation", "1")
                End If
            Else
                oChartSet.SetAttribute("animation", "1")
            End If
        Else
            oChartSet.SetAttribute("animation", "1")
        End If
        ' These root attributes are the same in all three variants; only the attributes set after
        ' SetDivisorType differ by chart type.
        oChartSet.SetAttribute("showValues", "1")
        oChartSet.SetAttribute("formatNumberScale", "0")
        oChartSet.SetAttribute("baseFontSize", "32")
        oChartSet.SetAttribute("smartLineThickness", "2")
        oChartSet.SetAttribute("forceDecimals", "1")
        oChartSet.SetAttribute("showFCMenuItem", "0")

        ' NumberFormat also decides below whether each value is a percentage or a raw count, and
        ' SetDivisorType receives the same format for the root element.
        SetDivisorType(oChartSet, NumberFormat)

        ' Doughnut-only styling: background alpha and angle.
        oChartSet.SetAttribute("bgAlpha", "30,100")
        oChartSet.SetAttribute("bgAngle", "45")

        'Add root node to the document.
        oChartDoc.AppendChild(oChartSet)

        Dim dDivisor As Double = 1
        ' A global setting chooses which total counts as 100 percent: participants, responses, or
        ' responders for any other setting value.
        Select Case g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dDivisor = oResults.Participants
            Case TTTPSettings.TTResponseDivisor.Responses
                dDivisor = oResults.Responses
            Case Else
                dDivisor = oResults.Responders
        End Select
        ' A zero total becomes 1 so the division never divides by zero. With that fallback the
        ' divisor becomes 0.01, so 3 votes give a value of 300.
        If dDivisor = 0 Then dDivisor = 1
        ' Turns the divisor into "one percent of the base", so Count / dDivisor is a
        ' percentage. With 40 responders and 10 votes for an answer, dDivisor is 0.4 and the
        ' value is 25.
        dDivisor = dDivisor / 100

        ' Colors may be Nothing or shorter than the result list; results past its end get no color
        ' attribute.
        Dim Colors() As String = GetFusionChartColors(oResults, oChartShape)

        ' Iterate through the answers and create a data node for each one.
        For iLoop = 0 To oResults.Results.Count - 1

            oChartData = oChartDoc.CreateElement("set")

            'Set the "data" attributes to the individual slice.
            m_oResult = oResults.Result(iLoop)

            ' Labels longer than 14 characters become their first 11 characters plus "...", so a
            ' 20-character answer turns into a 14-character label.
            If m_oResult.Name.Length > 14 Then
                oChartData.SetAttribute("label", m_oResult.Name.Substring(0, 11) & "...")
            Else
                oChartData.SetAttribute("label", m_oResult.Name)
            End If

            ' Every format except AbsCount writes a percentage of the chosen total, and AbsCount
            ' writes the raw count.
            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                ' Tracing Count / dDivisor: 10 votes out of 40 responders gives 10 / 0.4 = 25.
                ' CStr formats the Double with the current culture.
                oChartData.SetAttribute("value", CStr(m_oResult.Count / dDivisor))
            Else
                oChartData.SetAttribute("value", CStr(m_oResult.Count))
            End If

            ' toolText always holds the raw count, even when value is a percentage.
            oChartData.SetAttribute("toolText", CStr(m_oResult.Count))
            ' Results whose ValueType equals 1 get isSliced set to 1; all other results leave it
            ' unset.
            If m_oResult.ValueType = 1 Then
                oChartData.SetAttribute("isSliced", "1")
            End If
            If Colors IsNot Nothing Then
                If Colors.Count > iLoop Then
                    oChartData.SetAttribute("color", Colors(iLoop))
                End If
            End If

            ' Save the child data node.
            oChartSet.AppendChild(oChartData)
        Next iLoop


        m_oSW = New StringWriter
        m_oXtw = New XmlTextWriter(m_oSW)
        Try
            oChartDoc.WriteTo(m_oXtw)
            ' Save writes the document to the location in m_oRepositoryChartingURL. Any exception
            ' from writing or saving is caught and discarded, so the caller gets no sign that the
            ' chart file was not updated.
            oChartDoc.Save(m_oRepositoryChartingURL)

            m_oXtw.Close()
        Catch Exception As System.Exception
        End Try

    End Sub

End Class

''' <summary>
''' Pie variant: same flow as the doughnut class, differing only in the 3DPie bitmap, the ThreeDPie
''' chart type and its own root styling.
''' </summary>
Public Class TPThreeDPieFlash
    Inherits TPFlash

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.ThreeDPie
        End Get
    End Property


    ''' <summary>
    ''' Calls the base AddChart, then places the placeholder with the same formula as the other
    ''' variants: half the slide wide, three quarters of its height, starting 5 points left of
    ''' centre.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim iLeft As Integer
        iLeft = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5)
        Dim iWidth As Integer
        iWidth = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2)

        Dim iHeight As Integer
        iHeight = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        Dim iTop As Integer

        'SLIDE 1

        Select Case iTPSlideType
            'slide 2,3
            Case ITPSlide.TPSlideType.NumericSlide, ITPSlide.TPSlideType.ShortAnswerSlide
                ' If the TPResults or TPAnswers shape is absent, the lookup throws and the
                ' picture's top falls back to 0.
                Try
                    iTop = CInt(oSlide.Shapes("TPResults").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
            Case Else
                Try
                    iTop = CInt(oSlide.Shapes("TPAnswers").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
        End Select


        Dim m_oChart As PowerPoint.Shape
        ' Uses 3DPie.bmp from the Resources folder beside the assembly; the picture is embedded,
        ' not linked.
        m_oChart = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) + "\Resources\3DPie.bmp", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
        m_oChart.Name = "TPChart"
        ' The tag stores this class's ThreeDPie chart type.
        m_oChart.Tags.Add("Type", CStr(ChartType))

        'set default flash chart animation to play
        MyBase.AddAnimation(m_oChart)

        'if we do not have flash 9 or flash 10
        'show download flash prompt
        FlashInstalled()
    End Sub

    ''' <summary>
    ''' Resets through the base class, then repopulates with the base PopulateChart.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' Same XML-building steps as the doughnut variant; only the pie styling attributes differ.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)

        MyBase.ShowResults(oResults, oChartShape, NumberFormat)

        ' Declare objects
        Dim oChartDoc As Xml.XmlDocument = New XmlDocument
        Dim oChartSet As XmlElement
        Dim oChartData As XmlElement
        Dim m_oChartDecl As XmlDeclaration
        Dim m_oResult As Lorvonia.TTSessionLibrary.TTResult
        Dim m_oSW As StringWriter
        Dim m_oXtw As XmlTextWriter

        Dim iLoop As Integer

        ' The document's XmlDeclaration.
        m_oChartDecl = oChartDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)

        ' Create root node
        oChartSet = oChartDoc.CreateElement("chart")
        ' The declaration is inserted while the document is still empty, so it ends up ahead of
        ' the chart root.
        oChartDoc.InsertBefore(m_oChartDecl, oChartDoc.DocumentElement)

        'set 3dpie root node attributes
        If oResults.Title.Length > 65 Then
            ' The same 65-character caption limit applies: 62 characters plus "...".
            oChartSet.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            oChartSet.SetAttribute("caption", oResults.Title)
        End If
        ' Animation is off only during an active poll on a polling slide.
        If g_oCurrentShowTPSlide IsNot Nothing Then
            ' Is the slide a poll slide
            If g_oCurrentShowTPSlide.IsPollingSlide Then
                ' If polling is going on
                Dim oPollingSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                If oPollingSlide.IsPolling Then
                    ' Turn animation off
                    oChartSet.SetAttribute("animation", "0")
                Else
                    ' Turn animation on so that the user can see results
                    oChartSet.SetAttribute("animation", "1")
                End If
            Else
                oChartSet.SetAttribute("animation", "1")
            End If
        Else
            oChartSet.SetAttribute("animation", "1")
        End If
        oChartSet.SetAttribute("showValues", "1")
        oChartSet.SetAttribute("formatNumberScale", "0")
        oChartSet.SetAttribute("baseFontSize", "32")
        oChartSet.SetAttribute("smartLineThickness", "2")
        oChartSet.SetAttribute("forceDecimals", "1")
        oChartSet.SetAttribute("showFCMenuItem", "0")

        SetDivisorType(oChartSet, NumberFormat)

        ' Pie-only styling: a two-colour background, palette 2, slice depth 30 and starting angle
        ' 125.
        oChartSet.SetAttribute("bgColor", "FFFFFF,CCCCCC")
        oChartSet.SetAttribute("palette", "2")
        oChartSet.SetAttribute("pieSliceDepth", "30")
        oChartSet.SetAttribute("startingAngle", "125")


        'Add root node to the document.
        oChartDoc.AppendChild(oChartSet)

        ' The chosen total sets the percentage base; a zero total becomes 1 and is then divided by
        ' 100.
        Dim dDivisor As Double = 1
        Select Case g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dDivisor = oResults.Participants
            Case TTTPSettings.TTResponseDivisor.Responses
                dDivisor = oResults.Responses
            Case Else
                dDivisor = oResults.Responders
        End Select
        If dDivisor = 0 Then dDivisor = 1
        dDivisor = dDivisor / 100

        ' Colours are applied by index only while the array has an entry for that result.
        Dim Colors() As String = GetFusionChartColors(oResults, oChartShape)

        ' Iterate through the answers and create a data node for each one.
        For iLoop = 0 To oResults.Results.Count - 1

            oChartData = oChartDoc.CreateElement("set")

            'Set the "data" attributes to the individual slice.
            m_oResult = oResults.Result(iLoop)

            ' Labels are capped at 14 characters, as in the doughnut variant.
            If m_oResult.Name.Length > 14 Then
                oChartData.SetAttribute("label", m_oResult.Name.Substring(0, 11) & "...")
            Else
                oChartData.SetAttribute("label", m_oResult.Name)
            End If

            ' Percentages here use the same divisor, so 10 votes out of 40 gives 25; AbsCount
            ' writes 10.
            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                oChartData.SetAttribute("value", CStr(m_oResult.Count / dDivisor))
            Else
                oChartData.SetAttribute("value", CStr(m_oResult.Count))
            End If

            oChartData.SetAttribute("toolText", CStr(m_oResult.Count))
            ' isSliced is set only for results whose ValueType is 1.
            If m_oResult.ValueType = 1 Then
                oChartData.SetAttribute("isSliced", "1")
            End If
            If Colors IsNot Nothing Then
                If Colors.Count > iLoop Then
                    oChartData.SetAttribute("color", Colors(iLoop))
                End If
            End If

            ' Save the child data node.
            oChartSet.AppendChild(oChartData)
        Next iLoop


        m_oSW = New StringWriter
        m_oXtw = New XmlTextWriter(m_oSW)
        Try
            oChartDoc.WriteTo(m_oXtw)
            ' A failure to write or save is swallowed here as well.
            oChartDoc.Save(m_oRepositoryChartingURL)

            m_oXtw.Close()
        Catch Exception As System.Exception
        End Try

    End Sub

End Class


''' <summary>
''' Bar variant: same data flow as the pie and doughnut classes, with the 2DBar bitmap, the TwoDBar
''' chart type and bar-specific root styling.
''' </summary>
Public Class TPTwoDBarFlash

    Inherits TPFlash

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            Return ITPChart.TPChartType.TwoDBar
        End Get
    End Property


    ''' <summary>
    ''' Calls the base AddChart first, then adds the placeholder picture at the same position and
    ''' size as the other variants.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim iLeft As Integer
        iLeft = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5)
        Dim iWidth As Integer
        iWidth = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2)

        Dim iHeight As Integer
        iHeight = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        Dim iTop As Integer

        'SLIDE 1

        Select Case iTPSlideType
            'slide 2,3
            Case ITPSlide.TPSlideType.NumericSlide, ITPSlide.TPSlideType.ShortAnswerSlide
                Try
                    ' The same fallback applies: when the anchor shape is missing, the chart's top
                    ' is 0.
                    iTop = CInt(oSlide.Shapes("TPResults").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
            Case Else
                Try
                    iTop = CInt(oSlide.Shapes("TPAnswers").Top)
                Catch ex As System.Exception
                    iTop = 0
                End Try
        End Select


        Dim m_oChart As PowerPoint.Shape
        ' Uses 2DBar.bmp from the Resources folder, embedded in the presentation.
        m_oChart = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) + "\Resources\2DBar.bmp", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)
        m_oChart.Name = "TPChart"
        m_oChart.Tags.Add("Type", CStr(ChartType))

        'set default flash chart animation to play
        MyBase.AddAnimation(m_oChart)

        'if we do not have flash 9 or flash 10
        'show download flash prompt
        FlashInstalled()
    End Sub

    ''' <summary>
    ''' Resets through the base class and repopulates via the base PopulateChart.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' Builds the bar chart XML with one set element per result, then saves it.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)

        MyBase.ShowResults(oResults, oChartShape, NumberFormat)

        ' Declare objects
        Dim oChartDoc As Xml.XmlDocument = New XmlDocument
        Dim oChartSet As XmlElement
        Dim oChartData As XmlElement
        Dim m_oChartDecl As XmlDeclaration
        Dim m_oResult As Lorvonia.TTSessionLibrary.TTResult
        Dim m_oSW As StringWriter
        Dim m_oXtw As XmlTextWriter

        Dim iLoop As Integer

        ' The document's XmlDeclaration.
        m_oChartDecl = oChartDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)

        ' Create root node
        oChartSet = oChartDoc.CreateElement("chart")
        ' Adds the declaration before the root element exists, which keeps it at the start of the
        ' document.
        oChartDoc.InsertBefore(m_oChartDecl, oChartDoc.DocumentElement)

        'set 2dbar root node attributes
        If oResults.Title.Length > 65 Then
            ' Titles over 65 characters are cut to 62 characters plus "...".
            oChartSet.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            oChartSet.SetAttribute("caption", oResults.Title)
        End If
        ' Animation is off only while a polling slide is actively polling.
        If g_oCurrentShowTPSlide IsNot Nothing Then
            ' Is the slide a poll slide
            If g_oCurrentShowTPSlide.IsPollingSlide Then
                ' If polling is going on
                Dim oPollingSlide As TPPollingSlide = DirectCast(g_oCurrentShowTPSlide, TPPollingSlide)
                If oPollingSlide.IsPolling Then
                    ' Turn animation off
                    oChartSet.SetAttribute("animation", "0")
                Else
                    ' Turn animation on so that the user can see results
                    oChartSet.SetAttribute("animation", "1")
                End If
            Else
                oChartSet.SetAttribute("animation", "1")
            End If
        Else
            oChartSet.SetAttribute("animation", "1")
        End If
        oChartSet.SetAttribute("showValues", "1")
        oChartSet.SetAttribute("formatNumberScale", "0")
        oChartSet.SetAttribute("baseFontSize", "32")
        oChartSet.SetAttribute("smartLineThickness", "2")
        oChartSet.SetAttribute("forceDecimals", "1")
        oChartSet.SetAttribute("showFCMenuItem", "0")

        SetDivisorType(oChartSet, NumberFormat)

        'Set the general canvas attributes
        oChartSet.SetAttribute("alternateVGridColor", "114B78")
        ' The bar-only attributes from here to placeValuesInside are the only root settings not
        ' shared with the other two variants.
        oChartSet.SetAttribute("toolTipBorderColor", "114B78")
        oChartSet.SetAttribute("plotBorderDashed", "1")
        oChartSet.SetAttribute("plotBorderDashLen", "2")
        oChartSet.SetAttribute("plotBorderDashGap", "2")
        oChartSet.SetAttribute("useRoundEdges", "1")
        oChartSet.SetAttribute("bgcolor", "FFFFFF,FFFFFF")
        oChartSet.SetAttribute("showBorder", "0")
        oChartSet.SetAttribute("chartRightMargin", "50")
        oChartSet.SetAttribute("placeValuesInside", "0")

        'Add root node to the document.
        oChartDoc.AppendChild(oChartSet)

        ' The percentage base comes from the same global divisor setting; zero is replaced by 1.
        Dim dDivisor As Double = 1
        Select Case g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dDivisor = oResults.Participants
            Case TTTPSettings.TTResponseDivisor.Responses
                dDivisor = oResults.Responses
            Case Else
                dDivisor = oResults.Responders
        End Select
        If dDivisor = 0 Then dDivisor = 1
        dDivisor = dDivisor / 100

        ' Colours are matched to results by index, and results beyond the array's length get no
        ' colour.
        Dim Colors() As String = GetFusionChartColors(oResults, oChartShape)

        ' Iterate through the answers and create a data node for each bar.
        For iLoop = 0 To oResults.Results.Count - 1

            ' Each bar gets its own set element, appended in result order.
            oChartData = oChartDoc.CreateElement("set")

            'Set the "data" attributes to the individual bar.
            m_oResult = oResults.Result(iLoop)

            ' Bar labels are truncated to 11 characters plus "..." when longer than 14.
            If m_oResult.Name.Length > 14 Then
                oChartData.SetAttribute("label", m_oResult.Name.Substring(0, 11) & "...")
            Else
                oChartData.SetAttribute("label", m_oResult.Name)
            End If

            ' A non-AbsCount format gives Count / dDivisor, and AbsCount gives the raw count.
            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                oChartData.SetAttribute("value", CStr(m_oResult.Count / dDivisor))
            Else
                oChartData.SetAttribute("value", CStr(m_oResult.Count))
            End If

            oChartData.SetAttribute("toolText", CStr(m_oResult.Count))
            ' Results with ValueType 1 get isSliced here too, just as in the pie and doughnut
            ' variants.
            If m_oResult.ValueType = 1 Then
                oChartData.SetAttribute("isSliced", "1")
            End If
            ' The colour attribute is written only when Colors is non-Nothing and has an entry at
            ' this index.
            If Colors IsNot Nothing Then
                If Colors.Count > iLoop Then
                    oChartData.SetAttribute("color", Colors(iLoop))
                End If
            End If

            ' Save the child data node.
            oChartSet.AppendChild(oChartData)
        Next iLoop


        m_oSW = New StringWriter
        m_oXtw = New XmlTextWriter(m_oSW)
        Try
            oChartDoc.WriteTo(m_oXtw)
            ' Save writes the document to m_oRepositoryChartingURL, and any exception is ignored.
            oChartDoc.Save(m_oRepositoryChartingURL)

            m_oXtw.Close()
        Catch Exception As System.Exception
        End Try

    End Sub

End Class
