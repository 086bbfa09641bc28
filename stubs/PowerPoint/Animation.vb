' Stand-in for PowerPoint's animation timeline (TimeLine, Sequence, Effect, Timing, behaviours): a slide's main
' sequence is the list of its effects, whose on-click triggers the slide show (SlideShowView) steps through.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    ''' <summary>
    ''' Effects are kept as a plain ordered list for each slide, so the sequence methods only add,
    ''' reorder and drop entries. Nothing is ever played, unlike PowerPoint, where a running slide
    ''' show animates the shapes on each trigger.
    ''' </summary>
    Public Enum MsoAnimEffect
        msoAnimEffectAppear = 1
        msoAnimEffectFly = 2
        msoAnimEffectFade = 10
        msoAnimEffectFlashBulb = 75
        msoAnimEffectPathUp = 148
    End Enum

    Public Enum MsoAnimTriggerType
        msoAnimTriggerMixed = -1
        msoAnimTriggerNone = 0
        msoAnimTriggerOnPageClick = 1
        msoAnimTriggerWithPrevious = 2
        msoAnimTriggerAfterPrevious = 3
        msoAnimTriggerOnShapeClick = 4
        msoAnimTriggerOnMediaBookmark = 5
    End Enum

    Public Enum MsoAnimateByLevel
        msoAnimateLevelMixed = -1
        msoAnimateLevelNone = 0
    End Enum

    Public Class TimeLine
        Friend Sub New(ByVal oSlide As Slide)
            MainSequence = New Sequence
        End Sub
        Public ReadOnly Property MainSequence As Sequence
    End Class

    Public Class Timing
        Public Property Duration As Single = 0.5F
        Public Property TriggerType As MsoAnimTriggerType = MsoAnimTriggerType.msoAnimTriggerOnPageClick
        Public Property TriggerDelayTime As Single
        Public Property RepeatCount As Integer = 1
    End Class

    Public Class MotionEffect
        Public Property Path As String = ""
    End Class

    Public Class AnimationBehavior
        Public ReadOnly Property Timing As New Timing
        Public ReadOnly Property MotionEffect As New MotionEffect
    End Class

    Public Class AnimationBehaviors
        Inherits StandInCollection(Of AnimationBehavior)
        Public Function Add() As AnimationBehavior
            Dim oBehavior As New AnimationBehavior
            Items.Add(oBehavior)
            Return oBehavior
        End Function
    End Class

    Public Class Effect
        Friend ReadOnly oSequence As Sequence

        Friend Sub New(ByVal oOwner As Sequence, ByVal oShape As Shape, ByVal eEffect As MsoAnimEffect)
            oSequence = oOwner
            Shape = oShape
            EffectType = eEffect
            Behaviors.Add()
        End Sub

        Public ReadOnly Property Shape As Shape
        Public Property EffectType As MsoAnimEffect
        Public ReadOnly Property Timing As New Timing
        Public ReadOnly Property Behaviors As New AnimationBehaviors
        Public Property [Exit] As MsoTriState = MsoTriState.msoFalse

        Public ReadOnly Property Index As Integer
            Get
                Return oSequence.Items.IndexOf(Me) + 1
            End Get
        End Property

        Public Sub MoveTo(ByVal toPos As Integer)
            oSequence.Items.Remove(Me)
            oSequence.Items.Insert(Math.Max(0, Math.Min(toPos - 1, oSequence.Items.Count)), Me)
        End Sub

        Public Sub MoveAfter(ByVal Effect As Effect)
            oSequence.Items.Remove(Me)
            oSequence.Items.Insert(oSequence.Items.IndexOf(Effect) + 1, Me)
        End Sub

        Public Sub MoveBefore(ByVal Effect As Effect)
            oSequence.Items.Remove(Me)
            oSequence.Items.Insert(oSequence.Items.IndexOf(Effect), Me)
        End Sub

        Public Sub Delete()
            oSequence.Items.Remove(Me)
        End Sub
    End Class

    Public Class Sequence
        Inherits StandInCollection(Of Effect)

        ''' <summary>Index = -1 adds the effect at the end.</summary>
        Public Function AddEffect(ByVal Shape As Shape, ByVal effectId As MsoAnimEffect, Optional ByVal Level As MsoAnimateByLevel = MsoAnimateByLevel.msoAnimateLevelNone,
                                  Optional ByVal trigger As MsoAnimTriggerType = MsoAnimTriggerType.msoAnimTriggerOnPageClick, Optional ByVal Index As Integer = -1) As Effect
            ' The Level argument is ignored here. PowerPoint would animate a shape's text
            ' paragraphs as separate effects when given a text level.
            Dim oEffect As New Effect(Me, Shape, effectId)
            oEffect.Timing.TriggerType = trigger
            If Index < 1 OrElse Index > Items.Count Then Items.Add(oEffect) Else Items.Insert(Index - 1, oEffect)
            Return oEffect
        End Function

        Public Function FindFirstAnimationFor(ByVal Shape As Shape) As Effect
            Return Items.FirstOrDefault(Function(e) e.Shape Is Shape)
        End Function

        ''' <summary>The effects that start a click of the slide show, in order.</summary>
        Friend Function ClickEffects() As List(Of Effect)
            Return Items.Where(Function(e) e.Timing.TriggerType = MsoAnimTriggerType.msoAnimTriggerOnPageClick).ToList()
        End Function

        Friend Sub RemoveEffectsOf(ByVal oShape As Shape)
            Items.RemoveAll(Function(e) e.Shape Is oShape)
        End Sub
    End Class

End Namespace
