' The stand-in's own file form of a presentation (not PowerPoint's format): an XML file with the presentation's tags
' and, per slide, its layout, tags, shapes (kind, name, place, text, tags, placeholder type, picture file, table
' text, chart datasheet, group members) and animations. Written by Presentation.SaveCopyAs/Save, read by
' Presentations.Open, so that presentations the add-in hands to its core can be opened again.
Imports System.Xml.Linq
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Friend Module PresentationFile

        ''' <summary>
        ''' Only the presentation's tags, each slide's layout and tags, the shape fields written
        ''' below and main-sequence effects are saved. Fills, lines, shadows, rotation, row heights
        ''' and column widths are not, so on reopening they take their defaults.
        ''' </summary>
        Friend Sub Save(ByVal oPres As Presentation, ByVal sFile As String)
            Dim oRoot As New XElement("Presentation", TagsXml(oPres.Tags),
                oPres.Slides.Items.Select(Function(s) New XElement("Slide", New XAttribute("Layout", CInt(s.Layout)), TagsXml(s.Tags),
                    s.Shapes.Items.Select(Function(sh) ShapeXml(sh)),
                    s.TimeLine.MainSequence.Items.Where(Function(e) s.Shapes.Items.Contains(e.Shape)).Select(Function(e) New XElement("Effect",
                        New XAttribute("Shape", s.Shapes.Items.IndexOf(e.Shape)), New XAttribute("Type", CInt(e.EffectType)),
                        New XAttribute("Trigger", CInt(e.Timing.TriggerType)), New XAttribute("Exit", CInt(e.Exit)))))))
            oRoot.Save(sFile)
        End Sub

        Private Function TagsXml(ByVal oTags As Tags) As XElement
            Return New XElement("Tags", Enumerable.Range(1, oTags.Count).Select(Function(i) New XElement("Tag", New XAttribute("Name", oTags.Name(i)), oTags.Value(i))))
        End Function

        Private Function ShapeXml(ByVal oShape As Shape) As XElement
            Dim x As New XElement("Shape", New XAttribute("Type", CInt(oShape.Type)), New XAttribute("Name", oShape.Name),
                New XAttribute("Left", oShape.Left), New XAttribute("Top", oShape.Top), New XAttribute("Width", oShape.Width),
                New XAttribute("Height", oShape.Height), New XAttribute("Visible", CInt(oShape.Visible)), New XAttribute("AutoShape", CInt(oShape.AutoShapeType)),
                TagsXml(oShape.Tags))
            If oShape.PlaceholderFormat IsNot Nothing Then x.Add(New XAttribute("Placeholder", CInt(oShape.PlaceholderFormat.Type)))
            If oShape.sPictureFile IsNot Nothing Then x.Add(New XAttribute("Picture", oShape.sPictureFile))
            If oShape.HasTextFrame Then x.Add(New XElement("Text", oShape.TextFrame.sText.Replace(vbCr, vbLf)))
            If oShape.OLEFormat IsNot Nothing Then
                x.Add(New XAttribute("ProgID", oShape.OLEFormat.ProgID))
                Dim oChart As Graph.Chart = TryCast(oShape.OLEFormat.Object, Graph.Chart)
                If oChart IsNot Nothing Then
                    x.Add(New XElement("Chart", New XAttribute("ChartType", CInt(oChart.ChartType)), oChart.DataSheet.oValues.Select(Function(kv) New XElement("Cell",
                        New XAttribute("Row", kv.Key.Item1), New XAttribute("Column", kv.Key.Item2), CStr(kv.Value)))))
                End If
            End If
            If oShape.HasTable Then
                x.Add(New XElement("Table", New XAttribute("Rows", oShape.Table.Rows.Count), New XAttribute("Columns", oShape.Table.Columns.Count),
                    From r In Enumerable.Range(1, oShape.Table.Rows.Count) From c In Enumerable.Range(1, oShape.Table.Columns.Count)
                    Select New XElement("Cell", oShape.Table.Cell(r, c).Shape.TextFrame.sText.Replace(vbCr, vbLf))))
            End If
            If oShape.Type = MsoShapeType.msoGroup Then x.Add(oShape.GroupItems.Items.Select(Function(s) ShapeXml(s)))
            Return x
        End Function

        Friend Sub Load(ByVal oPres As Presentation, ByVal sFile As String)
            Dim oRoot As XElement
            Try
                oRoot = XElement.Load(sFile)
            Catch ex As Exception
                ' A file that cannot be read as XML, or that has any other root element, adds
                ' nothing and raises no error, whereas PowerPoint's Open raises an error for a
                ' file it cannot read.
                Exit Sub
            End Try
            If oRoot.Name <> "Presentation" Then Exit Sub
            LoadTags(oPres.Tags, oRoot)
            For Each xSlide As XElement In oRoot.Elements("Slide")
                Dim oSlide As New Slide(oPres, CType(CInt(xSlide.@Layout), PpSlideLayout), False)
                oPres.Slides.Items.Add(oSlide)
                LoadTags(oSlide.Tags, xSlide)
                For Each xShape As XElement In xSlide.Elements("Shape")
                    oSlide.Shapes.AddNew(LoadShape(oSlide, xShape))
                Next
                For Each xEffect As XElement In xSlide.Elements("Effect")
                    Dim oEffect As Effect = oSlide.TimeLine.MainSequence.AddEffect(oSlide.Shapes.Items(CInt(xEffect.@Shape)), CType(CInt(xEffect.@Type), MsoAnimEffect), ,
                        CType(CInt(xEffect.@Trigger), MsoAnimTriggerType))
                    oEffect.Exit = CType(CInt(xEffect.@Exit), MsoTriState)
                Next
            Next
        End Sub

        Private Sub LoadTags(ByVal oTags As Tags, ByVal x As XElement)
            For Each xTag As XElement In x.Element("Tags").Elements("Tag")
                oTags.Add(xTag.@Name, xTag.Value)
            Next
        End Sub

        Private Function LoadShape(ByVal oSlide As Slide, ByVal x As XElement) As Shape
            Dim oShape As New Shape(oSlide, CType(CInt(x.@Type), MsoShapeType), "", CSng(x.@Left), CSng(x.@Top), CSng(x.@Width), CSng(x.@Height), x.Element("Text") IsNot Nothing) With {
                .Name = x.@Name, .Visible = CType(CInt(x.@Visible), MsoTriState), .AutoShapeType = CType(CInt(x.@AutoShape), MsoAutoShapeType), .sPictureFile = x.@Picture}
            LoadTags(oShape.Tags, x)
            If x.@Placeholder IsNot Nothing Then oShape.PlaceholderFormat = New PlaceholderFormat With {.Type = CType(CInt(x.@Placeholder), PpPlaceholderType)}
            If x.Element("Text") IsNot Nothing Then oShape.TextFrame.TextRange.Text = x.Element("Text").Value
            If x.@ProgID IsNot Nothing Then
                oShape.OLEFormat = New OLEFormat With {.ProgID = x.@ProgID}
                Dim xChart As XElement = x.Element("Chart")
                If xChart IsNot Nothing Then
                    Dim oChart As New Graph.Chart With {.ChartType = CType(CInt(xChart.@ChartType), Graph.XlChartType)}
                    For Each xCell As XElement In xChart.Elements("Cell")
                        oChart.DataSheet.SetCell(CInt(xCell.@Row), CInt(xCell.@Column), xCell.Value)
                    Next
                    oShape.OLEFormat.Object = oChart
                End If
            End If
            Dim xTable As XElement = x.Element("Table")
            If xTable IsNot Nothing Then
                oShape.oTable = New Table(oShape, CInt(xTable.@Rows), CInt(xTable.@Columns))
                Dim i As Integer = 0
                For Each xCell As XElement In xTable.Elements("Cell")
                    oShape.oTable.Cell(i \ CInt(xTable.@Columns) + 1, i Mod CInt(xTable.@Columns) + 1).Shape.TextFrame.TextRange.Text = xCell.Value
                    i += 1
                Next
            End If
            If oShape.Type = MsoShapeType.msoGroup Then oShape.MakeGroup(x.Elements("Shape").Select(Function(xs) LoadShape(oSlide, xs)).ToList())
            Return oShape
        End Function
    End Module

End Namespace
