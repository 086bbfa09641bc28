' Puts a user-chosen picture beside each correct answer on a multiple-choice slide. AddObject lets
' the base class clear earlier indicators and asks once for an image file. It then embeds that
' same file next to every correct answer's paragraph in the TPAnswers text box and chains the
' reveals through the base AddAnimation.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia.TTSessionLibrary

Public Class TPCustom
    Inherits TPCorrectAnswerIndicator

#Region "inherited from TPCorrectAnswerIndicator"

    Public Overrides ReadOnly Property CorrectAnswerIndicatorType() As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Get
            Return TPCorrectAnswerIndicatorType.Custom
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        Dim i, nIndex, nImageSize As Integer
        nIndex = 0
        Dim oOpenFile As New System.Windows.Forms.OpenFileDialog()
        oOpenFile.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        oOpenFile.Filter = "Image Files (*.bmp;*.jpg;*.gif;*.png;*.jpeg)|*.bmp;*.jpg;*.gif;*.png;*.jpeg"
        oOpenFile.FilterIndex = 1
        ' Cancelling or choosing no file returns after the base class has already deleted the old
        ' indicators, so the slide is left with none.
        If oOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel OrElse oOpenFile.FileName = "" Then Return

        Dim shpObject As Microsoft.Office.Interop.PowerPoint.Shape = Common.GetShape(oSlide, "TPAnswers")

        ' add answer custom images
        If shpObject IsNot Nothing Then
            Dim oTRAnswers As PowerPoint.TextRange = shpObject.TextFrame.TextRange
            Dim oMQ As MultiChoiceQuestion = CType(oQuestion, MultiChoiceQuestion)
            Dim shpAnswer As PowerPoint.Shape
            For i = 0 To oMQ.AnswerCount - 1
                If oMQ.Answers(i).IsCorrect Then
                    nImageSize = CInt((oTRAnswers.Paragraphs(i + 1).BoundHeight * 0.6))

                    ' The picture is embedded rather than linked (LinkToFile false,
                    ' SaveWithDocument true). A 30-point paragraph yields an 18-point square
                    ' placed 14.4 points left of the answer box and 6 points below the paragraph
                    ' top.
                    shpAnswer = oSlide.Shapes.AddPicture(oOpenFile.FileName, Microsoft.Office.Core.MsoTriState.msoFalse, MsoTriState.msoTrue, _
                        shpObject.Left - nImageSize * 0.8, _
                        oTRAnswers.Paragraphs(i + 1).BoundTop + nImageSize / 3, nImageSize, nImageSize)
                    nIndex += 1
                    shpAnswer.Name = "CAI" & CStr(nIndex)
                    shpAnswer.Tags.Add("IsCAI", "True")
                    ' The Custom type tag is what the base cleanup singles out for copying to the
                    ' clipboard before deletion.
                    shpAnswer.Tags.Add("Type", TPCorrectAnswerIndicatorType.Custom)
                    shpAnswer.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                    shpAnswer.Line.Weight = 2.0F

                    ' The first picture keeps the default trigger; later ones play after the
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
