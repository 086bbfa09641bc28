' Places one response counter shape on a PowerPoint slide and later rewrites its text with the
' live count. The abstract base's AddObject deletes every shape named "TPResponseCounter". The
' Oval subclass calls it first and then builds a fresh oval under that same name. UpdateText later
' finds the shape by that name. The shared name is what ties the steps together, and UpdateText
' has nothing to change until AddObject has run on the slide.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Public MustInherit Class TPResponseCounter
    Inherits TPSlideObject
    Public MustOverride ReadOnly Property ResponseCounterType As TPResponseCounterType

    ''' <summary>
    ''' None, at -1, lies outside the real kinds, which start at Oval = 0.
    ''' </summary>
    Public Enum TPResponseCounterType As Long
        None = -1
        Oval = 0
    End Enum

    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
    End Sub

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oShape As PowerPoint.Shape

        ' The name is looked up again after each delete, so every shape carrying it is cleared
        ' before a subclass adds its own.
        oShape = Common.GetShape(oSlide, "TPResponseCounter")
        While Not oShape Is Nothing
            oShape.Delete()
            oShape = Common.GetShape(oSlide, "TPResponseCounter")
        End While
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub

    Public Overrides ReadOnly Property SlideObjectType As iTPSlideObject.TPSlideObjectType
        Get
            SlideObjectType = iTPSlideObject.TPSlideObjectType.ResponseCounter
        End Get
    End Property

    ''' <summary>
    ''' Only the first shape found under the counter name is changed, and a hidden counter keeps its
    ''' old text. With no counter on the slide, the call returns without doing anything.
    ''' </summary>
    Public Overridable Sub UpdateText(ByRef oSlide As PowerPoint.Slide, ByVal iResponseCount As Integer, ByVal iParticipantCount As Integer, ByVal iExpectedParticipantCount As Integer)
        Dim oShape As PowerPoint.Shape

        oShape = Common.GetShape(oSlide, "TPResponseCounter")

        If Not oShape Is Nothing Then
            If oShape.Visible Then
                ' Responses are shown against the participant count, with or without an expected
                ' count: 7 responses from 10 participants reads "7 of 10".
                oShape.TextFrame.TextRange.Text = iResponseCount.ToString & " of " & iParticipantCount.ToString
            End If
        End If
    End Sub
End Class

Public Class TPResponseCounterOval
    Inherits TPResponseCounter
    Public Overrides ReadOnly Property ResponseCounterType() As TPResponseCounterType
        Get
            ResponseCounterType = TPResponseCounterType.Oval
        End Get
    End Property
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oShape As PowerPoint.Shape

        MyBase.AddObject(oQuestion, oSlide, iTPSlideType)

        ' The oval is created at 150 by 70 points well off the slide, then moved into place below.
        oShape = (oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeOval, -1000, -1000, 150, 70))

        oShape.Name = "TPResponseCounter"
        oShape.Tags.Add("Type", TPResponseCounterType.Oval)

        oShape.Fill.Transparency = 0.5
        ' This pins the oval 10 points above the bottom edge, near the left. On a slide 540 points
        ' high, Top = 540 - 70 - 10 = 460.
        oShape.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - oShape.Height - 10
        oShape.Left = 20

        oShape.TextFrame.TextRange.Text = "Response Counter"

        oShape.TextFrame.TextRange.Font.Name = "Tahoma"
        oShape.TextFrame.TextRange.Font.Size = 20
        oShape.TextFrame.TextRange.Font.Bold = Microsoft.Office.Core.MsoTriState.msoFalse
        oShape.TextFrame.TextRange.Font.Color.SchemeColor = Microsoft.Office.Interop.PowerPoint.PpColorSchemeIndex.ppForeground
        oShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = Microsoft.Office.Interop.PowerPoint.PpBulletType.ppBulletNone
        ' With auto-size off, the oval stays 150 by 70 however long the count text becomes.
        oShape.TextFrame.AutoSize = Microsoft.Office.Interop.PowerPoint.PpAutoSize.ppAutoSizeNone

        oShape.TextFrame.TextRange.Paragraphs(1, 1).ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
        oShape.TextFrame.VerticalAnchor = Microsoft.Office.Core.MsoVerticalAnchor.msoAnchorMiddle
        oShape.TextFrame.HorizontalAnchor = Microsoft.Office.Core.MsoHorizontalAnchor.msoAnchorCenter
    End Sub
    ''' <summary>
    ''' The base body is empty, so the oval keeps the formatting AddObject gave it.
    ''' </summary>
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        MyBase.FormatObject(oSlide, iTPSlideType)
    End Sub
End Class
