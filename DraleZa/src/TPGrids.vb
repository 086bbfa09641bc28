' Places a single grid picture on a slide, and each concrete subclass chooses the image through
' its GridType override. AddObject first removes every shape named TPGrid. It then inserts the
' matching PNG from the Resources folder beside the running assembly, names and tags it, and
' anchors it to the lower right of the slide. The animation and formatting hooks are empty, so the
' picture gets no entrance effect from this class.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Collections, System.IO

Public MustInherit Class TPGrids
    Inherits TPSlideObject

#Region "Enums"
    ''' <summary>
    ''' These values are written to the shape's Type tag. None has no matching picture, so AddObject
    ''' adds nothing for it.
    ''' </summary>
    Public Enum TPGridType As Long
        None = -1
        ResponseGrid = 0
        NonResponseGrid = 1
        ResponseTable = 2
    End Enum
#End Region

#Region "Properities"
    Public MustOverride ReadOnly Property GridType() As TPGridType
    Public Overrides ReadOnly Property SlideObjectType() As iTPSlideObject.TPSlideObjectType
        Get
            Return iTPSlideObject.TPSlideObjectType.ResponseGrid
        End Get
    End Property
#End Region

    Public Overrides Sub AddAnimation(ByRef oSlideShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
        ' NOT USED
    End Sub
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' DELETE ANY OBJECTS WITH THE SAME NAME
        Dim oGridShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPGrid")
        ' This loops because several shapes may share the name. GetShape is called again after
        ' each delete until none remain, so repeated calls never stack grids.
        While Not oGridShape Is Nothing
            oGridShape.Delete()
            oGridShape = Common.GetShape(oSlide, "TPGrid")
        End While

        With oSlide
            Select Case GridType
                Case TPGridType.ResponseGrid
                    ' A width and height of -1 keep the picture's own size, and the -100 offsets
                    ' leave it off the slide until it is moved below.
                    oGridShape = .Shapes.AddPicture(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\response.png", _
                                    MsoTriState.msoFalse, _
                                    MsoTriState.msoTrue, _
                                    -100, -100, -1, -1)
                Case TPGridType.NonResponseGrid
                    oGridShape = .Shapes.AddPicture(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\nonresponse.png", _
                                    MsoTriState.msoFalse, _
                                    MsoTriState.msoTrue, _
                                    -100, -100, -1, -1)
                Case TPGridType.ResponseTable
                    oGridShape = .Shapes.AddPicture(IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\table.png", _
                                    MsoTriState.msoFalse, _
                                    MsoTriState.msoTrue, _
                                    -100, -100, -1, -1)
            End Select
            ' oGridShape is still Nothing here when GridType matches no case, because the delete
            ' loop above only ends on Nothing.
            If oGridShape Is Nothing Then Exit Sub
            oGridShape.Name = "TPGrid"
            oGridShape.Tags.Add("Type", GridType)
            ' The right edge sits flush with the slide and the bottom edge is 100 points above the
            ' slide's bottom. For example, on a 720 by 540 slide a 200 by 150 picture lands at
            ' Left 520, Top 290.
            oGridShape.Left = Common.PPApp.ActivePresentation.PageSetup.SlideWidth - oGridShape.Width
            oGridShape.Top = Common.PPApp.ActivePresentation.PageSetup.SlideHeight - (oGridShape.Height + 100)
        End With
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' NOT USED
    End Sub
End Class
