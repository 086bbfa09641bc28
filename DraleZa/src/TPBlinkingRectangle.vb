' Outlines each correct answer on a multiple-choice slide with a green rounded rectangle and makes
' those outlines flash. AddObject relies on the base class to clear old indicators and draws one
' rectangle over each correct answer's paragraph in the TPAnswers text box. It chains the
' rectangles' reveal effects through AddAnimation. Only after that does it add a flash-bulb effect
' for every tagged indicator in the main sequence, so the flashing follows the reveals.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPBlinkingRectangle
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.BlinkingRectangle
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nCheckmarkSize As Integer
        Dim fDivisor As Double = 1D
        Dim bFirstEffect As Boolean = False
        Dim oEffect As PowerPoint.Effect
        nIndex = 0
        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer rectangles
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    nCheckmarkSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    ' The rectangle starts 2 points left of the paragraph and is 2 points wider,
                    ' so only the left edge moves. For example, BoundLeft 100 and BoundWidth 200
                    ' give Left 98 and Width 202, with the right edge still at 300; with fDivisor
                    ' at 1 the height equals the paragraph's.
                    shpAnswer = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeRoundedRectangle, oTRAnswers.Paragraphs(i + 1).BoundLeft - 2 _
                        , oTRAnswers.Paragraphs(i + 1).BoundTop _
                        , oTRAnswers.Paragraphs(i + 1).BoundWidth + 2 _
                        , CSng(oTRAnswers.Paragraphs(i + 1).BoundHeight / fDivisor))
                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.BlinkingRectangle)
                    ' Only the outline is drawn, so the answer text underneath is not covered.
                    shpAnswer.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    shpAnswer.Line.Weight = 2.0F
                    shpAnswer.Line.ForeColor.RGB = RGB(0, 200, 0)

                    If nIndex > 1 Then
                        MyBase.AddAnimation(shpAnswer, True)
                    Else
                        MyBase.AddAnimation(shpAnswer, False)
                    End If

                End If

            Next

            ' add blink effect
            For i = oSlide.TimeLine.MainSequence.Count To 1 Step -1
                If oSlide.TimeLine.MainSequence.Item(i).Shape.Tags.Item("IsCAI") = "True" Then
                    oEffect = oSlide.TimeLine.MainSequence.AddEffect(oSlide.TimeLine.MainSequence.Item(i).Shape, _
                            MsoAnimEffect.msoAnimEffectFlashBulb)
                    If bFirstEffect = False Then
                        oEffect.Timing.TriggerType = MsoAnimTriggerType.msoAnimTriggerAfterPrevious
                        bFirstEffect = True
                    Else
                        oEffect.Timing.TriggerType = MsoAnimTriggerType.msoAnimTriggerWithPrevious
                    End If
                    oEffect.Timing.RepeatCount = 10
                End If

            Next

        End If

    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub

#End Region

End Class
