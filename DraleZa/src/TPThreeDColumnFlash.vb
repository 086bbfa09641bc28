Imports System.Reflection
Imports System.Xml
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Office = Microsoft.Office.Core

''' <summary>
''' This is the 3D column Flash chart. It places the placeholder picture and writes the chart data
''' file from poll results.
''' </summary>
Public Class TPThreeDColumnFlash
    Inherits TPFlash

    ''' <summary>
    ''' Gets the type of the chart.
    ''' </summary>
    ''' <value>The type of the chart.</value>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            ChartType = ITPChart.TPChartType.ThreeDColumn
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

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim iLeft, iWidth, iTop, iHeight As Integer

        ' The chart starts 5 pt left of the slide centre, is half the slide wide and three
        ' quarters of it high. For a 720 x 540 pt slide that gives left 355, width 360 and height
        ' 405.
        iLeft = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5)
        iWidth = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2)
        iHeight = CInt(Common.PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        ' The chart top is aligned with the results box on polling slides and with the answers box
        ' on other slides. If that shape is missing, the lookup throws and the top falls back to
        ' 0.
        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.ShortAnswerSlide, ITPSlide.TPSlideType.NumericSlide
                Try
                    iTop = CInt(oSlide.Shapes.Item("TPResults").Top)
                Catch ex As Exception
                    iTop = 0
                End Try
            Case Else
                Try
                    iTop = CInt(oSlide.Shapes.Item("TPAnswers").Top)
                Catch ex As Exception
                    iTop = 0
                End Try
        End Select


        Dim oChartShape As PowerPoint.Shape = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\Resources\" & "3DColumn.bmp", Office.MsoTriState.msoFalse, Office.MsoTriState.msoTrue, iLeft, iTop, iWidth, iHeight)

        With oChartShape
            ' The name must be set before FormatChart, because FormatChart finds the chart again
            ' by the name "TPChart".
            .Name = "TPChart"
            .Tags.Add("Type", CStr(ChartType))
            FormatChart(oQuestion, oChartShape)
            MyBase.AddAnimation(oChartShape)
        End With

        ' The return value is ignored. The call is made only to show the warning when Flash is
        ' missing.
        FlashInstalled()
    End Sub
    ''' <summary>
    ''' Resets the chart.
    ''' </summary>
    ''' <param name="oQuestion">The question.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        ' Reset means rebuilding the placeholder through the base PopulateChart.
        MyBase.ResetChart(oQuestion, oChartShape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' Populates the chart.
    ''' </summary>
    ''' <param name="oQuestion">The question.</param>
    ''' <param name="oChartShape">The chart shape.</param>
    ''' <remarks></remarks>
    Public Overrides Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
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
        ' The base call deletes the old data file before the new one is built.
        MyBase.ShowResults(oResults, oChartShape, NumberFormat)
        Dim dDivisor As Double
        Dim i As Integer
        Dim cfg As New XmlDocument

        Dim sFusionColors() As String
        Dim result As Lorvonia.TTSessionLibrary.TTResult
        Dim [set] As XmlElement

        Dim oXmlWriter As XmlTextWriter

        ' Create the XML declaration.
        Dim oDeclaration As XmlDeclaration = cfg.CreateXmlDeclaration("1.0", "utf-8", Nothing)
        Dim root As XmlElement = cfg.CreateElement("chart")
        ' Add the new node to the document.
        cfg.InsertBefore(oDeclaration, cfg.DocumentElement)

        ' Titles longer than 65 characters are cut to 62 characters plus "...", so the caption is
        ' 65 characters at most.
        If oResults.Title.Length > 65 Then
            root.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            root.SetAttribute("caption", oResults.Title)
        End If

        'When we are adding animation to bar charts we need to set the bar chart to zero then after that we can do the animation
        If Not DraleZa.TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso DraleZa.TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
            Dim ps As DraleZa.TPPollingSlide = DraleZa.TPSlides.g_oCurrentShowTPSlide
            If ps.IsPolling Then
                root.SetAttribute("animation", "0")
            Else
                root.SetAttribute("animation", "1")
            End If
        Else
            root.SetAttribute("animation", "1")

        End If
        root.SetAttribute("showValues", "1")
        Select Case NumberFormat
            Case TTTPSettings.DataValueFormat.AbsCount
                root.SetAttribute("decimals", "0")
            Case TTTPSettings.DataValueFormat.Per0Dec
                root.SetAttribute("decimals", "0")
                root.SetAttribute("numberSuffix", "%")
            Case TTTPSettings.DataValueFormat.Per1Dec
                root.SetAttribute("decimals", "1")
                root.SetAttribute("numberSuffix", "%")
            Case TTTPSettings.DataValueFormat.Per2Dec
                root.SetAttribute("decimals", "2")
                root.SetAttribute("numberSuffix", "%")
        End Select

        root.SetAttribute("formatNumberScale", "0")
        root.SetAttribute("baseFontSize", "32")
        root.SetAttribute("smartLineThickness", "2")


        ' SetDivisorType writes the same attributes again, so it decides the final decimals and
        ' suffix. An unmatched format becomes a 0-decimal percentage.
        SetDivisorType(root, NumberFormat)
        root.SetAttribute("forceDecimals", "1")
        root.SetAttribute("showFCMenuItem", "0")
        root.SetAttribute("showBorder", "1")
        root.SetAttribute("labelDisplay", "Rotate")
        root.SetAttribute("slantLabels", "1")
        root.SetAttribute("placeValuesInside", "0")
        root.SetAttribute("chartLeftMargin", "75")
        root.SetAttribute("chartRightMargin", "75")

        cfg.AppendChild(root)

        'Divisor = 1 or the responders, responses or participants
        Select Case ControlModule.g_oSettings.TPResponseDivisor
            Case TTTPSettings.TTResponseDivisor.Participants
                dDivisor = oResults.Participants
            Case TTTPSettings.TTResponseDivisor.Responses
                dDivisor = oResults.Responses
            Case Else
                dDivisor = oResults.Responders
        End Select
        ' A zero divisor becomes 1 to avoid dividing by zero. It is then scaled so that count /
        ' dDivisor is a percentage. For example, 30 responders gives 0.3, and 12 votes give 40.
        If dDivisor = 0 Then dDivisor = 1
        dDivisor = dDivisor / 100


        sFusionColors = GetFusionChartColors(oResults, oChartShape)

        For i = 0 To oResults.Results.Count - 1

            [set] = cfg.CreateElement("set")
            result = oResults.Result(i)
            ' Labels longer than 14 characters are cut to 11 characters plus "...".
            If result.Name.Length > 14 Then
                [set].SetAttribute("label", result.Name.Substring(0, 11) & "...")
            Else
                [set].SetAttribute("label", result.Name)
            End If

            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                [set].SetAttribute("value", result.Count / dDivisor)
            Else
                [set].SetAttribute("value", result.Count)

            End If
            ' The tooltip always shows the raw count, even when the bar shows a percentage.
            [set].SetAttribute("toolText", result.Count)
            ' Correct answers are marked as sliced.
            If result.ValueType = Lorvonia.TTSessionLibrary.eValueType.Correct Then
                [set].SetAttribute("isSliced", "1")
            End If

            ' A colour is set when the array has an entry for index i. Otherwise the chart's own
            ' colour is used.
            If Not sFusionColors Is Nothing AndAlso sFusionColors.Count > i Then
                [set].SetAttribute("color", sFusionColors(i))
            End If

            root.AppendChild([set])
        Next

        Dim sWriter As New System.IO.StringWriter()
        oXmlWriter = New XmlTextWriter(sWriter)
        Try
            cfg.WriteTo(oXmlWriter)
            ' The data file is written to the repository path that the chart reads. A write error
            ' is swallowed, and because the old file was already deleted, the chart is then left
            ' without a data file.
            cfg.Save(m_oRepositoryChartingURL)

            oXmlWriter.Close()

        Catch ex As Exception

        End Try

    End Sub


End Class
