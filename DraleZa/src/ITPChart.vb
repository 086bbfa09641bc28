' Declares the contract a chart kind implements for PowerPoint slides. It covers creating a chart
' shape on a slide for a question, populating, formatting and resetting that shape, showing
' results in a chosen number format, and adding, removing or testing its animation.
' Implementations also report their TPChartType and isFlash.
Option Strict On
Option Explicit On
Imports Lorvonia.TTSessionLibrary

Public Interface ITPChart
    'Public Enum
    Enum TPChartType As Long
        ''' <summary>
        ''' Unassigned members count on from the previous value. So Vertical through Doughnut run 0
        ''' to 5, and TwoDColumn through TwoDBar run 21 to 26 after ThreeDColumn's 20.
        ''' </summary>
        None = -1
        Vertical
        Horizontal
        Offset
        Pie
        DistributedPie
        Doughnut
        ResponsesOnly = 9

        M2M = 10
        UserSelected = 11
        ThreeDColumn = 20
        TwoDColumn

        ThreeDPie
        TwoDPie

        ThreeDDoughnut
        TwoDDoughnut

        TwoDBar
    End Enum

    'Properties
    ReadOnly Property ChartType() As TPChartType
    ReadOnly Property isFlash() As Boolean

    'Methods
    Function HasAnimation(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape) As Boolean
    Sub AddChart(ByVal oQuestion As TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    Sub ShowResults(ByVal oResults As TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat)
    Sub PopulateChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
    Sub ResetChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
    Sub FormatChart(ByVal oQuestion As TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
    Sub AddAnimation(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
    Sub RemoveAnimation(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)

End Interface
