' Draws bar charts of per-answer values onto a panel with GDI+, either one bar per category
' (DrawRect) or two series side by side in each cluster (DrawDualCharts), flat or angled 3D, and
' mirrored for right-to-left layouts. Both methods size the plot from the control, reserve room
' for 45-degree axis labels, then draw the floor, the bars through DrawBarChart, the rotated axis
' labels and the value labels. Each paint rebuilds oSeriesPaths, which the mouse handlers hit-test
' to set a 1-based iAnswerCorrect. Label, value and divisor arrays are class state that must be
' set before painting, and edit mode also needs CanGraphData to have cached the question.
Option Explicit On
Imports System.Text
Imports System.Globalization

Imports Lorvonia.TTSessionLibrary

Partial Public Class TTChart

    Public Enum ZENRODORChartType
        Chart2D
        Chart3D
    End Enum

    ''' <summary>
    ''' Value label styles: percentages with no, one or two decimals, or the raw count.
    ''' </summary>
    Public Enum DataLabelFormat
        Per0Dec
        Per1Dec
        Per2Dec
        AbsCount
    End Enum

    ''' <summary>
    ''' Placement of a chart (top, left, width and height) together with the value label format to
    ''' use for it.
    ''' </summary>
    Public Structure ChartInformation
        Dim dTop As Double
        Dim dLeft As Double
        Dim dWidth As Double
        Dim dHeight As Double
        Dim eDataLabelFormat As DataLabelFormat
    End Structure

    Private m_bCaptureChartSize As Boolean
    ''' <summary>
    ''' When True, the baseline sits near the bottom of the plot and bars grow upward, because
    ''' TranslatePoint then subtracts Y; both drawing methods draw bars and value labels only while
    ''' it is True.
    ''' </summary>
    Private bFlip As Boolean
    ''' <summary>
    ''' Class-level reference point: the label band is measured from it, and xTranslationForAngle
    ''' and yTranslationForAngle offset from it, so they return bare offsets only while it stays at
    ''' (0,0). The drawing methods declare a local with the same name and reach this one as
    ''' Me.oZeroPoint.
    ''' </summary>
    Private oZeroPoint As Point
    ''' <summary>
    ''' Hit rectangles for the drawn bars, cleared and refilled on each paint in category order; the
    ''' mouse handlers turn a matching index into iAnswerCorrect.
    ''' </summary>
    Private oSeriesPaths As List(Of Rectangle)
    ''' <summary>
    ''' 1-based position of the bar last hit by a mouse click.
    ''' </summary>
    Private iAnswerCorrect As Integer
    ''' <summary>
    ''' Category names drawn as rotated axis labels and shown in the table; DrawRect reads one for
    ''' every element, so it needs at least as many entries as m_oElements.
    ''' </summary>
    Private m_oAxisLabels As String()
    ''' <summary>
    ''' Values per category for the main series; DrawRect draws these alone, and DrawDualCharts
    ''' draws them as the right bar of each pair.
    ''' </summary>
    Private m_oElements As Double()
    ''' <summary>
    ''' Second series for DrawDualCharts, drawn as the left bar of each pair; it may be shorter or
    ''' longer than m_oElements, and missing categories simply lack that bar.
    ''' </summary>
    Private m_oElements2 As Double()
    ''' <summary>
    ''' Denominator for the percentage labels of m_oElements and, in DrawDualCharts, for the share
    ''' that scales its bars; zero makes every percentage label read 0.
    ''' </summary>
    Private m_oDivisor As Integer
    ''' <summary>
    ''' Same role as m_oDivisor, for m_oElements2.
    ''' </summary>
    Private m_oDivisor2 As Integer
    ''' <summary>
    ''' Only when this is a multiple-choice question does the panel paint a chart or react to
    ''' clicks.
    ''' </summary>
    Private m_oQuestion As TTQuestion
    Private m_oLinkedQuestion As TTQuestion
    ''' <summary>
    ''' Cached by CanGraphData and read in edit mode for each answer's ValueType, which picks the
    ''' bar colour and the marker drawn over it.
    ''' </summary>
    Private m_oMCQuestion As ITTMultiChoiceQuestion

    Private _ChartType As ZENRODORChartType
    ''' <summary>
    ''' The drawing methods declare a local _DisplayFont taken from the settings, which hides this
    ''' field inside them.
    ''' </summary>
    Private _DisplayFont As Font
    Private _TableFont As Font
    Private _ChartColors() As Color
    Private _ShowAxisLabels As Boolean
    Private _AngleAxisLabels As Boolean

    ''' <summary>
    ''' Ten answer-name labels and ten count labels created by DrawText and refreshed by UpdateText,
    ''' so each array needs at least ten slots.
    ''' </summary>
    Private oAnswerLabels() As Label
    Private oCountLabels() As Label

    Private m_sChartInfo As ChartInformation

