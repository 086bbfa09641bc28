' Paints a two-series bar chart onto the paint event's Graphics. DrawDualCharts reads the form's
' data arrays (m_oElements with m_oDivisor, m_oElements2 with m_oDivisor2), the category captions
' in m_oAxisLabels, the bFlip direction flag and the chart settings in m_Settings. It first finds
' each series' maximum and builds data labels with DetermineDataLabels. It then sizes bars, gaps
' and rotated caption space from the form and pnlChart sizes, and works out a separate
' pixels-per-unit ratio for each series. Drawing runs in this order: the 3D floor, paired bars
' through DrawBarChart (which fill oSeriesPaths), the rotated category captions, and finally the
' value labels. Bars and value labels are drawn only when bFlip is True.
Imports System.Math
Imports TTSessionLibrary.Session
Imports TTSessionLibrary

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the question data for secondary performance questions as a dual-axis bar chart.  There will be two
    ''' sets of data - I will draw a Red bar for candidates with PQ answers and a Blue bar for candidates 
    ''' without PQ answers.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub DrawDualCharts(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Every measurement and every string drawn below uses this one font, so the label space
        ' reserved during layout always matches the text that is finally drawn.
        Dim oAWFont As System.Drawing.Font = m_Settings.TableFont

        Dim b3DChart As Boolean
        Dim bGrid As Boolean
        Dim bEvenGrid As Boolean
        Dim nMaxAxisTextWidth As Double
        Dim nMaxAxisTextHeight As Double
        Dim oElementPath As System.Drawing.Drawing2D.GraphicsPath
        Dim ptZero As System.Drawing.Point
        Dim ptEndLineAddition As System.Drawing.Point
        Dim nPerspectiveWidth As Double
        Dim nPerspectivePercentage As Double
        Dim nPerspectiveAngle As Double
        Dim nModAxis As Double
        Dim nChartWidth As Double
        Dim nChartHeight As Double
        Dim nBarClusterWidth As Double
        Dim nBarSpacing As Double
        ' Declared Object, so it holds whatever IIf returns, and every later comparison or
        ' multiplication with it is late-bound.
        Dim nClusters As Object
        Dim nIdx As Double
        Dim nPerspectiveHeight As Double
        Dim sSpacer As String
        Dim aChartColors() As System.Drawing.Color

        aChartColors = New System.Drawing.Color() {m_Settings.AWChartColors(0), _
                                                        m_Settings.AWChartColors(1), _
                                                        m_Settings.AWChartColors(2), _
                                                        m_Settings.AWChartColors(3), _
                                                        m_Settings.AWChartColors(4), _
                                                        m_Settings.AWChartColors(5), _
                                                        m_Settings.AWChartColors(6), _
                                                        m_Settings.AWChartColors(7), _
                                                        m_Settings.AWChartColors(8), _
                                                        m_Settings.AWChartColors(9)}

        Dim nPerspectiveLength As Double
        Dim ptTrans As System.Drawing.Point
        Dim szUnitSize As System.Drawing.SizeF
        Dim nAxis As Double
        Dim nValue As Double
        Dim nRatioMax1 As Double
        Dim nRatioMax2 As Double
        Dim nScaledMax1 As Double
        Dim nScaledMax2 As Double
        Dim nNewRatio As Double
        Dim nNewRatio2 As Double
        Dim nPreviousBarSpacing As Double
        Dim oPerspectivePath As System.Drawing.Pen
        Dim oCubePath As System.Drawing.Pen
        Dim oSeriesPath As System.Drawing.Pen
        Dim oHighlightPath As System.Drawing.Pen
        Dim nStep As Double
        Dim nEnd As Double
        Dim nStart As Double
        Dim nTravel As Double
        Dim ptStart As System.Drawing.Point
        Dim oMatrix As System.Drawing.Drawing2D.Matrix
        Dim oFormat As System.Drawing.StringFormat
        Dim rcRect As System.Drawing.Rectangle
        Dim rcLabel As System.Drawing.RectangleF
        Dim n As Integer
        Dim nLabelLength As Double
        Dim nLastCrlIdx As Integer
        Dim nLbl1Len As Integer

        b3DChart = False

        ' Only the Chart3D type turns on perspective; every other chart type is laid out flat.
        If m_Settings.AWChartType = TTChart.ITTChartSettings.TTChartType.Chart3D Then
            b3DChart = True
        End If

        ' bGrid selects the rotated-caption layout branch further down. bEvenGrid is overwritten
        ' in the 3D/2D split and decides whether the floor is drawn.
        bGrid = True
        bEvenGrid = True

        szUnitSize = New System.Drawing.SizeF

        nClusters = m_oElements.Length

        oElementPath = New System.Drawing.Drawing2D.GraphicsPath

        'Determine the number of bars
        nClusters = IIf(m_oElements.Length < m_oElements2.Length, m_oElements2.Length, m_oElements.Length)

        ' nClusters is the longer of the two lengths, so each series is guarded by its own bound.
        ' Maxima start at 0, so negative values never raise them. For example, {10, 50} and {20}
        ' give nRatioMax1 = 50 and nRatioMax2 = 20.
        For n = 0 To nClusters - 1

            If n < m_oElements.Length Then

                nValue = m_oElements(n)
                If nValue > nRatioMax1 Then
                    nRatioMax1 = nValue
                End If
            End If

            If n < m_oElements2.Length Then

                nValue = m_oElements2(n)

                If nValue > nRatioMax2 Then
                    nRatioMax2 = nValue
                End If
            End If

        Next

        ' The shared axis maximum is the larger series maximum (50 in the example above). It stays
        ' 0 when every value is zero or negative, and that later zeroes the scale.
        nAxis = IIf(nRatioMax1 > nRatioMax2, nRatioMax1, nRatioMax2)

        ' Each label array matches its own series length. An empty series gives an upper bound of
        ' -1, which yields a zero-length array.
        Dim sAxis1(m_oElements.Length - 1) As String
        Dim sAxis2(m_oElements2.Length - 1) As String

        'Begin Secondary performance questions usage of the Ratio
        DetermineDataLabels(sAxis1, m_oElements, nAxis, m_oDivisor)

        'Begin Secondary performance questions usage of the Ratio
        DetermineDataLabels(sAxis2, m_oElements2, nAxis, m_oDivisor2)
        ''''''''''''''''''''''''''''''''''''''''''

        ptTrans = New System.Drawing.Point
        ptEndLineAddition = New System.Drawing.Point
        ' The width comes from the whole form, but the height comes from the chart panel minus the
        ' toggle button. Flat charts give up 20 more pixels.
        nChartWidth = Me.Width - 75
        nChartHeight = pnlChart.Height

        If b3DChart = True Then
            nChartHeight = nChartHeight - btnToggle.Height
        Else
            nChartHeight = nChartHeight - btnToggle.Height - 20
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Determine factors that allow a ThreeD chart
        If b3DChart = True Then
            ' 3D bars get a side face one third as wide as the bar, receding at 35 degrees.
            nPerspectiveAngle = 35
            nPerspectivePercentage = 0.333333

            bEvenGrid = True
        Else
            nPerspectiveAngle = 0
            bEvenGrid = False
        End If


        ' Exits when both series are empty. The path is the only disposable object created so far,
        ' so it is released here.
        If nClusters < 1 Then oElementPath.Dispose() : Exit Sub

        ' These floors keep the layout arithmetic from going negative on a very small form.
        If nChartWidth < 100 Then nChartWidth = 100
        If nChartHeight < 325 Then nChartHeight = 325

        ' With bFlip the origin is near the panel's bottom and bars grow upward. The right-to-left
        ' case starts 50 pixels in, because its X values are later mirrored through
        ' pnlChart.Width.
        If bFlip = True Then
            'Change plot direction
            If Common.m_bRightToLeft = True Then
                ptZero = New System.Drawing.Point(50, nChartHeight - 5)
            Else
                ptZero = New System.Drawing.Point(5, nChartHeight - 5)
            End If

            ptEndLineAddition = oZeroPoint
        Else
            ptZero = New System.Drawing.Point(5, 5)

            ptEndLineAddition = oZeroPoint
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Sets Chart by the percent of the Draw Surface
        nChartWidth = nChartWidth - 30
        nChartHeight = nChartHeight - 5

        'Subroutine must follow be an understanding of the words
        'cluster and series, comparable to Pie Chart - Pies and Pieces
        '
        'Clusters are actually Series
        'Series are bars; Key point why we use double values

        ' Need to determine whether the bar width will be changed by the nClusters times 2 exceeding nChartWidth
        ' Need to determine whether the bar direction is vertical or horizontal, to determine axis label font size


        ''''''''''''''''''''''''''''''''''''''''''''''''
        'Section defines the perspective
        nPerspectiveWidth = 0
        ' Each cluster holds two bars side by side, hence the division by nClusters * 2. In 3D, w
        ' - w/((1+p)/p) reduces to w/(1+p), so about 0.75w. For example, width 1000 and 5 clusters
        ' give 850/10 = 85, then about 63.75 in 3D; the flat case gives 800/10 = 80.
        If nBarClusterWidth = 0 Then
            If b3DChart = True Then
                nBarClusterWidth = ((nChartWidth * 0.85) / (nClusters * 2))

                nBarClusterWidth = nBarClusterWidth - (nBarClusterWidth / ((1 + nPerspectivePercentage) / nPerspectivePercentage))
            Else
                nBarClusterWidth = ((nChartWidth * 0.8) / (nClusters * 2))
            End If

            ' The cap keeps a handful of clusters from producing very wide bars, using 15% of the
            ' primary screen's working width.
            If nBarClusterWidth > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.15 Then nBarClusterWidth = _
                System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.15
        End If

        ' Removes the horizontal reach of the perspective face from the usable width, so the last
        ' bar's side face stays inside the panel.
        If b3DChart = True Then
            nPerspectiveWidth = nBarClusterWidth * nPerspectivePercentage

            nChartWidth = nChartWidth - System.Math.Abs(TranslatePoint(oZeroPoint, nPerspectiveAngle, nPerspectiveWidth).X) + 2
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Section determines Bar Widths and Bar Spacing
        If nClusters * 2 * nBarClusterWidth < nChartWidth Then
            ' Leftover width is split into one gap per bar. For example, width 970, 5 clusters and
            ' bar width 80 leave 170, giving 17 pixels per gap. When the bars already fill the
            ' width, the spacing stays 0.
            nBarSpacing = ((nChartWidth - (nClusters * 2 * nBarClusterWidth)) / (nClusters * 2))
        End If

        'Begin Secondary performance questions usage of the Ratio
        For n = 0 To nClusters - 1
            'Determine Axis Width and Height
            If n < m_oAxisLabels.Length Then
                ' Only captions that have a matching cluster are measured. szUnitSize keeps the
                ' size of the last one measured, and the value-format Select below may reuse it.
                szUnitSize = e.Graphics.MeasureString(m_oAxisLabels(n), oAWFont)
                If szUnitSize.Width > nMaxAxisTextWidth Then
                    nMaxAxisTextWidth = szUnitSize.Width
                End If

                If szUnitSize.Height > nMaxAxisTextHeight Then
                    nMaxAxisTextHeight = szUnitSize.Height
                End If
            End If
        Next
        'End Secondary performance questions usage of the Ratio

        nMaxAxisTextHeight = nMaxAxisTextHeight + 25
        ' Padding gives the rotated captions room beyond their measured extent.
        nMaxAxisTextWidth = nMaxAxisTextWidth + 60

        If bGrid = True Then
            ' sqrt(h^2 / 2) equals h / sqrt(2), the per-axis offset of a 45-degree diagonal of
            ' length h. For a padded height of 40 this is about 28.28.
            nStep = Math.Sqrt(Math.Pow(nMaxAxisTextHeight, 2) / 2)

            If Common.m_bRightToLeft Then
                ' ptTrans is the caption box's far corner, projected from oZeroPoint by the
                ' caption width: at 45 degrees for left-to-right text, at 90 degrees for
                ' right-to-left text.
                ptTrans = TranslatePoint(oZeroPoint, 90, nMaxAxisTextWidth)
            Else
                ptTrans = TranslatePoint(oZeroPoint, 45, nMaxAxisTextWidth)
            End If

            If bFlip = True Then
                ptTrans.Y = ptTrans.Y - nStep
            Else
                ptTrans.Y = ptTrans.Y + nStep
            End If

            ptTrans.X = ptTrans.X + nStep

            'This is a test block to change character width to be equal to enough characters to bring the zero point to a point below the midline of the chart draw area
            Do While System.Math.Abs(ptTrans.Y) > nChartHeight * 0.5 AndAlso nMaxAxisTextWidth > 0
                ' The reserved caption width shrinks one pixel at a time until the projected
                ' caption depth is no more than half the chart height, or the width reaches 0.
                ' This keeps long captions from pushing the baseline past the vertical middle.
                nMaxAxisTextWidth -= 1

                If Common.m_bRightToLeft Then
                    ptTrans = TranslatePoint(oZeroPoint, 90, nMaxAxisTextWidth)
                Else
                    ptTrans = TranslatePoint(oZeroPoint, 45, nMaxAxisTextWidth)
                End If

                If bFlip = True Then
                    ptTrans.Y = ptTrans.Y - nStep
                Else
                    ptTrans.Y = ptTrans.Y + nStep
                End If

                ptTrans.X = ptTrans.X + nStep

            Loop

            ' This is the offset from a bar slot's start to its caption anchor. When ptZero.X +
            ' nPerspectiveLength + nBarSpacing is negative, the first caption would begin left of
            ' the panel edge.
            nPerspectiveLength = nBarClusterWidth + (xTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth) / 2) - ptTrans.X
            ' The first remedy, tried only when there is spacing to give up, is to fold the
            ' overhang back into the gaps.
            If (ptZero.X + nPerspectiveLength + nBarSpacing < 0) And (nBarSpacing > 0) Then
                'checks for room for labels
                nPreviousBarSpacing = nBarSpacing
                ' The negative overhang is spread over all 2 * nClusters gaps. If that overshoots,
                ' the spacing is clamped at 0.
                nBarSpacing = ((nChartWidth - (nClusters * 2 * nBarClusterWidth) + nPerspectiveLength + nBarSpacing) / (nClusters * 2.0))

                If nBarSpacing < 0 Then
                    nBarSpacing = 0
                End If

                ' Whatever spacing was removed in total is taken from the chart width and added to
                ' the origin X. The bars keep their right edge, and the first caption gains room
                ' on the left.
                nChartWidth = nChartWidth - (nClusters * 2.0 * (nPreviousBarSpacing - nBarSpacing))

                ptZero.X = ptZero.X + (nClusters * 2.0 * (nPreviousBarSpacing - nBarSpacing))
            End If


            ' The second remedy, when narrower gaps are not enough, is to keep shrinking the
            ' caption width and re-project until the first caption starts at or right of the edge,
            ' or the width runs out.
            Do While ((ptZero.X + nPerspectiveLength + nBarSpacing < 0) AndAlso (nMaxAxisTextWidth > 0))

                'Loop label text size until hitting reasonable width proportionate to the labels text
                nMaxAxisTextWidth -= 1

                If Common.m_bRightToLeft Then
                    ptTrans = TranslatePoint(oZeroPoint, 90, nMaxAxisTextWidth)
                Else
                    ptTrans = TranslatePoint(oZeroPoint, 45, nMaxAxisTextWidth)
                End If

                If bFlip = True Then
                    ptTrans.Y = ptTrans.Y - nStep
                Else
                    ptTrans.Y = ptTrans.Y + nStep
                End If

                ptTrans.X = ptTrans.X + nStep

                nPerspectiveLength = nBarClusterWidth + (xTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth) / 2) - ptTrans.X

            Loop


            ' The final caption depth is taken off the plot height, and the baseline moves by that
            ' depth. With bFlip, ptTrans.Y already went negative through the nStep subtraction
            ' above.
            If bFlip = True Then
                nChartHeight = nChartHeight - System.Math.Abs(ptTrans.Y)

                ptZero.Y = ptZero.Y + ptTrans.Y
            Else
                nChartHeight = nChartHeight - ptTrans.Y

                ptZero.Y = ptZero.Y + ptTrans.Y
            End If
        Else
            ' Unrotated layout: one padded text row is reserved below the bars, and no room is
            ' needed for a diagonal projection.
            nChartHeight = nChartHeight - nMaxAxisTextHeight

            If bFlip = True Then
                'Change plot direction
                ptZero.Y = ptZero.Y - nMaxAxisTextHeight
            Else
                'Change plot direction
                ptZero.Y = ptZero.Y + nMaxAxisTextHeight
            End If

            If b3DChart = True Then
                nPerspectiveLength = nBarClusterWidth + (xTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) + (nBarSpacing * 0.5)
            Else
                nPerspectiveLength = nBarClusterWidth + (xTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) + nBarSpacing
            End If
        End If

        ' Only the first series' labels set the reserved value-label width. A first series with no
        ' labels leaves 0 here, which selects the six-digit case.
        nLbl1Len = 0
        For n = 0 To sAxis1.Length - 1
            sSpacer = sAxis1(n)
            If sSpacer.Length > nLbl1Len Then
                nLbl1Len = sSpacer.Length
            End If
        Next n

        ' A run of zeros as long as the longest label serves as a width sample for measuring,
        ' capped at six characters. For example, "12.5%" has length 5 and selects "00000".
        Select Case nLbl1Len
            Case 1
                sSpacer = "0"
            Case 2
                sSpacer = "00"
            Case 3
                sSpacer = "000"
            Case 4
                sSpacer = "0000"
            Case 5
                sSpacer = "00000"
            Case Else
                sSpacer = "000000"
        End Select

        ' Edit mode always reserves room for one character, whatever the data labels are.
        If m_bEditMode = True Then
            sSpacer = "0"
        End If

        '################################################################################################################################
        'May need to alter with new settings object
        Select Case m_Settings.AWChartValueFormat
            ' Any format not listed keeps szUnitSize from the last axis caption measured above.
            Case TTChart.ITTChartSettings.DataValueFormat.Per0Dec
                szUnitSize = e.Graphics.MeasureString(sSpacer, oAWFont)
            Case TTChart.ITTChartSettings.DataValueFormat.AbsCount
                szUnitSize = e.Graphics.MeasureString(sSpacer, oAWFont)
            Case TTChart.ITTChartSettings.DataValueFormat.Per1Dec
                szUnitSize = e.Graphics.MeasureString(sSpacer, oAWFont)
            Case TTChart.ITTChartSettings.DataValueFormat.Per2Dec
                szUnitSize = e.Graphics.MeasureString(sSpacer, oAWFont)
        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        nLabelLength = szUnitSize.Width
        ' nModAxis is one value-label line height. The baseline is raised by it just before value
        ' labels are drawn.
        nModAxis = szUnitSize.Height

        ' Two label heights are kept clear above the tallest bar, so its value label is not
        ' clipped at the top.
        nChartHeight = nChartHeight - (System.Math.Abs(nModAxis) * 2)

        'Needs to move over a unit
        nPerspectiveHeight = ((nBarClusterWidth + xTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) / 2) - (nLabelLength / 2)

        ' nPerspectiveHeight is a horizontal offset, despite its name: half the bar face
        ' (including the perspective reach) minus half the sample label width, so the value label
        ' sits roughly centred over its bar. Per-format pixel nudges follow; right-to-left Per1Dec
        ' in flat mode gets its own nudge.
        If b3DChart = True Then
            If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec Then
                nPerspectiveHeight = nPerspectiveHeight - 5
            End If
        Else
            If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec Then
                nPerspectiveHeight = nPerspectiveHeight - 10
            Else
                If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.AbsCount Then
                    nPerspectiveHeight = nPerspectiveHeight - 15
                Else
                    If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per1Dec Then
                        If Common.m_bRightToLeft = True Then
                            nPerspectiveHeight = nPerspectiveHeight - 10
                        End If
                    Else
                        If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per2Dec Then
                            nPerspectiveHeight = nPerspectiveHeight - 15
                        End If
                    End If
                End If
            End If
        End If

        ' The clamp matches the edge case of a single cluster; for one or more clusters the result
        ' is the same as nClusters - 1.
        If nClusters > 1 Then
            nLastCrlIdx = nClusters - 1
        Else
            nLastCrlIdx = 0
        End If

        ' This is the floor length, which equals 2 * nClusters * (bar + spacing). For example, 5
        ' clusters, bar 80 and spacing 17 give 800 + 34 + 136 = 970, the full usable width.
        nIdx = ((nBarClusterWidth) * 2 * nClusters) + (nBarSpacing * 2) + (nLastCrlIdx * 2 * nBarSpacing)

        If b3DChart = True Then
            ' In 3D the vertical reach of the perspective face is also kept free, so the top of
            ' the tallest bar's back edge stays on the panel.
            nChartHeight = nChartHeight - System.Math.Abs(yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth) + 2)
        Else
            nChartHeight = nChartHeight - 2
        End If

        ' This clamp stops a cramped panel from producing negative scale ratios and inverted bars.
        If nChartHeight < 0 Then nChartHeight = 0

        'Begin Secondary performance questions usage of the Ratio
        If nAxis > 0 Then
            ' Per0Dec uses one shared scale for both series. The taller maximum fills the plot
            ' height, and both bar sets are directly comparable in raw units.
            If m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec Then
                nNewRatio = nChartHeight / nAxis
                nNewRatio2 = nChartHeight / nAxis
            Else
                ' Other formats compare each series' maximum relative to its own divisor. The
                ' series with the larger scaled maximum fills the height, and the other's tallest
                ' bar is shortened in proportion. Example: height 300, max1 50/100 = 0.5, max2
                ' 20/25 = 0.8. Then nNewRatio2 = 300/20 = 15, so the tallest blue bar is 300
                ' pixels, and nNewRatio = 300*(0.5/0.8)/50 = 3.75, so the tallest red bar is 187.5
                ' pixels.
                nScaledMax1 = nRatioMax1 / m_oDivisor
                nScaledMax2 = nRatioMax2 / m_oDivisor2

                If nScaledMax1 > nScaledMax2 Then
                    nNewRatio = nChartHeight / nRatioMax1
                    If nRatioMax2 > 0 Then nNewRatio2 = nChartHeight * (nScaledMax2 / nScaledMax1) / nRatioMax2
                Else
                    nNewRatio2 = nChartHeight / nRatioMax2
                    If nRatioMax1 > 0 Then nNewRatio = nChartHeight * (nScaledMax1 / nScaledMax2) / nRatioMax1
                End If
            End If
        Else
            ' With no positive data every bar height becomes 0. nNewRatio2 is never assigned on
            ' this path, so it keeps its initial 0.
            nNewRatio = 0
        End If
        'End Secondary performance questions usage of the Ratio

        ptEndLineAddition = TranslatePoint(ptZero, nPerspectiveAngle, nPerspectiveWidth + 4)

        ' The floor's back edge is the origin pushed along the perspective angle, four pixels past
        ' the side-face width. bEvenGrid is True only for 3D charts.
        If bEvenGrid = True Then
            If Common.m_bRightToLeft Then
                If b3DChart = True Then
                    ' Right-to-left output reuses the same geometry, mirroring every X value
                    ' through pnlChart.Width.
                    oElementPath.AddLine(New Point(pnlChart.Width - ptZero.X, ptZero.Y), _
                                New Point((pnlChart.Width - (ptZero.X + nIdx)), ptZero.Y))
                    oElementPath.AddLine(New Point(pnlChart.Width - (ptEndLineAddition.X + nIdx), ptEndLineAddition.Y), _
                                New Point(pnlChart.Width - ptEndLineAddition.X, ptEndLineAddition.Y))
                    oElementPath.AddLine(New Point(pnlChart.Width - ptZero.X, ptZero.Y), _
                                New Point(pnlChart.Width - ptEndLineAddition.X, ptEndLineAddition.Y))

                    ' The path holds the front edge, the back edge and the left edge that joins
                    ' them. It is outlined and then filled with a light gray floor.
                    oPerspectivePath = New System.Drawing.Pen(System.Drawing.Color.Black, 2)
                    e.Graphics.DrawPath(oPerspectivePath, oElementPath)
                    oPerspectivePath.Dispose()

                    Using oFloorBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
                        e.Graphics.FillPath(oFloorBrush, oElementPath)
                    End Using
                Else
                    oElementPath.AddLine(ptZero, New Point(pnlChart.Width - (ptZero.X + nIdx), ptZero.Y))

                    oCubePath = New System.Drawing.Pen(System.Drawing.Color.Black, 2)
                    e.Graphics.DrawPath(oCubePath, oElementPath)
                    oCubePath.Dispose()
                End If
            Else
                If b3DChart = True Then
                    oElementPath.AddLine(ptZero, New Point(ptZero.X + nIdx, ptZero.Y))
                    oElementPath.AddLine(New Point(ptEndLineAddition.X + nIdx, ptEndLineAddition.Y), ptEndLineAddition)
                    oElementPath.AddLine(ptZero, ptEndLineAddition)

                    oSeriesPath = New System.Drawing.Pen(System.Drawing.Color.Black, 2)
                    e.Graphics.DrawPath(oSeriesPath, oElementPath)
                    oSeriesPath.Dispose()

                    Using oFloorBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray)
                        e.Graphics.FillPath(oFloorBrush, oElementPath)
                    End Using
                Else
                    oElementPath.AddLine(ptZero, New Point(ptZero.X + nIdx, ptZero.Y))

                    oHighlightPath = New System.Drawing.Pen(System.Drawing.Color.Black, 2)
                    e.Graphics.DrawPath(oHighlightPath, oElementPath)
                    oHighlightPath.Dispose()
                End If
            End If
        End If

        ' oSeriesPaths is rebuilt on every paint, so it holds only the rectangles from the current
        ' layout.
        oSeriesPaths.Clear()
        For n = 0 To nClusters - 1
            If bFlip = True Then
                'Draws bars with horizontal shadows for the cluster

                'Adjusts perspectives of MultiBar ChartSurfacePanel
                nEnd = 0
                nTravel = nBarClusterWidth

                ' Cluster n starts at n * 2 * (bar + spacing) plus one leading gap. For example,
                ' origin 5, bar 80 and spacing 17 put cluster 1 at 5 + 160 + 34 + 17 = 216.
                nStart = ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing
                ' Starting one pixel above the baseline keeps the bar's bottom edge from painting
                ' over the axis line.
                ptStart = New Point((nStart), ptZero.Y - 1)

                'Secondary Blue bar
                If n < m_oElements2.Length Then
                    ' Height in pixels is the value times its own series ratio. The second series
                    ' is drawn first, in the left slot of the pair.
                    nEnd = m_oElements2(n) * nNewRatio2

                    rcRect = DrawBarChart(nEnd, nTravel, Color.Blue, ptStart, nPerspectiveAngle, nPerspectiveWidth, e)
                End If


                'Primary Red bar
                If n < m_oElements.Length Then

                    'Start the position of the next series 1 column over
                    ptStart.X = ptStart.X + nBarClusterWidth

                    ' The first series sits one bar width to the right and uses its own ratio, so
                    ' the two series can have different pixel scales.
                    nEnd = m_oElements(n) * nNewRatio

                    rcRect = DrawBarChart(nEnd, nTravel, Color.Red, ptStart, nPerspectiveAngle, nPerspectiveWidth, e)

                End If

                ' One rectangle is stored per cluster: the red bar's when it exists, otherwise the
                ' blue bar's. Because nClusters is the longer length, at least one bar is drawn
                ' for every n.
                oSeriesPaths.Add(rcRect)
            End If
        Next n

        If bFlip = True Then
            If b3DChart = True Then
                nChartHeight = nChartHeight - System.Math.Abs(yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) + 2
            Else
                nChartHeight = nChartHeight + 2
            End If
        Else
            If b3DChart = True Then
                nChartHeight = nChartHeight + System.Math.Abs(yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) + 2
            Else
                nChartHeight = nChartHeight + 2
            End If
        End If

        ' The caption anchor is re-projected with the final, possibly shrunk, caption width, so
        ' drawing matches the layout reserved above.
        If bGrid = True Then
            oMatrix = New System.Drawing.Drawing2D.Matrix

            If Common.m_bRightToLeft Then
                ptTrans = TranslatePoint(oZeroPoint, 90, nMaxAxisTextWidth)
            Else
                ptTrans = TranslatePoint(oZeroPoint, 45, nMaxAxisTextWidth)
            End If

            If bFlip = True Then
                ' With bFlip the baseline is moved back by the caption depth added during layout,
                ' so captions are placed from the bar baseline.
                ptZero.Y = ptZero.Y - ptTrans.Y
            End If

            '########################################################################
            'Outer Axis
            'If Ltr align, outter axis will be right 
            If Common.m_bRightToLeft Then
                ' Right-to-left shaping is used for RTL captions; otherwise wrapping is disabled.
                ' Both align text to the far end of the box, so the rotated text ends at the
                ' anchor.
                oFormat = New StringFormat(StringFormatFlags.DirectionRightToLeft)
                oFormat.Alignment = StringAlignment.Far
                oFormat.LineAlignment = StringAlignment.Near
            Else
                oFormat = New StringFormat(StringFormatFlags.NoWrap)
                oFormat.Alignment = StringAlignment.Far
                oFormat.LineAlignment = StringAlignment.Near
            End If

            '##############################################
            'Begin Secondary performance questions usage of the Ratio
            If b3DChart = True Then
                If Common.m_bRightToLeft Then
                    For n = 0 To m_oAxisLabels.Length - 1

                        oElementPath.Reset()
                        oMatrix.Reset()


                        ' Each caption box starts at its cluster slot plus nPerspectiveLength and
                        ' nStep. This is the same expression whose left-edge overflow was
                        ' corrected during layout.
                        rcLabel = New Drawing.RectangleF(pnlChart.Width - (ptZero.X _
                                                                            + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep), _
                                                                            ptZero.Y + ptTrans.Y, _
                                                                            nMaxAxisTextWidth, _
                                                                            nMaxAxisTextHeight)


                        oElementPath.AddString(m_oAxisLabels(n), _
                                                   oAWFont.FontFamily, _
                                                   oAWFont.Style, _
                                                   oAWFont.Size, _
                                                   rcLabel, _
                                                   oFormat)

                        ' The string is added as a path, so the whole caption can be rotated about
                        ' its box corner: +45 degrees for the mirrored layout, -45 degrees
                        ' otherwise. The path and matrix are reset each pass, so rotations do not
                        ' accumulate.
                        oMatrix.RotateAt(45, New Point(pnlChart.Width - (ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep), ptZero.Y + ptTrans.Y))
                        oElementPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oElementPath)

                    Next n
                Else
                    For n = 0 To m_oAxisLabels.Length - 1

                        oElementPath.Reset()
                        oMatrix.Reset()

                        rcLabel = New Drawing.RectangleF((ptZero.X _
                                                             + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep), _
                                                             ptZero.Y, _
                                                             nMaxAxisTextWidth, _
                                                             nMaxAxisTextHeight)

                        oElementPath.AddString(m_oAxisLabels(n), _
                                                   oAWFont.FontFamily, _
                                                   oAWFont.Style, _
                                                   oAWFont.Size, _
                                                   rcLabel, _
                                                   oFormat)

                        oMatrix.RotateAt(-45, New Point(ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep, ptZero.Y))
                        oElementPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oElementPath)

                    Next n
                End If
            Else

                If Common.m_bRightToLeft Then
                    For n = 0 To m_oAxisLabels.Length - 1

                        oElementPath.Reset()
                        oMatrix.Reset()

                        ' Flat charts give each caption only half the padded text height.
                        rcLabel = New Drawing.RectangleF(pnlChart.Width - (ptZero.X _
                                                                            + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep), _
                                                                            ptZero.Y + ptTrans.Y, _
                                                                            nMaxAxisTextWidth, _
                                                                            nMaxAxisTextHeight / 2)

                        oElementPath.AddString(m_oAxisLabels(n), _
                                                   oAWFont.FontFamily, _
                                                   oAWFont.Style, _
                                                   oAWFont.Size, _
                                                   rcLabel, _
                                                   oFormat)

                        oMatrix.RotateAt(45, New Point((pnlChart.Width - (ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep)), _
                                            ptZero.Y + ptTrans.Y))
                        oElementPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oElementPath)

                    Next n
                Else
                    For n = 0 To m_oAxisLabels.Length - 1

                        oElementPath.Reset()
                        oMatrix.Reset()

                        rcLabel = New Drawing.RectangleF((ptZero.X _
                                                                    + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep), _
                                                                    ptZero.Y, _
                                                                    nMaxAxisTextWidth, _
                                                                    nMaxAxisTextHeight / 2)

                        oElementPath.AddString(m_oAxisLabels(n), _
                                            oAWFont.FontFamily, _
                                            oAWFont.Style, _
                                            oAWFont.Size, _
                                            rcLabel, _
                                               oFormat)

                        oMatrix.RotateAt(-45, New Point(ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing) + nBarSpacing + nPerspectiveLength + nStep, ptZero.Y))
                        oElementPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oElementPath)

                    Next n
                End If
            End If

            ' The baseline is moved by the caption depth again, bringing ptZero.Y back to the bar
            ' baseline that value labels are measured from.
            ptZero.Y = ptZero.Y + ptTrans.Y
        End If

        ' Raising the baseline by one text line places value labels just above their bar tops
        ' instead of over them.
        ptZero.Y = ptZero.Y - nModAxis
        ' The toggle label is hidden whenever this chart is painted.
        lblChartToggle.Visible = False

        'Applies the value for each cluster movement along the X Axis
        For n = 0 To nClusters - 1
            If bFlip = True Then
                If Common.m_bRightToLeft = True Then
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'Red
                    If n < sAxis1.Length Then
                        ' Mirrored placement also subtracts the string's own measured width, so
                        ' the text ends at the mirrored point. The red label moves an extra bar
                        ' width left to match its slot.
                        e.Graphics.DrawString(sAxis1(n), oAWFont, Brushes.Black, _
                                          (pnlChart.Width - ((ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing)) + nBarSpacing + nPerspectiveHeight + 10)) - e.Graphics.MeasureString(sAxis1(n), oAWFont).Width - nBarClusterWidth, _
                                          (ptZero.Y - (m_oElements(n) * nNewRatio) + yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) - 1)
                    End If

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'Blue
                    If n < sAxis2.Length Then
                        e.Graphics.DrawString(sAxis2(n), oAWFont, Brushes.Black, _
                                          (pnlChart.Width - ((ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing)) + nBarSpacing + nPerspectiveHeight + 10)) - e.Graphics.MeasureString(sAxis2(n), oAWFont).Width, _
                                          (ptZero.Y - (m_oElements2(n) * nNewRatio2) + yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) - 1)
                    End If
                Else
                    'Red
                    If n < sAxis1.Length Then
                        ' The label's X position is the slot start plus one gap, the centring
                        ' offset, 10 pixels, and, for the red bar, one bar width. Its Y is the bar
                        ' top from the same ratio used to draw the bar, raised by the perspective
                        ' height.
                        e.Graphics.DrawString(sAxis1(n), oAWFont, Brushes.Black, _
                                                        (ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing)) + nBarSpacing + nPerspectiveHeight + 10 + nBarClusterWidth, _
                                                        (ptZero.Y - (m_oElements(n) * nNewRatio) + yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) - 1)
                    End If

                    'Blue
                    If n < sAxis2.Length Then
                        ' The blue label sits in the left slot and uses the second series' ratio,
                        ' so it tracks the blue bar's height even when the two scales differ.
                        e.Graphics.DrawString(sAxis2(n), oAWFont, Brushes.Black, _
                                                        (ptZero.X + (n * 2 * nBarClusterWidth) + (n * 2 * nBarSpacing)) + nBarSpacing + nPerspectiveHeight + 10, _
                                                        (ptZero.Y - (m_oElements2(n) * nNewRatio2) + yTranslationForAngle(nPerspectiveAngle, nPerspectiveWidth)) - 1)
                    End If
                End If
            End If
            'End Secondary performance questions usage of the Ratio
        Next

        ' Releases the drawing objects created in this method. The matrix and format exist only
        ' when the caption branch ran.
        oElementPath.Dispose()
        If oMatrix IsNot Nothing Then oMatrix.Dispose()
        If oFormat IsNot Nothing Then oFormat.Dispose()

    End Sub
End Class
