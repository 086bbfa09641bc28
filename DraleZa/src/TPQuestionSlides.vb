' Defines two polling slide types on top of TPPollingSlide, one for essays and one for
' moment-to-moment input. Each can convert a slide from the older format by creating a question of
' its kind in a new session, tagging the slide and saving it. When populating a slide, each lets
' the base class build it first and then deletes the slide's second shape. The moment-to-moment
' slide also serialises its question list and sends it over the global pipe client to start
' polling, and while polling it feeds incoming results into its chart.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Xml.XPath
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Public Class TPEssaySlide


    Inherits TPPollingSlide


    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()

    End Sub
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim oTTSession As New Lorvonia.TTSessionLibrary.TTSession(Lorvonia.TTSessionLibrary.TTSessionType.DraleZa)
        _Slide = oSlide
        _Question = oTTSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.Essay)
        ' With Option Strict Off the enum is converted to the tag string as its numeric value, not
        ' its name.
        oSlide.Tags.Add("Type", ITPSlide.TPSlideType.EssaySlide)
        oSlide.Tags.Add("AutoOpenPoll", "True")
        MyBase.Convert2008Slide(oSlide)
        SaveSlide()
    End Sub
    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)

        Dim oQuestion As Lorvonia.TTSessionLibrary.EssayQuestion
        ' Option Strict Off lets this cast happen implicitly; a question of another type throws
        ' InvalidCastException here.
        oQuestion = _Question
        ' Shapes is 1-based, so this deletes the second shape in the slide's order; a slide with
        ' fewer than two shapes makes the call throw.
        oSlide.Shapes(2).Delete()
    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Essay"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.EssaySlide
        End Get
    End Property

End Class

Public Class TPM2MSlide


    Inherits TPPollingSlide



    Public Overrides Sub ValidateSlide()
        MyBase.ValidateSlide()

    End Sub
    Public Overrides ReadOnly Property SupportsObjects() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        Dim oTTSession As New Lorvonia.TTSessionLibrary.TTSession(Lorvonia.TTSessionLibrary.TTSessionType.DraleZa)
        _Slide = oSlide
        _Question = oTTSession.AddQuestion(Lorvonia.TTSessionLibrary.eQuestionType.M2M)
        oSlide.Tags.Add("Type", ITPSlide.TPSlideType.M2MSlide)

        'Identify previous name from TP2008 and convert to new chart type
        Dim oChartShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPChart")
        ' The chart is retagged as M2M only when a shape named "TPChart" exists on the slide.
        If Not oChartShape Is Nothing Then oChartShape.Tags.Add("Type", ITPChart.TPChartType.M2M)
        MyBase.Convert2008Slide(oSlide)
        SaveSlide()
    End Sub
    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)

        Dim oQuestion As Lorvonia.TTSessionLibrary.M2MQuestion
        oQuestion = _Question
        ' Same rule as the essay slide: the second shape is removed after the base population, and
        ' the call throws if it is absent.
        oSlide.Shapes(2).Delete()
    End Sub
    Protected Overrides Sub StartPolling()
        Dim data() As Byte
        Dim mem As IO.MemoryStream = _Question.Parent.SaveQuestionList()

        ' Position marks the end of what SaveQuestionList wrote, so the array gets exactly that
        ' many bytes; for example, Position 120 gives data(119), which holds 120 bytes, and
        ' Position 0 gives an empty array.
        ReDim data(mem.Position - 1L)
        mem.Position = 0L
        mem.Read(data, 0, data.Length)
        Dim sQuestion As String = System.Text.Encoding.UTF8.GetString(data)
        Dim oTTMessage As Lorvonia.TTNamedPipe.TTMessage
        oTTMessage = g_oPipeClient.CreateMessage(Lorvonia.TTNamedPipe.Messages.ClientMessages.PollM2M)
        oTTMessage.Value("Question") = sQuestion
        g_oPipeClient.SendMessage(oTTMessage)
        mem.Close()
        ' Set last, so an exception while building or sending the message leaves the slide not
        ' polling.
        IsPolling = True
    End Sub
    Public Sub ShowM2MResults(ByVal sData As String, ByVal iSeconds As Integer)

        ' Results are ignored unless the chart is the M2M kind and polling has started, which also
        ' keeps the TPM2MGraph cast below from failing.
        If _Chart.ChartType = ITPChart.TPChartType.M2M AndAlso IsPolling Then
            Dim oChartShape As PowerPoint.Shape = Common.GetShape(_Slide, "TPChart")
            Dim oGraph As TPM2MGraph = CType(_Chart, TPM2MGraph)
            oGraph.ShowM2MResults(sData, iSeconds, oChartShape)
            RefreshGraph(oChartShape)
        End If

    End Sub
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Moment to Moment"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.M2MSlide
        End Get
    End Property
End Class