#Region "Properties"

    Private _CanEdit As Boolean
    ''' <summary>
    ''' In edit mode value labels become "0" placeholders, DrawRect colours bars and draws markers
    ''' from each answer's ValueType, and a left click as well as a right click selects a bar
    ''' without opening the menu.
    ''' </summary>
    Public Property CanEdit() As Boolean
        Get
            Return _CanEdit
        End Get
        Set(value As Boolean)
            _CanEdit = value
        End Set
    End Property

    Public Property LinkedQuestion() As TTQuestion
        Get
            Return m_oLinkedQuestion
        End Get
        Set(ByVal Value As TTQuestion)
            m_oLinkedQuestion = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Returns True only for multiple-choice questions and, as a side effect, caches the cast
    ''' question in m_oMCQuestion or clears it; edit-mode drawing later reads that cached question.
    ''' </summary>
    Public Function CanGraphData(ByVal oQuestion As TTQuestion) As Boolean

        Select Case oQuestion.BaseQuestionType
            Case eQuestionType.MultiChoice
                m_oMCQuestion = CType(oQuestion, ITTMultiChoiceQuestion)
                Return True
            Case Else
                m_oMCQuestion = Nothing
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Caps each axis label at 15 characters: a longer one keeps its first 12 and gains "...", so a
    ''' 20-character name becomes 15 characters. A Nothing array is left alone.
    ''' </summary>
    Private Sub TrimAnswers()

        Dim i As Integer
        If m_oAxisLabels IsNot Nothing Then
            For i = 0 To m_oAxisLabels.Length - 1
                If m_oAxisLabels(i).Length > 15 Then
                    m_oAxisLabels(i) = m_oAxisLabels(i).Substring(0, 12) + "..."
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills oDataLabels, which must already hold at least oElements.Length slots, with one
    ''' right-aligned text per value; edit mode writes "0" for each. dElementMaxValue only sets the
    ''' width of count labels and is not changed here.
    ''' </summary>
    Public Sub DetermineDataLabels(ByRef oDataLabels As String(), ByVal oElements As Double(), ByRef dElementMaxValue As Double, ByVal oDivisor As Integer)

        Dim i As Integer
        Dim iCountPlaces As Integer
        Dim iPercentPlaces As Integer
        Dim iDecimalPlaces As Integer

        If _CanEdit Then
            For i = 0 To oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                oDataLabels(i) = "0"
            Next
        Else
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    ' The count width is the digit count of the rounded maximum, so with a maximum
                    ' of 120 each count is padded to 3 characters and 7 becomes "  7".
                    iCountPlaces = CInt(dElementMaxValue).ToString.Length
                    For i = 0 To oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                        oDataLabels(i) = CStr(CInt(oElements(i)))
                        oDataLabels(i) = oDataLabels(i).PadLeft(iCountPlaces, Chr(32))
                    Next

                Case ITTChartSettings.DataValueFormat.Per0Dec
                    ' Each percentage format rounds the ratio to iDecimalPlaces before multiplying
                    ' by 100, so 2 places give whole percents, 3 give one decimal and 4 give two,
                    ' then pads the number to iPercentPlaces before the % sign.
                    iPercentPlaces = 3
                    iDecimalPlaces = 2

                Case ITTChartSettings.DataValueFormat.Per1Dec
                    iPercentPlaces = 5
                    iDecimalPlaces = 3

                Case ITTChartSettings.DataValueFormat.Per2Dec
                    iPercentPlaces = 6
                    iDecimalPlaces = 4

            End Select

            ' Per0Dec with value 1 and divisor 4: the ratio 0.25 times 100 is 25, padded to 3 as "
            ' 25", then " 25%". Per1Dec with 1 of 8: 0.125 gives 12.5, padded to 5 as " 12.5%".
            ' CStr follows the current culture's decimal separator.
            If Common.m_oSettings.AWChartValueFormat <> ITTChartSettings.DataValueFormat.AbsCount Then
                For i = 0 To oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                    If oDivisor = 0 Then
                        ' A zero divisor skips the division and pads a plain 0, giving "  0%" for
                        ' Per0Dec.
                        oDataLabels(i) = "0"
                    Else
                        oDataLabels(i) = CStr(System.Math.Round(Val(oElements(i) / oDivisor), iDecimalPlaces) * 100)
                    End If
                    oDataLabels(i) = oDataLabels(i).PadLeft(iPercentPlaces, Chr(32))
                    oDataLabels(i) += "%"
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Paints two series per category as a pair of bars sharing one cluster: m_oElements2 on the
    ''' left in blue and m_oElements on the right in red. The cluster count is the longer array's
    ''' length; a category missing from one series just lacks that bar and label.
    ''' </summary>
    Public Sub DrawDualCharts(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim dClusterGap As Double
        Dim dPctOfClusterWidth As Double
        Dim dTotalBarWidth As Double
        Dim dExtraClusterSpace As Double
        Dim dValue As Double
        Dim dMaxDataValue As Double
        Dim dMaxDataValue2 As Double
        Dim dMaxValue As Double
        Dim dWidestLabel As Double
        Dim dTallestFromAngledLabels As Double

        Dim dLowerHorizLimit As Double
        Dim dDepth As Double
        Dim dValueAreaHeight As Double
        Dim dHorizOffset As Double
        Dim dValueAreaWidth As Double
        Dim iIterations As Integer
        Dim iLoop1 As Integer
        Dim iLoop2 As Integer
        Dim iLongestLabel As Integer

        Dim iSeriesCount As Integer
        Dim dBarWidth As Double
        Dim dBarHeight As Double
        Dim dBarHeight2 As Double

        Dim bDrawBackground As Boolean
        Dim bDrawRuler As Boolean

        Dim oDefaultColors() As Color

        Dim ob3DChart As Boolean

        Dim oZeroPoint As Point
        Dim oOrigin2 As Point
        Dim oBarOrigin As Point
        Dim oBarAreaPath As Drawing2D.GraphicsPath
        Dim oSeriesRect As Rectangle
        Dim _DisplayFont As Font = Common.m_oSettings.DisplayFont

        Dim oDataLabelBasis As SizeF
        Dim sDataLabel As String
        Dim dDataLabelWidth As Double
        Dim dDataLabelHeight As Double

        Dim dLabelValue As Double
        Dim dMaxRating As Double
        Dim iaSeriesColors(9) As Color

        iaSeriesColors(0) = Common.m_oSettings(0)
        iaSeriesColors(1) = Common.m_oSettings(1)
        iaSeriesColors(2) = Common.m_oSettings(2)
        iaSeriesColors(3) = Common.m_oSettings(3)
        iaSeriesColors(4) = Common.m_oSettings(4)
        iaSeriesColors(5) = Common.m_oSettings(5)
        iaSeriesColors(6) = Common.m_oSettings(6)
        iaSeriesColors(7) = Common.m_oSettings(7)
        iaSeriesColors(8) = Common.m_oSettings(8)
        iaSeriesColors(9) = Common.m_oSettings(9)
        oDefaultColors = iaSeriesColors

        ob3DChart = False
        If Common.m_oSettings.AWChartType = ITTChartSettings.TTChartType.Chart3D Then
            ob3DChart = True
        End If
        bDrawBackground = True
        bDrawRuler = True
        oSeriesRect = Nothing
        oDataLabelBasis = Nothing

        iSeriesCount = m_oElements.Length

        oBarAreaPath = New Drawing2D.GraphicsPath

        'Loop through here and determine the max value for each data set
        iSeriesCount = IIf(m_oElements.Length < m_oElements2.Length, m_oElements2.Length, m_oElements.Length)

        ' Each series' maximum is kept apart because percentage mode scales each series by its own
        ' maximum; indexes past a shorter array are skipped. Both maxima start at 0, so data with
        ' no positive value leaves them at 0.
        For iLoop1 = 0 To iSeriesCount - 1

            If iLoop1 < m_oElements.Length Then
                dValue = m_oElements(iLoop1)

                If dValue > dMaxDataValue Then
                    dMaxDataValue = dValue
                End If
            End If

            If iLoop1 < m_oElements2.Length Then
                dValue = m_oElements2(iLoop1)

                If dValue > dMaxDataValue2 Then
                    dMaxDataValue2 = dValue
                End If
            End If

        Next
        ' The overall maximum sets the count-label width shared by both label sets and the common
        ' bar scale in count mode.
        dMaxValue = IIf(dMaxDataValue > dMaxDataValue2, dMaxDataValue, dMaxDataValue2) 'look for the max data value

        Dim m_oDataLabels As String()
        Dim m_oDataLabels2 As String()

        ' Each label array matches its own series length, and each series is formatted with its
        ' own divisor.
        m_oDataLabels = New String(m_oElements.Length - 1) {}
        m_oDataLabels2 = New String(m_oElements2.Length - 1) {}

        DetermineDataLabels(m_oDataLabels, m_oElements, dMaxValue, m_oDivisor)
        DetermineDataLabels(m_oDataLabels2, m_oElements2, dMaxValue, m_oDivisor2)

        oZeroPoint = Nothing
        oOrigin2 = Nothing
        ' The plot starts 75 pixels narrower than the control and at its full height, gets floors
        ' of 100 and 325, and loses 30 and 5 more pixels once the origin is placed.
        dValueAreaWidth = Me.Width - 75
        dValueAreaHeight = Me.Height
        ' In 3D the value 35 is later passed where TranslatePoint expects an angle, so slanted
        ' faces run at 35 degrees, and a cluster share of 0.333333 makes their length about a
        ' third of a bar width.
        If ob3DChart = True Then
            dDepth = 35
            dPctOfClusterWidth = 0.333333
            bDrawBackground = True
        Else
            dPctOfClusterWidth = 0.0
            bDrawBackground = False
        End If
        ' With no categories nothing is drawn, and oSeriesPaths keeps the rectangles from the
        ' previous paint.
        If iSeriesCount < 1 Then
            Exit Sub
        End If

        'If the height is less than some default it will cause problems with the drawing of the chart
        'so if it's some small value set it to something larger
        If dValueAreaWidth < 100 Then
            dValueAreaWidth = 100
        End If

        If dValueAreaHeight < 325 Then
            dValueAreaHeight = 325
        End If

        ' With bFlip the origin starts 5 pixels above the bottom of the plot height, 50 pixels in
        ' when right-to-left and 5 otherwise; without it the origin is (5,5).
        If bFlip = True Then
            If Common.m_bRightToLeft = True Then
                oOrigin2 = New Point(50, CInt(dValueAreaHeight - 5))
            Else
                oOrigin2 = New Point(5, CInt(dValueAreaHeight - 5))
            End If
            oZeroPoint = Me.oZeroPoint
        Else
            oOrigin2 = New Point(5, 5)
            oZeroPoint = Me.oZeroPoint
        End If
        dValueAreaWidth -= 30

        dValueAreaHeight -= 5

        '-----find the bar width--------
        dBarWidth = 0.0
        ' Each cluster holds two bars, hence the division by iSeriesCount * 2. In 3D the width is
        ' then cut by p/(1+p), a quarter for p of 0.333333: 600 pixels over 3 categories gives
        ' 600*0.85/6 = 85, cut to 63.75, while 2D gives 600*0.8/6 = 80.
        If dBarWidth = 0.0 Then
            If ob3DChart = True Then
                dBarWidth = dValueAreaWidth * 0.85 / (iSeriesCount * 2)
                dBarWidth -= (dBarWidth / ((1 + dPctOfClusterWidth) / dPctOfClusterWidth))
            Else
                dBarWidth = dValueAreaWidth * 0.8 / (iSeriesCount * 2)
            End If

            ' If biggest bar would be bigger than bar width, let 'er slide
            If dBarWidth > Screen.PrimaryScreen.WorkingArea.Width * 0.15 Then
                ' No bar gets wider than 15% of the primary screen's working-area width, whatever
                ' the control size.
                dBarWidth = Screen.PrimaryScreen.WorkingArea.Width * 0.15
            End If

        End If

        If ob3DChart Then
            ' The plot loses the horizontal reach of the depth offset, measured from the reference
            ' point, plus a 2-pixel allowance added back.
            dClusterGap = dBarWidth * (dPctOfClusterWidth)
            dValueAreaWidth = dValueAreaWidth - Math.Abs(TranslatePoint(oZeroPoint, CSng(dDepth), dClusterGap).X) + 2
        End If

        '-------Now we want to find dExtraClusterSpare-------
        If (iSeriesCount * 2) * dBarWidth < dValueAreaWidth Then
            ' Leftover width is split evenly as padding on both sides of every cluster: 570 pixels
            ' holding 3 clusters of two 80-pixel bars leaves 90, so 15 per side. With no leftover
            ' the padding stays 0.
            dExtraClusterSpace = (dValueAreaWidth - (iSeriesCount * 2 * dBarWidth)) / (iSeriesCount * 2)
        End If

        dWidestLabel = 0.0
        dTallestFromAngledLabels = 0.0

        'loop through and find the longest and tallest labels
        For iLoop1 = 0 To iSeriesCount - 1
            ' Only categories that have a name are measured; the widest and tallest text set the
            ' band reserved for rotated axis labels, widened by 60 and heightened by 25 pixels
            ' below.
            If iLoop1 < m_oAxisLabels.Length Then
                oDataLabelBasis = e.Graphics.MeasureString(m_oAxisLabels(iLoop1), _DisplayFont)
                If oDataLabelBasis.Width > dWidestLabel Then dWidestLabel = oDataLabelBasis.Width
                If oDataLabelBasis.Height > dTallestFromAngledLabels Then dTallestFromAngledLabels = oDataLabelBasis.Height

            End If
        Next
        dTallestFromAngledLabels += 25
        dWidestLabel += 60

        If bDrawRuler Then
            ' dMaxRating is h/√2, the horizontal and vertical reach of a label height h tilted 45
            ' degrees; a 15-pixel label grown to 40 gives about 28.3.
            dMaxRating = System.Math.Sqrt((dTallestFromAngledLabels ^ 2) / 2)
            If Common.m_bRightToLeft = True Then
                ' The label band corner is the reference point moved by the band width at 45
                ' degrees, or 90 when right-to-left, then pushed by dMaxRating right and down, or
                ' up when flipped.
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
            Else
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
            End If
            If bFlip = True Then
                oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
            Else
                oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
            End If
            oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
            ' Shrinks the band a pixel at a time until its corner lies within half the plot
            ' height. From (0,0), a 260-pixel band reaches about 184 plus 28 for the tilt, so on a
            ' 400-pixel plot it shrinks to about 243 pixels.
            Do While Math.Abs(oZeroPoint.Y) > dValueAreaHeight * 0.5 AndAlso dWidestLabel > 0
                dWidestLabel -= 1
                If Common.m_bRightToLeft = True Then
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
                Else
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
                End If
                If bFlip = True Then
                    oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
                Else
                    oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
                End If
                oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
            Loop
            ' Bar width plus half the depth offset, minus the band's horizontal reach; together
            ' with the origin and padding a negative total means the first rotated label would
            ' start left of the panel.
            dLowerHorizLimit = dBarWidth + xTranslationForAngle(dDepth, dClusterGap) / 2 - oZeroPoint.X 'the half of the total extra width that is due to 3d

            '----Now if we need a horizontal translation, add it-----
            If (oOrigin2.X + dLowerHorizLimit) + dExtraClusterSpace < 0 And dExtraClusterSpace > 0 Then

                ' When that happens, padding is recomputed so the overshoot is spread over every
                ' cluster side and floored at 0, and the plot narrows while the origin moves right
                ' by the padding given up. Example: 3 clusters, 80-pixel bars, padding 15, limit
                ' -40, origin 5: padding becomes (90-40+15)/6 ≈ 10.8 and the origin moves 25
                ' pixels to 30.
                dValue = dExtraClusterSpace
                dExtraClusterSpace = ((dValueAreaWidth - (iSeriesCount * 2 * dBarWidth)) + dLowerHorizLimit + dExtraClusterSpace) / (iSeriesCount * 2)
                If dExtraClusterSpace < 0 Then dExtraClusterSpace = 0

                dValueAreaWidth -= ((iSeriesCount * 2) * (dValue - dExtraClusterSpace))
                oOrigin2.X = CInt(oOrigin2.X + ((iSeriesCount * 2) * (dValue - dExtraClusterSpace)))

            End If
            '----------

            Do While (oOrigin2.X + dLowerHorizLimit) + dExtraClusterSpace < 0 AndAlso dWidestLabel > 0
                ' If the padding change was not enough, the band keeps shrinking a pixel at a time
                ' until the first label starts at or right of the panel edge or the band width
                ' reaches 0.
                dWidestLabel -= 1
                If Common.m_bRightToLeft = True Then
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
                Else
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
                End If
                If bFlip = True Then
                    oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
                Else
                    oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
                End If
                oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
                dLowerHorizLimit = dBarWidth + xTranslationForAngle(dDepth, dClusterGap) / 2 - oZeroPoint.X 'the half of the total extra width that is due to 3d

            Loop
            ' The plot loses the band's height and the origin shifts by its Y; with bFlip that Y
            ' is negative, so the baseline moves up above the labels.
            If bFlip = True Then
                dValueAreaHeight -= Math.Abs(oZeroPoint.Y)
                oOrigin2.Y = oOrigin2.Y + oZeroPoint.Y
            Else
                dValueAreaHeight -= oZeroPoint.Y
                oOrigin2.Y = oOrigin2.Y + oZeroPoint.Y
            End If
        Else
            dValueAreaHeight -= dTallestFromAngledLabels
            If bFlip = True Then
                oOrigin2.Y = CInt(oOrigin2.Y - dTallestFromAngledLabels)
            Else
                oOrigin2.Y = CInt(oOrigin2.Y + dTallestFromAngledLabels)
            End If

            If ob3DChart Then
                dLowerHorizLimit = (dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) + (dExtraClusterSpace * 0.5)
            Else
                dLowerHorizLimit = (dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) + (dExtraClusterSpace)
            End If

        End If '---end of bDrawRuler

        iLongestLabel = 0
        ' The longest formatted label picks a template of that many zeros, capped at six, whose
        ' measured size stands in for every value label's width and height; " 12.5%" has 6
        ' characters, so "000000" is measured. In edit mode the template is a single 0.
        For iLoop2 = 0 To m_oDataLabels.Length - 1
            sDataLabel = m_oDataLabels(iLoop2)
            If sDataLabel.Length > iLongestLabel Then
                iLongestLabel = sDataLabel.Length
            End If
        Next

        Select Case iLongestLabel
            Case 1
                sDataLabel = "0"
            Case 2
                sDataLabel = "00"
            Case 3
                sDataLabel = "000"
            Case 4
                sDataLabel = "0000"
            Case 5
                sDataLabel = "00000"
            Case Else
                sDataLabel = "000000"
        End Select

        If _CanEdit Then
            sDataLabel = "0"
        End If

        ' A format outside these four leaves oDataLabelBasis empty, so label width and height come
        ' out as 0.
        Select Case Common.m_oSettings.AWChartValueFormat
            Case ITTChartSettings.DataValueFormat.AbsCount
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per0Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per1Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per2Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
        End Select
        dDataLabelWidth = oDataLabelBasis.Width
        dDataLabelHeight = oDataLabelBasis.Height

        ' Two label heights are taken off the plot height as room for the value labels over the
        ' bars.
        dValueAreaHeight -= 2 * (Math.Abs(dDataLabelHeight))

        ' Centres a label over a bar plus half the depth offset, then nudges it left by fixed
        ' amounts that depend on the style and format, and for Per1Dec in 2D on the text
        ' direction.
        dHorizOffset = ((dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) / 2) - (dDataLabelWidth / 2)
        If ob3DChart Then
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dHorizOffset -= 5
                Case ITTChartSettings.DataValueFormat.Per0Dec
                Case ITTChartSettings.DataValueFormat.Per1Dec
                Case ITTChartSettings.DataValueFormat.Per2Dec
            End Select
        Else
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dHorizOffset -= 10
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    dHorizOffset -= 15
                Case ITTChartSettings.DataValueFormat.Per1Dec
                    If Common.m_bRightToLeft Then
                        dHorizOffset -= 10
                    End If
                Case ITTChartSettings.DataValueFormat.Per2Dec
                    dHorizOffset -= 15
            End Select
        End If

        If iSeriesCount > 1 Then
            iIterations = iSeriesCount - 1
        Else
            iIterations = 0
        End If
        ' Floor length is n clusters of two bars plus 2 paddings per cluster, written as 2 +
        ' 2(n-1): 3 clusters of 80-pixel bars with padding 15 gives 480 + 30 + 60 = 570, the whole
        ' area.
        dTotalBarWidth = ((dBarWidth * 2) * iSeriesCount) + (dExtraClusterSpace * 2) + (dExtraClusterSpace * 2 * iIterations)

        If ob3DChart Then
            ' 3D removes the depth offset's vertical reach plus 2 pixels, 2D only 2; a negative
            ' plot height is floored at 0.
            dValueAreaHeight -= Math.Abs(yTranslationForAngle(dDepth, dClusterGap) + 2)
        Else
            dValueAreaHeight -= 2
        End If

        If dValueAreaHeight < 0 Then
            dValueAreaHeight = 0
        End If

        ' Bar scales are pixels per unit of value. In count mode both series share plot height /
        ' overall maximum, so equal counts give equal bars.
        If dMaxValue > 0 Then

            If Common.m_oSettings.AWChartValueFormat = ITTChartSettings.DataValueFormat.AbsCount Then
                dBarHeight = (dValueAreaHeight / dMaxValue)
                dBarHeight2 = (dValueAreaHeight / dMaxValue)
            Else

                ' The series whose largest share of its divisor is bigger fills the full height
                ' and the other is scaled by the ratio of shares. With a 300-pixel plot, series
                ' one topping at 50 of 100 and series two at 20 of 80, dBarHeight is 6 and
                ' dBarHeight2 is 300*0.5/20 = 7.5, so the tallest bars are 300 and 150 pixels. A
                ' series whose maximum is 0 gets scale 0.
                Dim dMaxShare As Double
                Dim dMaxShare2 As Double
                dMaxShare = dMaxDataValue / m_oDivisor
                dMaxShare2 = dMaxDataValue2 / m_oDivisor2

                If dMaxDataValue2 = 0 Then
                    dBarHeight = (dValueAreaHeight / dMaxDataValue)
                    dBarHeight2 = 0.0
                ElseIf dMaxDataValue = 0 Then
                    dBarHeight2 = (dValueAreaHeight / dMaxDataValue2)
                    dBarHeight = 0.0
                ElseIf dMaxShare > dMaxShare2 Then
                    dBarHeight = (dValueAreaHeight / dMaxDataValue)
                    dBarHeight2 = (dValueAreaHeight * (dMaxShare2 / dMaxShare)) / dMaxDataValue2
                Else
                    dBarHeight2 = (dValueAreaHeight / dMaxDataValue2)
                    dBarHeight = (dValueAreaHeight * (dMaxShare / dMaxShare2)) / dMaxDataValue
                End If

            End If

        Else
            ' With no positive value the main scale is 0 and dBarHeight2 keeps its starting 0, so
            ' every bar is drawn flat.
            dBarHeight = 0.0
        End If

        ' The local oZeroPoint now becomes the back-left corner of the floor: the origin moved
        ' along the depth angle by the cluster gap plus 4 pixels.
        oZeroPoint = TranslatePoint(oOrigin2, CSng(dDepth), dClusterGap + 4)

        '---------Draw background rectangle--------
        If bDrawBackground Then

            ' In 3D the floor is a grey shape outlined in black from the front edge, back edge and
            ' left side; in 2D only the front baseline is drawn. Right-to-left mirrors each x as
            ' panel width minus x.
            If Common.m_bRightToLeft Then
                If ob3DChart Then
                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - oOrigin2.X, oOrigin2.Y), New Point(pnlChartDisplay.Width - (oOrigin2.X + dTotalBarWidth), oOrigin2.Y))
                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - (oZeroPoint.X + dTotalBarWidth), oZeroPoint.Y), New Point(pnlChartDisplay.Width - oZeroPoint.X, oZeroPoint.Y))
                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - oOrigin2.X, oOrigin2.Y), New Point(pnlChartDisplay.Width - oZeroPoint.X, oZeroPoint.Y))

                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                    e.Graphics.FillPath(New SolidBrush(Color.LightGray), oBarAreaPath)
                Else
                    oBarAreaPath.AddLine(oOrigin2, New Point(pnlChartDisplay.Width - (oOrigin2.X + dTotalBarWidth), oOrigin2.Y))
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                End If
            Else
                If ob3DChart Then
                    oBarAreaPath.AddLine(oOrigin2, New Point(oOrigin2.X + dTotalBarWidth, oOrigin2.Y))
                    oBarAreaPath.AddLine(New Point(oZeroPoint.X + dTotalBarWidth, oZeroPoint.Y), oZeroPoint)
                    oBarAreaPath.AddLine(oOrigin2, oZeroPoint)
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                    e.Graphics.FillPath(New SolidBrush(Color.LightGray), oBarAreaPath)
                Else
                    oBarAreaPath.AddLine(oOrigin2, New Point(oOrigin2.X + dTotalBarWidth, oOrigin2.Y))
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                End If
            End If
        End If

        ' Rectangles are rebuilt in cluster order, so index i of oSeriesPaths matches category i
        ' whenever bars are drawn.
        oSeriesPaths.Clear()
        'IMPORTANT: At this point the oOrigin points are pointing to the top left
        'of the cluster.  This should be good for doing the calculations, but
        'for actually drawing the series I want the Origin point at the top left
        'of the first series, it's easier to draw that way

        For iLoop1 = 0 To iSeriesCount - 1
            If bFlip = True Then

                dLabelValue = 0

                ' Cluster i starts i*(2*bar + 2*padding) + padding right of the origin: with
                ' 80-pixel bars and padding 15, cluster 1 starts 205 pixels in and its right bar
                ' at 285.
                dValue = (dBarWidth * 2) * iLoop1 + (dExtraClusterSpace * 2 * iLoop1) + dExtraClusterSpace

                oBarOrigin = New Point(CInt(oOrigin2.X + dValue), oOrigin2.Y - 1)

                'this is the series on the left
                If iLoop1 < m_oElements2.Length Then
                    ' Bar height in pixels is the value times its series scale; the depth angle
                    ' and cluster gap fill DrawBarChart's angle and depth parameters.
                    dLabelValue = m_oElements2(iLoop1) * dBarHeight2
                    oSeriesRect = DrawBarChart(dLabelValue, dBarWidth, Color.Blue, oBarOrigin, dDepth, dClusterGap, e)
                End If
                'this is the series on the right
                If iLoop1 < m_oElements.Length Then
                    oBarOrigin.X = CInt(oBarOrigin.X + dBarWidth)
                    dLabelValue = m_oElements(iLoop1) * dBarHeight
                    oSeriesRect = DrawBarChart(dLabelValue, dBarWidth, Color.Red, oBarOrigin, dDepth, dClusterGap, e)
                End If
                ' One rectangle per cluster is stored, the one returned for the last bar drawn in
                ' it, which is the right bar whenever m_oElements covers that category.
                oSeriesPaths.Add(oSeriesRect)

            End If

        Next iLoop1

        '-----------------
        If bFlip = True Then
            If ob3DChart Then
                dValueAreaHeight = dValueAreaHeight - Math.Abs(yTranslationForAngle(dDepth, dClusterGap)) + 2
            Else
                dValueAreaHeight += 2 'the half of the total extra height that is due to 3d
            End If
        Else
            If ob3DChart Then
                dValueAreaHeight = dValueAreaHeight + Math.Abs(yTranslationForAngle(dDepth, dClusterGap)) + 2
            Else
                dValueAreaHeight += 2 'the half of the total extra height that is due to 3d
            End If
        End If

        '--------Draw Axis Title and Ruler------
        If bDrawRuler Then
            ' The band corner is recomputed without the dMaxRating push, and with bFlip the origin
            ' moves back down by its height to where the left-to-right label boxes are anchored;
            ' right-to-left boxes add that Y back.
            Dim oMatrix As New Drawing2D.Matrix

            If Common.m_bRightToLeft Then
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
            Else
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
            End If

            If bFlip = True Then
                oOrigin2.Y -= oZeroPoint.Y
            End If

            ' Far alignment pushes each label's text to the end of its box, the end that rotation
            ' swings toward the bars.
            Dim oStringformat As StringFormat
            If Common.m_bRightToLeft Then
                oStringformat = New StringFormat(StringFormatFlags.DirectionRightToLeft)
                oStringformat.Alignment = StringAlignment.Far
                oStringformat.LineAlignment = StringAlignment.Near
            Else
                oStringformat = New StringFormat(StringFormatFlags.NoWrap)
                oStringformat.Alignment = StringAlignment.Far
                oStringformat.LineAlignment = StringAlignment.Near
            End If

            If ob3DChart Then
                If Common.m_bRightToLeft Then
                    ' Right-to-left mirrors each anchor against the panel width and rotates by +45
                    ' instead of -45.
                    For iLoop2 = 0 To m_oAxisLabels.Length - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        Dim oRect As RectangleF = New RectangleF(pnlChartDisplay.Width - (oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y + oZeroPoint.Y, dWidestLabel, dTallestFromAngledLabels)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(45, New Point(CInt(pnlChartDisplay.Width - (oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating)), oOrigin2.Y + oZeroPoint.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                Else
                    For iLoop2 = 0 To m_oAxisLabels.Length - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()

                        ' The box is as long as the band and rotates about its start, so with the
                        ' reference point at (0,0) the right-aligned text ends bar width plus half
                        ' the depth offset past the cluster start, the middle of the pair.
                        Dim oRect As RectangleF = New RectangleF(oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating, oOrigin2.Y, dWidestLabel, dTallestFromAngledLabels)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(-45, New Point(CInt(oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                End If
            Else
                If Common.m_bRightToLeft Then
                    For iLoop2 = 0 To m_oAxisLabels.Length - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        ' The 2D boxes are half as tall as the 3D ones; positions are otherwise
                        ' the same.
                        Dim oRect As RectangleF = New RectangleF(pnlChartDisplay.Width - (oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y + oZeroPoint.Y, dWidestLabel, dTallestFromAngledLabels / 2)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)
                        oMatrix.RotateAt(45, New Point(CInt(pnlChartDisplay.Width - (oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating)), oOrigin2.Y + oZeroPoint.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                Else
                    For iLoop2 = 0 To m_oAxisLabels.Length - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        Dim oRect As RectangleF = New RectangleF(oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating, oOrigin2.Y, dWidestLabel, dTallestFromAngledLabels / 2)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(-45, New Point(CInt(oOrigin2.X + (iLoop2 * (dBarWidth * 2)) + (iLoop2 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                End If
            End If

            '--This is added on because there is 1 space free due to the label vertical offset
            oOrigin2.Y += oZeroPoint.Y

        End If

        ' Value labels sit one text line above the bar tops: y is this baseline minus the bar's
        ' pixel height plus the depth offset's Y, which is negative when flipped and lifts 3D
        ' labels over the top face, less one pixel.
        oOrigin2.Y = CInt(oOrigin2.Y - dDataLabelHeight)

        For iLoop1 = 0 To iSeriesCount - 1

            ' Labels, like bars, are drawn only with bFlip; right-to-left subtracts the measured
            ' text width so each label ends at the mirrored position.
            If bFlip = True Then
                If Common.m_bRightToLeft Then
                    If iLoop1 < m_oDataLabels.Length Then
                        ' The first set's label is shifted one bar width to the left, over its
                        ' mirrored bar in the cluster.
                        e.Graphics.DrawString(m_oDataLabels(iLoop1), _DisplayFont, Brushes.Black, _
                           CSng(pnlChartDisplay.Width - (oOrigin2.X + (iLoop1 * (dBarWidth * 2)) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10) - e.Graphics.MeasureString(m_oDataLabels(iLoop1), _DisplayFont).Width - dBarWidth), _
                           CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))
                    End If

                    If iLoop1 < m_oDataLabels2.Length Then
                        e.Graphics.DrawString(m_oDataLabels2(iLoop1), _DisplayFont, Brushes.Black, _
                            CSng(pnlChartDisplay.Width - (oOrigin2.X + (iLoop1 * (dBarWidth * 2)) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10) - e.Graphics.MeasureString(m_oDataLabels2(iLoop1), _DisplayFont).Width), _
                            CSng(oOrigin2.Y - m_oElements2(iLoop1) * dBarHeight2 + yTranslationForAngle(dDepth, dClusterGap) - 1))

                    End If
                Else
                    If iLoop1 < m_oDataLabels.Length Then
                        ' Left to right, the first series' label moves one bar width right over
                        ' the right bar of the pair; the second series keeps the cluster's left
                        ' position.
                        e.Graphics.DrawString(m_oDataLabels(iLoop1), _DisplayFont, Brushes.Black, _
                           CSng(oOrigin2.X + (iLoop1 * (dBarWidth * 2)) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10 + dBarWidth), _
                           CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))

                    End If

                    If iLoop1 < m_oDataLabels2.Length Then
                        e.Graphics.DrawString(m_oDataLabels2(iLoop1), _DisplayFont, Brushes.Black, _
                                        CSng(oOrigin2.X + (iLoop1 * (dBarWidth * 2)) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10), _
                                        CSng(oOrigin2.Y - m_oElements2(iLoop1) * dBarHeight2 + yTranslationForAngle(dDepth, dClusterGap) - 1))

                    End If
                End If
            End If
        Next iLoop1

    End Sub

    ''' <summary>
    ''' Paints one bar per value of m_oElements, coloured from the settings' ten colours or by
    ''' answer value type in edit mode, so it handles at most ten values and needs an axis label for
    ''' each. Layout matches DrawDualCharts with one bar per cluster instead of two.
    ''' </summary>
    Public Sub DrawRect(ByRef e As System.Windows.Forms.PaintEventArgs)

        Dim iLoop1 As Integer
        Dim iLoop2 As Integer
        Dim dClusterGap As Double
        Dim dPctOfClusterWidth As Double
        Dim dTotalBarWidth As Double
        Dim dExtraClusterSpace As Double
        Dim dValue As Double
        Dim dMaxDataValue As Double
        Dim dWidestLabel As Double
        Dim dTallestFromAngledLabels As Double

        Dim dLowerHorizLimit As Double
        Dim dDepth As Double
        Dim dValueAreaHeight As Double
        Dim dHorizOffset As Double
        Dim dValueAreaWidth As Double
        Dim iIterations As Integer
        Dim iLongestLabel As Integer

        Dim iSeriesCount As Integer
        Dim dBarWidth As Double
        Dim dBarHeight As Double

        Dim bDrawBackground As Boolean
        Dim bDrawRuler As Boolean

        Dim oDefaultColors() As Color

        Dim ob3DChart As Boolean

        Dim oZeroPoint As Point
        Dim oOrigin2 As Point
        Dim oBarAreaPath As Drawing2D.GraphicsPath
        Dim oSeriesRect As Rectangle
        Dim _DisplayFont As Font = Common.m_oSettings.DisplayFont

        Dim oDataLabelBasis As SizeF
        Dim sDataLabel As String
        Dim dDataLabelWidth As Double
        Dim dDataLabelHeight As Double

        Dim dMaxRating As Double
        ' Bars index this by category, which is where the ten-value limit comes from.
        Dim iaSeriesColors(9) As Color

        iaSeriesColors(0) = Common.m_oSettings(0)
        iaSeriesColors(1) = Common.m_oSettings(1)
        iaSeriesColors(2) = Common.m_oSettings(2)
        iaSeriesColors(3) = Common.m_oSettings(3)
        iaSeriesColors(4) = Common.m_oSettings(4)
        iaSeriesColors(5) = Common.m_oSettings(5)
        iaSeriesColors(6) = Common.m_oSettings(6)
        iaSeriesColors(7) = Common.m_oSettings(7)
        iaSeriesColors(8) = Common.m_oSettings(8)
        iaSeriesColors(9) = Common.m_oSettings(9)
        oDefaultColors = iaSeriesColors

        ob3DChart = False
        If Common.m_oSettings.AWChartType = ITTChartSettings.TTChartType.Chart3D Then
            ob3DChart = True
        End If
        bDrawBackground = True
        bDrawRuler = True
        oSeriesRect = Nothing
        oDataLabelBasis = Nothing

        iSeriesCount = m_oElements.Length

        oBarAreaPath = New Drawing2D.GraphicsPath

        'Loop through here and determine the max value for each data set
        For iLoop2 = 0 To m_oElements.Length - 1
            dValue = m_oElements(iLoop2)

            If dValue > dMaxDataValue Then
                dMaxDataValue = dValue
            End If
        Next iLoop2

        Dim m_oDataLabels As String()

        m_oDataLabels = New String(m_oElements.Length - 1) {}

        ' Labels are formatted inline here to the same widths as DetermineDataLabels, but the 1-
        ' and 2-decimal percentages use fixed-decimal strings in the current culture.
        If _CanEdit Then
            For iLoop2 = 0 To m_oElements.Length - 1
                m_oDataLabels(iLoop2) = "0"
            Next
        Else
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    Dim iCountPlaces As Integer

                    ' Counts pad to the digit count of the rounded maximum: with a maximum of 120
                    ' the value 7 gets two leading spaces.
                    iCountPlaces = CInt(dMaxDataValue).ToString.Length
                    Dim iPadCount As Integer

                    For iLoop2 = 0 To m_oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                        m_oDataLabels(iLoop2) = CStr(CInt(m_oElements(iLoop2)))

                        iPadCount = iCountPlaces - m_oDataLabels(iLoop2).Length
                        If iPadCount > 0 Then
                            For i As Integer = 0 To iPadCount - 1
                                m_oDataLabels(iLoop2) = " " & m_oDataLabels(iLoop2)
                            Next
                        End If

                    Next
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    For iLoop2 = 0 To m_oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                        If m_oDivisor = 0 Then
                            m_oDataLabels(iLoop2) = "  0"
                        Else
                            ' 1 of 4 rounds to 0.25, giving 25, padded to " 25%"; a zero divisor
                            ' gives "  0%".
                            m_oDataLabels(iLoop2) = CStr(System.Math.Round(Val(m_oElements(iLoop2) / m_oDivisor), 2) * 100)
                            Select Case m_oDataLabels(iLoop2).Length
                                Case 1
                                    m_oDataLabels(iLoop2) = "  " & m_oDataLabels(iLoop2)
                                Case 2
                                    m_oDataLabels(iLoop2) = " " & m_oDataLabels(iLoop2)
                            End Select
                        End If
                        m_oDataLabels(iLoop2) = m_oDataLabels(iLoop2) + "%"
                    Next

                Case ITTChartSettings.DataValueFormat.Per1Dec

                    For iLoop2 = 0 To m_oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                        If m_oDivisor = 0 Then
                            dDataLabelWidth = 0
                            ' A zero divisor gives "0.0" with no padding, so the label is "0.0%".
                            ' dDataLabelWidth serves only as scratch here and is overwritten by
                            ' the measurement later.
                            m_oDataLabels(iLoop2) = dDataLabelWidth.ToString("F1", CultureInfo.CurrentCulture)
                        Else
                            ' 1 of 8 rounds to 0.125, giving 12.5, formatted "12.5" and padded to
                            ' " 12.5%"; shorter texts get more spaces up to 5 characters.
                            dDataLabelWidth = System.Math.Round(Val(m_oElements(iLoop2) / m_oDivisor), 3) * 100
                            m_oDataLabels(iLoop2) = dDataLabelWidth.ToString("F1", CultureInfo.CurrentCulture)
                            Select Case m_oDataLabels(iLoop2).Length
                                Case 2
                                    m_oDataLabels(iLoop2) = "   " & m_oDataLabels(iLoop2)
                                Case 3
                                    m_oDataLabels(iLoop2) = "  " & m_oDataLabels(iLoop2)
                                Case 4
                                    m_oDataLabels(iLoop2) = " " & m_oDataLabels(iLoop2)
                            End Select
                        End If
                        m_oDataLabels(iLoop2) = m_oDataLabels(iLoop2) + "%"
                    Next

                Case ITTChartSettings.DataValueFormat.Per2Dec

                    For iLoop2 = 0 To m_oElements.Length - 1 '---note: we're iterating through answers here, not eResponses
                        If m_oDivisor = 0 Then
                            dDataLabelWidth = 0
                            m_oDataLabels(iLoop2) = dDataLabelWidth.ToString("F2", CultureInfo.CurrentCulture)
                        Else
                            ' 1 of 8 gives 12.5, formatted "12.50" and padded to " 12.50%"; texts
                            ' are padded to 6 characters before the sign.
                            dDataLabelWidth = System.Math.Round(Val(m_oElements(iLoop2) / m_oDivisor), 4) * 100
                            m_oDataLabels(iLoop2) = dDataLabelWidth.ToString("F2", CultureInfo.CurrentCulture)
                            Select Case m_oDataLabels(iLoop2).Length
                                Case 3
                                    m_oDataLabels(iLoop2) = "   " & m_oDataLabels(iLoop2)
                                Case 4
                                    m_oDataLabels(iLoop2) = "  " & m_oDataLabels(iLoop2)
                                Case 5
                                    m_oDataLabels(iLoop2) = " " & m_oDataLabels(iLoop2)
                            End Select
                        End If
                        m_oDataLabels(iLoop2) = m_oDataLabels(iLoop2) + "%"
                    Next

            End Select

        End If

        oZeroPoint = Nothing
        oOrigin2 = Nothing
        dValueAreaWidth = Me.Width - 75
        dValueAreaHeight = Me.Height
        If ob3DChart = True Then
            dDepth = 35
            dPctOfClusterWidth = 0.333333
            bDrawBackground = True
        Else
            dPctOfClusterWidth = 0.0
            bDrawBackground = False
        End If
        If iSeriesCount < 1 Then
            Exit Sub
        End If

        'If the height is less than some default it will cause problems with the drawing of the chart
        'so if it's some small value set it to something larger
        If dValueAreaWidth < 100 Then
            dValueAreaWidth = 100
        End If

        If dValueAreaHeight < 325 Then
            dValueAreaHeight = 325
        End If

        If bFlip = True Then
            If Common.m_bRightToLeft = True Then
                oOrigin2 = New Point(50, CInt(dValueAreaHeight - 5))
            Else
                oOrigin2 = New Point(5, CInt(dValueAreaHeight - 5))
            End If
            oZeroPoint = Me.oZeroPoint
        Else
            oOrigin2 = New Point(5, 5)
            oZeroPoint = Me.oZeroPoint
        End If
        dValueAreaWidth -= 30
        dValueAreaHeight -= 5

        '-----find the bar width--------
        dBarWidth = 0.0
        If dBarWidth = 0.0 Then
            If ob3DChart = True Then
                ' One bar per category here: 600 pixels over 3 categories gives 160 in 2D, or 170
                ' cut by a quarter to 127.5 in 3D, before the 15% screen cap.
                dBarWidth = dValueAreaWidth * 0.85 / iSeriesCount
                dBarWidth -= (dBarWidth / ((1 + dPctOfClusterWidth) / dPctOfClusterWidth))
            Else
                dBarWidth = dValueAreaWidth * 0.8 / iSeriesCount
            End If

            '' If biggest bar would be bigger than bar width, let 'er slide
            If dBarWidth > Screen.PrimaryScreen.WorkingArea.Width * 0.15 Then
                dBarWidth = Screen.PrimaryScreen.WorkingArea.Width * 0.15
            End If

        End If

        If ob3DChart Then
            dClusterGap = dBarWidth * (dPctOfClusterWidth)
            dValueAreaWidth = dValueAreaWidth - Math.Abs(TranslatePoint(oZeroPoint, CSng(dDepth), dClusterGap).X) + 2
        End If

        '-------Now we want to find dExtraClusterSpare-------
        If iSeriesCount * dBarWidth < dValueAreaWidth Then
            ' Padding is the leftover width split over both sides of each bar: 570 pixels holding
            ' 3 bars of 160 leaves 90, so 15 per side.
            dExtraClusterSpace = (dValueAreaWidth - (iSeriesCount * dBarWidth)) / (iSeriesCount * 2)
        End If

        dWidestLabel = 0.0
        dTallestFromAngledLabels = 0.0
        For iLoop1 = 0 To iSeriesCount - 1
            ' Every category is measured without a length check, so m_oAxisLabels must cover every
            ' value.
            oDataLabelBasis = e.Graphics.MeasureString(m_oAxisLabels(iLoop1), _DisplayFont)
            If oDataLabelBasis.Width > dWidestLabel Then dWidestLabel = oDataLabelBasis.Width
            If oDataLabelBasis.Height > dTallestFromAngledLabels Then dTallestFromAngledLabels = oDataLabelBasis.Height
        Next iLoop1
        dTallestFromAngledLabels += 25
        dWidestLabel += 60

        If bDrawRuler Then
            dMaxRating = System.Math.Sqrt((dTallestFromAngledLabels ^ 2) / 2)
            If Common.m_bRightToLeft = True Then
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
            Else
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
            End If
            If bFlip = True Then
                oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
            Else
                oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
            End If
            oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
            ' Same band fitting as in DrawDualCharts: shrink a pixel at a time until the band
            ' takes at most half the plot height.
            Do While Math.Abs(oZeroPoint.Y) > dValueAreaHeight * 0.5 AndAlso dWidestLabel > 0
                dWidestLabel -= 1
                If Common.m_bRightToLeft = True Then
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
                Else
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
                End If

                If bFlip = True Then
                    oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
                Else
                    oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
                End If
                oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
            Loop
            dLowerHorizLimit = dBarWidth + xTranslationForAngle(dDepth, dClusterGap) / 2 - oZeroPoint.X 'the half of the total extra width that is due to 3d

            '----Now if we need a horizontal translation, add it-----
            If (oOrigin2.X + dLowerHorizLimit) + dExtraClusterSpace < 0 And dExtraClusterSpace > 0 Then

                dValue = dExtraClusterSpace
                ' Same overshoot spreading as in DrawDualCharts, over n bars instead of 2n.
                dExtraClusterSpace = ((dValueAreaWidth - (iSeriesCount * dBarWidth)) + dLowerHorizLimit + dExtraClusterSpace) / (iSeriesCount * 2)
                If dExtraClusterSpace < 0 Then dExtraClusterSpace = 0

                dValueAreaWidth -= ((iSeriesCount * 2) * (dValue - dExtraClusterSpace))
                oOrigin2.X = CInt(oOrigin2.X + ((iSeriesCount * 2) * (dValue - dExtraClusterSpace)))

            End If
            '----------

            Do While (oOrigin2.X + dLowerHorizLimit) + dExtraClusterSpace < 0 AndAlso dWidestLabel > 0
                dWidestLabel -= 1
                If Common.m_bRightToLeft = True Then
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
                Else
                    oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
                End If

                If bFlip = True Then
                    oZeroPoint.Y = CInt(oZeroPoint.Y - dMaxRating)
                Else
                    oZeroPoint.Y = CInt(oZeroPoint.Y + dMaxRating)
                End If
                oZeroPoint.X = CInt(oZeroPoint.X + dMaxRating)
                dLowerHorizLimit = dBarWidth + xTranslationForAngle(dDepth, dClusterGap) / 2 - oZeroPoint.X 'the half of the total extra width that is due to 3d

            Loop
            If bFlip = True Then
                dValueAreaHeight -= Math.Abs(oZeroPoint.Y)
                oOrigin2.Y = oOrigin2.Y + oZeroPoint.Y
            Else
                dValueAreaHeight -= oZeroPoint.Y
                oOrigin2.Y = oOrigin2.Y + oZeroPoint.Y
            End If
        Else
            dValueAreaHeight -= dTallestFromAngledLabels
            If bFlip = True Then
                oOrigin2.Y = CInt(oOrigin2.Y - dTallestFromAngledLabels)
            Else
                oOrigin2.Y = CInt(oOrigin2.Y + dTallestFromAngledLabels)
            End If

            If ob3DChart Then
                dLowerHorizLimit = (dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) + (dExtraClusterSpace * 0.5)
            Else
                dLowerHorizLimit = (dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) + (dExtraClusterSpace)
            End If
        End If

        iLongestLabel = 0
        For iLoop2 = 0 To m_oDataLabels.Length - 1
            sDataLabel = m_oDataLabels(iLoop2)
            If sDataLabel.Length > iLongestLabel Then
                iLongestLabel = sDataLabel.Length
            End If
        Next

        Select Case iLongestLabel
            Case 1
                sDataLabel = "0"
            Case 2
                sDataLabel = "00"
            Case 3
                sDataLabel = "000"
            Case 4
                sDataLabel = "0000"
            Case 5
                sDataLabel = "00000"
            Case Else
                sDataLabel = "000000"
        End Select

        If _CanEdit Then
            sDataLabel = "0"
        End If

        Select Case Common.m_oSettings.AWChartValueFormat
            Case ITTChartSettings.DataValueFormat.AbsCount
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per0Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per1Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
            Case ITTChartSettings.DataValueFormat.Per2Dec
                oDataLabelBasis = e.Graphics.MeasureString(sDataLabel, _DisplayFont)
        End Select
        dDataLabelWidth = oDataLabelBasis.Width
        dDataLabelHeight = oDataLabelBasis.Height

        dValueAreaHeight -= 2 * (Math.Abs(dDataLabelHeight))

        dHorizOffset = ((dBarWidth + xTranslationForAngle(dDepth, dClusterGap)) / 2) - (dDataLabelWidth / 2)

        If ob3DChart Then
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dHorizOffset -= 5
                Case ITTChartSettings.DataValueFormat.Per0Dec
                Case ITTChartSettings.DataValueFormat.Per1Dec
                Case ITTChartSettings.DataValueFormat.Per2Dec
            End Select
        Else
            Select Case Common.m_oSettings.AWChartValueFormat
                Case ITTChartSettings.DataValueFormat.AbsCount
                    dHorizOffset -= 10
                Case ITTChartSettings.DataValueFormat.Per0Dec
                    dHorizOffset -= 15
                Case ITTChartSettings.DataValueFormat.Per1Dec
                    If Common.m_bRightToLeft Then
                        dHorizOffset -= 10
                    End If
                Case ITTChartSettings.DataValueFormat.Per2Dec
                    dHorizOffset -= 15
            End Select
        End If

        If iSeriesCount > 1 Then
            iIterations = iSeriesCount - 1
        Else
            iIterations = 0
        End If
        ' Floor length is n bars plus 2 paddings per bar: 3 bars of 160 with padding 15 gives 480
        ' + 30 + 60 = 570.
        dTotalBarWidth = dBarWidth * iSeriesCount + (dExtraClusterSpace * 2) + (dExtraClusterSpace * 2 * iIterations)
        If ob3DChart Then
            dValueAreaHeight -= Math.Abs(yTranslationForAngle(dDepth, dClusterGap) + 2)
        Else
            dValueAreaHeight -= 2
        End If

        If dValueAreaHeight < 0 Then
            dValueAreaHeight = 0
        End If

        If dMaxDataValue > 0 Then
            ' One scale for the series: the largest value fills the remaining plot height, so 300
            ' pixels for a maximum of 50 gives 6 pixels per unit.
            dBarHeight = (dValueAreaHeight / dMaxDataValue)
        Else
            dBarHeight = 0.0
        End If

        oZeroPoint = TranslatePoint(oOrigin2, CSng(dDepth), dClusterGap + 4)

        '---------Draw background rectangle--------
        If bDrawBackground Then

            If Common.m_bRightToLeft Then
                If ob3DChart Then
                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - oOrigin2.X, oOrigin2.Y), New Point(pnlChartDisplay.Width - (oOrigin2.X + dTotalBarWidth), oOrigin2.Y))
                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - (oZeroPoint.X + dTotalBarWidth), oZeroPoint.Y), New Point(pnlChartDisplay.Width - oZeroPoint.X, oZeroPoint.Y))

                    oBarAreaPath.AddLine(New Point(pnlChartDisplay.Width - oOrigin2.X, oOrigin2.Y), New Point(pnlChartDisplay.Width - oZeroPoint.X, oZeroPoint.Y))

                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                    e.Graphics.FillPath(New SolidBrush(Color.LightGray), oBarAreaPath)
                Else
                    oBarAreaPath.AddLine(oOrigin2, New Point(pnlChartDisplay.Width - (oOrigin2.X + dTotalBarWidth), oOrigin2.Y))
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                End If

            Else
                If ob3DChart Then
                    oBarAreaPath.AddLine(oOrigin2, New Point(oOrigin2.X + dTotalBarWidth, oOrigin2.Y))
                    oBarAreaPath.AddLine(New Point(oZeroPoint.X + dTotalBarWidth, oZeroPoint.Y), oZeroPoint)
                    oBarAreaPath.AddLine(oOrigin2, oZeroPoint)
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                    e.Graphics.FillPath(New SolidBrush(Color.LightGray), oBarAreaPath)
                Else
                    oBarAreaPath.AddLine(oOrigin2, New Point(oOrigin2.X + dTotalBarWidth, oOrigin2.Y))
                    Dim oBarAreaFill As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oBarAreaFill, oBarAreaPath)
                End If
            End If
        End If

        oSeriesPaths.Clear()
        'IMPORTANT: At this point the oOrigin points are pointing to the top left
        'of the cluster.  This should be good for doing the calculations, but
        'for actually drawing the series I want the Origin point at the top left
        'of the first series, it's easier to draw that way

        If _CanEdit Then
            ' Edit mode colours each bar by its answer's ValueType: 1 green, -1 red, 0 grey, any
            ' other keeps the settings colour. This reads m_oMCQuestion, so CanGraphData must have
            ' run for a multiple-choice question.
            For iLoop1 = 0 To iSeriesCount - 1
                If bFlip = True Then
                    Select Case CInt(m_oMCQuestion.Answers(iLoop1).ValueType)
                        Case 1
                            iaSeriesColors(iLoop1) = Color.FromArgb(0, 128, 0)
                        Case -1
                            iaSeriesColors(iLoop1) = Color.FromArgb(255, 0, 0)
                        Case 0
                            iaSeriesColors(iLoop1) = Color.FromArgb(128, 128, 128)
                    End Select

                    ' Bar i starts i*(bar + 2*padding) + padding right of the origin, one pixel
                    ' above the baseline; its rectangle is stored at index i for the click
                    ' handlers.
                    oSeriesRect = DrawBarChart(m_oElements(iLoop1) * dBarHeight, dBarWidth, iaSeriesColors(iLoop1), New Point(CInt(oOrigin2.X + iLoop1 * dBarWidth + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace), oOrigin2.Y - 1), dDepth, dClusterGap, e)
                    oSeriesPaths.Add(oSeriesRect)
                End If
            Next iLoop1
        Else

            For iLoop1 = 0 To iSeriesCount - 1
                If bFlip = True Then
                    ' Outside edit mode bar i takes the i-th colour from the settings.
                    oSeriesRect = DrawBarChart(m_oElements(iLoop1) * dBarHeight, dBarWidth, iaSeriesColors(iLoop1), New Point(CInt(oOrigin2.X + iLoop1 * dBarWidth + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace), oOrigin2.Y - 1), dDepth, dClusterGap, e)
                    oSeriesPaths.Add(oSeriesRect)
                End If
            Next iLoop1
        End If

        '-----------------
        If bFlip = True Then
            If ob3DChart Then
                dValueAreaHeight = dValueAreaHeight - Math.Abs(yTranslationForAngle(dDepth, dClusterGap)) + 2
            Else
                dValueAreaHeight += 2 'the half of the total extra height that is due to 3d
            End If
        Else
            If ob3DChart Then
                dValueAreaHeight = dValueAreaHeight + Math.Abs(yTranslationForAngle(dDepth, dClusterGap)) + 2
            Else
                dValueAreaHeight += 2 'the half of the total extra height that is due to 3d
            End If
        End If

        '--------Draw Axis Title and Ruler------
        If bDrawRuler Then
            Dim oMatrix As New Drawing2D.Matrix

            If Common.m_bRightToLeft Then
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 90, dWidestLabel)
            Else
                oZeroPoint = TranslatePoint(Me.oZeroPoint, 45, dWidestLabel)
            End If

            If bFlip = True Then
                oOrigin2.Y -= oZeroPoint.Y
            End If

            Dim oStringformat As StringFormat
            If Common.m_bRightToLeft Then
                oStringformat = New StringFormat(StringFormatFlags.DirectionRightToLeft)
                oStringformat.Alignment = StringAlignment.Far
                oStringformat.LineAlignment = StringAlignment.Near
            Else
                oStringformat = New StringFormat(StringFormatFlags.NoWrap)
                oStringformat.Alignment = StringAlignment.Far
                oStringformat.LineAlignment = StringAlignment.Near
            End If

            If ob3DChart Then
                If Common.m_bRightToLeft Then
                    For iLoop2 = 0 To iSeriesCount - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        ' Mirrored form of the left-to-right anchor below, rotated by +45 instead.
                        Dim oRect As RectangleF = New RectangleF(pnlChartDisplay.Width - (oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y + oZeroPoint.Y, dWidestLabel, dTallestFromAngledLabels)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(45, New Point(CInt(pnlChartDisplay.Width - (oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating)), oOrigin2.Y + oZeroPoint.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                Else
                    For iLoop2 = 0 To iSeriesCount - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        ' Anchors start half a bar left of the bar, so with the band-long box
                        ' rotated 45 degrees the right-aligned text ends, with the reference point
                        ' at (0,0), at the bar's centre plus half the depth offset.
                        Dim oRect As RectangleF = New RectangleF(oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating, oOrigin2.Y, dWidestLabel, dTallestFromAngledLabels)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(-45, New Point(CInt(oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                End If
            Else
                If Common.m_bRightToLeft Then
                    For iLoop2 = 0 To iSeriesCount - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        Dim oRect As RectangleF = New RectangleF(pnlChartDisplay.Width - (oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y + oZeroPoint.Y, dWidestLabel, dTallestFromAngledLabels / 2)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(45, New Point(CInt(pnlChartDisplay.Width - (oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating)), oOrigin2.Y + oZeroPoint.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                Else
                    For iLoop2 = 0 To iSeriesCount - 1
                        oBarAreaPath.Reset()
                        oMatrix.Reset()
                        Dim oRect As RectangleF = New RectangleF(oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating, oOrigin2.Y, dWidestLabel, dTallestFromAngledLabels / 2)
                        oBarAreaPath.AddString(m_oAxisLabels(iLoop2), _DisplayFont.FontFamily, CInt(_DisplayFont.Style), _DisplayFont.Size, oRect, oStringformat)

                        oMatrix.RotateAt(-45, New Point(CInt(oOrigin2.X - dBarWidth * 0.5 + iLoop2 * dBarWidth + iLoop2 * 2 * dExtraClusterSpace + dExtraClusterSpace + dLowerHorizLimit + dMaxRating), oOrigin2.Y))

                        oBarAreaPath.Transform(oMatrix)
                        e.Graphics.FillPath(Brushes.Black, oBarAreaPath)
                    Next iLoop2
                End If
            End If

            '--This is added on because there is 1 space free due to the label vertical offset
            oOrigin2.Y += oZeroPoint.Y

        End If

        oOrigin2.Y = CInt(oOrigin2.Y - dDataLabelHeight)

        If _CanEdit Then
            For iLoop1 = 0 To iSeriesCount - 1
                If bFlip = True Then
                    ' Each marker is drawn with a new font of the settings' size, disposed right
                    ' after use.
                    _DisplayFont = New Font("Arial Unicode MS", Common.m_oSettings.DisplayFont.Size)
                    Dim oChar As Char
                    ' The marker depends on the answer's ValueType, 1, -1 or 0, matching the bar
                    ' colours chosen above.
                    Select Case CInt(m_oMCQuestion.Answers(iLoop1).ValueType)
                        Case 1
                            oChar = ChrW(&H2713)
                        Case -1
                            oChar = ChrW(&H2717)
                        Case 0
                            oChar = ChrW(&H2298)
                    End Select

                    If Common.m_bRightToLeft Then
                        ' The marker sits where a value label would, over the bar; right-to-left
                        ' mirrors it and shifts it left by its own width.
                        e.Graphics.DrawString(oChar, _DisplayFont, Brushes.Black, CSng(pnlChartDisplay.Width - (oOrigin2.X + (iLoop1 * dBarWidth) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10) - e.Graphics.MeasureString(oChar, _DisplayFont).Width), CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))
                    Else
                        e.Graphics.DrawString(oChar, _DisplayFont, Brushes.Black, CSng(oOrigin2.X + (iLoop1 * dBarWidth) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10), CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))
                    End If
                    _DisplayFont.Dispose()

                End If
            Next iLoop1
        Else

            For iLoop1 = 0 To iSeriesCount - 1
                If bFlip = True Then
                    If Common.m_bRightToLeft Then
                        ' Same label placement as DrawDualCharts, one bar per cluster step.
                        e.Graphics.DrawString(m_oDataLabels(iLoop1), _DisplayFont, Brushes.Black, _
                                        CSng(pnlChartDisplay.Width - (oOrigin2.X + (iLoop1 * dBarWidth) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10) - e.Graphics.MeasureString(m_oDataLabels(iLoop1), _DisplayFont).Width), _
                                        CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))
                    Else
                        e.Graphics.DrawString(m_oDataLabels(iLoop1), _DisplayFont, Brushes.Black, _
                                        CSng(oOrigin2.X + (iLoop1 * dBarWidth) + (iLoop1 * 2 * dExtraClusterSpace) + dExtraClusterSpace + dHorizOffset + 10), _
                                        CSng(oOrigin2.Y - m_oElements(iLoop1) * dBarHeight + yTranslationForAngle(dDepth, dClusterGap) - 1))
                    End If
                End If
            Next iLoop1
        End If
    End Sub

    ''' <summary>
    ''' Draws one bar from oOrigin, the bottom-left of its front face, and returns its hit
    ''' rectangle, which spans from y 0 down to the origin's Y so a click anywhere above the bar's
    ''' base in that column counts. Callers pass the depth angle as dAngle and the cluster gap as
    ''' dDepth; both zero gives a flat bar.
    ''' </summary>
    Public Function DrawBarChart(ByVal dHeight As Double, ByVal dWidth As Double, ByVal oColor As Color, ByVal oOrigin As Point, ByVal dAngle As Double, ByVal dDepth As Double, ByRef e As System.Windows.Forms.PaintEventArgs) As Rectangle

        Dim oTopFront As Point
        Dim oTopBack As Point
        Dim oBackOrigin As Point
        Dim oLeftFront As Point
        Dim oLeftBack As Point
        Dim oBackTranslated As Point
        Dim oRect As Rectangle

        Dim oTranslatedOrigin2 As Point
        Dim oCube As Drawing2D.GraphicsPath
        Dim oDarkColor As Color
        oTranslatedOrigin2 = New Point
        oCube = New Drawing2D.GraphicsPath

        oDarkColor = Nothing
        ' The darker shade is 70% of each channel: pure red 255 becomes CInt(178.5), which
        ' banker's rounding makes 178.
        oDarkColor = Color.FromArgb(CInt(oColor.R * 0.7), CInt(oColor.G * 0.7), CInt(oColor.B * 0.7))

        oTranslatedOrigin2 = oOrigin
        ' The back-face origin is the front origin moved dDepth pixels at dAngle degrees; if
        ' neither is set, or the move rounds to nothing, the flat branch runs.
        If dAngle <> 0.0 Or dDepth <> 0.0 Then
            oTranslatedOrigin2 = TranslatePoint(oOrigin, CSng(dAngle), dDepth)
        End If

        'If we aren't drawing a background (for instance in a 2d chart) we just want a single
        'rectangle.  But a path is better, so I am drawing 2 identical lines and a path
        'between them (two identical lines to avoid gaps in the three sides)
        If oTranslatedOrigin2.X = oOrigin.X AndAlso oTranslatedOrigin2.Y = oOrigin.Y Then
            If Common.m_bRightToLeft Then
                ' Flat bars extend up from the origin with bFlip (Y minus height) and down
                ' otherwise; right-to-left mirrors x as panel width minus x.
                If Me.Height <> 0 Then
                    If bFlip = True Then
                        oTopFront = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), oOrigin.Y)
                        oTopBack = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), CInt(oOrigin.Y - dHeight))
                        oBackOrigin = New Point(pnlChartDisplay.Width - oOrigin.X, CInt(oOrigin.Y - dHeight))
                    Else
                        oTopFront = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), oOrigin.Y)
                        oTopBack = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), CInt(oOrigin.Y + dHeight))
                        oBackOrigin = New Point(pnlChartDisplay.Width - oOrigin.X, CInt(oOrigin.Y + dHeight))
                    End If
                Else
                    If bFlip = True Then
                        oTopFront = New Point(pnlChartDisplay.Width - (oOrigin.X + Me.Width), oOrigin.Y)
                    End If
                End If

                Dim oRectangleRight As New RectangleF(oBackOrigin.X, oBackOrigin.Y, oBackOrigin.X - oTopBack.X, oTopFront.Y - oTopBack.Y)
                ' A zero-height bar is only outlined in its own colour, so the gradient brush is
                ' never built on a rectangle with no height.
                If oRectangleRight.Height = 0.0 Then
                    Dim oDrawPoints(4) As PointF
                    oDrawPoints(0) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oTopBack
                    oDrawPoints(3) = oBackOrigin
                    oDrawPoints(4) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oCube.AddLines(oDrawPoints)

                    Dim oDrawPen As New Pen(oColor, 2) 'set the width of the line
                    e.Graphics.DrawPath(oDrawPen, oCube)
                    oDrawPen.Dispose()
                Else
                    ' Both gradient stops are the bar colour, so flat bars fill solid; the black
                    ' outline is drawn first and the fill then covers its inner half.
                    Dim oLinearGradientBrush As New Drawing2D.LinearGradientBrush(oRectangleRight, oColor, oColor, Drawing2D.LinearGradientMode.Vertical)
                    Dim oDrawPoints(4) As PointF
                    oDrawPoints(0) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oTopBack
                    oDrawPoints(3) = oBackOrigin
                    oDrawPoints(4) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oCube.AddLines(oDrawPoints)

                    Dim oDrawPen As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oDrawPen, oCube)
                    e.Graphics.FillPath(oLinearGradientBrush, oCube)
                    oDrawPen.Dispose()
                    oLinearGradientBrush.Dispose()
                End If
                ' In right-to-left mode X holds the bar's mirrored right edge and the bar extends
                ' left of it, which is why the mouse handler tests the span left of Left.
                oRect = New Rectangle(pnlChartDisplay.Width - oOrigin.X, 0, CInt(dWidth), oOrigin.Y)
            Else
                If Me.Height <> 0 Then
                    If bFlip = True Then
                        oTopFront = New Point(CInt(oOrigin.X + dWidth), oOrigin.Y)
                        oTopBack = New Point(CInt(oOrigin.X + dWidth), CInt(oOrigin.Y - dHeight))
                        oBackOrigin = New Point(oOrigin.X, CInt(oOrigin.Y - dHeight))
                    Else
                        oTopFront = New Point(CInt(oOrigin.X + dWidth), oOrigin.Y)
                        oTopBack = New Point(CInt(oOrigin.X + dWidth), CInt(oOrigin.Y + dHeight))
                        oBackOrigin = New Point(oOrigin.X, CInt(oOrigin.Y + dHeight))
                    End If
                Else
                    If bFlip = True Then
                        oTopFront = New Point(oOrigin.X + Me.Width, oOrigin.Y)
                    End If
                End If

                Dim oRectangleRight As New RectangleF(oBackOrigin.X, oBackOrigin.Y, oBackOrigin.X - oTopBack.X, oTopFront.Y - oTopBack.Y)
                If oRectangleRight.Height = 0.0 Then
                    Dim oDrawPoints(4) As PointF
                    oDrawPoints(0) = oOrigin
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oTopBack
                    oDrawPoints(3) = oBackOrigin
                    oDrawPoints(4) = oOrigin
                    oCube.AddLines(oDrawPoints)

                    Dim oDrawPen As New Pen(oColor, 2) 'set the width of the line
                    e.Graphics.DrawPath(oDrawPen, oCube)
                    oDrawPen.Dispose()
                Else
                    Dim oLinearGradientBrush As New Drawing2D.LinearGradientBrush(oRectangleRight, oColor, oColor, Drawing2D.LinearGradientMode.Vertical)
                    Dim oDrawPoints(4) As PointF
                    oDrawPoints(0) = oOrigin
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oTopBack
                    oDrawPoints(3) = oBackOrigin
                    oDrawPoints(4) = oOrigin
                    oCube.AddLines(oDrawPoints)

                    Dim oDrawPen As New Pen(Color.Black, 2) 'set the width of the line
                    e.Graphics.DrawPath(oDrawPen, oCube)
                    e.Graphics.FillPath(oLinearGradientBrush, oCube)
                    oDrawPen.Dispose()
                    oLinearGradientBrush.Dispose()
                End If

                ' Left-to-right hit rectangle: the bar's x and width, from y 0 down to the
                ' baseline.
                oRect = New Rectangle(oOrigin.X, 0, CInt(dWidth), oOrigin.Y)
            End If

        Else 'this is the other piece that is drawn for a 3d bar series

            ' 3D bars are drawn only with bFlip; otherwise nothing is drawn and an empty rectangle
            ' is returned.
            If bFlip = True Then
                If Common.m_bRightToLeft Then
                    ' Points by position: oTopFront front bottom-right, oLeftFront back
                    ' bottom-right, oLeftBack back top-right, oBackTranslated back top-left,
                    ' oBackOrigin front top-left, oTopBack front top-right.
                    oTopFront = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), oOrigin.Y)
                    oLeftFront = New Point(CInt(pnlChartDisplay.Width - (oTranslatedOrigin2.X + dWidth)), oTranslatedOrigin2.Y)
                    oLeftBack = New Point(CInt(pnlChartDisplay.Width - (oTranslatedOrigin2.X + dWidth)), CInt(oTranslatedOrigin2.Y - dHeight))
                    oBackTranslated = New Point(pnlChartDisplay.Width - oTranslatedOrigin2.X, CInt(oTranslatedOrigin2.Y - dHeight))
                    oBackOrigin = New Point(pnlChartDisplay.Width - oOrigin.X, CInt(oOrigin.Y - dHeight))
                    oTopBack = New Point(CInt(pnlChartDisplay.Width - (oOrigin.X + dWidth)), CInt(oOrigin.Y - dHeight))
                Else
                    oTopFront = New Point(CInt(oOrigin.X + dWidth), oOrigin.Y)
                    oLeftFront = New Point(CInt(oTranslatedOrigin2.X + dWidth), oTranslatedOrigin2.Y)
                    oLeftBack = New Point(CInt(oTranslatedOrigin2.X + dWidth), CInt(oTranslatedOrigin2.Y - dHeight))
                    oBackTranslated = New Point(oTranslatedOrigin2.X, CInt(oTranslatedOrigin2.Y - dHeight))
                    oBackOrigin = New Point(oOrigin.X, CInt(oOrigin.Y - dHeight))
                    oTopBack = New Point(CInt(oOrigin.X + dWidth), CInt(oOrigin.Y - dHeight))
                End If

                Dim oLinearGradientBrush As Drawing2D.LinearGradientBrush
                If Common.m_bRightToLeft Then
                    ' The gradient runs from the bar colour at the back top to the darker shade at
                    ' the front bottom, over a box covering the bar and its depth offset.
                    Dim oRectangle2 As New RectangleF(oBackOrigin.X, oBackTranslated.Y, oBackOrigin.X - oLeftBack.X, oTopFront.Y - oLeftBack.Y)
                    oLinearGradientBrush = New Drawing2D.LinearGradientBrush(oRectangle2, oColor, oDarkColor, Drawing2D.LinearGradientMode.Vertical)
                Else
                    Dim oRectangle2 As New RectangleF(oBackOrigin.X, oBackTranslated.Y, oLeftBack.X - oBackOrigin.X, oTopFront.Y - oLeftBack.Y)
                    oLinearGradientBrush = New Drawing2D.LinearGradientBrush(oRectangle2, oColor, oDarkColor, Drawing2D.LinearGradientMode.Vertical)
                End If

                ' The outline walks front bottom-left, front bottom-right, back bottom-right, back
                ' top-right, back top-left, front top-left and back, enclosing front, side and top
                ' faces as one shape.
                If Common.m_bRightToLeft Then

                    Dim oDrawPoints(6) As PointF
                    oDrawPoints(0) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oLeftFront
                    oDrawPoints(3) = oLeftBack
                    oDrawPoints(4) = oBackTranslated
                    oDrawPoints(5) = oBackOrigin
                    oDrawPoints(6) = New Point(pnlChartDisplay.Width - oOrigin.X, oOrigin.Y)
                    oCube.AddLines(oDrawPoints)
                Else
                    Dim oDrawPoints(6) As PointF
                    oDrawPoints(0) = oOrigin
                    oDrawPoints(1) = oTopFront
                    oDrawPoints(2) = oLeftFront
                    oDrawPoints(3) = oLeftBack
                    oDrawPoints(4) = oBackTranslated
                    oDrawPoints(5) = oBackOrigin
                    oDrawPoints(6) = oOrigin
                    oCube.AddLines(oDrawPoints)
                End If

                Dim oDrawPen As New Pen(Color.Black, 2) 'set the width of the line

                ' Fill comes before the outline here, then the front top edge, the front right
                ' edge and the ridge to the back top-right are stroked over the filled shape.
                e.Graphics.FillPath(oLinearGradientBrush, oCube)
                e.Graphics.DrawPath(oDrawPen, oCube)
                oCube.Reset()
                oCube.AddLine(oBackOrigin, oTopBack)
                oCube.AddLine(oTopFront, oTopBack)
                oCube.AddLine(oTopBack, oLeftBack)
                e.Graphics.DrawPath(oDrawPen, oCube)
                oDrawPen.Dispose()
                oLinearGradientBrush.Dispose()

                ' A 60-pixel bar whose back face sits 16 pixels right of the front gives a
                ' 76-pixel hit width.
                If Common.m_bRightToLeft Then
                    'include the 3d offset in the bar width (this is how the right end of the lines is established)
                    oRect = New Rectangle(pnlChartDisplay.Width - oOrigin.X, 0, CInt(dWidth + (oTranslatedOrigin2.X - oOrigin.X)), oOrigin.Y)
                Else
                    'include the 3d offset in the bar width (this is how the right end of the lines is established)
                    oRect = New Rectangle(oOrigin.X, 0, CInt(dWidth + (oTranslatedOrigin2.X - oOrigin.X)), oOrigin.Y)
                End If

            End If
        End If

        oCube.Dispose()
        Return oRect

    End Function

    ''' <summary>
    ''' Moves a point dLength along a direction dAngle degrees below the horizontal, or above it
    ''' with bFlip. dBetween is sin(90°) = 1, so the offsets are cos(angle)*length and
    ''' sin(angle)*length: 35 degrees over 20 pixels gives about 16.4 and 11.5, rounded to (16, 11);
    ''' 90 degrees moves straight down or up.
    ''' </summary>
    Private Function TranslatePoint(ByVal oPoint As Point, ByVal dAngle As Single, ByVal dLength As Double) As Point

        Dim x As Double
        Dim y As Double
        Dim dFirstAngle As Single
        Dim dBetween As Double
        Dim dFirstSide As Double
        Dim dSecondSide As Double

        dFirstAngle = 90.0F - dAngle
        dBetween = Math.Sin(Math.PI - DegreesToRadians(dAngle) - DegreesToRadians(dFirstAngle))
        dFirstSide = Math.Sin(DegreesToRadians(dAngle))
        dSecondSide = Math.Sin(DegreesToRadians(dFirstAngle))
        x = ((dSecondSide / dBetween) * dLength)
        y = ((dFirstSide / dBetween) * dLength)

        If bFlip = True Then
            Return (New Point(CInt(oPoint.X + x), CInt(oPoint.Y - y)))
        Else
            Return (New Point(CInt(oPoint.X + x), CInt(oPoint.Y + y)))
        End If

    End Function

    ''' <summary>
    ''' Returns the X of the class-level reference point after the move, not the bare offset, unless
    ''' that point sits at x 0; a zero angle, as in 2D, gives 0.
    ''' </summary>
    Private Function xTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double

        If dAngle <> 0.0 Then
            xTranslationForAngle = CDbl(TranslatePoint(oZeroPoint, CSng(dAngle), dLength).X)
        Else
            Return 0.0
        End If

    End Function

    ''' <summary>
    ''' Same for Y; with bFlip the value is negative, which lifts 3D value labels above the top
    ''' faces.
    ''' </summary>
    Private Function yTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double

        If dAngle <> 0.0 Then
            yTranslationForAngle = CDbl(TranslatePoint(oZeroPoint, CSng(dAngle), dLength).Y)
        Else
            Return 0.0
        End If

    End Function

    ''' <summary>
    ''' The result is a Single: 45 degrees gives about 0.785398, precise to roughly seven digits.
    ''' </summary>
    Private Function DegreesToRadians(ByVal siDegree As Single) As Single

        Return (siDegree * (Math.PI / 180))

    End Function

    ''' <summary>
    ''' Switches the control to double-buffered painting done wholly in its own paint code, builds
    ''' and fills the answer table only for multipart questions, then sets the size-capture flag.
    ''' </summary>
    Private Sub frmResults_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        If m_oQuestion IsNot Nothing AndAlso m_oQuestion.TPQuestionType = eQuestionType.MultipartQuestion Then
            DrawText()
            UpdateText()

        End If
        m_bCaptureChartSize = True

    End Sub

    ''' <summary>
    ''' Right-click hit test over the stored bar rectangles; on a hit the 1-based index goes to
    ''' iAnswerCorrect and the menu opens at the pointer. Rectangle.Contains excludes the right and
    ''' bottom edges.
    ''' </summary>
    Private Sub frmResults_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim bClick As Boolean
        Dim iLoop1 As Integer
        bClick = False
        If e.Button = Windows.Forms.MouseButtons.Right Then
            For iLoop1 = 0 To oSeriesPaths.Count - 1
                If oSeriesPaths(iLoop1).Contains(e.X, e.Y) Then
                    bClick = True
                    Exit For
                End If
            Next
            If bClick Then
                iAnswerCorrect = iLoop1 + 1
                cmsRightClick.Show(Me, New Point(e.X, e.Y))
            End If

        End If

    End Sub

    Private Sub SetAsCorrectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsCorrectToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Reacts only for multiple-choice questions. In edit mode a left or right click on a bar just
    ''' records its 1-based index; otherwise only a right click does, and it also sets the menu's
    ''' first item to mark that answer correct or incorrect from its current IsCorrect before
    ''' opening the menu.
    ''' </summary>
    Private Sub pnlChartDisplay_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlChartDisplay.MouseDown

        Dim bClick As Boolean
        bClick = False
        If m_oQuestion IsNot Nothing AndAlso m_oQuestion.BaseQuestionType = eQuestionType.MultiChoice Then

            Dim loop1 As Integer
            Dim oMC As MultiChoiceQuestion
            oMC = CType(m_oQuestion, MultiChoiceQuestion)
            If _CanEdit Then
                If e.Button = Windows.Forms.MouseButtons.Right OrElse e.Button = Windows.Forms.MouseButtons.Left Then
                    For loop1 = 0 To oSeriesPaths.Count - 1
                        If Common.m_bRightToLeft = False Then
                            If oSeriesPaths(loop1).Contains(e.X, e.Y) Then
                                bClick = True
                                Exit For
                            End If
                        Else
                            ' Right-to-left rectangles keep the mirrored right edge in Left with
                            ' the bar extending leftward, so the test spans Left - Width to Left,
                            ' edges included.
                            If e.X <= oSeriesPaths(loop1).Left And e.X >= oSeriesPaths(loop1).Left - oSeriesPaths(loop1).Width And e.Y >= oSeriesPaths(loop1).Top And e.Y <= oSeriesPaths(loop1).Bottom Then
                                bClick = True
                                Exit For
                            End If
                        End If
                    Next
                    If bClick Then
                        iAnswerCorrect = loop1 + 1
                    End If
                End If
            Else
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    For loop1 = 0 To oSeriesPaths.Count - 1
                        If Common.m_bRightToLeft = False Then
                            If oSeriesPaths(loop1).Contains(e.X, e.Y) Then
                                bClick = True
                                Exit For
                            End If
                        Else
                            If e.X <= oSeriesPaths(loop1).Left And e.X >= oSeriesPaths(loop1).Left - oSeriesPaths(loop1).Width And e.Y >= oSeriesPaths(loop1).Top And e.Y <= oSeriesPaths(loop1).Bottom Then
                                bClick = True
                                Exit For
                            End If
                        End If
                    Next
                    If bClick Then
                        iAnswerCorrect = loop1 + 1
                        If m_oQuestion IsNot Nothing Then
                            ' loop1 indexes the answers because rectangles are stored in category
                            ' order; the menu text shows the 1-based number.
                            If oMC.Answers(loop1).IsCorrect = True Then
                                cmsRightClick.Items(0).Text = Common.DisplayText("MarkIncorrect", CStr((loop1 + 1)))
                            Else
                                cmsRightClick.Items(0).Text = Common.DisplayText("MarkCorrect", CStr((loop1 + 1)))
                            End If
                        Else
                            cmsRightClick.Items(0).Text = Common.DisplayText("MarkCorrect", CStr((loop1 + 1)))
                        End If
                        If Common.m_bRightToLeft = False Then
                            cmsRightClick.Show(Me, New Point(e.X, e.Y))
                        Else
                            ' The menu position is mirrored against the control width in
                            ' right-to-left mode.
                            cmsRightClick.Show(Me, New Point(Me.Width - e.X, e.Y))
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only multiple-choice questions are painted, and always as a single series.
    ''' </summary>
    Private Sub pnlChartDisplay_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlChartDisplay.Paint

        If m_oQuestion IsNot Nothing AndAlso m_oQuestion.BaseQuestionType = eQuestionType.MultiChoice Then
            DrawRect(e)
        End If

    End Sub

    ''' <summary>
    ''' Fills grid columns 0, 1, 4 and 5 over rows 0-4: even columns hold answer names and odd
    ''' columns their counts, so answers 0-4 sit in column 0 beside counts in column 1, and answers
    ''' 5-9 in column 4 beside column 5. Even rows are white, odd rows WhiteSmoke.
    ''' </summary>
    Public Sub DrawText()

        Dim iAnswerCounter As Integer
        Dim iCounter As Integer
        Dim oAnswerLabel As Label
        Dim oPanel As Panel

        iAnswerCounter = 0
        iCounter = 0

        For i As Integer = 0 To 5
            If i = 2 Then
                ' Jumping from 2 to 4 leaves columns 2 and 3 empty while the counters keep
                ' running, so the second pair of columns continues at index 5.
                i = 4
            End If
            For j As Integer = 0 To 4

                If j = 0 Or j Mod 2 = 0 Then
                    oPanel = New Panel
                    oPanel.BackColor = Color.White
                    oPanel.Dock = DockStyle.Fill
                    oAnswerLabel = New Label
                    oAnswerLabel.Dock = DockStyle.Fill
                    If i Mod 2 = 0 Then
                        oAnswerLabels(iAnswerCounter) = oAnswerLabel
                        oAnswerLabel.TextAlign = ContentAlignment.MiddleLeft
                        ' Cells past the available names or counts are still created, empty, so
                        ' ten labels of each kind exist for UpdateText.
                        If iAnswerCounter <= m_oAxisLabels.Length - 1 Then
                            oAnswerLabel.Text = Trim(m_oAxisLabels(iAnswerCounter))
                        End If
                    Else
                        oCountLabels(iCounter) = oAnswerLabel
                        oAnswerLabel.TextAlign = ContentAlignment.MiddleRight
                        If iCounter <= m_oElements.Length - 1 Then
                            oAnswerLabel.Text = CStr(m_oElements(iCounter))
                        End If
                    End If
                    oAnswerLabel.Font = Common.m_oSettings.TableFont
                    oPanel.Controls.Add(oAnswerLabel)
                    'add the panel instead so that the label can't stretch beyond the cell
                    TableLayoutPanel1.Controls.Add(oPanel, i, j)
                Else
                    oPanel = New Panel
                    oPanel.BackColor = Color.WhiteSmoke
                    oPanel.Dock = DockStyle.Fill
                    oAnswerLabel = New Label
                    oAnswerLabel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    oAnswerLabel.Dock = DockStyle.Fill
                    If i Mod 2 = 0 Then
                        oAnswerLabels(iAnswerCounter) = oAnswerLabel
                        oAnswerLabel.TextAlign = ContentAlignment.MiddleLeft
                        If iAnswerCounter <= m_oAxisLabels.Length - 1 Then
                            oAnswerLabel.Text = Trim(m_oAxisLabels(iAnswerCounter))
                        End If
                    Else
                        oCountLabels(iCounter) = oAnswerLabel
                        oAnswerLabel.TextAlign = ContentAlignment.MiddleRight
                        If iCounter <= m_oElements.Length - 1 Then
                            oAnswerLabel.Text = CStr(m_oElements(iCounter))
                        End If
                    End If
                    oAnswerLabel.Font = Common.m_oSettings.TableFont
                    oPanel.Controls.Add(oAnswerLabel)
                    'add the panel instead so that the label can't stretch beyond the cell
                    TableLayoutPanel1.Controls.Add(oPanel, i, j)
                End If
                If i Mod 2 = 0 Then
                    iAnswerCounter += 1
                Else
                    iCounter += 1
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Refreshes fonts and text of the ten table slots and needs DrawText to have created the
    ''' labels first. A slot with an axis name also reads the same index of m_oElements, so that
    ''' array must be at least as long as the names, up to ten.
    ''' </summary>
    Public Sub UpdateText()

        Dim iCounter As Integer

        For iCounter = 0 To 9
            oAnswerLabels(iCounter).Font = Common.m_oSettings.TableFont
            oCountLabels(iCounter).Font = Common.m_oSettings.TableFont
            If iCounter < m_oAxisLabels.Length Then
                oAnswerLabels(iCounter).Text = CStr(m_oAxisLabels(iCounter))
                oCountLabels(iCounter).Text = CStr(m_oElements(iCounter))
            Else
                oAnswerLabels(iCounter).Text = ""
                oCountLabels(iCounter).Text = ""
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sizes the no-data text to fill 80-90% of the label width, growing the font a pixel at a time
    ''' while under 80% and then shrinking while over 90%; a 500-pixel label with 300-pixel text
    ''' starts at 0.6 and grows. If one step jumps across the whole band it settles just under 80%.
    ''' New fonts are in pixels, reusing the old numeric size.
    ''' </summary>
    Private Sub lblNoData_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblNoData.Paint

        Dim oMeasuredWidth As SizeF = e.Graphics.MeasureString(lblNoData.Text, lblNoData.Font, New SizeF(2000, lblNoData.Font.Size))

        While oMeasuredWidth.Width / lblNoData.Width < 0.8
            lblNoData.Font = New Font(lblNoData.Font.FontFamily, lblNoData.Font.Size + 1, lblNoData.Font.Style, GraphicsUnit.Pixel)
            oMeasuredWidth = e.Graphics.MeasureString(lblNoData.Text, lblNoData.Font, New SizeF(2000, lblNoData.Font.Size))
        End While

        While oMeasuredWidth.Width / lblNoData.Width > 0.9
            lblNoData.Font = New Font(lblNoData.Font.FontFamily, lblNoData.Font.Size - 1, lblNoData.Font.Style, GraphicsUnit.Pixel)
            oMeasuredWidth = e.Graphics.MeasureString(lblNoData.Text, lblNoData.Font, New SizeF(2000, lblNoData.Font.Size))
        End While

    End Sub

    ''' <summary>
    ''' Keeps the length but turns every control character, such as tab or line feed, into a space,
    ''' so "A", tab, "B" becomes "A B".
    ''' </summary>
    Public Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String

        Dim loop1 As Integer
        Dim oNewWord As New StringBuilder
        For loop1 = 0 To SpecialCharString.Length - 1
            If Char.IsControl(SpecialCharString(loop1)) = False Then
                oNewWord.Append(SpecialCharString(loop1).ToString)
            Else
                oNewWord.Append(" ")
            End If
        Next

        Return oNewWord.ToString

    End Function

    ''' <summary>
    ''' Repainting on resize reruns the layout, which both drawing methods derive from the control
    ''' size on each paint.
    ''' </summary>
    Private Sub pnlChartDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlChartDisplay.Resize
        Refresh()


    End Sub

End Class
