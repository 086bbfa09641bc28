' Base class for the shapes that mark correct answers. Subclasses call its AddObject first to
' delete indicators from an earlier run. They then draw their own shapes, name them CAI1, CAI2 and
' so on, tag them with IsCAI and Type, and pass each to AddAnimation. AddAnimation adds a fly-in
' effect and places it after the last indicator effect, or else after the chart's effect.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public MustInherit Class TPCorrectAnswerIndicator
    Inherits TPSlideObject

#Region "local type definitions"

    ''' <summary>
    ''' Held in each indicator shape's Type tag; cleanup parses the tag back to this enum to tell
    ''' Custom shapes apart.
    ''' </summary>
    Public Enum TPCorrectAnswerIndicatorType As Long
        None = -1
        Rectangle = 0
        Checkmark = 1
        Smiley = 2
        Star = 3
        Arrow = 4
        BlinkingRectangle = 5
        Custom = 10
    End Enum

#End Region

#Region "Public Methods"

    Public MustOverride ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicatorType

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim i As Integer
        Dim bFoundCustomCAI As Boolean = False

        ' delete any pre-existing CAIs (copying and deleting custom so we can keep the instance we used to create this TPSlideObject)
        For i = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes.Item(i).Name.StartsWith("CAI") AndAlso oSlide.Shapes.Item(i).Tags.Item("IsCAI") = "True" Then
                Dim eType As TPCorrectAnswerIndicatorType = CType(System.Enum.Parse(GetType(TPCorrectAnswerIndicatorType), oSlide.Shapes.Item(i).Tags.Item("Type")), TPCorrectAnswerIndicatorType)
                ' Custom indicators are copied to the clipboard before deletion; other types are
                ' simply deleted.
                If eType = TPCorrectAnswerIndicatorType.Custom Then
                    oSlide.Shapes.Item(i).Copy()
                    bFoundCustomCAI = True
                    oSlide.Shapes.Item(i).Delete()
                Else
                    oSlide.Shapes.Item(i).Delete()
                End If
            End If
        Next i

    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)

    End Sub

    Public Overrides ReadOnly Property SlideObjectType() As iTPSlideObject.TPSlideObjectType
        Get
            Return iTPSlideObject.TPSlideObjectType.CorrectAnswerIndicator
        End Get
    End Property

#End Region

#Region "Local Methods"

    Public Overrides Sub AddAnimation(ByRef oCAIShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal bTriggerAfterPrevious As Boolean)

        Dim bAnimAdded As Boolean = False
        Dim i As Integer
        Dim oEffect As Microsoft.Office.Interop.PowerPoint.Effect
        Dim oSlide As Microsoft.Office.Interop.PowerPoint.Slide
        ' The slide is taken from the shape's parent, or else from its grandparent; if neither
        ' casts to a Slide, nothing is added.
        Try
            oSlide = CType(oCAIShape.Parent, PowerPoint.Slide)
        Catch ex As Exception
            Try
                oSlide = CType(oCAIShape.Parent.Parent, PowerPoint.Slide)
            Catch ex2 As Exception
                Return
            End Try
        End Try

        oEffect = oSlide.TimeLine.MainSequence.AddEffect(oCAIShape, Microsoft.Office.Interop.PowerPoint.MsoAnimEffect.msoAnimEffectFly)
        ' False leaves the trigger that AddEffect assigns by default.
        If bTriggerAfterPrevious = True Then oEffect.Timing.TriggerType = PowerPoint.MsoAnimTriggerType.msoAnimTriggerAfterPrevious

        If bAnimAdded = False Then
            ' put the answer reveal animation after any existing Correct Answer Indicators
            For i = oSlide.TimeLine.MainSequence.Count To 1 Step -1
                If oSlide.TimeLine.MainSequence.Item(i).Shape.Tags.Item("IsCAI") = "True" Then
                    oEffect.MoveAfter(oSlide.TimeLine.MainSequence.Item(i))
                    bAnimAdded = True
                    Exit For
                End If
            Next i
        End If

        ' put the answer reveal animation after the chart
        If bAnimAdded = False Then
            Dim shpChart As PowerPoint.Shape = Common.GetShape(oSlide, "TPChart")
            If shpChart IsNot Nothing Then
                Dim oEffect2 As Microsoft.Office.Interop.PowerPoint.Effect
                For Each oEffect2 In oSlide.TimeLine.MainSequence
                    If oEffect2.Shape.Name = "TPChart" Then
                        oEffect.MoveAfter(oEffect2)
                        bAnimAdded = True
                        Exit For
                    End If
                Next oEffect2
                Return
            End If
        End If

    End Sub

#End Region

End Class
