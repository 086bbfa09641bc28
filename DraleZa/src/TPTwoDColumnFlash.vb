' Builds a two-dimensional column chart on a PowerPoint slide and supplies its result data as XML.
' AddChart first lets the TPFlash base do its setup. It then places an embedded placeholder bitmap
' on the right half of the slide, names it "TPChart" and tags it with the chart type. ShowResults
' later turns a TTResults object into a "chart" element with one "set" child per result and saves
' the document to the path in ControlModule.m_oRepositoryChartingURL. Values are percentages of a
' base chosen by the global divisor setting, unless the format asks for raw counts.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports Lorvonia.TTSessionLibrary
Imports System.IO
Imports System.Xml

Public Class TPTwoDColumnFlash
    Inherits TPFlash
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Identifies this class as the two-dimensional column type; AddChart stores this value in the
    ''' shape's "Type" tag.
    ''' </summary>
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            ChartType = ITPChart.TPChartType.TwoDColumn
        End Get
    End Property

    ''' <summary>
    ''' The order is fixed: the base AddChart runs first, then the picture is added, named and
    ''' tagged, and only then are the base animation and FlashInstalled run on it.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)


        ' calculate rectangle bounds for the chart graphic
        Dim shpLeft As Integer
        Dim shpTop As Integer
        Dim shpWidth As Integer
        Dim shpHeight As Integer

        ' The first value is used only as the left edge. On a 720 by 540 slide this gives left
        ' 355, width 360 and height 405, so the picture spans the right half shifted 5 points left
        ' and covers three quarters of the height. The Single results are converted to Integer.
        shpWidth = PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5
        shpLeft = shpWidth

        shpWidth = PPApp.ActivePresentation.PageSetup.SlideWidth / 2
        shpHeight = (PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)
        ' The top edge follows the shape named "TPResults" on short-answer and numeric slides and
        ' "TPAnswers" on every other type. If that shape is absent, the lookup throws and the
        ' chart starts at the top of the slide.
        Select Case iTPSlideType
            Case ITPSlide.TPSlideType.ShortAnswerSlide, ITPSlide.TPSlideType.NumericSlide
                Try
                    shpTop = oSlide.Shapes("TPResults").Top
                Catch ex As Exception
                    shpTop = 0
                End Try
            Case Else
                Try
                    shpTop = oSlide.Shapes("TPAnswers").Top
                Catch ex As Exception
                    shpTop = 0
                End Try
        End Select

        ' The bitmap is read from the Resources folder beside the running assembly and is embedded
        ' rather than linked, so the saved presentation carries its own copy.
        oShape = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\2DColumn.bmp", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, shpLeft, shpTop, shpWidth, shpHeight)

        ' Other code can find the chart through this fixed name and the chart-type tag.
        oShape.Name = "TPChart"
        oShape.Tags.Add("Type", ChartType)

        'Add Animation for the chart
        MyBase.AddAnimation(oShape)

        FlashInstalled()
    End Sub

    ''' <summary>
    ''' Resets through the base class, then refills the shape from the question through the base
    ''' PopulateChart.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub
    Public Overrides Sub PopulateChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' The base ShowResults runs first. The XML is then rebuilt from scratch on every call, so each
    ''' call's file describes only the current results.
    ''' </summary>
    Public Overrides Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
        MyBase.ShowResults(oResults, oChartShape, NumberFormat)
        Dim doc As New XmlDocument()

        'create the xml declaration section and append it to the document.
        Dim xmldecl As XmlDeclaration
        xmldecl = doc.CreateXmlDeclaration("1.0", "utf-8", Nothing)

        'Create the root element and append it to the XML document. 
        Dim chartElement As XmlElement
        chartElement = doc.CreateElement("chart")
        ' DocumentElement is still Nothing here, so InsertBefore adds the declaration at the end
        ' of the empty document, making it the first node ahead of the root appended below.
        doc.InsertBefore(xmldecl, doc.DocumentElement)

        ' Titles longer than 65 characters keep their first 62 plus "...", so the caption never
        ' exceeds 65 characters.
        If oResults.Title.Length > 65 Then
            chartElement.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            chartElement.SetAttribute("caption", oResults.Title)
        End If

        ' The cast relies on IsPollingSlide being true only for TPPollingSlide instances.
        ' Animation is switched off only while that slide is actively polling; every other case
        ' animates.
        If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
            Dim oPollingSlide As TPPollingSlide
            oPollingSlide = CType(TPSlides.g_oCurrentShowTPSlide, TPPollingSlide)
            If oPollingSlide.IsPolling Then
                chartElement.SetAttribute("animation", "0")
            Else
                chartElement.SetAttribute("animation", "1")
            End If
        Else
            chartElement.SetAttribute("animation", "1")
        End If

        chartElement.SetAttribute("showValues", "1")
        chartElement.SetAttribute("formatNumberScale", "0")
        chartElement.SetAttribute("baseFontSize", "32")
        chartElement.SetAttribute("smartLineThickness", "2")
        chartElement.SetAttribute("forceDecimals", "1")
        chartElement.SetAttribute("showFCMenuItem", "0")
        SetDivisorType(chartElement, NumberFormat)
        chartElement.SetAttribute("showBorder", "0")
        chartElement.SetAttribute("useRoundEdges", "1")
        chartElement.SetAttribute("bgcolor", "FFFFFF,FFFFFF")
        chartElement.SetAttribute("labelDisplay", "Rotate")
        chartElement.SetAttribute("slantLabels", "1")
        chartElement.SetAttribute("placeValuesInside", "0")
        doc.AppendChild(chartElement)

        ' The base is the participant count, the response count, or the responder count for any
        ' other setting. A zero base becomes 1, and dividing by 100 makes Count / answerCount a
        ' percentage: with 40 responders and a count of 10, answerCount is 0.4 and the value is
        ' 25.
        Dim answerCount As Double = 1
        Select Case ControlModule.g_oSettings.TPResponseDivisor
            Case Is = TTTPSettings.TTResponseDivisor.Participants
                answerCount = oResults.Participants
            Case Is = TTTPSettings.TTResponseDivisor.Responses
                answerCount = oResults.Responses
            Case Else
                answerCount = oResults.Responders
        End Select
        If answerCount = 0 Then answerCount = 1
        answerCount = answerCount / 100
        Dim ColorArray() As String = GetFusionChartColors(oResults, oChartShape)

        ' One "set" element is appended per result in result order, so index i also picks that
        ' result's color.
        For i = 0 To oResults.Results.Count - 1

            Dim setElement As XmlElement
            setElement = doc.CreateElement("set")

            Dim ResultItem As TTResult = oResults.Result(i)
            Dim sName As String = ResultItem.Name
            ' Labels over 14 characters keep their first 11 plus "...", which caps every label at
            ' 14 characters.
            If sName.Length > 14 Then
                setElement.SetAttribute("label", sName.Substring(0, 11) & "...")
            Else
                setElement.SetAttribute("label", sName)
            End If
            ' Every format other than AbsCount writes the percentage. AbsCount writes the raw
            ' count. With Option Strict Off, the numbers convert to attribute strings implicitly.
            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                setElement.SetAttribute("value", ResultItem.Count / answerCount)
            Else
                setElement.SetAttribute("value", ResultItem.Count)
            End If


            ' The tooltip shows the raw count whatever the value format.
            setElement.SetAttribute("toolText", ResultItem.Count)

            ' Only results whose ValueType is Correct get isSliced set to 1; the others carry no
            ' such attribute.
            If ResultItem.ValueType = eValueType.Correct Then
                setElement.SetAttribute("isSliced", "1")
            End If

            ' A color is set when the array has an entry for index i; otherwise the chart's
            ' default applies.
            If Not ColorArray Is Nothing AndAlso ColorArray.Count > i Then
                setElement.SetAttribute("color", ColorArray(i))
            End If

            chartElement.AppendChild(setElement)

        Next

        'Write the doc
        Dim docXML As StringWriter = New StringWriter()
        Dim writer As XmlTextWriter = New XmlTextWriter(docXML)
        Try
            doc.WriteTo(writer)
            ' Save writes the finished document to the path in
            ' ControlModule.m_oRepositoryChartingURL, replacing any file already there.
            doc.Save(ControlModule.m_oRepositoryChartingURL)
            writer.Close()
        Catch ex As Exception

        End Try

    End Sub
End Class
