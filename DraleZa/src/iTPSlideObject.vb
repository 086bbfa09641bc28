' Declares the contract for objects placed on a slide, such as grids, timers, prompts, counters
' and stats. Each one reports its kind and can be added, formatted and animated for a given slide
' type.
Option Strict On
Option Explicit On
Imports Microsoft.Office.Interop

Public Interface iTPSlideObject
    Enum TPSlideObjectType As Long
        ''' <summary>
        ''' Values are explicit and skip 3, so members cannot be assumed to be consecutive.
        ''' </summary>
        ResponseGrid = 1
        CountdownTimer = 2
        Prompt = 4
        ResponseCounter = 5
        CorrectAnswerIndicator = 6
        Stats = 7
        TextMessage = 8

        FusionCharts = 100
    End Enum

    'Properties
    ReadOnly Property SlideObjectType() As TPSlideObjectType

    'Methods
    Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)

End Interface
