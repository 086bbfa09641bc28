' Places a five-point star with a yellow center gradient beside each correct answer on a
' multiple-choice slide. AddObject lets the base class clear earlier indicators and sizes each
' star from its answer's paragraph height in the TPAnswers text box. Each star is named and tagged
' so the next run can delete it, and its reveal is chained through the base AddAnimation.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPStar
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Star
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nCheckmarkSize As Integer
        nIndex = 0
        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer stars
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    ' For example, a 40-point paragraph gives a 24-point star placed 19.2 points
                    ' left of the answer box and 8 points below the paragraph top.
                    nCheckmarkSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    shpAnswer = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShape5pointStar, shpObject.Left - nCheckmarkSize * 0.8, oTRAnswers.Paragraphs(i + 1).BoundTop + nCheckmarkSize / 3, nCheckmarkSize, nCheckmarkSize)
                    nIndex += 1
                    ' Names run CAI1, CAI2 and so on in answer order, counting only correct
                    ' answers.
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Star)
                    shpAnswer.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    shpAnswer.Fill.ForeColor.RGB = RGB(255, 255, 0)
                    shpAnswer.Fill.BackColor.RGB = RGB(255, 204, 0)
                    ' The gradient blends the ForeColor and BackColor set just above.
                    shpAnswer.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientFromCenter, 1)

                    ' The first star keeps the default trigger from AddEffect; later ones play
                    ' after the previous effect.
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
