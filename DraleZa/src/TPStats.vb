' Puts one statistic label on a slide, such as the mean or median, as a bottom-centred rounded
' rectangle. The abstract base does all the work in AddObject. Each subclass only supplies
' StatsType, which picks both the stored tag and the label text. Every kind shares the shape name
' "TPStat", so adding any statistic first removes whichever one the slide already had.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public MustInherit Class TPStats
    Inherits TPSlideObject

    Public MustOverride ReadOnly Property StatsType As TPStatsType
    Public Enum TPStatsType As Long
        None = -1
        Mean = 0
        Median = 1
        Variance = 2
        StandardDeviation = 3
    End Enum

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oShape As PowerPoint.Shape

        ' Every shape named "TPStat" is removed, looking the name up again after each delete. A
        ' Median added to a slide with a Mean therefore replaces it rather than joining it.
        oShape = Common.GetShape(oSlide, "TPStat")
        While Not oShape Is Nothing
            oShape.Delete()
            oShape = Common.GetShape(oSlide, "TPStat")
        End While

        ' The rectangle is 250 by 35 points, created off the slide and positioned below.
        oShape = (oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeRoundedRectangle, -1000, -1000, 250, 35))

        oShape.Name = "TPStat"
        ' The kind is read from the subclass, so the tag matches the label written further down.
        oShape.Tags.Add("Type", Me.StatsType)

        oShape.Line.Weight = 2
        oShape.Fill.Transparency = 0.5
        ' Centres the box 10 points above the bottom edge. On a 960 by 540 slide, Left = 480 - 125
        ' = 355 and Top = 540 - 35 - 10 = 495.
        oShape.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShape.Height - 10
        oShape.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth / 2 - oShape.Width / 2

        oShape.TextFrame.TextRange.Font.Color.SchemeColor = Microsoft.Office.Interop.PowerPoint.PpColorSchemeIndex.ppForeground
        oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNone
        oShape.TextFrame.AutoSize = Microsoft.Office.Interop.PowerPoint.PpAutoSize.ppAutoSizeNone

        oShape.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = Microsoft.Office.Interop.PowerPoint.PpParagraphAlignment.ppAlignCenter
        oShape.TextFrame.TextRange.Font.Size = 24
        oShape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoTrue
        oShape.TextFrame.VerticalAnchor = Microsoft.Office.Core.MsoVerticalAnchor.msoAnchorMiddle
        oShape.TextFrame.HorizontalAnchor = Microsoft.Office.Core.MsoHorizontalAnchor.msoAnchorCenter

        ' Each known kind gets a label ending in "= ". None matches no case and leaves the new
        ' shape without text.
        Select Case StatsType
            Case TPStatsType.Mean
                oShape.TextFrame.TextRange.Text = "Mean = "
            Case TPStatsType.Median
                oShape.TextFrame.TextRange.Text = "Median = "
            Case TPStatsType.Variance
                oShape.TextFrame.TextRange.Text = "Variance = "
            Case TPStatsType.StandardDeviation
                oShape.TextFrame.TextRange.Text = "Standard Deviation = "
        End Select
    End Sub
    Public Overrides ReadOnly Property SlideObjectType As iTPSlideObject.TPSlideObjectType
        Get
            SlideObjectType = iTPSlideObject.TPSlideObjectType.Stats
        End Get
    End Property
End Class


''' <summary>
''' Each stats subclass passes AddObject straight to the base and differs only in the StatsType it
''' returns.
''' </summary>
Public Class TPStatsMean
    Inherits TPStats
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
    End Sub
    ''' <summary>
    ''' The stats subclasses give AddAnimation and FormatObject empty bodies, so the label gets no
    ''' animation or extra formatting.
    ''' </summary>
    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub

    ''' <summary>
    ''' The value returned here is used both for the tag and for choosing the label text.
    ''' </summary>
    Public Overrides ReadOnly Property StatsType() As TPStatsType
        Get
            StatsType = TPStatsType.Mean
        End Get
    End Property
End Class

Public Class TPStatsMedian
    Inherits TPStats
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub

    Public Overrides ReadOnly Property StatsType() As TPStatsType
        Get
            StatsType = TPStatsType.Median
        End Get
    End Property
End Class
Public Class TPStatsVariance
    Inherits TPStats
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub

    Public Overrides ReadOnly Property StatsType() As TPStatsType
        Get
            StatsType = TPStatsType.Variance
        End Get
    End Property
End Class

Public Class TPStatsStandardDeviation
    Inherits TPStats
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)
    End Sub
    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub

    Public Overrides ReadOnly Property StatsType() As TPStatsType
        Get
            StatsType = TPStatsType.StandardDeviation
        End Get
    End Property
End Class
