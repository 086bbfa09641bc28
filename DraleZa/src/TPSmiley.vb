' Places a yellow smiley face to the left of each correct answer on a multiple-choice slide.
' AddObject lets the base class clear earlier indicators and sizes each smiley from its answer's
' paragraph height in the TPAnswers text box. Each smiley is named and tagged for later cleanup,
' and its reveal is chained through the base AddAnimation.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPSmiley
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Smiley
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nCheckmarkSize As Integer
        nIndex = 0
        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer smileys
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    ' At 60% of the line height, a 25-point paragraph gives 15, which places the
                    ' face 12 points left of the answer box and 5 points below the paragraph top.
                    nCheckmarkSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    shpAnswer = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeSmileyFace, shpObject.Left - nCheckmarkSize * 0.8, oTRAnswers.Paragraphs(i + 1).BoundTop + nCheckmarkSize / 3, nCheckmarkSize, nCheckmarkSize)
                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Smiley)

                    shpAnswer.Shadow.Type = MsoShadowType.msoShadow14
                    ' The fill is made solid and opaque before the colors are set. With
                    ' PowerPointVersion 12 or higher it stays solid yellow; below 12 the two
                    ' colors become a gradient from the center.
                    shpAnswer.Fill.Solid()
                    shpAnswer.Fill.Transparency = 0.0F
                    shpAnswer.Fill.ForeColor.RGB = RGB(255, 255, 0)
                    shpAnswer.Fill.BackColor.RGB = RGB(255, 153, 0)
                    If ControlModule.PowerPointVersion < 12 Then shpAnswer.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientFromCenter, 1)

                    ' The first smiley keeps the default trigger, and later ones play after the
                    ' previous effect.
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
