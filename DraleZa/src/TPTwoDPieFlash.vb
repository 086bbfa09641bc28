' Builds a two-dimensional pie chart on a PowerPoint slide and feeds it results as XML. AddChart
' runs the TPFlash setup, then embeds a pie placeholder bitmap in the right half of the slide,
' named "TPChart" and tagged with the chart type. ShowResults builds a "chart" root using palette
' 2 with one "set" child per result and saves it to ControlModule.m_oRepositoryChartingURL. Unlike
' the column and doughnut classes, ResetChart here does not repopulate the shape afterwards.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports Lorvonia.TTSessionLibrary
Imports System.IO
Imports System.Xml

Public Class TPTwoDPieFlash
    Inherits TPFlash
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' AddChart stores this pie type in the shape's "Type" tag.
    ''' </summary>
    Public Overrides ReadOnly Property ChartType() As ITPChart.TPChartType
        Get
            ChartType = ITPChart.TPChartType.TwoDPie
        End Get
    End Property

    ''' <summary>
    ''' The steps run in order: base AddChart, picture placement, naming and tagging, base
    ''' animation, then FlashInstalled.
    ''' </summary>
    Public Overrides Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)

        Dim oShape As Microsoft.Office.Interop.PowerPoint.Shape

        MyBase.AddChart(oQuestion, oSlide, iTPSlideType)

        Dim shpLeft As Integer
        Dim shpTop As Integer
        Dim shpWidth As Integer
        Dim shpHeight As Integer

        ' The first value is used only for the left edge. With a 720 by 540 slide, left is 355,
        ' width 360 and height 405, covering the right half at three quarters of the height.
        ' Values are converted to Integer.
        shpWidth = PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - 5
        shpLeft = shpWidth

        shpWidth = PPApp.ActivePresentation.PageSetup.SlideWidth / 2
        shpHeight = (PPApp.ActivePresentation.PageSetup.SlideHeight * 0.75)

        ' The top comes from "TPResults" on short-answer and numeric slides and from "TPAnswers"
        ' on all other types. When the named shape is absent, the exception sets the top to 0.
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

        ' The bitmap is taken from the Resources folder beside the running assembly and is
        ' embedded, not linked.
        oShape = oSlide.Shapes.AddPicture(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\2DPie.bmp", Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, shpLeft, shpTop, shpWidth, shpHeight)

        oShape.Name = "TPChart"
        oShape.Tags.Add("Type", ChartType)

        'Add Animation for the chart
        MyBase.AddAnimation(oShape)

        FlashInstalled()
    End Sub

    ''' <summary>
    ''' Only the base reset runs here; filling the shape again is left to a separate PopulateChart
    ''' call.
    ''' </summary>
    Public Overrides Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.ResetChart(oQuestion, oChartShape)
    End Sub
    Public Overrides Sub PopulateChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        MyBase.PopulateChart(oQuestion, oChartShape)
    End Sub

    ''' <summary>
    ''' After the base ShowResults, a new document is built on each call, and its save overwrites
    ''' the previous one.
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
        ' DocumentElement is Nothing at this point, so the declaration is appended to the empty
        ' document and becomes its first node.
        doc.InsertBefore(xmldecl, doc.DocumentElement)

        ' Captions are capped at 65 characters: longer titles keep 62 characters plus "...".
        If oResults.Title.Length > 65 Then
            chartElement.SetAttribute("caption", oResults.Title.Substring(0, 62) & "...")
        Else
            chartElement.SetAttribute("caption", oResults.Title)
        End If

        ' The cast assumes only TPPollingSlide objects report IsPollingSlide as true. Animation is
        ' "0" only while that slide is polling and "1" otherwise.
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
        chartElement.SetAttribute("palette", "2")

        doc.AppendChild(chartElement)

        Dim answerCount As Double = 1
        ' The base is the participant, response or responder count, with responders as the
        ' default. Zero becomes 1, and dividing by 100 turns Count / answerCount into a
        ' percentage: 25 participants and a count of 5 give answerCount 0.25 and a value of 20.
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

        ' Results are written in order, one "set" each, so result i takes color i.
        For i = 0 To oResults.Results.Count - 1

            Dim setElement As XmlElement
            setElement = doc.CreateElement("set")

            Dim ResultItem As TTResult = oResults.Result(i)
            Dim sName As String = ResultItem.Name
            ' Names over 14 characters are cut to 11 characters plus "...", keeping every label at
            ' 14 or fewer.
            If sName.Length > 14 Then
                setElement.SetAttribute("label", sName.Substring(0, 11) & "...")
            Else
                setElement.SetAttribute("label", sName)
            End If
            ' AbsCount writes the raw count, and every other format writes the percentage.
            If NumberFormat <> TTTPSettings.DataValueFormat.AbsCount Then
                setElement.SetAttribute("value", ResultItem.Count / answerCount)
            Else
                setElement.SetAttribute("value", ResultItem.Count)
            End If


            ' The tooltip always holds the raw count.
            setElement.SetAttribute("toolText", ResultItem.Count)

            ' Only results marked Correct receive isSliced.
            If ResultItem.ValueType = eValueType.Correct Then
                setElement.SetAttribute("isSliced", "1")
            End If

            ' A color is applied only while the array has an entry for index i.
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
            ' The document is saved to ControlModule.m_oRepositoryChartingURL, replacing any
            ' existing file there.
            doc.Save(ControlModule.m_oRepositoryChartingURL)
            writer.Close()
        Catch ex As Exception

        End Try

    End Sub

End Class
