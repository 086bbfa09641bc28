' Draws a green checkmark beside each correct answer on a multiple-choice slide. After the base
' class removes earlier indicators, AddObject builds the mark as a freeform from fixed node
' coordinates and converts it to a shape. It then rotates, resizes and moves the shape next to the
' answer's paragraph in the TPAnswers text box. Each mark is named and tagged for later cleanup,
' and its reveal is chained through the base AddAnimation.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPCheckmark
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Checkmark
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nCheckmarkSize As Integer
        nIndex = 0
        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer checkmarks
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            Dim freeformCheckmark As PowerPoint.FreeformBuilder
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    nCheckmarkSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    ' The outline is drawn at fixed coordinates, with the last node back on the
                    ' starting point, which closes the shape. Its initial position and size do not
                    ' matter, because Height, Width, Left and Top are all set afterwards.
                    freeformCheckmark = oSlide.Shapes.BuildFreeform(MsoEditingType.msoEditingCorner, -48.0!, -426.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -30.0!, -468.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -78.0!, -510.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -150.0!, -396.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -150.0!, -372.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -72.0!, -468.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    freeformCheckmark.AddNodes(MsoSegmentType.msoSegmentLine, MsoEditingType.msoEditingAuto, -48.0!, -426.0!, 0.0!, 0.0!, 0.0!, 0.0!)
                    shpAnswer = freeformCheckmark.ConvertToShape()

                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Checkmark)
                    ' Size is set before Left and Top so the final position applies to the resized
                    ' shape. For example, a 30-point paragraph gives an 18-point square placed
                    ' 14.4 points left of the answer box and 6 points below the paragraph top.
                    shpAnswer.Rotation = 180.0!
                    shpAnswer.Height = nCheckmarkSize
                    shpAnswer.Width = nCheckmarkSize
                    shpAnswer.Fill.ForeColor.RGB = RGB(0, 200, 0)
                    shpAnswer.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    shpAnswer.Left = shpObject.Left - nCheckmarkSize * 0.8
                    shpAnswer.Top = oTRAnswers.Paragraphs(i + 1).BoundTop + nCheckmarkSize / 3
                    ' Brought to the front so no other shape on the slide hides the mark.
                    shpAnswer.ZOrder(MsoZOrderCmd.msoBringToFront)

                    ' The first mark keeps the default trigger from AddEffect, and later marks
                    ' play after the previous effect.
                    If nIndex > 1 Then
                        MyBase.AddAnimation(shpAnswer, True)
                    Else
                        MyBase.AddAnimation(shpAnswer, False)
                    End If

                End If

            Next

        End If

    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub

#End Region

End Class
