' Base class for on-slide prompt shapes, where each subclass reports its style through PromptType.
' Its AddObject only removes existing shapes named TPPrompt. The explosion override calls it first
' and then adds its own shape. The animation and formatting hooks are empty.
Imports Microsoft.Office.Interop
Imports System.Collections, System.IO

Public MustInherit Class TPPrompts
    Inherits TPSlideObject

#Region "Enums"
    Public Enum TPPromptType As Long
        None = -1
        Bevel = 0
        Explosion = 1
        Marquis = 2
        Speech = 3
    End Enum
#End Region

#Region "Properties"
    Public MustOverride ReadOnly Property PromptType() As TPPromptType
    Public Overrides ReadOnly Property SlideObjectType() As iTPSlideObject.TPSlideObjectType
        Get
            Return iTPSlideObject.TPSlideObjectType.Prompt
        End Get
    End Property
#End Region

    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
        ' NOT USED
    End Sub

    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim oPromptShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPPrompt")
        ' GetShape is queried again after each delete, so every same-named shape goes. This leaves
        ' at most the one shape the subclass adds next.
        While Not oPromptShape Is Nothing
            oPromptShape.Delete()
            oPromptShape = Common.GetShape(oSlide, "TPPrompt")
        End While
    End Sub

    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' NOT USED    
    End Sub
End Class
