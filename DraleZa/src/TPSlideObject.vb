' Declares the members each slide object provides and binds them to iTPSlideObject. These are
' adding itself to a slide for a question, formatting itself for a slide type, adding its
' animation, and reporting its object kind.
Imports Microsoft.Office.Interop

Public MustInherit Class TPSlideObject
    Implements iTPSlideObject

    Public MustOverride Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType) Implements iTPSlideObject.AddObject
    Public MustOverride Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType) Implements iTPSlideObject.FormatObject
    Public MustOverride Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean) Implements iTPSlideObject.AddAnimation
    Public MustOverride ReadOnly Property SlideObjectType() As iTPSlideObject.TPSlideObjectType Implements iTPSlideObject.SlideObjectType
End Class
