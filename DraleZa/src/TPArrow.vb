' Places a green gradient right-arrow to the left of each correct answer on a multiple-choice
' slide. AddObject first lets the base class delete earlier indicators. It then reads the answer
' text box named TPAnswers and sizes each arrow from the height of that answer's paragraph. Each
' arrow is named and tagged so a later cleanup can find it, and the base AddAnimation chains it
' into the slide's animation sequence.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPArrow
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Arrow
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Answer i maps to paragraph i+1 because PowerPoint counts paragraphs from 1. CType throws if
    ''' the question is not a MultiChoiceQuestion, and a slide without TPAnswers gets no arrows.
    ''' </summary>
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nArrowSize As Integer
        nIndex = 0
        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer arrows
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    ' The arrow is 60% of the line height. For example, a 30-point paragraph gives
                    ' CInt(18.0) = 18, so the arrow sits 14.4 points left of the answer box and 6
                    ' points below the paragraph top.
                    nArrowSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    shpAnswer = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeRightArrow, shpObject.Left - nArrowSize * 0.8, oTRAnswers.Paragraphs(i + 1).BoundTop + nArrowSize / 3, nArrowSize, nArrowSize)
                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Arrow)
                    shpAnswer.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    shpAnswer.Fill.ForeColor.RGB = RGB(0, 128, 0)
                    shpAnswer.Fill.BackColor.RGB = RGB(0, 255, 0)
                    shpAnswer.Fill.TwoColorGradient(Microsoft.Office.Core.MsoGradientStyle.msoGradientVertical, 2)
                    shpAnswer.Adjustments.Item(1) = 0.4919F
                    shpAnswer.Adjustments.Item(2) = 0.2801F

                    ' Only the first arrow keeps the default trigger; later ones follow the
                    ' previous effect, so one trigger reveals them all in turn.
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
