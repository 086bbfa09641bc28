' Draws the frmResults bar chart onto a paint surface in a single pass. First it turns the counts
' in m_oElements into padded value strings in the chosen value format. Then it takes the bar
' width, gap width and diagonal axis-label size out of the available container area, so every
' later position depends on each earlier subtraction. After that it draws the 3D floor outline,
' one bar per element through DrawBarChart (kept in oSeriesPaths), the rotated axis labels and a
' value or correctness symbol above each bar. Bars and value texts are drawn only while bFlip is
' set, but the axis labels are drawn either way.
Imports System.Drawing.Drawing2D
Imports System.Globalization

Imports Lorvonia.TTSessionLibrary
Imports TTChart

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

#Region "Private function"

    ''' <summary>
    ''' Paints the whole chart into e.Graphics. When panel is given, its width and its height plus
    ''' 75 set the drawing area; otherwise the form width minus 75 and pnlChart's height are used.
    ''' In right-to-left mode each X coordinate is mirrored as pnlChart.Width minus the computed
    ''' left-to-right X.
    ''' </summary>
    Public Sub DrawRect(ByRef e As System.Windows.Forms.PaintEventArgs, Optional ByVal panel As Panel = Nothing)

        Dim strValue As Char

        Dim dDiagLabelOffset As Double
        Dim dPreviousBarWidth As Double
        Dim dBarChartSizingRatio As Double
        Dim bDrawOutLine As Boolean

        Dim dAngle As Double
        Dim mWidth As Double
        Dim mBarWidth As Double
        Dim mAdjustedValue As Double
        Dim dFactor As Double
        Dim dMaxValue As Double
        Dim mDiagLabelWidth As Double
        Dim mDiagLabelHeight As Double
        Dim dTranslationForLabel As Double
        Dim dStringTranslation As Double
        Dim dAdjustment As Double
        Dim dWidth As Double
        Dim dHeight As Double
        Dim dPercent As Double
        Dim DataLabelsFont As Font = m_Settings.TableFont
        Dim mGraphics As GraphicsPath
        Dim oTransform As Point
        Dim oMaxPoint As Point
        Dim oTextSize As SizeF
        Dim mElementCategories() As String
        Dim oMatrix As Matrix
        Dim oStringFormat As StringFormat
        Dim oTextStringF As RectangleF

        Dim dChartContainerWidth As Double
        Dim dChartContainerHeight As Double

        Dim aPolygonColors As Color() = New Color(9) {}
        aPolygonColors(0) = m_Settings.AWChartColors(0)
        aPolygonColors(1) = m_Settings.AWChartColors(1)
        aPolygonColors(2) = m_Settings.AWChartColors(2)
        aPolygonColors(3) = m_Settings.AWChartColors(3)
        aPolygonColors(4) = m_Settings.AWChartColors(4)
        aPolygonColors(5) = m_Settings.AWChartColors(5)
        aPolygonColors(6) = m_Settings.AWChartColors(6)
        aPolygonColors(7) = m_Settings.AWChartColors(7)
        aPolygonColors(8) = m_Settings.AWChartColors(8)
        aPolygonColors(9) = m_Settings.AWChartColors(9)
        Dim oColorArray As Color() = aPolygonColors
        Dim bUse3DEffect As Boolean = False

        ' Only the Chart3D type turns on the depth effect; every other chart type draws flat bars.
        If m_Settings.AWChartType = ITTChartSettings.TTChartType.Chart3D Then bUse3DEffect = True

        Dim bDrawLabels As Boolean = True
        bDrawOutLine = True

        oTextSize = New SizeF
        Dim iDataCount = m_oElements.Length

        ' One GraphicsPath is reused: first for the floor outline, then reset and refilled for
        ' each rotated axis label.
        mGraphics = New GraphicsPath

        ' dMaxValue starts at 0, so with all-zero or negative counts it stays 0 and the scale
        ' factor below becomes 0.
        For I As Integer = 0 To m_oElements.Length - 1
            If m_oElements(I) > dMaxValue Then
                dMaxValue = m_oElements(I)
            End If
        Next

        ReDim mElementCategories(m_oElements.Length - 1)

        ' Edit mode does not show counts. It fills placeholder "0" strings and later draws
        ' correctness symbols instead.
        If m_bEditMode Then
            For I As Integer = 0 To m_oElements.Length - 1
                mElementCategories(I) = "0"
            Next
        Else
            Select Case m_Settings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount

                    ' Left-pads each count with spaces to the digit count of the largest value, so
                    ' the labels share one width. Example: with a maximum of 120 (3 digits), a
                    ' count of 7 becomes "  7".
                    Dim iMaxValue As Integer = dMaxValue
                    Dim MaxStringLength As Integer = iMaxValue.ToString.Length
                    Dim iStringLength As Integer
                    For I As Integer = 0 To m_oElements.Length - 1
                        mElementCategories(I) = CInt(m_oElements(I))
                        iStringLength = MaxStringLength - (mElementCategories(I).Length)
                        If iStringLength > 0 Then
                            For x As Integer = 0 To iStringLength - 1
                                mElementCategories(I) = " " & mElementCategories(I)
                            Next
                        End If
                    Next

                ' Rounds the element/divisor ratio to two decimals and scales it to a whole
                ' percent, then pads it to three characters. Example: 1 of 4 gives 0.25, then 25,
                ' then " 25%"; 100 is left unpadded. A zero divisor gives "  0%".
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    For I As Integer = 0 To m_oElements.Length - 1
                        If m_oDivisor = 0 Then
                            mElementCategories(I) = "  " & 0
                        Else
                            mElementCategories(I) = Math.Round(Val((m_oElements(I) / m_oDivisor)), 2) * 100
                            Select Case mElementCategories(I).Length
                                Case 1
                                    mElementCategories(I) = "  " & mElementCategories(I)
                                Case 2
                                    mElementCategories(I) = " " & mElementCategories(I)
                            End Select
                        End If
                        mElementCategories(I) = mElementCategories(I) & "%"
                    Next


                ' Rounds the ratio to three decimals, formats it with one decimal in the current
                ' culture and pads it to five characters. Example: 1 of 4 gives "25.0", then "
                ' 25.0%". A zero divisor yields "0.0%" with no padding.
                Case ITTChartSettings.DataValueFormat.Per1Dec

                    For I As Integer = 0 To m_oElements.Length - 1
                        If m_oDivisor = 0 Then
                            dPercent = 0
                            mElementCategories(I) = dPercent.ToString("F1", CultureInfo.CurrentCulture)
                        Else
                            dPercent = (Math.Round(Val((m_oElements(I) / m_oDivisor)), 3) * 100)
                            mElementCategories(I) = dPercent.ToString("F1", CultureInfo.CurrentCulture)
                            Select Case mElementCategories(I).Length
                                Case 2
                                    mElementCategories(I) = "   " & mElementCategories(I)
                                Case 3
                                    mElementCategories(I) = "  " & mElementCategories(I)
                                Case 4
                                    mElementCategories(I) = " " & mElementCategories(I)
                            End Select
                        End If
                        mElementCategories(I) = mElementCategories(I) & "%"
                    Next

                ' Same pattern as above with four-decimal rounding and two decimals shown.
                ' Example: 1 of 4 gives "25.00", then " 25.00%". A zero divisor yields "0.00%"
                ' with no padding.
                Case ITTChartSettings.DataValueFormat.Per2Dec
                    For I As Integer = 0 To m_oElements.Length - 1
                        If m_oDivisor = 0 Then
                            dPercent = 0
                            mElementCategories(I) = dPercent.ToString("F2", CultureInfo.CurrentCulture)
                        Else
                            dPercent = (Math.Round(Val((m_oElements(I) / m_oDivisor)), 4) * 100)
                            mElementCategories(I) = dPercent.ToString("F2", CultureInfo.CurrentCulture)
                            ' Handle three length output for %
                            Select Case mElementCategories(I).Length
                                Case 3
                                    mElementCategories(I) = "   " & mElementCategories(I)
                                Case 4
                                    mElementCategories(I) = "  " & mElementCategories(I)
                                Case 5
                                    mElementCategories(I) = " " & mElementCategories(I)
                            End Select
                        End If
                        mElementCategories(I) = mElementCategories(I) & "%"
                    Next

            End Select
        End If

        Dim oMaxHeightPoint As New Point
        oMaxPoint = New Point

        ' Builds the height budget. The toggle button's height is always taken off, and the flat
        ' chart loses 20 more pixels.
        If Not panel Is Nothing Then
            dChartContainerWidth = panel.Width
            dChartContainerHeight = panel.Height + 75
        Else
            dChartContainerWidth = (Me.Width - 75)
            dChartContainerHeight = pnlChart.Height
        End If
        If bUse3DEffect Then
            dChartContainerHeight -= btnToggle.Height
        Else
            dChartContainerHeight = dChartContainerHeight - btnToggle.Height - 20
        End If


        ' In 3D the depth is drawn at 35 degrees and is one third of the bar width. The flat chart
        ' leaves the ratio at 0, which keeps mAdjustedValue at 0 below.
        If bUse3DEffect Then
            dAngle = 35.0F
            dBarChartSizingRatio = 0.333333
            bDrawOutLine = True
        Else
            dAngle = 0
            bDrawOutLine = False
        End If


        ' Determine spacing width for elements at angle based on total width, number of 
        ' elements, and angle of translation
        If iDataCount < 1 Then
            ' With no elements nothing is drawn. The path is released, and oSeriesPaths keeps
            ' whatever it held before.
            mGraphics.Dispose()
            Exit Sub
        End If
        ' Clamps the area to at least 100 by 325 so that the width and height arithmetic below has
        ' room to work.
        If dChartContainerWidth < 100 Then
            dChartContainerWidth = 100
        End If
        If dChartContainerHeight < 325 Then
            dChartContainerHeight = 325
        End If


        ' oTransform is the chart origin. Flipped bars stand on a baseline 5 pixels above the
        ' container bottom, and right-to-left mode starts 50 pixels in instead of 5.
        If bFlip Then
            If m_bRightToLeft Then
                oTransform = New Point(50, dChartContainerHeight - 5)
            Else
                oTransform = New Point(5, dChartContainerHeight - 5)
            End If
            oMaxPoint = oZeroPoint
        Else
            oTransform = New Point(5, 5)
            oMaxPoint = oZeroPoint
        End If

        ' Account for difference in axis labels and text labels
        dChartContainerWidth -= (30) ' change space to accomodate for vertical axis label data
        dChartContainerHeight -= 5

        ' The bar width shares out the container width. In 3D it uses 85% and then removes
        ' ratio/(1+ratio), that is one quarter, for the depth. Example: width 600 with 5 bars
        ' gives 102, minus 25.5, so 76.5. Flat uses 80%: 600 with 5 bars gives 96.
        If mWidth = 0 Then
            ' If we're drawing a 3D effect, account for the height
            If bUse3DEffect Then
                mWidth = (dChartContainerWidth * 0.85 / iDataCount)
                mWidth -= (mWidth / ((1 + dBarChartSizingRatio) / dBarChartSizingRatio))
            Else
                ' If 3D isn't being drawn, then just split up the Width as evenly as
                ' possible.
                mWidth = (dChartContainerWidth * 0.8 / iDataCount)
            End If

            'Limit the size of the bar width to 15% of the current screen width

            If mWidth > System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.15 Then
                ' Caps each bar at 15% of the primary screen's working-area width, so few bars on
                ' a wide area do not become huge.
                mWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width * 0.15
            End If
        End If

        ' Temporarily deducting the available width by the amount the last bar of the results would move
        ' to the left due to 3D effect drawing. This will allow the computation for the space between bars
        ' to include this offset from 3D effect drawing.

        If bUse3DEffect Then
            ' The depth length is one third of the bar width. The horizontal part of its projected
            ' point is removed from the width budget, plus 2 pixels back.
            mAdjustedValue = (mWidth * dBarChartSizingRatio)
            Dim oDepthPoint As Point = TranslatePoint(oZeroPoint, dAngle, mAdjustedValue)
            dChartContainerWidth = dChartContainerWidth - Math.Abs(oDepthPoint.X) + 2
        End If

        ' mBarWidth is half of one gap, placed on each side of a bar. Example: width 600 and 5
        ' bars of 96 leave 120, divided by 10 gives 12, so bars are 24 apart. If the bars fill the
        ' width, it stays 0.
        If (iDataCount * mWidth) < dChartContainerWidth Then
            mBarWidth = ((dChartContainerWidth - (iDataCount * mWidth)) / (iDataCount * 2))
        End If


        ' Once we know the width, the height can be calculated from the maximum value and
        ' the available space. 
        ' Determine the maximum label width and height.
        For I As Integer = 0 To iDataCount - 1
            ' m_oAxisLabels must hold at least iDataCount entries. The widest and tallest label
            ' sizes set the diagonal label box.
            oTextSize = e.Graphics.MeasureString(m_oAxisLabels(I), DataLabelsFont)

            If oTextSize.Width > mDiagLabelWidth Then mDiagLabelWidth = oTextSize.Width
            If oTextSize.Height > mDiagLabelHeight Then mDiagLabelHeight = oTextSize.Height


        Next

        ' Pad both height and width to be on the safe side.
        mDiagLabelHeight = (mDiagLabelHeight + 25)
        ' The extra width and height give room around each rotated label's box.
        mDiagLabelWidth = mDiagLabelWidth + 60

        ' Carefully ensure that our diagonal labels will fit within our 
        ' defined max height and bar sizes. If not, decrement until they do.
        If bDrawLabels = True Then

            ' dDiagLabelOffset is mDiagLabelHeight / √2, the horizontal and vertical share of the label
            ' height once the label is turned 45 degrees. Example: a padded height of 45 gives
            ' about 31.8.
            dDiagLabelOffset = System.Math.Sqrt(System.Math.Pow(mDiagLabelHeight, 2) / 2)
            ' Projects the label width at 45 degrees (90 degrees in right-to-left mode), then
            ' pushes the point by the rotated label-height share: up when flipped and down
            ' otherwise, and right in both cases.
            If m_bRightToLeft Then
                oMaxHeightPoint = TranslatePoint(oZeroPoint, 90, mDiagLabelWidth)
            Else
                oMaxHeightPoint = TranslatePoint(oZeroPoint, 45, mDiagLabelWidth)
            End If
            If bFlip Then
                oMaxHeightPoint.Y -= dDiagLabelOffset
            Else
                oMaxHeightPoint.Y += dDiagLabelOffset
            End If
            oMaxHeightPoint.X += dDiagLabelOffset

            ' While the top of the labels extends passed the allocated graphing area, decrease
            ' the diagonal label width and reposition.

            While Math.Abs((oMaxHeightPoint.Y)) > (dChartContainerHeight * 0.5) AndAlso (mDiagLabelWidth > 0)
                mDiagLabelWidth -= 1
                If m_bRightToLeft Then
                    oMaxHeightPoint = TranslatePoint(oZeroPoint, 90, mDiagLabelWidth)
                Else
                    oMaxHeightPoint = TranslatePoint(oZeroPoint, 45, mDiagLabelWidth)
                End If
                If bFlip Then
                    oMaxHeightPoint.Y -= dDiagLabelOffset
                Else
                    oMaxHeightPoint.Y += dDiagLabelOffset
                End If
                oMaxHeightPoint.X += dDiagLabelOffset
            End While

            ' Horizontal shift that lines a label up with its bar: bar width plus half the depth
            ' shift, minus the label's horizontal reach. A label wider than its bar makes this
            ' negative.
            dTranslationForLabel = mWidth + xTranslationForAngle(dAngle, mAdjustedValue) / 2 - (oMaxHeightPoint.X)

            ' If the first label would start left of the origin while gaps exist, the half-gap is
            ' recomputed to absorb the overhang. The width budget shrinks and the origin moves
            ' right by twice the bar count times the reduction. Example: 5 bars going from 12 to 8
            ' shift it by 40.
            If (oTransform.X + dTranslationForLabel + mBarWidth) < 0 And mBarWidth > 0 Then

                dPreviousBarWidth = mBarWidth

                mBarWidth = (((dChartContainerWidth - (iDataCount * mWidth) + dTranslationForLabel) + mBarWidth) / (CDbl(iDataCount) * 2))

                ' The recomputed half-gap is floored at 0, so a large overhang removes the gaps
                ' entirely instead of overlapping the bars.
                If mBarWidth < 0 Then
                    mBarWidth = 0
                End If
                dChartContainerWidth = dChartContainerWidth - (((iDataCount * 2) * (dPreviousBarWidth - mBarWidth)))

                oTransform.X = oTransform.X + (((iDataCount * 2) * (dPreviousBarWidth - mBarWidth)))
            End If

            ' If labels still overhang after the gaps are used up, the label width keeps shrinking
            ' until the first label clears the origin or the width reaches 0.
            While ((oTransform.X + dTranslationForLabel + mBarWidth) < 0) AndAlso (mDiagLabelWidth > 0)
                mDiagLabelWidth -= 1
                If m_bRightToLeft Then
                    oMaxHeightPoint = TranslatePoint(oZeroPoint, 90, mDiagLabelWidth)
                Else
                    oMaxHeightPoint = TranslatePoint(oZeroPoint, 45, mDiagLabelWidth)
                End If
                If bFlip Then
                    oMaxHeightPoint.Y -= dDiagLabelOffset
                Else
                    oMaxHeightPoint.Y += dDiagLabelOffset
                End If
                oMaxHeightPoint.X += dDiagLabelOffset

                dTranslationForLabel = mWidth + xTranslationForAngle(dAngle, mAdjustedValue) / 2 - (oMaxHeightPoint.X)
            End While

            ' Reserves the fitted label reach as the band between the baseline and the axis
            ' labels. The origin moves by the signed vertical reach, and the height budget shrinks
            ' by it.
            If bFlip Then
                dChartContainerHeight = dChartContainerHeight - Math.Abs(oMaxHeightPoint.Y)
                oTransform.Y = (oTransform.Y + oMaxHeightPoint.Y)
            Else
                dChartContainerHeight = (dChartContainerHeight - (oMaxHeightPoint.Y))
                oTransform.Y = (oTransform.Y + oMaxHeightPoint.Y)
            End If
        Else
            dChartContainerHeight = (dChartContainerHeight - (mDiagLabelHeight))
            If bFlip Then
                oTransform.Y = (oTransform.Y - mDiagLabelHeight)
            Else
                oTransform.Y = (oTransform.Y + mDiagLabelHeight)
            End If

            If bUse3DEffect Then
                dTranslationForLabel = (mWidth + xTranslationForAngle(dAngle, mAdjustedValue) + (mBarWidth * 0.5))
            Else
                dTranslationForLabel = (mWidth + xTranslationForAngle(dAngle, mAdjustedValue) + mBarWidth)
            End If
        End If

        ' The longest value string, capped at six characters, decides which string of zeros is
        ' measured for the value-label box. Edit mode measures a single "0" instead.
        Dim iLongestLabel As Integer = 0
        Dim strLongestText As String
        For I As Integer = 0 To iDataCount - 1
            strLongestText = mElementCategories(I)
            If strLongestText.Length > iLongestLabel Then
                iLongestLabel = strLongestText.Length
            End If
        Next

        Select Case iLongestLabel
            Case 1
                strLongestText = "0"
            Case 2
                strLongestText = "00"
            Case 3
                strLongestText = "000"
            Case 4
                strLongestText = "0000"
            Case 5
                strLongestText = "00000"
            Case Else
                strLongestText = "000000"
        End Select

        If m_bEditMode Then
            strLongestText = "0"
        End If

        ' Available height is no longer available for the max label height.
        Select Case m_Settings.AWChartValueFormat
            Case ITTChartSettings.DataValueFormat.AbsCount
                oTextSize = e.Graphics.MeasureString(strLongestText, DataLabelsFont)
            Case ITTChartSettings.DataValueFormat.Per0Dec
                oTextSize = e.Graphics.MeasureString(strLongestText, DataLabelsFont)
            Case ITTChartSettings.DataValueFormat.Per1Dec
                oTextSize = e.Graphics.MeasureString(strLongestText, DataLabelsFont)
            Case ITTChartSettings.DataValueFormat.Per2Dec
                oTextSize = e.Graphics.MeasureString(strLongestText, DataLabelsFont)
        End Select
        dWidth = oTextSize.Width
        dHeight = oTextSize.Height
        ' Leaves room for one value-label height above the tallest bar and one below.
        dChartContainerHeight = dChartContainerHeight - (2 * Math.Abs(dHeight))

        ' Centres the value text over the bar and its depth shift. Example, assuming no depth
        ' shift: a bar 96 wide and text 30 wide give 48 - 15 = 33.
        dStringTranslation = ((mWidth + xTranslationForAngle(dAngle, mAdjustedValue)) / 2 - (dWidth / 2))

        If bUse3DEffect Then
            ' Make certain that the number appear centered in the bar.
            Select Case m_Settings.AWChartValueFormat
                ' Format-specific nudges to the left that pull the measured-zero box onto the
                ' visible digits.
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dStringTranslation = (dStringTranslation - 5)
                Case ITTChartSettings.DataValueFormat.Per0Dec
                Case ITTChartSettings.DataValueFormat.Per1Dec
                Case ITTChartSettings.DataValueFormat.Per2Dec
            End Select
        Else
            ' Make certain that the number appear centered in the bar.
            Select Case m_Settings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dStringTranslation = (dStringTranslation - 10)
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    dStringTranslation = (dStringTranslation - 15)
                Case ITTChartSettings.DataValueFormat.Per1Dec
                    If m_bRightToLeft Then
                        dStringTranslation = (dStringTranslation - 10)
                    End If
                Case ITTChartSettings.DataValueFormat.Per2Dec
                    dStringTranslation = (dStringTranslation - 15)
            End Select
        End If


        ' iFullDataCount counts the inner bars. dAdjustment is the full bar row width: n bars plus
        ' 2n half-gaps. Example: 5 bars of 96 with half-gap 12 give 480 + 24 + 96 = 600.
        Dim iFullDataCount As Integer
        If iDataCount > 1 Then
            iFullDataCount = iDataCount - 1
        Else
            iFullDataCount = 0
        End If

        dAdjustment = ((mWidth * iDataCount) + (mBarWidth * 2)) + ((iFullDataCount * 2) * mBarWidth)

        ' Takes the vertical part of the depth projection, plus 2, off the height left for bar
        ' growth.
        If bUse3DEffect Then
            dChartContainerHeight = (dChartContainerHeight - Math.Abs((yTranslationForAngle(dAngle, mAdjustedValue) + 2)))
        Else
            dChartContainerHeight = (dChartContainerHeight - 2)
        End If
        ' minimize boundary checking
        If dChartContainerHeight < 0 Then
            dChartContainerHeight = 0
        End If


        ' dFactor is pixels per count. Example: 300 pixels of height and a maximum count of 60
        ' give 5, so a count of 12 draws a bar 60 pixels tall. A zero maximum draws every bar at
        ' height 0.
        If dMaxValue > 0 Then
            dFactor = (dChartContainerHeight / dMaxValue)
        Else
            dFactor = 0
        End If

        ' The back corner of the floor sits a depth of mAdjustedValue + 4 from the origin, along
        ' the depth angle.
        oMaxPoint = TranslatePoint(oTransform, dAngle, mAdjustedValue + 4)
        ' Only reached in 3D, because the flat branch clears bDrawOutLine. It draws the floor's
        ' front, back and side edges and fills them light gray, mirrored in right-to-left mode.
        If bDrawOutLine Then
            If m_bRightToLeft Then
                If bUse3DEffect Then
                    mGraphics.AddLine(New Point((pnlChart.Width - oTransform.X), oTransform.Y), New Point((pnlChart.Width - (oTransform.X + dAdjustment)), oTransform.Y))
                    mGraphics.AddLine(New Point((pnlChart.Width - (oMaxPoint.X + dAdjustment)), oMaxPoint.Y), New Point((pnlChart.Width - oMaxPoint.X), oMaxPoint.Y))
                    mGraphics.AddLine(New Point((pnlChart.Width - oTransform.X), oTransform.Y), New Point((pnlChart.Width - oMaxPoint.X), oMaxPoint.Y))
                    Using oPen1 As New Pen(Color.Black, 2)
                        e.Graphics.DrawPath(oPen1, mGraphics)
                        e.Graphics.FillPath(Brushes.LightGray, mGraphics)
                    End Using
                Else
                    mGraphics.AddLine(oTransform, New Point((pnlChart.Width - (oTransform.X + dAdjustment)), oTransform.Y))
                    Using oPen1 As New Pen(Color.Black, 2)
                        e.Graphics.DrawPath(oPen1, mGraphics)
                    End Using
                End If
            Else
                If bUse3DEffect Then
                    mGraphics.AddLine(oTransform, New Point((oTransform.X + dAdjustment), oTransform.Y))
                    mGraphics.AddLine(New Point((oMaxPoint.X + dAdjustment), oMaxPoint.Y), oMaxPoint)
                    mGraphics.AddLine(oTransform, oMaxPoint)
                    Using oPen1 As New Pen(Color.Black, 2)
                        e.Graphics.DrawPath(oPen1, mGraphics)
                        e.Graphics.FillPath(Brushes.LightGray, mGraphics)
                    End Using
                Else
                    mGraphics.AddLine(oTransform, New Point((oTransform.X + dAdjustment), oTransform.Y))
                    Using oPen1 As New Pen(Color.Black, 2)
                        e.Graphics.DrawPath(oPen1, mGraphics)
                    End Using
                End If
            End If
        End If

        ' Refilled with one path per drawn bar. Each bar's left edge is origin + I*(mWidth +
        ' 2*mBarWidth) + mBarWidth. Example: origin 5, width 96 and half-gap 12 put bar 2 at 257,
        ' one pixel above the baseline.
        oSeriesPaths.Clear()

        ' Edit mode colours bars by answer correctness. True/false and yes/no answers are read
        ' through ITTMultiChoiceQuestion.Answers(I) and become green for correct, red for
        ' incorrect and gray for no value. Survey and open-ended questions are all gray, and any
        ' other question type keeps the palette.
        If m_bEditMode Then
            For I As Integer = 0 To iDataCount - 1
                If bFlip Then
                    If m_oQuestion.TPQuestionType = eQuestionType.TrueFalse Or m_oQuestion.TPQuestionType = eQuestionType.YesNo Then
                        Select Case DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(I).ValueType
                            Case eValueType.Correct
                                oColorArray(I) = Color.FromArgb(0, 128, 0)
                            Case eValueType.Incorrect 
                                oColorArray(I) = Color.FromArgb(255, 0, 0)
                            Case eValueType.NoValue
                                oColorArray(I) = Color.FromArgb(128, 128, 128) 
                        End Select
                    End If

                    If m_oQuestion.TPQuestionType = eQuestionType.Survey Or m_oQuestion.TPQuestionType = eQuestionType.OpenEnded Then
                        oColorArray(I) = Color.FromArgb(128, 128, 128)
                    End If
                    oSeriesPaths.Add(DrawBarChart(m_oElements(I) * dFactor, mWidth, oColorArray(I), _
                    New Point((CInt(oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth)), oTransform.Y - 1), dAngle, mAdjustedValue, e))
                End If
            Next
        Else ' In student mode
            ' Student mode draws every bar in its palette colour.
            For I As Integer = 0 To iDataCount - 1
                If bFlip Then
                    oSeriesPaths.Add(DrawBarChart(m_oElements(I) * dFactor, mWidth, oColorArray(I), _
                    New Point((CInt(oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth)), oTransform.Y - 1), dAngle, mAdjustedValue, e))
                End If
            Next
        End If


        ' Add extra space between Y axis and X axis label
        If bFlip Then

            If bUse3DEffect Then
                dChartContainerHeight = dChartContainerHeight - Math.Abs(yTranslationForAngle(dAngle, mAdjustedValue)) + 2
            Else
                dChartContainerHeight = dChartContainerHeight + 2
            End If
        Else

            If bUse3DEffect Then
                dChartContainerHeight = (dChartContainerHeight + Math.Abs(yTranslationForAngle(dAngle, mAdjustedValue)) + 2)
            Else
                dChartContainerHeight = (dChartContainerHeight + 2)
            End If
        End If
        ' Draw the name of the bars
        If bDrawLabels Then
            ' oMatrix and mGraphics are reset for each label, so each rotation applies only to its
            ' own label and does not build up across labels.
            oMatrix = New Matrix

            If m_bRightToLeft Then
                ' This is recomputed from the final, possibly shrunk, label width, without the
                ' dDiagLabelOffset offsets that the fitting loops added.
                oMaxHeightPoint = TranslatePoint(oZeroPoint, 90, mDiagLabelWidth)
            Else
                oMaxHeightPoint = TranslatePoint(oZeroPoint, 45, mDiagLabelWidth)
            End If

            If bFlip Then
                oTransform.Y = (oTransform.Y - oMaxHeightPoint.Y)
            End If


            ' Both directions right-align the text and align it to the top of its box.
            ' Right-to-left mode adds the right-to-left text flag, and left-to-right mode disables
            ' wrapping.
            If m_bRightToLeft Then
                oStringFormat = New StringFormat(StringFormatFlags.DirectionRightToLeft)
                oStringFormat.Alignment = StringAlignment.Far
                oStringFormat.LineAlignment = StringAlignment.Near
            Else
                oStringFormat = New StringFormat(StringFormatFlags.NoWrap)
                oStringFormat.Alignment = StringAlignment.Far
                oStringFormat.LineAlignment = StringAlignment.Near
            End If


            ' Each label box starts at the bar's left edge less half a bar, plus
            ' dTranslationForLabel and dDiagLabelOffset. Left-to-right labels turn -45 degrees
            ' about that corner. Right-to-left labels use the mirrored corner, shifted by the
            ' label reach, and turn +45 degrees.
            If bUse3DEffect Then

                If m_bRightToLeft Then
                    For I As Integer = 0 To iDataCount - 1
                        mGraphics.Reset()
                        oMatrix.Reset()

                        oTextStringF = New RectangleF((pnlChart.Width - (oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset)), oTransform.Y + oMaxHeightPoint.Y, mDiagLabelWidth, mDiagLabelHeight)
                        mGraphics.AddString(m_oAxisLabels(I), DataLabelsFont.FontFamily, DataLabelsFont.Style, DataLabelsFont.Size, oTextStringF, oStringFormat)
                        oMatrix.RotateAt(45, New Point((pnlChart.Width - (oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset)), oTransform.Y + oMaxHeightPoint.Y))
                        mGraphics.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, mGraphics)
                    Next
                Else
                    For I As Integer = 0 To iDataCount - 1
                        mGraphics.Reset()
                        oMatrix.Reset()

                        oTextStringF = New RectangleF((oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset), oTransform.Y, mDiagLabelWidth, mDiagLabelHeight)
                        mGraphics.AddString(m_oAxisLabels(I), DataLabelsFont.FontFamily, DataLabelsFont.Style, DataLabelsFont.Size, oTextStringF, oStringFormat)

                        oMatrix.RotateAt(-45, New Point(oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset, oTransform.Y))
                        mGraphics.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, mGraphics)
                    Next
                End If

            Else 'no 3D effect

                If m_bRightToLeft Then

                    For I As Integer = 0 To iDataCount - 1
                        mGraphics.Reset()
                        oMatrix.Reset()

                        ' The flat chart uses half the padded label height for each box, giving a
                        ' shorter text box than in 3D.
                        oTextStringF = New RectangleF((pnlChart.Width - (oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset)), oTransform.Y + oMaxHeightPoint.Y, mDiagLabelWidth, mDiagLabelHeight / 2)

                        mGraphics.AddString(m_oAxisLabels(I), DataLabelsFont.FontFamily, DataLabelsFont.Style, DataLabelsFont.Size, oTextStringF, oStringFormat)

                        oMatrix.RotateAt(45, New Point((pnlChart.Width - (oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset)), oTransform.Y + oMaxHeightPoint.Y))
                        mGraphics.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, mGraphics)
                    Next
                Else
                    For I As Integer = 0 To iDataCount - 1
                        mGraphics.Reset()
                        oMatrix.Reset()

                        oTextStringF = New RectangleF(oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset, oTransform.Y, mDiagLabelWidth, mDiagLabelHeight / 2)
                        mGraphics.AddString(m_oAxisLabels(I), DataLabelsFont.FontFamily, DataLabelsFont.Style, DataLabelsFont.Size, oTextStringF, oStringFormat)

                        oMatrix.RotateAt(-45, New Point(oTransform.X - (mWidth * 0.5) + (I * mWidth) + (I * 2 * mBarWidth) + (mBarWidth) + (dTranslationForLabel) + dDiagLabelOffset, oTransform.Y))
                        mGraphics.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, mGraphics)
                    Next
                End If


            End If
            oMatrix.Dispose()
            oStringFormat.Dispose()
            oTransform.Y = (oTransform.Y + oMaxHeightPoint.Y)
        End If
        ' Moves the origin up by one value-text height, so value labels are drawn above the bar
        ' tops rather than over them.
        oTransform.Y = (oTransform.Y - dHeight)


        If m_bEditMode Then

            lblChartToggle.Visible = True

            ' Symbols use a font sized from the settings. It is created and disposed under the
            ' same bFlip condition.
            If bFlip Then DataLabelsFont = New Font("Arial Unicode MS", m_Settings.ZENRODORFontSize)
            For I As Integer = 0 To iDataCount - 1
                If bFlip Then
                    If m_oQuestion.TPQuestionType = eQuestionType.TrueFalse Or m_oQuestion.TPQuestionType = eQuestionType.YesNo Then
                        Select Case DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(I).ValueType
                        Case eValueType.Correct
                            ' Correct, incorrect and no-value answers are shown as a check mark, a
                            ' cross and a circle-slash.
                            strValue = "✓"
                        Case eValueType.Incorrect 'False
                            strValue = "✗"
                        Case eValueType.NoValue 'No AnswerValue
                                strValue = "⊘"
                        End Select
                    End If

                    If m_oQuestion.TPQuestionType = eQuestionType.Survey Or m_oQuestion.TPQuestionType = eQuestionType.OpenEnded Then
                        strValue = "⊘"
                    End If
                    ' The value is placed at the bar's left edge + dStringTranslation + 10, and 1
                    ' pixel above the bar top plus the depth's vertical shift. Right-to-left mode
                    ' mirrors that X and subtracts the measured text width, so the text ends at
                    ' the mirrored point.
                    If m_bRightToLeft Then
                        e.Graphics.DrawString(strValue, DataLabelsFont, Brushes.Black, _
                        (pnlChart.Width - (oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth + dStringTranslation + 10)) - e.Graphics.MeasureString(strValue, DataLabelsFont).Width, _
                        (oTransform.Y - (m_oElements(I) * dFactor) + yTranslationForAngle(dAngle, mAdjustedValue)) - 1)
                    Else
                        e.Graphics.DrawString(strValue, DataLabelsFont, Brushes.Black, _
                        (oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth + dStringTranslation + 10), _
                        (oTransform.Y - (m_oElements(I) * dFactor) + yTranslationForAngle(dAngle, mAdjustedValue)) - 1)
                    End If
                End If
            Next
            If bFlip Then DataLabelsFont.Dispose()
        Else
            ' Student mode hides the toggle label and draws the formatted value strings, placed
            ' like the edit-mode symbols.
            lblChartToggle.Visible = False
            For I As Integer = 0 To iDataCount - 1
                If bFlip Then
                    If m_bRightToLeft Then
                            e.Graphics.DrawString(mElementCategories(I), DataLabelsFont, Brushes.Black, _
                                (pnlChart.Width - (oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth + dStringTranslation + 10)) - e.Graphics.MeasureString(mElementCategories(I), DataLabelsFont).Width, _
                                (oTransform.Y - (m_oElements(I) * dFactor) + yTranslationForAngle(dAngle, mAdjustedValue)) - 1)
                    Else
                        e.Graphics.DrawString(mElementCategories(I), DataLabelsFont, Brushes.Black, _
                        (oTransform.X + (I * mWidth) + (I * 2 * mBarWidth) + mBarWidth + dStringTranslation + 10), _
                        (oTransform.Y - (m_oElements(I) * dFactor) + yTranslationForAngle(dAngle, mAdjustedValue)) - 1)
                    End If
                End If
            Next
        End If

        mGraphics.Dispose()

    End Sub

#End Region



End Class
