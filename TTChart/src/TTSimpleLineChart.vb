Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
''' <summary>
''' Plots each data set as a line across the control, with the last point at the right edge and
''' click-placed dashed tag lines behind the data.
''' </summary>
Public Class TTSimpleLineChart
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Purpose:Graphing Control Used To Plot Data
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Class DataSet
        Public Name As String
        Public DataPoints As New List(Of Double)
        Public ChartColor As Color
        Public Average As Double
        Public Max As Double
        Public Min As Double
        Public PointWidth As Double
        Public PointHeight As Double
        Public OffsetHeight As Double
    End Class

    Private Class DataTag
        Public Name As String
        Public Period As Int32 = 0
        Public Sub New(ByVal sName As String, ByVal iPeriod As Int32)
            Name = sName
            Period = iPeriod
        End Sub
    End Class

    ''' <summary>
    ''' Keyed by name, so data sets draw in name order, and the first one by name sets the window
    ''' and the "Time Slice" width.
    ''' </summary>
    Private oDataSets As New SortedList(Of String, DataSet)
    Private oTags As New List(Of DataTag)
    Private bFrozen As Boolean = False
    ''' <summary>
    ''' Only the mouse handlers read this; a pixel X maps to period X * dPointWidth + iDrawnStart.
    ''' </summary>
    Private dPointWidth As Single = 100  'periods per pixel, as drawn
    Private iPoints As Int32 = 0
    Private iStart As Int32 = 1
    Private iDrawnStart As Int32 = 1  'the window start DrawImage slides to
    Private iEnd As Int32 = 1
    Private TagCount As Int32 = 1
    Private iHighLightPeriod As Integer = -1
    ''' <summary>
    ''' Raised on every hover and leave, even when the period has not changed.
    ''' </summary>
    Public Event HighlightedData(ByVal Index As Int32)
    ''' <summary>
    ''' Raised only for mouse clicks; AddTag and RemoveTag raise no events.
    ''' </summary>
    Public Event TagAdded(ByVal TagName As String, ByVal Period As Int32)
    Public Event TagRemoved(ByVal TagName As String, ByVal Period As Int32)

    Private iDisplayPeriods As Integer = 60

    'Purpose:Adds A Tag or a vertical line on a chart position with specified text
    Public Sub AddTag(ByVal TagName As String, ByVal Period As Integer)
        ' There is no duplicate check and no redraw here. The tag shows at the next redraw, and
        ' only if its period is at or after the window start.
        oTags.Add(New DataTag(TagName, Period))
    End Sub

    Public Property DisplayPeriods() As Integer
        Get
            Return iDisplayPeriods
        End Get
        Set(ByVal value As Integer)
            iDisplayPeriods = value
            ' Control.Update only flushes pending paint, so the new span takes effect at the next
            ' DrawBackground.
            Me.Update()
        End Set
    End Property

    'Purpose:Removes A Tag From The List Of Tags
    Public Sub RemoveTag(ByVal TagName As String)
        Dim i As Int32 = 0
        ' The upper bound is fixed when the loop starts, so Exit For after RemoveAt is required.
        ' Only the first tag with this name is removed.
        For i = 0 To oTags.Count - 1
            If oTags(i).Name = TagName Then
                oTags.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

    'Purpose:Resets the chart for a fresh chart
    Public Sub Reset()
        dPointWidth = 100
        oTags.Clear()
        oDataSets.Clear()
        TagCount = 0
        iPoints = 0
        iStart = 1
        iEnd = 1
        iDisplayPeriods = 60

        ' Draws the empty grid, since every data set has been cleared.
        DrawBackground()

    End Sub
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BackColor = value
            DrawBackground()
        End Set
    End Property
    'Purpose:Returns The Point Value for the period over the chart for a particular data set
    Public Function GetData(ByVal Name As String, ByVal Point As Int32) As Int32
        ' Negative periods read as zero.
        If Point < 0 Then
            Return 0
        ElseIf Name = "Time Slice" Then
            ' Needs at least one data set. Returns the period scaled by the first set's stored
            ' width, with no data lookup.
            Return oDataSets.Values(0).PointWidth * Point
        End If
        If oDataSets.ContainsKey(Name) Then
            ' PointWidth is written at paint time, so before the first paint every period maps to
            ' index 0. For example, width 0.1 and period 250 give index 25, rounded to Int32.
            Point = Point * oDataSets(Name).PointWidth
            Dim iVal As Int32 = 0
            ' Periods past the end of the data read as zero.
            If oDataSets(Name).DataPoints.Count <= Point Then
                Return iVal
            End If
            ' The Double value rounds to the nearest Int32, with halves going to even.
            iVal = oDataSets(Name).DataPoints(Point)
            Return iVal
        End If
        Return 0
    End Function
    'Purpose:Returns true if the chart has the dataset contained on it
    Default Public ReadOnly Property HasDataSet(ByVal Name As String)

        Get
            ' As the default property, chart("Name") reads this.
            Return oDataSets.ContainsKey(Name)
        End Get

    End Property
    Public Sub RemoveDataSet(ByVal Name As String)
        If oDataSets.ContainsKey(Name) Then oDataSets.Remove(Name)

    End Sub
    'Purpose:Adds Or Updates A DataSet To The Chart
    Public Function AddDataSet(ByVal Name As String, ByVal DataPoints As List(Of Double), ByVal ChartColor As Color, Optional ByVal dSetMax As Double = 0, Optional ByVal dSetMin As Double = 0)
        Dim i As Int32 = 0

        ' Starting at Double.MinValue lets any point raise the max. The min starts at 0, so the
        ' range always includes zero unless points go negative.
        Dim dMax As Double = Double.MinValue
        Dim dMin As Double = 0
        Dim dAvg As Double = 0

        'User Supplied Min/Max
        If dSetMax <> 0 Then dMax = dSetMax
        ' Zero means not supplied. A supplied bound only seeds the scan, and points beyond it
        ' still widen the range.
        If dSetMin <> 0 Then dMin = dSetMin

        If oDataSets.ContainsKey(Name) Then 'Update Existing DataSet
            Dim oSet As DataSet = oDataSets(Name)
            ' The caller's list is kept by reference, so later changes to it show at the next
            ' redraw.
            oSet.DataPoints = DataPoints
            oSet.ChartColor = ChartColor
            For i = 0 To oSet.DataPoints.Count - 1
                If dMax < DataPoints.Item(i) Then dMax = DataPoints.Item(i)
                If dMin > DataPoints.Item(i) Then dMin = DataPoints.Item(i)
                dAvg += DataPoints.Item(i)
            Next
            oSet.Max = dMax
            oSet.Min = dMin
            ' Holds the sum of the points, not a mean.
            oSet.Average = dAvg

        Else 'Insert New DataSet Into List
            Dim oSet As New DataSet
            oSet.Name = Name
            ' No duplicate key can occur here, because ContainsKey was checked above.
            oDataSets.Add(Name, oSet)
            oSet.DataPoints = DataPoints
            oSet.ChartColor = ChartColor
            For i = 0 To oSet.DataPoints.Count - 1
                If dMax < DataPoints.Item(i) Then dMax = DataPoints.Item(i)
                If dMin > DataPoints.Item(i) Then dMin = DataPoints.Item(i)
                dAvg += DataPoints.Item(i)
            Next
            oSet.Max = dMax
            oSet.Min = dMin
            oSet.Average = dAvg
        End If

        DrawBackground()

        Return True
    End Function
    'Purpose:Simply Redraws The Chart
    Public Sub UpdateChart()
        DrawBackground()
    End Sub

    'Purpose:Used To set The Start Point Of The Chart
    Public Property StartPeriod() As Int32
        Get
            Return iStart
        End Get
        Set(ByVal Value As Int32)
            iStart = Value
            UpdateChart()
        End Set
    End Property
    'Purpose:Used To stop the automatic updating of the chart
    Public Property Frozen() As Boolean
        Get
            Return bFrozen
        End Get
        Set(ByVal Value As Boolean)
            bFrozen = Value
        End Set
    End Property
    'Purpose:Used To repaint the image for the background of the chart
    Private Sub DrawBackground()
        ' A Bitmap cannot have zero width or height, so a collapsed control skips drawing.
        If Me.Width = 0 Or Me.Height = 0 Then Exit Sub

        ' A fresh bitmap on each call keeps the image matched to the current control size.
        Dim objImage As New Bitmap(Me.Width, Me.Height, PixelFormat.Format24bppRgb)
        Dim oImageGraphics As Graphics = Graphics.FromImage(objImage)
        ' The drawing reads ClipBounds as the image size; Mono's is unbounded until a clip is set.
        oImageGraphics.SetClip(New Rectangle(0, 0, Me.Width, Me.Height))

        Me.BackgroundImage = objImage
        Me.BackgroundImageLayout = ImageLayout.Stretch

        ' The window ends at the first data set's newest period, e.g. 100 points give 100.
        If oDataSets.Count > 0 Then iEnd = oDataSets.Values(0).DataPoints.Count
        ' Keeps the visible span no wider than DisplayPeriods.
        If (iEnd - iStart > iDisplayPeriods) Then
            iEnd = iStart + iDisplayPeriods
        End If
        dPointWidth = (iEnd - iStart) / Me.Width
        iDrawnStart = If(oDataSets.Count > 0, oDataSets.Values(0).DataPoints.Count - (iEnd - iStart), iStart)
        DrawImage(oImageGraphics, oDataSets, oTags, iStart, iEnd)
    End Sub
    'Purpose:Draws all the related image for the chart with all the data, tags, or highlights
    Private Shared Sub DrawImage(ByVal oGraphics As Graphics, ByVal oDataSets As SortedList(Of String, DataSet), ByVal oTags As List(Of DataTag), ByVal iStart As Int32, ByVal iEnd As Int32)

        ' This becomes periods per pixel. A span of 60 over 600 pixels gives 0.1, so a point 10
        ' periods in lands at x = 10 / 0.1 = 100.
        Dim dScaleFactor As Double = 1

        oGraphics.Clear(Color.Transparent)

        If oDataSets.Count = 0 Then
            'Add Default Lines If No Data Points Are Present
            oGraphics.DrawLine(Pens.Aqua, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.25 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.25 + 5)))
            oGraphics.DrawLine(Pens.Blue, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.5 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.5 + 5)))
            oGraphics.DrawLine(Pens.Aqua, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.75 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.75 + 5)))
            oGraphics.DrawLine(Pens.Blue, 0, 5, oGraphics.ClipBounds.Width, 5)
            Exit Sub
        End If
        'Normal Chart Drawing
        dScaleFactor = (iEnd - iStart) / oGraphics.ClipBounds.Width

        ' Slides the window so it ends at the last point of the first data set; 100 points with a
        ' span of 60 start at 40.
        iStart = oDataSets.Values(0).DataPoints.Count - (iEnd - iStart)

        ' Tags draw first so grid and data lines paint over them. Tags before the window start are
        ' skipped.
        For Each oTag As DataTag In oTags
            If oTag.Period >= iStart Then
                DrawTag(oGraphics, oTag, dScaleFactor, iStart)
            End If
        Next

        ' The grid sits below a 5 pixel top margin, at the top, quarter, half and three-quarter
        ' marks. A height of 259 puts the half line at 254 * 0.5 + 5 = 132.
        oGraphics.DrawLine(Pens.Aqua, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.25 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.25 + 5)))
        oGraphics.DrawLine(Pens.Blue, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.5 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.5 + 5)))
        oGraphics.DrawLine(Pens.Aqua, 0, CInt(((oGraphics.ClipBounds.Height - 5) * 0.75 + 5)), oGraphics.ClipBounds.Width, CInt(((oGraphics.ClipBounds.Height - 5) * 0.75 + 5)))
        oGraphics.DrawLine(Pens.Blue, 0, 5, oGraphics.ClipBounds.Width, 5)

        Dim iOffset As Int32 = 0
        For Each oDataSet As DataSet In oDataSets.Values
            PaintData(oGraphics, oDataSet, dScaleFactor, iStart, iEnd, iOffset)
            ' Offsets run 0, 1, -1, 2, -2 and so on, shifting each set by a pixel so identical
            ' lines stay distinct.
            If iOffset <= 0 Then
                iOffset = iOffset * -1 + 1
            Else
                iOffset = iOffset * -1
            End If
        Next
        oGraphics.Save()

    End Sub
    'Purpose:Will highlight the graph based upon the period to be highlighted
    Private Shared Sub DrawHighlight(ByVal oGraphics As Graphics, ByVal dPointWidth As Double, ByVal iStart As Int32, ByVal iPeriod As Int32)
        Dim dMiddle As Double
        dMiddle = ((iPeriod - iStart) / dPointWidth) - (0.5 / dPointWidth)
        oGraphics.FillRectangle(Brushes.LightYellow, CInt(dMiddle), 0, CInt(1 / dPointWidth), CInt(oGraphics.ClipBounds.Height))
    End Sub
    'Purpose:Will draw the Tag or vertical line at the specific period area
    Private Shared Sub DrawTag(ByVal oGraphics As Graphics, ByVal oTag As DataTag, ByVal dPointWidth As Double, ByVal iStart As Int32)
        ' A Static local in a Shared method is one pen for every chart instance, created on first
        ' use.
        Static oPen As Pen
        Dim dMiddle As Double
        dMiddle = ((oTag.Period - iStart) / dPointWidth) - (0.5 / dPointWidth)
        If oPen Is Nothing Then
            oPen = New Pen(Color.Red, 1)
            oPen.DashStyle = DashStyle.Dash
        End If
        ' X is the period offset divided by periods per pixel, the same mapping the data lines
        ' use.
        oGraphics.DrawLine(oPen, CSng((oTag.Period - iStart) / dPointWidth), 0, CSng((oTag.Period - iStart) / dPointWidth), CSng(oGraphics.ClipBounds.Height))
    End Sub

    'Purpose:Paint Data Plots the actual data line using the points expressed
    Private Shared Function PaintData(ByVal oGraphics As Graphics, ByVal oData As DataSet, ByVal dPointWidth As Double, ByVal iStart As Int32, ByVal iEnd As Int32, Optional ByVal Offset As Int32 = 0) As Boolean
        Dim dPoint As Double = 0
        Dim dHeight As Single = 0
        Dim dOffsetHeight As Single = 0
        ' Value units per pixel over the height below the 5 pixel margin. Max 100, Min 0 and
        ' height 259 give 100 / 254, about 0.39.
        dHeight = (oData.Max - oData.Min) / (oGraphics.ClipBounds.Height - 5)
        ' A flat set (Max = Min) has no range to scale by; any scale draws it along the bottom edge.
        If dHeight = 0 Then dHeight = 1
        dOffsetHeight = -oData.Min / dHeight
        Dim oPen As New Pen(oData.ChartColor, 3)
        ' Stored so GetData can map a period back to a data index.
        oData.PointWidth = dPointWidth
        oData.PointHeight = dHeight

        If (iStart < 1) Then
            dPoint = 3
        ElseIf iStart > oData.DataPoints.Count Then
            dPoint = 3
            ' A start past the data draws nothing and returns False.
            Exit Function
        Else
            dPoint = oData.DataPoints(iStart - 1)
        End If
        ' The passed end is replaced, so the line always runs to the last point.
        iEnd = oData.DataPoints.Count - 1
        Dim i As Int32 = 0

        For i = iStart To iEnd - 1
            Dim dData As Double = oData.DataPoints(i)
            ' Y = height + offset - (value - Min) / units per pixel, so Min sits on the bottom
            ' edge and Max on the 5 pixel line.
            oGraphics.DrawLine(oPen,
                                CInt(((i - iStart) / dPointWidth)),
                                CInt(((oGraphics.ClipBounds.Height + Offset - ((dPoint - oData.Min) / dHeight)))),
                                CInt(((i - iStart + 1) / dPointWidth)),
                                CInt(((oGraphics.ClipBounds.Height + Offset - ((dData - oData.Min) / dHeight)))))

            dPoint = dData
        Next

        ' A single point draws no line and returns False.
        If oData.DataPoints.Count = 1 Then
            Return False
        End If

        ' When the loop ran, i now equals the last data index, so this segment ends at the final
        ' point.
        oGraphics.DrawLine(oPen,
                                CInt(((i - iStart) / dPointWidth)),
                                CInt(((oGraphics.ClipBounds.Height + Offset - ((dPoint - oData.Min) / dHeight)))),
                                CInt(((i - iStart + 1) / dPointWidth)),
                                CInt(((oGraphics.ClipBounds.Height + Offset - ((oData.DataPoints(i) - oData.Min) / dHeight)))))
        Return True

    End Function
    'Purpose:During A Mouse Event Where The Chart Is Checked For Data
    Private Sub CheckMousePosition()
        Dim oPoint As Point = PointToClient(Windows.Forms.Control.MousePosition)
        Dim iIndex As Integer = 0

        ' A pointer outside the control counts as the right edge.
        If oPoint.Y > Me.Bottom OrElse oPoint.Y < 0 Then
            oPoint.X = Me.Width
        ElseIf oPoint.X > Me.Right OrElse oPoint.X < 0 Then
            oPoint.X = Me.Width
        End If
        ' For example, x = 300 with dPointWidth 0.1 and start 1 gives period 31, rounded to Int32.
        iIndex = (oPoint.X * dPointWidth + iDrawnStart)
        If iIndex <> iHighLightPeriod Then
            iHighLightPeriod = iIndex
        End If
        RaiseEvent HighlightedData(iIndex)     'used for highlighting chart data or Points
    End Sub

    Private Sub SimpleChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Reads the live cursor position, not e.Location. Clicks outside the control are ignored.
        Dim oPoint As Point = PointToClient(Windows.Forms.Control.MousePosition)
        Dim iPeriod As Int32 = 0
        If oPoint.Y > Me.Bottom OrElse oPoint.Y < 0 Then Exit Sub
        If oPoint.X > Me.Right OrElse oPoint.X < 0 Then Exit Sub
        iPeriod = (oPoint.X * dPointWidth + iDrawnStart)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            'Check If Tag Is Already Present
            For i As Int32 = 0 To oTags.Count - 1
                ' Only one tag is allowed per period, so a left click on a tagged period does
                ' nothing.
                If oTags.Item(i).Period = iPeriod Then Exit Sub
            Next

            oTags.Add(New DataTag("Tag " & TagCount, iPeriod))
            TagCount += 1

            DrawBackground()
            ' TagCount was already advanced, so subtracting one gives the name just added.
            RaiseEvent TagAdded("Tag " & TagCount - 1, iPeriod)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            For i As Int32 = 0 To oTags.Count - 1
                If oTags.Item(i).Period = iPeriod Then
                    Dim oRemovedTag As DataTag = oTags.Item(i)
                    oTags.RemoveAt(i)
                    ' Redraws before raising the event so handlers see the chart without the tag.
                    ' Exit For is required because the loop bound is fixed.
                    DrawBackground()
                    RaiseEvent TagRemoved(oRemovedTag.Name, oRemovedTag.Period)
                    Exit For
                End If
            Next

        End If

    End Sub

    Private Sub SimpleChart_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        CheckMousePosition() 'used for the highlighting of chart data
    End Sub

    Private Sub SimpleChart_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseHover
        CheckMousePosition() 'used for the highlighting of chart data
    End Sub

    ''' <summary>
    ''' The bitmap is sized to the control, so every resize needs a new one.
    ''' </summary>
    Private Sub SimpleChart_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        'we need to redraw the background
        DrawBackground()
    End Sub
    'Purpose:Will Create a new chart instance
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.DoubleBuffered = True
    End Sub

End Class
