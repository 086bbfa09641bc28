' Outlines each correct answer on a multiple-choice slide with a rounded rectangle in the slide's
' third accent color. AddObject lets the base class remove earlier indicators. It then covers each
' correct answer's paragraph in the TPAnswers text box with an unfilled rectangle, names and tags
' it for later cleanup, and chains its reveal through the base AddAnimation.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPRectangle
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Rectangle
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex As Integer
        Dim fDivisor As Double = 1D
        nIndex = 0

        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer rectangles
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then

                    ' The left edge moves 2 points out while the right edge stays put. For
                    ' example, BoundLeft 100 and BoundWidth 200 give Left 98 and Width 202; with
                    ' fDivisor at 1 the height equals the paragraph's.
                    shpAnswer = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeRoundedRectangle, oTRAnswers.Paragraphs(i + 1).BoundLeft - 2 _
                        , oTRAnswers.Paragraphs(i + 1).BoundTop _
                        , oTRAnswers.Paragraphs(i + 1).BoundWidth + 2 _
                        , CSng(oTRAnswers.Paragraphs(i + 1).BoundHeight / fDivisor))
                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Rectangle)
                    shpAnswer.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    ' A scheme color follows the presentation's color scheme, unlike the fixed RGB
                    ' colors the other indicator types use.
                    shpAnswer.Line.ForeColor.SchemeColor = PowerPoint.PpColorSchemeIndex.ppAccent3
                    shpAnswer.Line.Weight = 2.0F

                    ' Only the first rectangle keeps the default trigger from AddEffect; the rest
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
