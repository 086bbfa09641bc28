' Stand-in for PowerPoint's shapes (Shapes, Shape, ShapeRange, groups, tables, fill and line formats, OLE objects,
' freeforms): each shape holds its place, size, name, tags, text, formats and, for an MS Graph object, the chart
' (Graph.vb). Nothing is drawn.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpColorSchemeIndex
        ppSchemeColorMixed = -2
        ppNotSchemeColor = 0
        ppBackground = 1
        ppForeground = 2
        ppShadow = 3
        ppTitle = 4
        ppFill = 5
        ppAccent1 = 6
        ppAccent2 = 7
        ppAccent3 = 8
    End Enum

    Public Enum PpPlaceholderType
        ppPlaceholderMixed = -2
        ppPlaceholderTitle = 1
        ppPlaceholderBody = 2
        ppPlaceholderCenterTitle = 3
        ppPlaceholderSubtitle = 4
        ppPlaceholderVerticalTitle = 5
        ppPlaceholderVerticalBody = 6
        ppPlaceholderObject = 7
        ppPlaceholderChart = 8
        ppPlaceholderBitmap = 9
    End Enum

    Public Enum PpBorderType
        ppBorderTop = 1
        ppBorderLeft = 2
        ppBorderBottom = 3
        ppBorderRight = 4
    End Enum

    Public Enum PpDirection
        ppDirectionMixed = -2
        ppDirectionLeftToRight = 1
        ppDirectionRightToLeft = 2
    End Enum

    Public Class ColorFormat
        Private ReadOnly oTargets As List(Of ColorFormat)
        Private iRGB As Integer
        Private eScheme As PpColorSchemeIndex = PpColorSchemeIndex.ppNotSchemeColor

        Friend Sub New()
        End Sub
        ''' <summary>The colour of several paragraphs: read from the first, set on all.</summary>
        Friend Sub New(ByVal oColors As List(Of ColorFormat))
            oTargets = oColors
        End Sub
        Private Function All() As List(Of ColorFormat)
            Return If(oTargets, New List(Of ColorFormat) From {Me})
        End Function
        Public Property RGB As Integer
            Get
                Return All()(0).iRGB
            End Get
            Set(ByVal value As Integer)
                All().ForEach(Sub(c)
                                  c.iRGB = value
                                  c.eScheme = PpColorSchemeIndex.ppNotSchemeColor
                              End Sub)
            End Set
        End Property
        Public Property SchemeColor As PpColorSchemeIndex
            Get
                Return All()(0).eScheme
            End Get
            Set(ByVal value As PpColorSchemeIndex)
                All().ForEach(Sub(c) c.eScheme = value)
            End Set
        End Property
        Friend Sub CopyFrom(ByVal o As ColorFormat)
            iRGB = o.iRGB
            eScheme = o.eScheme
        End Sub
    End Class

    Public Class FillFormat
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public ReadOnly Property ForeColor As New ColorFormat
        Public ReadOnly Property BackColor As New ColorFormat
        Public Property Transparency As Single
        Public Property GradientStyle As MsoGradientStyle
        Public Property TextureType As MsoPresetTexture
        Public Sub Solid()
            Visible = MsoTriState.msoTrue
            GradientStyle = 0
        End Sub
        ''' <summary>
        ''' Variant is ignored and no colours are set here; PowerPoint uses Variant to choose among
        ''' the gradient's forms.
        ''' </summary>
        Public Sub TwoColorGradient(ByVal Style As MsoGradientStyle, ByVal [Variant] As Integer)
            Visible = MsoTriState.msoTrue
            GradientStyle = Style
        End Sub
        Public Sub PresetTextured(ByVal PresetTexture As MsoPresetTexture)
            Visible = MsoTriState.msoTrue
            TextureType = PresetTexture
        End Sub
        Friend Sub CopyFrom(ByVal o As FillFormat)
            Visible = o.Visible : Transparency = o.Transparency : GradientStyle = o.GradientStyle : TextureType = o.TextureType
            ForeColor.CopyFrom(o.ForeColor) : BackColor.CopyFrom(o.BackColor)
        End Sub
    End Class

    Public Class LineFormat
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property Weight As Single = 0.75F
        Public Property DashStyle As Integer = 1
        Public ReadOnly Property ForeColor As New ColorFormat
        Public ReadOnly Property BackColor As New ColorFormat
        Friend Sub CopyFrom(ByVal o As LineFormat)
            Visible = o.Visible : Weight = o.Weight : DashStyle = o.DashStyle
            ForeColor.CopyFrom(o.ForeColor) : BackColor.CopyFrom(o.BackColor)
        End Sub
    End Class

    Public Class ShadowFormat
        Public Property Visible As MsoTriState = MsoTriState.msoFalse
        Public Property Type As MsoShadowType
    End Class

    Public Class PlaceholderFormat
        Public Property Type As PpPlaceholderType
    End Class

    Public Class AnimationSettings
        Public Property Animate As MsoTriState = MsoTriState.msoFalse
    End Class

    Public Class Adjustments
        Private ReadOnly oValues As New Dictionary(Of Integer, Single)
        Default Public Property Item(ByVal Index As Integer) As Single
            Get
                Dim f As Single
                oValues.TryGetValue(Index, f)
                Return f
            End Get
            Set(ByVal value As Single)
                oValues(Index) = value
            End Set
        End Property
    End Class

    ''' <summary>An embedded OLE object; for "MSGraph.Chart" its Object is the chart (Graph.Chart).</summary>
    Public Class OLEFormat
        Public Property ProgID As String
        Public Property [Object] As Object
    End Class

    Public Class Shape
        Friend oSlide As Slide
        Friend oOwner As List(Of Shape)
        Private oTextFrame As TextFrame
        Private oGroupItems As GroupShapes
        Friend oTable As Table
        Friend sPictureFile As String

        Friend Sub New(ByVal oParent As Slide, ByVal eType As MsoShapeType, ByVal sBaseName As String, ByVal l As Single, ByVal t As Single, ByVal w As Single, ByVal h As Single, ByVal bText As Boolean)
            oSlide = oParent
            Type = eType
            Id = oParent.NextShapeId()
            Name = sBaseName & " " & Id
            Left = l : Top = t : Width = w : Height = h
            If bText Then oTextFrame = New TextFrame(Me)
        End Sub

        Public ReadOnly Property Id As Integer
        Public Property Name As String
        Public ReadOnly Property Type As MsoShapeType
        Public Property AutoShapeType As MsoAutoShapeType
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Rotation As Single
        Public Property Visible As MsoTriState = MsoTriState.msoTrue
        Public Property LockAspectRatio As MsoTriState = MsoTriState.msoFalse
        Public ReadOnly Property Tags As New Tags
        Public ReadOnly Property Fill As New FillFormat
        Public ReadOnly Property Line As New LineFormat
        Public ReadOnly Property Shadow As New ShadowFormat
        Public ReadOnly Property AnimationSettings As New AnimationSettings
        Public ReadOnly Property Adjustments As New Adjustments
        Public Property PlaceholderFormat As PlaceholderFormat
        Public Property OLEFormat As OLEFormat

        ''' <summary>The slide, also for a shape inside a group.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return oSlide
            End Get
        End Property

        Public ReadOnly Property HasTextFrame As MsoTriState
            Get
                Return If(oTextFrame Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Public ReadOnly Property TextFrame As TextFrame
            Get
                If oTextFrame Is Nothing Then Throw New InvalidOperationException("This shape (" & Name & ") has no text frame.")
                Return oTextFrame
            End Get
        End Property

        Public ReadOnly Property TextFrame2 As TextFrame2
            Get
                Return New TextFrame2(TextFrame)
            End Get
        End Property

        Public ReadOnly Property HasTable As MsoTriState
            Get
                Return If(oTable Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Public ReadOnly Property Table As Table
            Get
                If oTable Is Nothing Then Throw New InvalidOperationException("This shape (" & Name & ") is not a table.")
                Return oTable
            End Get
        End Property

        Public ReadOnly Property GroupItems As GroupShapes
            Get
                If oGroupItems Is Nothing Then Throw New InvalidOperationException("This shape (" & Name & ") is not a group.")
                Return oGroupItems
            End Get
        End Property

        Friend Sub MakeGroup(ByVal oMembers As IEnumerable(Of Shape))
            oGroupItems = New GroupShapes
            For Each oMember As Shape In oMembers
                oMember.oOwner = oGroupItems.Items
                oGroupItems.Items.Add(oMember)
            Next
        End Sub

        Public Sub IncrementLeft(ByVal Increment As Single)
            Left += Increment
        End Sub

        Public Sub IncrementTop(ByVal Increment As Single)
            Top += Increment
        End Sub

        ''' <summary>
        ''' Only msoSendToBack moves the shape to the start of its list. Every other command,
        ''' msoBringForward and msoSendBackward included, puts it last (topmost), whereas PowerPoint
        ''' moves those two by one step.
        ''' </summary>
        Public Sub ZOrder(ByVal ZOrderCmd As MsoZOrderCmd)
            oOwner.Remove(Me)
            If ZOrderCmd = MsoZOrderCmd.msoSendToBack Then oOwner.Insert(0, Me) Else oOwner.Add(Me)
        End Sub

        ''' <summary>Removes the shape, and its animations, from the slide.</summary>
        Public Sub Delete()
            oOwner.Remove(Me)
            oSlide.TimeLine.MainSequence.RemoveEffectsOf(Me)
            If oGroupItems IsNot Nothing Then oGroupItems.Items.ForEach(Sub(s) oSlide.TimeLine.MainSequence.RemoveEffectsOf(s))
        End Sub

        ''' <summary>
        ''' Only a reference to this shape is kept, not a snapshot and not the system clipboard.
        ''' Paste clones the shape as it is at paste time, so changes made after Copy show in the
        ''' pasted shape.
        ''' </summary>
        Public Sub Copy()
            oSlide.Application.oClipboard = Me
        End Sub

        Public Function Duplicate() As ShapeRange
            Dim oCopy As Shape = Clone(oSlide)
            oCopy.Left += 10 : oCopy.Top += 10
            oSlide.Shapes.Items.Add(oCopy)
            oCopy.oOwner = oSlide.Shapes.Items
            Return New ShapeRange({oCopy})
        End Function

        Public Sub [Select](Optional ByVal Replace As MsoTriState = MsoTriState.msoTrue)
            oSlide.Application.SelectShapes(oSlide, {Me}, Replace <> MsoTriState.msoFalse)
        End Sub

        Friend Sub SelectText(ByVal oRange As TextRange)
            oSlide.Application.SelectText(Me, oRange)
        End Sub

        ''' <summary>A copy of the shape with its text, tags, formats, table, group members and chart, for oTarget.</summary>
        Friend Function Clone(ByVal oTarget As Slide) As Shape
            Dim oCopy As New Shape(oTarget, Type, "", Left, Top, Width, Height, False) With {
                .Name = Name, .AutoShapeType = AutoShapeType, .Rotation = Rotation, .Visible = Visible,
                .LockAspectRatio = LockAspectRatio, .sPictureFile = sPictureFile}
            If oTextFrame IsNot Nothing Then oCopy.oTextFrame = oTextFrame.Clone(oCopy)
            oCopy.Tags.CopyFrom(Tags)
            oCopy.Fill.CopyFrom(Fill)
            oCopy.Line.CopyFrom(Line)
            oCopy.Shadow.Type = Shadow.Type : oCopy.Shadow.Visible = Shadow.Visible
            oCopy.AnimationSettings.Animate = AnimationSettings.Animate
            If PlaceholderFormat IsNot Nothing Then oCopy.PlaceholderFormat = New PlaceholderFormat With {.Type = PlaceholderFormat.Type}
            If OLEFormat IsNot Nothing Then
                Dim oChart As Global.Microsoft.Office.Interop.Graph.Chart = TryCast(OLEFormat.Object, Global.Microsoft.Office.Interop.Graph.Chart)
                oCopy.OLEFormat = New OLEFormat With {.ProgID = OLEFormat.ProgID, .Object = If(oChart Is Nothing, OLEFormat.Object, oChart.Clone())}
            End If
            If oTable IsNot Nothing Then oCopy.oTable = oTable.Clone(oCopy)
            If oGroupItems IsNot Nothing Then oCopy.MakeGroup(oGroupItems.Items.Select(Function(s) s.Clone(oTarget)).ToList())
            Return oCopy
        End Function
    End Class

    ''' <summary>Shapes by position (1-based) or by name.</summary>
    Public Class ShapeList
        Inherits StandInCollection(Of Shape)

        Default Public Overrides ReadOnly Property Item(ByVal Index As Object) As Shape
            Get
                If TypeOf Index Is String Then
                    Dim oShape As Shape = Items.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If oShape Is Nothing Then Throw New ArgumentException("The item with the specified name wasn't found: " & CStr(Index))
                    Return oShape
                End If
                Return MyBase.Item(Index)
            End Get
        End Property
    End Class

    Public Class GroupShapes
        Inherits ShapeList
    End Class

    Public Class Placeholders
        Inherits ShapeList
    End Class

    Public Class ShapeRange
        Inherits ShapeList

        Friend Sub New(ByVal oShapes As IEnumerable(Of Shape))
            Items.AddRange(oShapes)
        End Sub

        ''' <summary>Makes the shapes one group shape, which takes the place of the topmost of them.</summary>
        Public Function Group() As Shape
            Dim oSlide As Slide = Items(0).oSlide
            Dim oList As List(Of Shape) = oSlide.Shapes.Items
            Dim iAt As Integer = Items.Max(Function(s) oList.IndexOf(s)) - Items.Count + 1
            Dim oGroup As New Shape(oSlide, MsoShapeType.msoGroup, "Group", Items.Min(Function(s) s.Left), Items.Min(Function(s) s.Top), 0, 0, False)
            oGroup.Width = Items.Max(Function(s) s.Left + s.Width) - oGroup.Left
            oGroup.Height = Items.Max(Function(s) s.Top + s.Height) - oGroup.Top
            Items.ForEach(Sub(s) oList.Remove(s))
            oGroup.MakeGroup(Items)
            oGroup.oOwner = oList
            oList.Insert(Math.Max(0, Math.Min(iAt, oList.Count)), oGroup)
            Return oGroup
        End Function

        Public Sub [Select](Optional ByVal Replace As MsoTriState = MsoTriState.msoTrue)
            If Items.Count > 0 Then Items(0).oSlide.Application.SelectShapes(Items(0).oSlide, Items, Replace <> MsoTriState.msoFalse)
        End Sub

        Public Sub Delete()
            Items.ForEach(Sub(s) s.Delete())
        End Sub
    End Class

    Public Class FreeformBuilder
        Private ReadOnly oShapes As Shapes
        Private ReadOnly oX As New List(Of Single)
        Private ReadOnly oY As New List(Of Single)

        Friend Sub New(ByVal oOwner As Shapes, ByVal X1 As Single, ByVal Y1 As Single)
            oShapes = oOwner
            oX.Add(X1) : oY.Add(Y1)
        End Sub

        ''' <summary>
        ''' SegmentType, EditingType and the control points X2 to Y3 are ignored and only the end
        ''' point is kept. A curve therefore counts only by its end points in ConvertToShape's box,
        ''' unlike PowerPoint, which follows the curve.
        ''' </summary>
        Public Sub AddNodes(ByVal SegmentType As MsoSegmentType, ByVal EditingType As MsoEditingType, ByVal X1 As Single, ByVal Y1 As Single,
                            Optional ByVal X2 As Single = 0, Optional ByVal Y2 As Single = 0, Optional ByVal X3 As Single = 0, Optional ByVal Y3 As Single = 0)
            oX.Add(X1) : oY.Add(Y1)
        End Sub

        ''' <summary>
        ''' The freeform keeps no node path, only the box around the nodes, and it gets a text
        ''' frame.
        ''' </summary>
        Public Function ConvertToShape() As Shape
            Return oShapes.AddNew(New Shape(oShapes.oSlide, MsoShapeType.msoFreeform, "Freeform", oX.Min(), oY.Min(), oX.Max() - oX.Min(), oY.Max() - oY.Min(), True))
        End Function
    End Class

    ''' <summary>The shapes of a slide.</summary>
    Public Class Shapes
        Inherits ShapeList

        Friend ReadOnly oSlide As Slide

        Friend Sub New(ByVal oParent As Slide)
            oSlide = oParent
        End Sub

        Friend Function AddNew(ByVal oShape As Shape) As Shape
            oShape.oOwner = Items
            Items.Add(oShape)
            Return oShape
        End Function

        Public Function AddShape(ByVal Type As MsoAutoShapeType, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoAutoShape, Type.ToString().Replace("msoShape", ""), Left, Top, Width, Height, True))
            oShape.AutoShapeType = Type
            oShape.TextFrame.HorizontalAnchor = MsoHorizontalAnchor.msoAnchorCenter
            oShape.TextFrame.VerticalAnchor = MsoVerticalAnchor.msoAnchorMiddle
            Return oShape
        End Function

        Public Function AddTextbox(ByVal Orientation As MsoTextOrientation, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single) As Shape
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoTextBox, "TextBox", Left, Top, Width, Height, True))
            oShape.TextFrame.AutoSize = PpAutoSize.ppAutoSizeShapeToFitText
            oShape.Fill.Visible = MsoTriState.msoFalse
            oShape.Line.Visible = MsoTriState.msoFalse
            Return oShape
        End Function

        ''' <summary>Width and Height of -1 take the picture's own size.</summary>
        Public Function AddPicture(ByVal FileName As String, ByVal LinkToFile As MsoTriState, ByVal SaveWithDocument As MsoTriState, ByVal Left As Single, ByVal Top As Single,
                                   Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1) As Shape
            ' LinkToFile and SaveWithDocument are ignored. A missing file raises
            ' FileNotFoundException rather than the COM error PowerPoint raises.
            If IO.Path.DirectorySeparatorChar <> "\"c Then FileName = FileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("The picture file was not found.", FileName)
            If Width < 0 OrElse Height < 0 Then
                Using oImage As Drawing.Image = Drawing.Image.FromFile(FileName)
                    If Width < 0 Then Width = oImage.Width * 0.75F
                    If Height < 0 Then Height = oImage.Height * 0.75F
                End Using
            End If
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoPicture, "Picture", Left, Top, Width, Height, False))
            oShape.sPictureFile = FileName
            Return oShape
        End Function

        ''' <summary>ClassType "MSGraph.Chart" embeds a chart (Graph.Chart) with an empty datasheet.</summary>
        Public Function AddOLEObject(Optional ByVal Left As Single = 0, Optional ByVal Top As Single = 0, Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1,
                                     Optional ByVal ClassType As String = "", Optional ByVal FileName As String = "", Optional ByVal DisplayAsIcon As MsoTriState = MsoTriState.msoFalse,
                                     Optional ByVal IconFileName As String = "", Optional ByVal IconIndex As Integer = 0, Optional ByVal IconLabel As String = "",
                                     Optional ByVal Link As MsoTriState = MsoTriState.msoFalse) As Shape
            ' FileName, the icon arguments and Link are ignored, and any class other than
            ' MSGraph.Chart gets Object Nothing; PowerPoint creates or loads the object itself.
            If Width < 0 Then Width = 480
            If Height < 0 Then Height = 288
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoEmbeddedOLEObject, "Object", Left, Top, Width, Height, False))
            Dim oObject As Object = Nothing
            If ClassType.StartsWith("MSGraph.Chart", StringComparison.OrdinalIgnoreCase) Then oObject = New Global.Microsoft.Office.Interop.Graph.Chart()
            oShape.OLEFormat = New OLEFormat With {.ProgID = If(ClassType = "", "Package", ClassType), .Object = oObject}
            Return oShape
        End Function

        Public Function AddTable(ByVal NumRows As Integer, ByVal NumColumns As Integer, Optional ByVal Left As Single = 0, Optional ByVal Top As Single = 0,
                                 Optional ByVal Width As Single = 600, Optional ByVal Height As Single = 0) As Shape
            If Height <= 0 Then Height = NumRows * 37
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoTable, "Table", Left, Top, Width, Height, False))
            oShape.oTable = New Table(oShape, NumRows, NumColumns)
            Return oShape
        End Function

        Public Function AddLine(ByVal BeginX As Single, ByVal BeginY As Single, ByVal EndX As Single, ByVal EndY As Single) As Shape
            ' Only the box is kept, so which end is the start is lost: a line from (100,50) to
            ' (0,0) is stored the same as one from (0,0) to (100,50). PowerPoint records that
            ' direction with the shape's flip settings.
            Return AddNew(New Shape(oSlide, MsoShapeType.msoLine, "Line", Math.Min(BeginX, EndX), Math.Min(BeginY, EndY), Math.Abs(EndX - BeginX), Math.Abs(EndY - BeginY), False))
        End Function

        Public Function AddPlaceholder(ByVal Type As PpPlaceholderType, Optional ByVal Left As Single = -1, Optional ByVal Top As Single = -1,
                                       Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1) As Shape
            Dim oDefault As Single() = Slide.PlaceholderBox(Type)
            Dim oShape As Shape = AddNew(New Shape(oSlide, MsoShapeType.msoPlaceholder, Slide.PlaceholderName(Type),
                If(Left < 0, oDefault(0), Left), If(Top < 0, oDefault(1), Top), If(Width < 0, oDefault(2), Width), If(Height < 0, oDefault(3), Height), True))
            oShape.PlaceholderFormat = New PlaceholderFormat With {.Type = Type}
            Slide.FormatPlaceholderText(oShape)
            Return oShape
        End Function

        Public Function BuildFreeform(ByVal EditingType As MsoEditingType, ByVal X1 As Single, ByVal Y1 As Single) As FreeformBuilder
            Return New FreeformBuilder(Me, X1, Y1)
        End Function

        ''' <summary>By a name, a position, or an array of either; no index gives all shapes.</summary>
        Public Function Range(Optional ByVal Index As Object = Nothing) As ShapeRange
            If Index Is Nothing Then Return New ShapeRange(Items)
            If TypeOf Index Is Array AndAlso Not TypeOf Index Is String Then
                Return New ShapeRange(CType(Index, Array).Cast(Of Object)().Select(Function(i) Item(i)).ToList())
            End If
            Return New ShapeRange({Item(Index)})
        End Function

        ''' <summary>Pastes the shape last copied with Shape.Copy; else a picture of what the clipboard holds.</summary>
        Public Function Paste() As ShapeRange
            Dim oSource As Shape = oSlide.Application.oClipboard
            Dim oShape As Shape
            If oSource IsNot Nothing Then
                oShape = AddNew(oSource.Clone(oSlide))
            Else
                ' The system clipboard is not read. Without a shape copied through Shape.Copy, the
                ' result is an empty picture the size of the master, with no picture file.
                oShape = AddNew(New Shape(oSlide, MsoShapeType.msoPicture, "Picture", 0, 0, oSlide.Master.Width, oSlide.Master.Height, False))
            End If
            Return New ShapeRange({oShape})
        End Function

        Public ReadOnly Property Placeholders As Placeholders
            Get
                Dim oList As New Placeholders
                oList.Items.AddRange(Items.Where(Function(s) s.Type = MsoShapeType.msoPlaceholder))
                Return oList
            End Get
        End Property
    End Class

#Region "Tables"
    Public Class Cell
        Friend ReadOnly oBorders As New Dictionary(Of PpBorderType, LineFormat)
        Friend Sub New(ByVal oTableShape As Shape)
            Shape = New Shape(oTableShape.oSlide, MsoShapeType.msoAutoShape, "Cell", 0, 0, 0, 0, True)
        End Sub
        Public ReadOnly Property Shape As Shape
        Public ReadOnly Property Borders(ByVal BorderType As PpBorderType) As LineFormat
            Get
                If Not oBorders.ContainsKey(BorderType) Then oBorders(BorderType) = New LineFormat
                Return oBorders(BorderType)
            End Get
        End Property
    End Class

    Public Class CellRange
        Inherits StandInCollection(Of Cell)
        Private ReadOnly oBorders As New Dictionary(Of PpBorderType, LineFormat)
        Public ReadOnly Property Borders(ByVal BorderType As PpBorderType) As LineFormat
            Get
                If Not oBorders.ContainsKey(BorderType) Then oBorders(BorderType) = New LineFormat
                Return oBorders(BorderType)
            End Get
        End Property
    End Class

    Public Class Row
        Public Property Height As Single = 37
        Public ReadOnly Property Cells As New CellRange
    End Class

    Public Class Column
        Public Property Width As Single = 100
    End Class

    Public Class Rows
        Inherits StandInCollection(Of Row)
        Private ReadOnly oTable As Table
        Friend Sub New(ByVal oOwner As Table)
            oTable = oOwner
        End Sub
        Public Function Add(Optional ByVal BeforeRow As Integer = -1) As Row
            Dim oRow As New Row
            For i As Integer = 1 To oTable.Columns.Count
                oRow.Cells.Items.Add(New Cell(oTable.oShape))
            Next
            If BeforeRow < 1 Then Items.Add(oRow) Else Items.Insert(BeforeRow - 1, oRow)
            Return oRow
        End Function
    End Class

    Public Class Columns
        Inherits StandInCollection(Of Column)
        Private ReadOnly oTable As Table
        Friend Sub New(ByVal oOwner As Table)
            oTable = oOwner
        End Sub
        Public Function Add(Optional ByVal BeforeColumn As Integer = -1) As Column
            Dim oColumn As New Column
            Dim iAt As Integer = If(BeforeColumn < 1, Items.Count, BeforeColumn - 1)
            Items.Insert(iAt, oColumn)
            For Each oRow As Row In oTable.Rows.Items
                oRow.Cells.Items.Insert(iAt, New Cell(oTable.oShape))
            Next
            Return oColumn
        End Function
    End Class

    Public Class Table
        Friend ReadOnly oShape As Shape
        Friend Sub New(ByVal oTableShape As Shape, ByVal iRows As Integer, ByVal iColumns As Integer)
            oShape = oTableShape
            Rows = New Rows(Me)
            Columns = New Columns(Me)
            For c As Integer = 1 To iColumns
                Columns.Items.Add(New Column With {.Width = oTableShape.Width / iColumns})
            Next
            For r As Integer = 1 To iRows
                Rows.Add()
            Next
        End Sub
        Public ReadOnly Property Rows As Rows
        Public ReadOnly Property Columns As Columns
        Public Property TableDirection As PpDirection = PpDirection.ppDirectionLeftToRight
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Return Rows.Items(Row - 1).Cells.Items(Column - 1)
        End Function
        Friend Function Clone(ByVal oOwner As Shape) As Table
            Dim oCopy As New Table(oOwner, Rows.Count, Columns.Count) With {.TableDirection = TableDirection}
            For r As Integer = 1 To Rows.Count
                oCopy.Rows.Items(r - 1).Height = Rows.Items(r - 1).Height
                For c As Integer = 1 To Columns.Count
                    oCopy.Cell(r, c).Shape.TextFrame.TextRange.Text = Cell(r, c).Shape.TextFrame.TextRange.Text
                Next
            Next
            For c As Integer = 1 To Columns.Count
                oCopy.Columns.Items(c - 1).Width = Columns.Items(c - 1).Width
            Next
            Return oCopy
        End Function
    End Class
#End Region

End Namespace
