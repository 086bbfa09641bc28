' Draws answer-count bar charts for a question's results inside a Windows Forms control, in 2D or
' 3D, either as one series or as two side-by-side series comparing a question with a linked one,
' and can render the same chart into a bitmap. PopulateChartData loads answer texts, counts and a
' divisor from the question's results into fields and, for multiple-choice questions, colours each
' bar by the answer's value type. The Paint handler of pnlChartDisplay then calls DrawChart or
' DrawDualCharts. These read those fields, lay out bars and labels from the panel's size, and
' rebuild oSeriesPaths as per-bar hit areas. Clicks on those areas, the context menus and the
' edit-mode button change answer correctness or the label format and trigger repaints, while
' DisplayControls switches between the chart panel, a text table, a no-data label and a
' leaderboard panel. Data must be populated before any draw, because the drawing methods index
' m_oElements and m_oAxisLabels directly.
Imports System.Text
Imports System.Drawing.Drawing2D
Imports Lorvonia.TTSessionLibrary

''' <summary>
''' Denominator and the correct, incorrect and no-value colours take effect only on the next
''' PopulateChartData call. ChartType, fonts and label settings take effect on the next repaint,
''' because each draw recomputes its layout from these fields.
''' </summary>
Public Class TTChart
#Region "Events/Enums - Public"

    ''' <summary>
    ''' Chooses the divisor for percentage labels. Responders divides by the number of people who
    ''' answered, Responses by the number of answers given. With 20 responders giving 35 responses,
    ''' an answer chosen 7 times shows as 35% or 20%.
    ''' </summary>
    Public Enum DenominatorInfo
        Responders
        Responses
    End Enum

    ''' <summary>
    ''' Chart3D gives bars a depth edge drawn at 35 degrees and a grey floor; Chart2D draws flat
    ''' rectangles.
    ''' </summary>
    Public Enum ZENRODORChartType
        Chart2D
        Chart3D
    End Enum

    ''' <summary>
    ''' DisplayControls branches on this through the LeaderBoard field. Only None shows the chart,
    ''' table or no-data label; the other values hide those and show pnlLeaderBoard.
    ''' </summary>
    Public Enum TPLeaderBoard
        None
        TeamLeaderBoard
        ParticipantLeaderBoard
        FastestResponders
    End Enum

#End Region

#Region "Events/Enums - Private"

    ''' <summary>
    ''' How bar values are written above the bars. Per0Dec is the first member, so it stays in
    ''' effect until a context-menu item sets another format.
    ''' </summary>
    Private Enum DataLabelFormat
        Per0Dec
        Per1Dec
        Per2Dec
        AbsCount
    End Enum

#End Region

#Region "Declarations - Public"
    ''' <summary>
    ''' Set by the leaderboard menu handlers just before they call DisplayControls.
    ''' </summary>
    Public LeaderBoard As TPLeaderBoard
    ''' <summary>
    ''' Backing field of EditMode, also flipped by btnEditMode_Click. When True, the dual-chart
    ''' value labels built by DetermineDataLabels read 0, and left or right clicks on a bar toggle
    ''' its correctness instead of opening the context menu.
    ''' </summary>
    Public m_bEditMode As Boolean
#End Region

#Region "Declarations - Private"

    ' records class for maintaining the state between various results sessions
    Private Class ResultsLastState
        Public oLastQuestion As TTQuestion = Nothing
        Public oLinkedQuestion As TTQuestion = Nothing
    End Class

    ' records structure for handling comobox for linking questions
    Private Class MyComboItem
        ''' <summary>
        ''' Pairs a display string with the question it stands for, so a list can show text while
        ''' the selected item still yields the question; both values are fixed at construction.
        ''' </summary>
        Private sText As String
        Private oQuestion As ITTQuestion

        Public Sub New(ByVal Text As String, ByVal Question As ITTQuestion)
            sText = Text
            oQuestion = Question
        End Sub

        Public ReadOnly Property Text() As String
            Get
                Return sText
            End Get
        End Property

        Public ReadOnly Property Question() As ITTQuestion
            Get
                Return oQuestion
            End Get
        End Property
    End Class

    ''' <summary>
    ''' eDataLabelFormat is the setting that both drawing methods and DetermineDataLabels consult to
    ''' format bar values.
    ''' </summary>
    Private Structure ChartInformation
        Dim dTop As Double
        Dim dLeft As Double
        Dim dWidth As Double
        Dim dHeight As Double
        Dim eDataLabelFormat As DataLabelFormat
    End Structure

    ''' <summary>
    ''' Shared, so every TTChart instance reads and writes the same ResultsLastState record.
    ''' </summary>
    Private Shared LastState As New ResultsLastState

    ''' <summary>
    ''' Replaced only when PopulateChartData receives a non-Nothing question; painting, the table
    ''' view and the mouse handlers all read it.
    ''' </summary>
    Private m_oQuestion As ITTQuestion
    ''' <summary>
    ''' A non-Nothing value switches painting to DrawDualCharts and makes pnlChartDisplay_MouseDown
    ''' ignore clicks. PopulateChartData sets or clears it on each call.
    ''' </summary>
    Private m_oLinkedQuestion As ITTQuestion
    Private m_oQuestionTitle As String
    ''' <summary>
    ''' When True, bars grow upward from a baseline near the panel bottom, and TranslatePoint
    ''' subtracts vertical offsets. Bars and value labels are drawn only while it is True.
    ''' </summary>
    Private bFlip As Boolean
    ''' <summary>
    ''' Reference point passed to TranslatePoint when only a displacement is wanted, such as the
    ''' depth projection or the extent of a rotated label; each result is relative to its
    ''' coordinates.
    ''' </summary>
    Private oZeroPoint As Point
    ''' <summary>
    ''' Rebuilt on each draw with one rectangle per bar (per slot in dual mode), in answer order.
    ''' The mouse handler maps a click at list index i to answer i + 1.
    ''' </summary>
    Private oSeriesPaths As List(Of Rectangle)
    ''' <summary>
    ''' One-based answer number taken from the last clicked bar. ToggleCorIncor and the Set As
    ''' Correct handler subtract one to index Answers, so it must be at least 1 before either runs.
    ''' </summary>
    Private iAnswerCorrect As Integer

    Private m_oAxisLabels() As String 'Axis Names(Answers)
    Private m_oElements() As Double 'Graph elements (# of students selecting this answer)
    ''' <summary>
    ''' Counts of the linked question, indexed like its answers; a single zero element when no
    ''' linked question is set.
    ''' </summary>
    Private m_oElements2() As Double
    Private m_oDivisor As Integer 'if Per Responder, divides each m_oElements entry by this value (Default = 1)
    ''' <summary>
    ''' Divisor for the linked series: at least 1 while a linked question is set, 0 otherwise.
    ''' </summary>
    Private m_oDivisor2 As Integer

    ''' <summary>
    ''' Ten answer-text and ten count labels created by DrawText for the table view; UpdateText
    ''' rewrites their text and font in place.
    ''' </summary>
    Private oAnswerLabels() As Label
    Private oCountLabels() As Label

    ''' <summary>
    ''' Extra horizontal pixels added to single-chart value labels and to the linked series' labels
    ''' in dual mode; negative values shift them left.
    ''' </summary>
    Private m_LabelOffset As Integer
    Private _DrawToImage As Boolean
#End Region

#Region "Properties - Private"

    ' dictates the visibility of the form
    Default Public ReadOnly Property [CanGraphData](ByVal eType As eQuestionType) As Boolean
        Get
            ' ShortAnswer, SoftwareControl and Essay cannot be charted. As the default
            ' property, this can also be read as Me(eType).
            Select Case eType
                Case eQuestionType.ShortAnswer
                    Return False

                Case eQuestionType.SoftwareControl
                    Return False

                Case eQuestionType.Essay
                    Return False


            End Select

            Return True
        End Get
    End Property

#End Region

#Region "Properties - Public"
    ' retrieve the current question being displayed.
    Public ReadOnly Property Question() As ITTQuestion
        Get
            Return m_oQuestion
        End Get
    End Property

    ' sets the EditMode property, if true, the text outside of the bars 
    ' (that normally displays the the number of times ans answer was chosen)
    ' is set to 0 no matter what the correct number is.
    Public Property EditMode() As Boolean
        Get
            Return m_bEditMode
        End Get
        Set(ByVal value As Boolean)
            m_bEditMode = value
        End Set
    End Property

    ' activeates or inactivates whether or not the chart should calculate by using the number of 
    ' responders or the number of responses in order to calculate percentages. By Default the chart
    ' uses the number of responders.
    Private _Denominator As DenominatorInfo
    Public Property Denominator() As DenominatorInfo
        Get
            Return _Denominator
        End Get
        Set(ByVal value As DenominatorInfo)
            _Denominator = value
        End Set
    End Property

    ' determines whether or not the chart displays in 2d or 3d
    Private _ChartType As ZENRODORChartType
    Public Property [ChartType]() As ZENRODORChartType
        Get
            Return _ChartType
        End Get
        Set(ByVal value As ZENRODORChartType)
            _ChartType = value
        End Set
    End Property

    ' the font that the chart will use
    Private _DisplayFont As Font
    Public Property DisplayFont() As Font
        Get
            Return _DisplayFont
        End Get
        Set(ByVal value As Font)
            _DisplayFont = value
        End Set
    End Property

    ' the font that the table will use
    Private _TableFont As Font
    Public Property TableFont() As Font
        Get
            Return _TableFont
        End Get
        Set(ByVal value As Font)
            _TableFont = value
        End Set
    End Property

    ' the color used for each bar of the chart
    Private _ChartColors() As Color
    ''' <summary>
    ''' Valid indexes are 0 to 9, matching the array created in the constructor; any other index
    ''' raises IndexOutOfRangeException. PopulateChartData overwrites slots for multiple-choice
    ''' questions, so colours set here directly can be replaced by the next population.
    ''' </summary>
    Public Property ChartColors(ByVal index As Integer) As Color
        Get
            Return _ChartColors(index)
        End Get
        Set(ByVal value As Color)
            _ChartColors(index) = value
        End Set
    End Property

    Private _DualChartColors() As Color
    ''' <summary>
    ''' Index 0 colours the linked question's bar and index 1 the main question's bar in every slot
    ''' of the dual chart; only these two slots exist.
    ''' </summary>
    Public Property DualChartColors(ByVal index As Integer) As Color
        Get
            Return _DualChartColors(index)
        End Get
        Set(ByVal value As Color)
            _DualChartColors(index) = value
        End Set
    End Property

    Private _CorrectColor As Color
    ''' <summary>
    ''' CorrectColor, IncorrectColor and NoValueColor are copied into ChartColors per answer by
    ''' PopulateChartData, so a change shows only after the next population.
    ''' </summary>
    Public Property CorrectColor() As Color
        Get
            Return _CorrectColor
        End Get
        Set(ByVal value As Color)
            _CorrectColor = value
        End Set
    End Property

    Private _IncorrectColor As Color
    Public Property IncorrectColor() As Color
        Get
            Return _IncorrectColor
        End Get
        Set(ByVal value As Color)
            _IncorrectColor = value
        End Set
    End Property

    Private _NoValueColor As Color
    Public Property NoValueColor() As Color
        Get
            Return _NoValueColor
        End Get
        Set(ByVal value As Color)
            _NoValueColor = value
        End Set
    End Property

    Private _UseAntiAliasing As Boolean
    ''' <summary>
    ''' Turns on anti-aliased smoothing for the whole Graphics and thins the black 3D outlines from
    ''' 2 px to 1 px.
    ''' </summary>
    Public Property UseAntiAliasing() As Boolean
        Get
            Return _UseAntiAliasing
        End Get
        Set(ByVal value As Boolean)
            _UseAntiAliasing = value
        End Set
    End Property

    ' determines whether or not the chart displays axis names (Answers)
    Private _ShowAxisLabels As Boolean
    Public Property ShowAxisLabels() As Boolean
        Get
            Return _ShowAxisLabels
        End Get
        Set(ByVal value As Boolean)
            _ShowAxisLabels = value
        End Set
    End Property

    ' if axis labels are being shown, this property will determine whether or not they should be angled at 45 degrees or no
    Private _AngleAxisLabels As Boolean
    ''' <summary>
    ''' DrawChart angles labels only when ShowAxisLabels is also True. DrawDualCharts ignores this
    ''' flag and always lays labels out angled.
    ''' </summary>
    Public Property AngleAxisLabels() As Boolean
        Get
            Return _AngleAxisLabels
        End Get
        Set(ByVal value As Boolean)
            _AngleAxisLabels = value
        End Set
    End Property

    Private m_sChartInfo As ChartInformation

    ''' <summary>
    ''' Read at draw time, so a new value shows on the next repaint.
    ''' </summary>
    Public Property LabelOffset() As Integer
        Get
            Return m_LabelOffset
        End Get
        Set(ByVal value As Integer)
            m_LabelOffset = value
        End Set
    End Property

#End Region

#Region "Procedures - Public"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' the drawing code reads ten bar colours and two dual-chart colours, and draws bars
        ' upward from the bottom (bFlip).
        ReDim _ChartColors(9)
        ReDim _DualChartColors(1)
        oSeriesPaths = New List(Of Rectangle)
        bFlip = True
        ' Must follow the ReDim calls, because SetDefaults writes ChartColors(0) through
        ' ChartColors(9) via the indexed property.
        SetDefaults()
    End Sub

    ' set the current question, or selected participants for which to gather results, 
    ' and populate the chart with the updated data  
    Public Sub PopulateChartData(ByVal oQuestion As ITTQuestion, _
                                  Optional ByVal oLinkedQuestion As ITTQuestion = Nothing, _
                                  Optional ByVal oParticipants As List(Of TTParticipant) = Nothing)

        Dim bValid As Boolean = True
        ' Hidden first; it is shown again below only when the question type cannot be charted.
        lblNoData.Visible = False

        ' answer colours come from a multiple-choice question; other chartable types (numeric)
        ' give only their results.
        If oQuestion Is Nothing = False Then
            m_oQuestion = oQuestion
            ' now the main question
            Dim oMCQuestion As ITTMultiChoiceQuestion = TryCast(m_oQuestion, ITTMultiChoiceQuestion)
            ' oParticipants is passed straight to GetResults; the linked question below is queried
            ' without it.
            Dim oResult As TTResults = m_oQuestion.GetResults(oParticipants)

            If oResult Is Nothing = False Then
                ' set the axis labels 

                m_oAxisLabels = oResult.GetAnswers
                ' Parallel arrays indexed by answer: m_oAxisLabels(i) is answer i's text and
                ' m_oElements(i) the number of times it was chosen. DrawChart needs at least as
                ' many labels as counts.
                m_oElements = oResult.GetCounts

                ' Word-cloud results always divide by responders, whatever Denominator says; other
                ' question types follow the property.
                If Denominator = DenominatorInfo.Responders _
                    OrElse m_oQuestion.TPQuestionType = eQuestionType.WordCloud Then
                    m_oDivisor = oResult.Responders
                Else
                    m_oDivisor = oResult.Responses
                End If

                ' A zero divisor becomes 1 so percentage labels never divide by zero. With no
                ' responses every count is 0, so each label still shows 0%.
                If m_oDivisor = 0 Then
                    m_oDivisor = 1
                End If

                ' Non-multiple-choice results keep the colours already set. Multiple-choice
                ' answers get the colour for their value type, and word clouds paint all ten slots
                ' in CorrectColor. ChartColors has ten slots, so the answer loop requires
                ' AnswerCount of at most ten.
                If oMCQuestion Is Nothing Then
                ElseIf Not m_oQuestion.TPQuestionType = eQuestionType.WordCloud Then
                    For i As Integer = 0 To oMCQuestion.AnswerCount - 1
                        Select Case oMCQuestion.Answers(i).ValueType
                            Case eValueType.Correct
                                ChartColors(i) = _CorrectColor
                            Case eValueType.Incorrect
                                ChartColors(i) = _IncorrectColor
                            Case eValueType.NoValue
                                ChartColors(i) = _NoValueColor
                            ' Any other value type leaves the colour from the previous question in
                            ' that slot.
                            Case Else
                        End Select
                    Next
                Else
                    For i As Integer = 0 To _ChartColors.Length - 1
                        ChartColors(i) = _CorrectColor
                    Next
                End If


                ' Shortens long labels before anything measures them, so both layout and text use
                ' the trimmed form.
                Call TrimAnswers()

                ' Clears all four checks, then ticks the one that matches the current format, so
                ' the menu reflects a format chosen before this question was loaded.
                AbsoluteCountToolStripMenuItem.Checked = False
                PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
                PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
                PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
                Select Case m_sChartInfo.eDataLabelFormat
                    Case DataLabelFormat.AbsCount
                        AbsoluteCountToolStripMenuItem.Checked = True
                    Case DataLabelFormat.Per0Dec
                        PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
                    Case DataLabelFormat.Per1Dec
                        PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
                    Case DataLabelFormat.Per2Dec
                        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True
                End Select
                cmsRightClick.Enabled = True

                ' Non-chartable types hide the chart, disable both menus and show lblNoData;
                ' chartable types show the chart panel and enable both menus. The table panel is
                ' hidden either way; DisplayControls can show it afterwards.
                If CanGraphData(m_oQuestion.TPQuestionType) = False Then
                    pnlFIBDisplay.Visible = False
                    pnlChartDisplay.Visible = False
                    cmsRightClick.Enabled = False
                    cmsToggle.Enabled = False
                    lblNoData.Visible = True
                Else
                    pnlFIBDisplay.Visible = False
                    pnlChartDisplay.Visible = True
                    cmsRightClick.Enabled = True
                    cmsToggle.Enabled = True
                End If

                ' Refresh repaints immediately through pnlChartDisplay_Paint, which at this point
                ' still sees the m_oLinkedQuestion and m_oElements2 of the previous call. The
                ' empty Catch discards any exception the repaint raises.
                Try
                    If pnlChartDisplay.IsDisposed = False Then
                        pnlChartDisplay.Refresh()
                    End If
                Catch
                End Try

            Else
                ' With no results, the previous labels, counts and divisor stay in place.
                bValid = True
            End If

            ' A linked question that cannot be charted is treated as absent. Its results are
            ' fetched without the participant filter, and its divisor follows Denominator even for
            ' word clouds.
            If oLinkedQuestion Is Nothing = False AndAlso CanGraphData(oLinkedQuestion.TPQuestionType) Then
                m_oLinkedQuestion = oLinkedQuestion

                Dim oLinkResults As TTResults = m_oLinkedQuestion.GetResults

                If Denominator = DenominatorInfo.Responders Then
                    m_oDivisor2 = oLinkResults.Responders
                Else
                    m_oDivisor2 = oLinkResults.Responses
                End If

                ' Same zero guard as for the main divisor.
                If m_oDivisor2 = 0 Then
                    m_oDivisor2 = 1
                End If

                m_oElements2 = oLinkResults.GetCounts

            Else
                ' Returns the control to single-chart mode: painting uses DrawChart, and clicks on
                ' bars are handled again.
                m_oLinkedQuestion = Nothing
                ReDim m_oElements2(0)
                m_oDivisor2 = 0

            End If
        Else
            bValid = True

        End If

    End Sub

    ' function to export a question to an image file
    Public Function GetChartBitmap(ByVal oQuestion As ITTQuestion, Optional ByVal iWidth As Integer = 200, Optional ByVal iHeight As Integer = 200, Optional ByVal oParticipants As List(Of TTParticipant) = Nothing) As Bitmap
        ' data member setup
        pnlChartDisplay.Width = iWidth
        ' DrawChart and DrawDualCharts take their layout size from pnlChartDisplay, so the panel
        ' is set to the requested size. It keeps that size after the export.
        pnlChartDisplay.Height = iHeight

        ' The bitmap is 50 px wider than the width the chart is fitted to; its height matches.
        Dim oBmp As New Bitmap(iWidth + 50, iHeight)
        Dim oChartGraphics As Graphics = Graphics.FromImage(oBmp)

        ' Non-chartable types release the Graphics and the bitmap and return Nothing, so callers
        ' must check the result. Otherwise the caller owns the returned bitmap and must dispose
        ' it.
        If CanGraphData(oQuestion.TPQuestionType) Then
            ' This also replaces the control's own question and clears any linked question, so the
            ' on-screen chart shows this question at its next repaint.
            PopulateChartData(oQuestion, Nothing, oParticipants)
            DrawChart(oChartGraphics)
            oChartGraphics.Flush()
            oChartGraphics.Dispose()
        Else
            oChartGraphics.Dispose()
            oBmp.Dispose()
            oBmp = Nothing
        End If

        Return oBmp
    End Function

    ''' <summary>
    ''' Dual-chart export. oLinkedQuestion must not be Nothing, since its type is read before
    ''' anything is drawn, and Nothing is returned unless both questions are chartable.
    ''' </summary>
    Public Function GetChartBitmap(ByVal oQuestion As ITTQuestion, ByVal oLinkedQuestion As ITTQuestion, Optional ByVal iWidth As Integer = 200, Optional ByVal iHeight As Integer = 200) As Bitmap
        ' data member setup
        pnlChartDisplay.Width = iWidth
        pnlChartDisplay.Height = iHeight

        Dim oBmp As New Bitmap(iWidth + 50, iHeight)
        Dim oChartGraphics As Graphics = Graphics.FromImage(oBmp)

        If CanGraphData(oQuestion.TPQuestionType) AndAlso CanGraphData(oLinkedQuestion.TPQuestionType) Then
            ' Neither question is filtered by participants here.
            PopulateChartData(oQuestion, oLinkedQuestion)
            DrawDualCharts(oChartGraphics)
            oChartGraphics.Flush()
            oChartGraphics.Dispose()
        Else
            oChartGraphics.Dispose()
            oBmp.Dispose()
            oBmp = Nothing
        End If

        Return oBmp
    End Function

#End Region

#Region "Procedures - Private"

    ''' <summary>
    ''' Draws the single-series chart onto oGraphics in four phases. It builds value labels from
    ''' m_oElements in the current format, sizes bars and gaps from the panel width, reserves
    ''' vertical room for axis labels, value labels and 3D depth, then draws the floor, bars,
    ''' optional axis labels and value labels. Bar heights are scaled so the largest count fills the
    ''' remaining height. It also refills oSeriesPaths, so drawing into a bitmap replaces the hit
    ''' areas used by mouse clicks.
    ''' </summary>
    Private Sub DrawChart(ByRef oGraphics As Graphics)
        Dim dHypotenuse As Double

        Dim x As Integer

        Dim oOriginPoint As Point
        Dim oBackTop As Point ' point for drawing background edge
        Dim dAxislabelHeight As Double
        Dim dAxisLabelWidth As Double

        Dim iAnswerStringLength As Integer
        Dim sDataLabel As String

        Dim dTextBarOffset As Double
        Dim dDepthOffset As Double
        Dim dRenderAngle As Double
        Dim dRenderDepth As Double
        Dim dScale As Double
        Dim dElementMaxValue As Double
        Dim dMaxVal As Double
        Dim dTotalGraphWidth As Double
        Dim dTotalSpaceWidth As Double
        Dim dTextOverhang As Double
        Dim dChartBottom As Double
        Dim dChartRight As Double
        Dim dMeasuredWidth As Double
        Dim dMeasuredHeight As Double
        Dim dScaleFactor As Double

        ' data member setup
        Dim oFont As Font = Me.DisplayFont
        Dim oColors(9) As Color
        Dim oDataLabels() As String
        ' Copied locally; each bar takes colour oColors(x Mod 10), so the eleventh answer reuses
        ' the first colour.
        oColors(0) = ChartColors(0)
        oColors(1) = ChartColors(1)
        oColors(2) = ChartColors(2)
        oColors(3) = ChartColors(3)
        oColors(4) = ChartColors(4)
        oColors(5) = ChartColors(5)
        oColors(6) = ChartColors(6)
        oColors(7) = ChartColors(7)
        oColors(8) = ChartColors(8)
        oColors(9) = ChartColors(9)

        Dim bIs3D As Boolean = False
        If [ChartType] = ZENRODORChartType.Chart3D Then
            bIs3D = True
        End If

        Dim bShowValues As Boolean = ShowAxisLabels
        Dim bAngleLabels As Boolean = AngleAxisLabels
        If _UseAntiAliasing = True Then
            oGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        End If
        Dim bDepth As Boolean = True
        Dim oSize As New SizeF

        Dim iCount As Integer
        Dim oBorderPath As New GraphicsPath ' GraphicsPath for the background border
        Dim oPoint As Point

        ' bars, labels and colours are all indexed by this count. oColors holds ten entries, which
        ' repeat past the tenth answer.
        iCount = m_oElements.Length

        ' m_oElements must already be set by PopulateChartData. dMaxVal starts at 0 and only
        ' rises, so an all-zero result leaves it at 0 and every bar is drawn flat.
        For x = 0 To m_oElements.Length - 1
            dElementMaxValue = m_oElements(x)
            If dElementMaxValue > dMaxVal Then
                dMaxVal = dElementMaxValue
            End If
        Next

        ReDim oDataLabels(m_oElements.Length - 1)

        Select Case m_sChartInfo.eDataLabelFormat
            Case DataLabelFormat.AbsCount
                ' Counts are rounded with CInt and left-padded with spaces to the digit count of
                ' the largest value: with a maximum of 120, a count of 7 becomes two spaces
                ' followed by 7.
                Dim iEstimatedStringLength As Integer = CInt(dMaxVal).ToString().Length

                For x = 0 To m_oElements.Length - 1
                    oDataLabels(x) = CInt(m_oElements(x))

                    Dim iLenDiff As Integer = iEstimatedStringLength - oDataLabels(x).Length
                    If iLenDiff > 0 Then
                        For i As Integer = 0 To iLenDiff - 1
                            oDataLabels(x) = " " & oDataLabels(x)
                        Next
                    End If
                Next

            ' Rounds the fraction to two places, scales it to a whole percent and pads it to three
            ' characters. Example: 3 of 4 gives 0.75, written as 75, padded to ' 75', then ' 75%'.
            ' Math.Round uses banker's rounding at exact midpoints.
            Case DataLabelFormat.Per0Dec
                For x = 0 To m_oElements.Length - 1
                    If m_oDivisor = 0 Then
                        oDataLabels(x) = "  0"
                    Else
                        oDataLabels(x) = Math.Round((Val((m_oElements(x) / m_oDivisor))), 2) * 100
                        Select Case oDataLabels(x).Length
                            Case 1
                                oDataLabels(x) = "  " & oDataLabels(x)
                            Case 2
                                oDataLabels(x) = " " & oDataLabels(x)
                            Case Else
                                ' leave alone
                        End Select
                    End If
                    oDataLabels(x) = oDataLabels(x) & "%"
                Next
            ' Rounds to three places so that one decimal survives the scaling, appends .0 to whole
            ' numbers, then pads the integer part to three characters. For example, 1 of 8 gives
            ' 0.125, written as 12.5, so ' 12.5%'; 1 of 2 gives 50, which becomes 50.0 and then '
            ' 50.0%'.
            Case DataLabelFormat.Per1Dec
                For x = 0 To m_oElements.Length - 1
                    If m_oDivisor = 0 Then
                        oDataLabels(x) = "  0.0"
                    Else
                        oDataLabels(x) = Math.Round((Val((m_oElements(x) / m_oDivisor))), 3) * 100
                        If oDataLabels(x).Contains(".") = False Then
                            oDataLabels(x) = oDataLabels(x) & ".0"
                        End If
                        Select Case oDataLabels(x).Substring(0, oDataLabels(x).IndexOf(".")).Length
                            Case 0
                                oDataLabels(x) = "   " & oDataLabels(x)
                            Case 1
                                oDataLabels(x) = "  " & oDataLabels(x)
                            Case 2
                                oDataLabels(x) = " " & oDataLabels(x)
                            Case Else
                                ' leave alone
                        End Select
                    End If
                    oDataLabels(x) = oDataLabels(x) & "%"
                Next
            ' Same approach with four places and two decimals: 1 of 8 gives 12.5, which has one
            ' decimal, so a 0 is added and the label is ' 12.50%'; 1 of 4 gives 25, which becomes
            ' ' 25.00%'.
            Case DataLabelFormat.Per2Dec
                For x = 0 To m_oElements.Length - 1
                    If m_oDivisor = 0 Then
                        oDataLabels(x) = "  0.00"
                    Else
                        oDataLabels(x) = Math.Round((Val((m_oElements(x) / m_oDivisor))), 4) * 100
                        If oDataLabels(x).Contains(".") = False Then
                            oDataLabels(x) = oDataLabels(x) & ".00"
                        ElseIf oDataLabels(x).Substring(oDataLabels(x).IndexOf(".") + 1).Length = 1 Then
                            oDataLabels(x) = oDataLabels(x) & "0"
                        End If
                        Select Case oDataLabels(x).Substring(0, oDataLabels(x).IndexOf(".")).Length
                            Case 0
                                oDataLabels(x) = "   " & oDataLabels(x)
                            Case 1
                                oDataLabels(x) = "  " & oDataLabels(x)
                            Case 2
                                oDataLabels(x) = " " & oDataLabels(x)
                            Case Else
                                ' leave alone
                        End Select
                    End If
                    oDataLabels(x) = oDataLabels(x) & "%"
                Next
        End Select


        oPoint = New Point()
        oBackTop = New Point()

        ' Layout size always comes from pnlChartDisplay, even when oGraphics belongs to a bitmap.
        dChartBottom = pnlChartDisplay.Height
        dChartRight = pnlChartDisplay.Width

        ' The depth factor is later multiplied by the bar width to give dDepthOffset, the length
        ' of each bar's slanted depth edge.
        If bIs3D Then
            dRenderAngle = 35.0 ' might be a preference later
            dRenderDepth = 0.333333 ' one third of chart length
            bDepth = True
        Else
            dRenderAngle = 0.0
            bDepth = False
        End If

        ' With no answers there is nothing to draw; the path allocated so far is released first.
        If iCount < 1 Then
            oBorderPath.Dispose()
            Exit Sub
        End If

        ' With bFlip the baseline starts 5 px above the panel bottom. Its x is 5 when axis labels
        ' are shown and 30 when they are not.
        If bFlip Then
            If bShowValues Then
                oOriginPoint = New Point(5, dChartBottom - 5)
            Else
                oOriginPoint = New Point(30, dChartBottom - 5)
            End If
            oBackTop = oZeroPoint
        Else
            oOriginPoint = New Point(5, 5)
            oBackTop = oZeroPoint
        End If

        ' dScale is a fresh local, so the bar width is always recomputed. In 2D, 80% of the width
        ' is split among the bars: 400 px and 4 answers give 80 px. In 3D, 85% is split, then
        ' dScale / ((1 + d) / d) is subtracted with d = 0.333333, about a quarter, so 400 px and 4
        ' answers give 85, then about 63.75.
        If dScale = 0.0 Then
            If bIs3D Then
                dScale = ((dChartRight * 0.85) / iCount)
                dScale = dScale - (dScale / ((1.0 + dRenderDepth) / dRenderDepth))
            Else
                dScale = ((dChartRight * 0.8) / iCount)
            End If

            ' Bars never exceed 15% of the primary screen's working-area width, however few
            ' answers there are.
            If dScale > (Screen.PrimaryScreen.WorkingArea.Width * 0.15) Then
                dScale = (Screen.PrimaryScreen.WorkingArea.Width * 0.15)
            End If

        End If

        'determine where the zero value starts

        If bIs3D Then
            ' The horizontal projection of the depth edge, less 2 px, is taken off the usable
            ' width so the back face of the last bar fits.
            dDepthOffset = dScale * dRenderDepth
            Dim dStartX As Double
            dStartX = dChartRight
            Dim oPoint2 As Point

            oPoint2 = TranslatePoint(oZeroPoint, dRenderAngle, dDepthOffset)
            dChartRight = dStartX - Math.Abs(oPoint2.X) + 2
        End If

        ' Leftover width is split into equal gaps on both sides of every bar: 400 px with four 80
        ' px bars leaves 80 px, so 10 px per side. When the bars already fill the width, the gap
        ' stays 0.
        If iCount * dScale < dChartRight Then
            dTotalSpaceWidth = dChartRight - (iCount * dScale)
            dTotalSpaceWidth = dTotalSpaceWidth / (iCount * 2)
        End If

        ' Finds the widest and tallest answer text in the display font; m_oAxisLabels needs at
        ' least as many entries as m_oElements.
        For x = 0 To iCount - 1

            oSize = oGraphics.MeasureString(m_oAxisLabels(x), oFont)

            If oSize.Width > dAxisLabelWidth Then
                dAxisLabelWidth = oSize.Width
            End If

            If oSize.Height > dAxislabelHeight Then
                dAxislabelHeight = oSize.Height
            End If
        Next
        ' Fixed padding of 25 px in height and 60 px in width is added to the measured text.
        dAxislabelHeight = dAxislabelHeight + 25
        dAxisLabelWidth = dAxisLabelWidth + 60

        If bShowValues AndAlso bAngleLabels Then
            ' A box of height h rotated 45 degrees spans h / sqrt(2) both across and down; with h
            ' = 45 that is about 31.8 px. oPoint becomes the far corner of a label of width
            ' dAxisLabelWidth at 45 degrees, extended by that amount.
            dHypotenuse = Math.Sqrt((Math.Pow(dAxislabelHeight, 2) / 2))
            ' subtract the height of the axis labels from the picture height
            ' must take into account the new size
            oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

            If bFlip Then
                oPoint.Y = oPoint.Y - dHypotenuse
            Else
                oPoint.Y = oPoint.Y + dHypotenuse
            End If
            oPoint.X = oPoint.X + dHypotenuse

            ' Shortens the allowed label width one pixel at a time until the rotated labels take
            ' at most half the panel height, or the width reaches 0.
            While Math.Abs(oPoint.Y) > dChartBottom * 0.5 AndAlso dAxisLabelWidth > 0
                dAxisLabelWidth = dAxisLabelWidth - 1
                oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

                If bFlip Then
                    oPoint.Y = oPoint.Y - dHypotenuse
                Else
                    oPoint.Y = oPoint.Y + dHypotenuse
                End If

                oPoint.X = oPoint.X + dHypotenuse
            End While

            ' Compares one bar width plus half the depth projection with the rotated label's
            ' horizontal extent. A negative overhang means the first label reaches left of the
            ' chart's start.
            dTextOverhang = (dScale + (xTranslationForAngle(dRenderAngle, dDepthOffset) / 2.0)) - oPoint.X
            ' When the first label would start left of x = 0, the gaps are recomputed to absorb
            ' the overhang (clamped at 0). The chart's start then moves right by the total gap
            ' width removed, and the right edge moves left by the same amount.
            If oOriginPoint.X + dTextOverhang + dTotalSpaceWidth < 0 And dTotalSpaceWidth > 0 Then
                'do something to resize the space between datapoints
                Dim dOrig As Double = dTotalSpaceWidth
                dTotalSpaceWidth = (dChartRight - (iCount * dScale) + dTextOverhang + dTotalSpaceWidth) / (iCount * 2.0)
                If dTotalSpaceWidth < 0 Then
                    dTotalSpaceWidth = 0
                End If

                dChartRight = dChartRight - (iCount * 2.0 * (dOrig - dTotalSpaceWidth))
                oOriginPoint.X = oOriginPoint.X + (iCount * 2.0 * (dOrig - dTotalSpaceWidth))
            End If

            ' If redistributing the gaps was not enough, the labels are narrowed pixel by pixel
            ' until the first one fits or the width reaches 0.
            While oOriginPoint.X + dTextOverhang + dTotalSpaceWidth < 0 AndAlso dAxisLabelWidth > 0
                dAxisLabelWidth = dAxisLabelWidth - 1
                oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

                If bFlip Then
                    oPoint.Y = oPoint.Y - dHypotenuse
                Else
                    oPoint.Y = oPoint.Y + dHypotenuse
                End If

                oPoint.X = oPoint.X + dHypotenuse
                dTextOverhang = (dScale + (xTranslationForAngle(dRenderAngle, dDepthOffset) / 2.0)) - oPoint.X
            End While

            ' oPoint.Y is the label block's vertical extent, negative when bFlip. Adding it lifts
            ' the baseline, and the same amount is taken from the drawable height.
            If bFlip Then
                dChartBottom = dChartBottom - Math.Abs(oPoint.Y)
                oOriginPoint.Y = oOriginPoint.Y + oPoint.Y
            Else ' bFlip = False
                dChartBottom = dChartBottom - oPoint.Y
                oOriginPoint.Y = oOriginPoint.Y + oPoint.Y
            End If
        Else ' labels are not angled

            ' Without angled labels, the baseline is moved by the padded label height, and the
            ' overhang is plain bar, depth and gap arithmetic; in 3D only half a gap is added.
            dChartBottom = dChartBottom - dAxislabelHeight

            If bFlip Then
                oOriginPoint.Y = oOriginPoint.Y - dAxislabelHeight
            Else
                oOriginPoint.Y = oOriginPoint.Y + dAxislabelHeight
            End If

            If bIs3D Then
                dTextOverhang = dScale + xTranslationForAngle(dRenderAngle, dDepthOffset) + (dTotalSpaceWidth * 0.5)
            Else
                dTextOverhang = dScale + xTranslationForAngle(dRenderAngle, dDepthOffset) + dTotalSpaceWidth
            End If
        End If

        ' Moved the loop to calculate iAnswerStringLength to here since it is required 
        ' so the gap between the end of the chart and the result numbers can be no larger 
        ' than it needs to be in order to fit the numbers
        ' If more than one digit append the correct number of zeroes for this estimate

        iAnswerStringLength = 0
        ' Estimates the widest value label from its integer part: the text before a '.' or ','
        ' separator, or the whole label with '%' removed. Leading pad spaces count, so ' 75%'
        ' gives length 3.
        For x = 0 To iCount - 1
            If oDataLabels(x).Contains(".") Then
                sDataLabel = oDataLabels(x).Substring(0, oDataLabels(x).IndexOf("."))
            ElseIf oDataLabels(x).Contains(",") Then
                sDataLabel = oDataLabels(x).Substring(0, oDataLabels(x).IndexOf(","))
            Else
                sDataLabel = oDataLabels(x)
                sDataLabel = Replace(sDataLabel, "%", "")
            End If
            If sDataLabel.Length > iAnswerStringLength Then
                iAnswerStringLength = sDataLabel.Length
            End If

        Next

        ' A run of zeros as long as that integer part, capped at six, stands in for the widest
        ' label when measuring.
        Select Case iAnswerStringLength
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

        ' The current format's suffix is added so the measurement matches the real labels; for
        ' example, '000' is measured as '000.0%' for Per1Dec.
        Select Case m_sChartInfo.eDataLabelFormat
            Case DataLabelFormat.AbsCount
                oSize = oGraphics.MeasureString(sDataLabel, oFont)
            Case DataLabelFormat.Per0Dec
                oSize = oGraphics.MeasureString(sDataLabel & "%", oFont)
            Case DataLabelFormat.Per1Dec
                oSize = oGraphics.MeasureString(sDataLabel & ".0%", oFont)
            Case DataLabelFormat.Per2Dec
                oSize = oGraphics.MeasureString(sDataLabel & ".00%", oFont)
        End Select


        dMeasuredWidth = oSize.Width
        dMeasuredHeight = oSize.Height


        ' Two text heights are reserved above the tallest bar so its value label stays inside the
        ' panel.
        dChartBottom = dChartBottom - (2.0 * Math.Abs(dMeasuredHeight))

        ' Centres a label over its bar: half of the bar width plus the depth projection, minus
        ' half the text width. In 2D, an 80 px bar and 30 px of text give 25. The -10 below and
        ' the +10 added at draw time cancel, so the text starts 25 px into the bar.
        dTextBarOffset = ((dScale + xTranslationForAngle(dRenderAngle, dDepthOffset)) / 2.0) - (dMeasuredWidth / 2.0)

        If bIs3D Then
            Select Case m_sChartInfo.eDataLabelFormat
                Case DataLabelFormat.AbsCount
                    dTextBarOffset = dTextBarOffset - 5
                Case DataLabelFormat.Per0Dec
                Case DataLabelFormat.Per1Dec
                Case DataLabelFormat.Per2Dec
            End Select
        Else
            Select Case m_sChartInfo.eDataLabelFormat
                Case DataLabelFormat.AbsCount
                    dTextBarOffset = dTextBarOffset - 10
                Case DataLabelFormat.Per0Dec
                    dTextBarOffset = dTextBarOffset - 10
                Case DataLabelFormat.Per1Dec
                    dTextBarOffset = dTextBarOffset - 10
                Case DataLabelFormat.Per2Dec
                    dTextBarOffset = dTextBarOffset - 10
            End Select
        End If

        Dim iOffsetRatio As Integer
        ' Total floor width is bars plus all gaps: n * dScale + 2 * gap + 2 * (n - 1) * gap, which
        ' is n * dScale + 2n * gap. Four 80 px bars with 10 px gaps give 400 px.
        If iCount > 1 Then
            iOffsetRatio = iCount - 1
        Else
            iOffsetRatio = 0
        End If

        ' Calculate the total width of the graph
        dTotalGraphWidth = (dScale * iCount) + (dTotalSpaceWidth * 2.0) + (iOffsetRatio * 2) * dTotalSpaceWidth

        ' In 3D, Math.Abs is applied after adding 2 to the negative vertical projection, so a
        ' projection of -12 removes 10 px; 2D removes 2 px.
        If bIs3D Then
            dChartBottom = dChartBottom - Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset) + 2)
        Else
            dChartBottom = dChartBottom - 2
        End If

        ' Clamped so a very small panel yields zero-height bars rather than inverted ones.
        If dChartBottom < 0 Then
            dChartBottom = 0
        End If

        ' Pixels per count, so the largest count reaches dChartBottom: 200 px of height and a
        ' maximum of 50 give 4 px per response, so a count of 12 draws 48 px.
        If dMaxVal > 0.0 Then
            dScaleFactor = (dChartBottom / dMaxVal)
        Else
            dScaleFactor = 0.00
        End If


        ' end calculations, time to draw

        oBackTop = TranslatePoint(oOriginPoint, dRenderAngle, dDepthOffset + 4)

        ' bDepth is True when the chart is 3D and False in 2D. In 3D the floor runs from the
        ' baseline to a back edge offset by the depth projection plus 4 px. It is outlined in
        ' black, then filled light grey, which covers the inner half of the outline.
        If bDepth Then

            If bIs3D Then
                oBorderPath.AddLine(oOriginPoint, New Point(oOriginPoint.X + dTotalGraphWidth, oOriginPoint.Y))
                oBorderPath.AddLine(New Point(oBackTop.X + dTotalGraphWidth, oBackTop.Y), oBackTop)
                oBorderPath.AddLine(oOriginPoint, oBackTop)

                Dim oBorderPen As New Pen(Color.Black, 2)
                If _UseAntiAliasing = True Then
                    oBorderPen.Width = 1
                End If

                oGraphics.DrawPath(oBorderPen, oBorderPath)
                oBorderPen.Dispose()

                Using oFloorBrush As New SolidBrush(Color.LightGray)
                    oGraphics.FillPath(oFloorBrush, oBorderPath)
                End Using

            Else
                oBorderPath.AddLine(oOriginPoint, New Point(oOriginPoint.X + dTotalGraphWidth, oOriginPoint.Y))
                Dim oBorderPen As New Pen(Color.Black, 2)

                oGraphics.DrawPath(oBorderPen, oBorderPath)
                oBorderPen.Dispose()
            End If
        End If


        Dim oCurrentSeriesPath As Rectangle

        ' Hit areas are rebuilt from scratch so their indexes match this draw's answer order.
        oSeriesPaths.Clear()

        For x = 0 To iCount - 1
            If bFlip Then
                ' Bar x is start + x * (dScale + 2 * gap) + gap. With a start of 5, 80 px bars and
                ' 10 px gaps, bar 1 starts at 5 + 80 + 20 + 10 = 115. Bars sit 1 px above the
                ' baseline.
                oCurrentSeriesPath = DrawRect(m_oElements(x) * dScaleFactor, dScale, oColors(x Mod oColors.Length), New Point(CInt(oOriginPoint.X + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth), oOriginPoint.Y - 1), dRenderAngle, dDepthOffset, oGraphics)
                oSeriesPaths.Add(oCurrentSeriesPath)
            End If
        Next

        If bFlip Then
            If bIs3D Then
                dChartBottom = dChartBottom - Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset)) + 2
            Else
                dChartBottom = dChartBottom + 2
            End If
        Else
            If bIs3D Then
                dChartBottom = dChartBottom + Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset)) + 2
            Else
                dChartBottom = dChartBottom + 2
            End If
        End If

        If bShowValues Then
            If bAngleLabels Then
                ' Each label is added as text to the reused path, inside a right-aligned rectangle
                ' placed from its bar's position. The path is rotated -45 degrees about the
                ' rectangle's top-left corner, then filled black.
                Dim oRotateMatrix As New Matrix()
                oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

                If bFlip Then
                    ' With bFlip oPoint.Y is negative, so this moves the label row down by the
                    ' rotated label extent; the addition after the loops moves it back.
                    oOriginPoint.Y = oOriginPoint.Y - oPoint.Y
                End If

                Dim oFormat As New StringFormat(StringFormatFlags.NoWrap)
                oFormat.Alignment = StringAlignment.Far
                oFormat.LineAlignment = StringAlignment.Near

                If bIs3D Then
                    For x = 0 To iCount - 1

                        oBorderPath.Reset()

                        oRotateMatrix.Reset()

                        Dim oRect As New RectangleF(oOriginPoint.X - (dScale * 0.5) + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse, oOriginPoint.Y, dAxisLabelWidth, dAxislabelHeight)

                        oBorderPath.AddString(m_oAxisLabels(x), oFont.FontFamily, oFont.Style, oFont.Size, oRect, oFormat)

                        oRotateMatrix.RotateAt(-45, New Point(CInt(oOriginPoint.X - (dScale * 0.5) + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse), (oOriginPoint.Y)))

                        oBorderPath.Transform(oRotateMatrix)

                        oGraphics.FillPath(Brushes.Black, oBorderPath)

                    Next
                Else

                    For x = 0 To iCount - 1

                        oBorderPath.Reset()

                        oRotateMatrix.Reset()

                        ' 2D labels use half the padded height for their layout rectangle;
                        ' otherwise this loop matches the 3D one.
                        Dim oRect As New RectangleF(oOriginPoint.X - (dScale * 0.5) + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse, oOriginPoint.Y, dAxisLabelWidth, dAxislabelHeight / 2)

                        oBorderPath.AddString(m_oAxisLabels(x), oFont.FontFamily, oFont.Style, oFont.Size, oRect, oFormat)

                        oRotateMatrix.RotateAt(-45, New Point(CInt(oOriginPoint.X - (dScale * 0.5) + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse), (oOriginPoint.Y)))

                        oBorderPath.Transform(oRotateMatrix)

                        oGraphics.FillPath(Brushes.Black, oBorderPath)

                    Next
                End If
                oRotateMatrix.Dispose()
                oFormat.Dispose()
                oOriginPoint.Y = oOriginPoint.Y + oPoint.Y
            End If
        End If

        ' Value labels are placed one text height above the point computed for each bar top.
        oOriginPoint.Y = oOriginPoint.Y - dMeasuredHeight

        Dim oLabelBrush As New SolidBrush(Color.Black)

        For x = 0 To iCount - 1

            If bFlip Then
                ' Label x reuses the bar's x plus dTextBarOffset, 10 and LabelOffset. Label y is
                ' the bar top less one text height, raised by the depth projection in 3D.
                oGraphics.DrawString(oDataLabels(x), oFont, oLabelBrush, oOriginPoint.X + (x * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextBarOffset + 10 + Me.m_LabelOffset, oOriginPoint.Y - (m_oElements(x) * dScaleFactor) + yTranslationForAngle(dRenderAngle, dDepthOffset) - 1)
            End If

        Next

        oLabelBrush.Dispose()
        oBorderPath.Dispose()

        ' DoEvents lets queued window messages run before returning, so other handlers may execute
        ' in the middle of a paint or an export.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Draws two bars per answer slot, with the linked question's count on the left and the main
    ''' question's count on the right, on one shared baseline and floor. Bars are half the
    ''' single-chart width because there are twice as many. Axis labels are always laid out angled,
    ''' and value labels come from DetermineDataLabels, so edit mode shows zeros here. Falls back to
    ''' DrawChart when no linked question is set.
    ''' </summary>
    Private Sub DrawDualCharts(ByRef oGraphics As Graphics)
        If IsNothing(m_oLinkedQuestion) Then
            DrawChart(oGraphics)
            Exit Sub
        End If

        Dim oFont As Font = DisplayFont

        Dim bIs3D As Boolean = False
        If [ChartType] = ZENRODORChartType.Chart3D Then
            bIs3D = True
        End If

        Dim bAngleLabels As Boolean = True
        Dim bDepth As Boolean = True
        Dim dRenderAngle As Double
        Dim dRenderDepth As Double
        Dim dScale As Double
        Dim dElementMaxValue As Double
        Dim dMaxVal As Double
        Dim dMaxVal2 As Double
        Dim dOverallMaxVal As Double
        Dim x As Integer
        Dim oStartPoint As Point
        Dim oBackTop As Point ' point for drawing background edge
        Dim oSize As New SizeF
        Dim dTextOverhang As Double
        Dim dTotalGraphWidth As Double
        Dim dTotalSpaceWidth As Double
        Dim dAxislabelHeight As Double
        Dim dAxisLabelWidth As Double
        Dim dChartBottom As Double
        Dim dChartRight As Double
        Dim oAxisNames() As String
        Dim oDataLabels() As String
        Dim iAnswerStringLength As Integer
        Dim dMeasuredWidth As Double
        Dim dMeasuredHeight As Double
        Dim dTextBarOffset As Double
        Dim dDepthOffset As Double
        Dim dHypotenuse As Double
        Dim dScaleFactor As Double
        Dim dYScaleFactor As Double

        Dim iOffsetRatio As Integer

        Dim oPoint As Point

        oSize = New SizeF

        Dim iCount As Integer
        iCount = m_oElements.Length

        If _UseAntiAliasing = True Then
            oGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        End If

        Dim oBorderPath As New GraphicsPath ' GraphicsPath for the background border

        ' Slots run to the longer of the two count arrays; each series is guarded by its own
        ' length below, so a shorter series leaves empty places.
        iCount = IIf((m_oElements.Length < m_oElements2.Length), m_oElements2.Length, m_oElements.Length)

        ' Maxima are kept per series because percentage scaling later compares each against its
        ' own divisor.
        For x = 0 To iCount - 1
            If x < m_oElements.Length Then
                dElementMaxValue = m_oElements(x)
                If dElementMaxValue > dMaxVal Then
                    dMaxVal = dElementMaxValue
                End If
            End If
            If x < m_oElements2.Length Then
                dElementMaxValue = m_oElements2(x)
                If dElementMaxValue > dMaxVal2 Then
                    dMaxVal2 = dElementMaxValue
                End If
            End If
        Next

        ' this line changed to work only with 2 charts
        ' if only one value exists, it will show up as large as the largest value
        ' when if a char has multiple answers
        dOverallMaxVal = IIf((dMaxVal > dMaxVal2), dMaxVal, dMaxVal2)

        ' oAxisNames receives the linked series' value labels, not answer text; each label array
        ' is sized to its own series.
        ReDim oDataLabels(m_oElements.Length - 1)
        ReDim oAxisNames(m_oElements2.Length - 1)

        ' dOverallMaxVal sets the pad width of count labels, so both series align to the digit
        ' count of the larger one.
        DetermineDataLabels(oDataLabels, m_oElements, dOverallMaxVal, m_oDivisor)
        DetermineDataLabels(oAxisNames, m_oElements2, dOverallMaxVal, m_oDivisor2)

        oPoint = New Point()
        oBackTop = New Point()

        dChartBottom = pnlChartDisplay.Height
        dChartRight = pnlChartDisplay.Width

        ' The toggle button's height is reserved at the bottom, plus 20 px more in 2D.
        If bIs3D Then
            dChartBottom = dChartBottom - btnToggle.Height
        Else
            dChartBottom = dChartBottom - btnToggle.Height - 20
        End If

        If bIs3D Then
            dRenderAngle = 35.0 ' might be a preference later
            dRenderDepth = 0.333333 ' one third of chart length
            bDepth = True
        Else
            dRenderAngle = 0.0
            bDepth = False
        End If

        ' With both arrays empty nothing is drawn.
        If iCount < 1 Then
            oBorderPath.Dispose()
            Exit Sub
        End If

        If bFlip Then
            oStartPoint = New Point(5, dChartBottom - 5)
            oBackTop = oZeroPoint
        Else
            oStartPoint = New Point(5, 5)
            oBackTop = oZeroPoint
        End If

        If dScale = 0.0 Then
            If bIs3D = True Then
                ' Same as the single chart, but divided among 2n bars: 400 px and three slots in
                ' 2D give 400 * 0.8 / 6, about 53.3 px per bar.
                dScale = ((dChartRight * 0.85) / (iCount * 2))
                dScale = dScale - (dScale / ((1.0 + dRenderDepth) / dRenderDepth))
            Else
                dScale = ((dChartRight * 0.8) / (iCount * 2))
            End If

            If dScale > (Screen.PrimaryScreen.WorkingArea.Width * 0.15) Then
                dScale = (Screen.PrimaryScreen.WorkingArea.Width * 0.15)
            End If

        End If

        'determine where the zero value starts

        If bIs3D Then
            dDepthOffset = dScale * dRenderDepth
            Dim dStartX As Double
            dStartX = dChartRight
            Dim oPoint2 As Point

            oPoint2 = TranslatePoint(oZeroPoint, dRenderAngle, dDepthOffset)
            dChartRight = dStartX - Math.Abs(oPoint2.X) + 2
        End If

        ' Leftover width divided by 2n gives the gap on each side of a slot. In the three-slot
        ' example, 400 px minus six 53.3 px bars leaves 80 px, so each gap is about 13.3 px.
        If ((iCount * 2) * dScale) < dChartRight Then
            dTotalSpaceWidth = dChartRight - ((iCount * 2) * dScale)
            dTotalSpaceWidth = dTotalSpaceWidth / ((iCount * 2))
        End If

        For x = 0 To iCount - 1
            ' Only the main question's answer texts are measured; slots beyond them get no label.
            If x < m_oAxisLabels.Length Then
                oSize = oGraphics.MeasureString(m_oAxisLabels(x), oFont)

                If oSize.Width > dAxisLabelWidth Then
                    dAxisLabelWidth = oSize.Width
                End If

                If oSize.Height > dAxislabelHeight Then
                    dAxislabelHeight = oSize.Height
                End If
            End If
        Next
        dAxislabelHeight = dAxislabelHeight + 25
        dAxisLabelWidth = dAxisLabelWidth + 60

        If bAngleLabels Then
            dHypotenuse = Math.Sqrt((Math.Pow(dAxislabelHeight, 2) / 2))
            ' subtract the height of the axis labels from the picture height
            ' must take into account the new size
            oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

            If bFlip Then
                oPoint.Y = oPoint.Y - dHypotenuse
            Else
                oPoint.Y = oPoint.Y + dHypotenuse
            End If
            oPoint.X = oPoint.X + dHypotenuse

            ' Same shrinking loop as in DrawChart, measured against the height left after the
            ' toggle-button reserve.
            While Math.Abs(oPoint.Y) > dChartBottom * 0.5 AndAlso dAxisLabelWidth > 0
                dAxisLabelWidth = dAxisLabelWidth - 1
                oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

                If bFlip Then
                    oPoint.Y = oPoint.Y - dHypotenuse
                Else
                    oPoint.Y = oPoint.Y + dHypotenuse
                End If

                oPoint.X = oPoint.X + dHypotenuse
            End While

            dTextOverhang = (dScale + (xTranslationForAngle(dRenderAngle, dDepthOffset) / 2.0)) - oPoint.X
            If oStartPoint.X + dTextOverhang + dTotalSpaceWidth < 0 And dTotalSpaceWidth > 0 Then
                'do something to resize the space between datapoints
                Dim dOrig As Double = dTotalSpaceWidth
                dTotalSpaceWidth = (dChartRight - ((iCount * 2) * dScale) + dTextOverhang + dTotalSpaceWidth) / ((iCount * 2.0))
                If dTotalSpaceWidth < 0 Then
                    dTotalSpaceWidth = 0
                End If

                dChartRight = dChartRight - ((iCount * 2.0) * (dOrig - dTotalSpaceWidth))
                oStartPoint.X = oStartPoint.X + ((iCount * 2.0) * (dOrig - dTotalSpaceWidth))
            End If

            While oStartPoint.X + dTextOverhang + dTotalSpaceWidth < 0 AndAlso dAxisLabelWidth > 0
                dAxisLabelWidth = dAxisLabelWidth - 1
                oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

                If bFlip Then
                    oPoint.Y = oPoint.Y - dHypotenuse
                Else
                    oPoint.Y = oPoint.Y + dHypotenuse
                End If

                oPoint.X = oPoint.X + dHypotenuse
                dTextOverhang = (dScale + (xTranslationForAngle(dRenderAngle, dDepthOffset) / 2.0)) - oPoint.X
            End While

            If bFlip Then
                dChartBottom = dChartBottom - Math.Abs(oPoint.Y)
                oStartPoint.Y = oStartPoint.Y + oPoint.Y
            Else ' bFlip = False
                dChartBottom = dChartBottom - oPoint.Y
                oStartPoint.Y = oStartPoint.Y + oPoint.Y
            End If
        Else ' bAngleLabels = False

            dChartBottom = dChartBottom - dAxislabelHeight

            If bFlip Then
                oStartPoint.Y = oStartPoint.Y - dAxislabelHeight
            Else
                oStartPoint.Y = oStartPoint.Y + dAxislabelHeight
            End If

            If bIs3D Then
                dTextOverhang = dScale + xTranslationForAngle(dRenderAngle, dDepthOffset) + (dTotalSpaceWidth * 0.5)
            Else
                dTextOverhang = dScale + xTranslationForAngle(dRenderAngle, dDepthOffset) + dTotalSpaceWidth
            End If
        End If

        Dim sDataLabel As String
        ' Moved the loop to calculate iAnswerStringLength to here since it is required 
        ' so the gap between the end of the chart and the result numbers can be no larger 
        ' than it needs to be in order to fit the numbers
        ' If more than one digit append the correct number of zeroes for this estimate
        iAnswerStringLength = 0
        ' Unlike DrawChart, the whole padded label including '%' sets the length, so a Per1Dec
        ' label ' 12.5%' counts as 6.
        For x = 0 To oDataLabels.Length - 1
            sDataLabel = oDataLabels(x)
            If sDataLabel.Length > iAnswerStringLength Then
                iAnswerStringLength = sDataLabel.Length
            End If
        Next

        Select Case iAnswerStringLength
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

        ' In edit mode every value label reads '0', so a single zero is measured.
        If m_bEditMode Then
            sDataLabel = "0"
        End If

        Select Case m_sChartInfo.eDataLabelFormat
            Case DataLabelFormat.AbsCount
                oSize = oGraphics.MeasureString(sDataLabel, oFont)
            Case DataLabelFormat.Per0Dec
                oSize = oGraphics.MeasureString(sDataLabel & "%", oFont)
            Case DataLabelFormat.Per1Dec
                oSize = oGraphics.MeasureString(sDataLabel & ".0%", oFont)
            Case DataLabelFormat.Per2Dec
                oSize = oGraphics.MeasureString(sDataLabel & ".00%", oFont)
        End Select

        dMeasuredWidth = oSize.Width
        dMeasuredHeight = oSize.Height


        dChartBottom = dChartBottom - (2.0 * Math.Abs(dMeasuredHeight))

        dTextBarOffset = ((dScale + xTranslationForAngle(dRenderAngle, dDepthOffset)) / 2.0) - (dMeasuredWidth / 2.0)

        If bIs3D Then
            Select Case m_sChartInfo.eDataLabelFormat
                Case DataLabelFormat.AbsCount
                    dTextBarOffset = dTextBarOffset - 5
                Case DataLabelFormat.Per0Dec
                Case DataLabelFormat.Per1Dec
                Case DataLabelFormat.Per2Dec
            End Select
        Else
            ' The nudges differ by format only in 2D: -10 for counts, -15 for Per0Dec and Per2Dec,
            ' none for Per1Dec. The +10 at draw time is added in every case.
            Select Case m_sChartInfo.eDataLabelFormat
                Case DataLabelFormat.AbsCount
                    dTextBarOffset = dTextBarOffset - 10
                Case DataLabelFormat.Per0Dec
                    dTextBarOffset = dTextBarOffset - 15
                Case DataLabelFormat.Per1Dec
                    ' leave alone
                Case DataLabelFormat.Per2Dec
                    dTextBarOffset = dTextBarOffset - 15
            End Select
        End If


        ' Floor width is 2n bars plus all gaps, 2n * dScale + 2n * gap, which in the three-slot
        ' example is about 320 + 80 = 400 px.
        If iCount > 1 Then
            iOffsetRatio = iCount - 1
        Else
            iOffsetRatio = 0
        End If

        ' Calculate the total width of the graph
        dTotalGraphWidth = ((dScale * 2.0) * iCount) + (dTotalSpaceWidth * 2.0) + (iOffsetRatio * 2) * dTotalSpaceWidth

        If bIs3D Then
            dChartBottom = dChartBottom - Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset) + 2)
        Else
            dChartBottom = dChartBottom - 2
        End If

        If dChartBottom < 0 Then
            dChartBottom = 0
        End If

        ' Counts share one scale, so equal counts draw equal heights. For percentages, the series
        ' with the larger top percentage fills the height and the other is scaled by the ratio.
        ' Example: main top 30 of 60 (0.5), linked top 10 of 40 (0.25), 200 px high. The main
        ' series gets 200/30 px per count, and the linked series gets (200 * 0.25 / 0.5) / 10 = 10
        ' px per count, so its tallest bar is 100 px.
        If dOverallMaxVal > 0.0 Then
            If m_sChartInfo.eDataLabelFormat = DataLabelFormat.AbsCount Then
                dScaleFactor = dChartBottom / dOverallMaxVal
                dYScaleFactor = dChartBottom / dOverallMaxVal
            Else
                Dim d1 As Double = dMaxVal / m_oDivisor
                Dim d2 As Double = dMaxVal2 / m_oDivisor2
                If d1 > d2 Then
                    dScaleFactor = dChartBottom / dMaxVal
                    If dMaxVal2 > 0.0 Then
                        dYScaleFactor = (dChartBottom * (d2 / d1)) / dMaxVal2
                    End If
                Else
                    ' Equal top percentages also take this branch, so both series' largest bars
                    ' reach the full height.
                    dYScaleFactor = (dChartBottom) / dMaxVal2
                    If dMaxVal > 0.0 Then
                        dScaleFactor = (dChartBottom * (d1 / d2)) / dMaxVal
                    End If
                End If
            End If
        Else
            dScaleFactor = 0.00
        End If
        ' end calculations, time to draw

        oBackTop = TranslatePoint(oStartPoint, dRenderAngle, dDepthOffset + 4)

        If bDepth Then

            If bIs3D Then
                oBorderPath.AddLine(oStartPoint, New Point(oStartPoint.X + dTotalGraphWidth, oStartPoint.Y))
                oBorderPath.AddLine(New Point(oBackTop.X + dTotalGraphWidth, oBackTop.Y), oBackTop)
                oBorderPath.AddLine(oStartPoint, oBackTop)

                Dim oBorderPen As New Pen(Color.Black, 2)
                If _UseAntiAliasing = True Then
                    oBorderPen.Width = 1
                End If

                oGraphics.DrawPath(oBorderPen, oBorderPath)
                oBorderPen.Dispose()

                Using oFloorBrush As New SolidBrush(Color.LightGray)
                    oGraphics.FillPath(oFloorBrush, oBorderPath)
                End Using

            Else
                oBorderPath.AddLine(oStartPoint, New Point(oStartPoint.X + dTotalGraphWidth, oStartPoint.Y))
                Dim oBorderPen As New Pen(Color.Black, 2)

                oGraphics.DrawPath(oBorderPen, oBorderPath)
                oBorderPen.Dispose()


            End If



        End If

        Dim oCurrentSeriesPath As Rectangle
        Dim dCurrentHeight As Double
        Dim dCurrentStart As Double
        Dim dCurrentWidth As Double
        Dim oCurrentPoint As Point

        oSeriesPaths.Clear()
        For x = 0 To iCount - 1
            If bFlip Then
                dCurrentHeight = 0
                dCurrentWidth = dScale
                ' Slot x starts at start + x * 2 * (dScale + gap) + gap. With a start of 5, 53.3
                ' px bars and 13.3 px gaps, slot 1 starts near 5 + 106.7 + 26.7 + 13.3 = 151.7,
                ' stored as 152.
                dCurrentStart = (oStartPoint.X + (x * 2 * dScale) + x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth
                oCurrentPoint = New Point(CInt(dCurrentStart), oStartPoint.Y - 1)
                If x < m_oElements2.Length Then
                    dCurrentHeight = m_oElements2(x) * dYScaleFactor

                    ' The linked series takes the left half of the slot, in DualChartColors(0).
                    oCurrentSeriesPath = DrawRect(dCurrentHeight, dCurrentWidth, _DualChartColors(0), oCurrentPoint, dRenderAngle, dDepthOffset, oGraphics)
                End If

                If x < m_oElements.Length Then
                    ' The main series sits one bar width to the right, in DualChartColors(1).
                    oCurrentPoint.X = oCurrentPoint.X + dScale
                    dCurrentHeight = m_oElements(x) * dScaleFactor
                    oCurrentSeriesPath = DrawRect(dCurrentHeight, dCurrentWidth, _DualChartColors(1), oCurrentPoint, dRenderAngle, dDepthOffset, oGraphics)
                End If

                ' One rectangle is added per slot, from the last bar drawn in it, normally the
                ' main question's.
                oSeriesPaths.Add(oCurrentSeriesPath)
            End If
        Next

        If bFlip Then
            If bIs3D Then
                dChartBottom = dChartBottom - Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset)) + 2
            Else
                dChartBottom = dChartBottom + 2
            End If
        Else
            If bIs3D Then
                dChartBottom = dChartBottom + Math.Abs(yTranslationForAngle(dRenderAngle, dDepthOffset)) + 2
            Else
                dChartBottom = dChartBottom + 2
            End If
        End If

        ' Labels come from the main question only, one per slot, stepping by 2 * (dScale + gap).
        If _ShowAxisLabels AndAlso bAngleLabels Then
            Dim oRotateMatrix As New Matrix()
            oPoint = TranslatePoint(oZeroPoint, 45, dAxisLabelWidth)

            If bFlip Then
                oStartPoint.Y = oStartPoint.Y - oPoint.Y
            End If

            Dim oFormat As New StringFormat(StringFormatFlags.NoWrap)
            oFormat.Alignment = StringAlignment.Far
            oFormat.LineAlignment = StringAlignment.Near

            If bIs3D Then
                For x = 0 To m_oAxisLabels.Length - 1

                    oBorderPath.Reset()

                    oRotateMatrix.Reset()

                    Dim oRect As New RectangleF(oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse, oStartPoint.Y, dAxisLabelWidth, dAxislabelHeight)

                    oBorderPath.AddString(m_oAxisLabels(x), oFont.FontFamily, oFont.Style, oFont.Size, oRect, oFormat)

                    oRotateMatrix.RotateAt(-45, New Point(CInt(oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse), (oStartPoint.Y)))

                    oBorderPath.Transform(oRotateMatrix)

                    oGraphics.FillPath(Brushes.Black, oBorderPath)

                Next
            Else

                For x = 0 To m_oAxisLabels.Length - 1

                    oBorderPath.Reset()

                    oRotateMatrix.Reset()

                    Dim oRect As New RectangleF(oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse, oStartPoint.Y, dAxisLabelWidth, dAxislabelHeight / 2)

                    oBorderPath.AddString(m_oAxisLabels(x), oFont.FontFamily, oFont.Style, oFont.Size, oRect, oFormat)

                    oRotateMatrix.RotateAt(-45, New Point(CInt(oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth) + dTotalSpaceWidth + dTextOverhang + dHypotenuse), (oStartPoint.Y)))

                    oBorderPath.Transform(oRotateMatrix)

                    oGraphics.FillPath(Brushes.Black, oBorderPath)

                Next
            End If
            oRotateMatrix.Dispose()
            oFormat.Dispose()

            oStartPoint.Y = oStartPoint.Y + oPoint.Y
        End If

        oStartPoint.Y = oStartPoint.Y - dMeasuredHeight

        ' The toggle label is hidden whenever the dual chart is drawn.
        lblChartToggle.Visible = False

        For x = 0 To iCount - 1
            If bFlip Then
                If x < oDataLabels.Length Then

                    ' Main-series values sit over the right bar, hence the extra dScale; the
                    ' linked labels below use LabelOffset instead.
                    oGraphics.DrawString(oDataLabels(x), oFont, Brushes.Black, (oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth)) + dTotalSpaceWidth + dTextBarOffset + 10 + dScale, oStartPoint.Y - (m_oElements(x) * dScaleFactor) + yTranslationForAngle(dRenderAngle, dDepthOffset) - 1)
                End If
                If x < oAxisNames.Length Then

                    ' Indexing m_oElements2(x) stays in range because oAxisNames has the same
                    ' length as m_oElements2.
                    oGraphics.DrawString(oAxisNames(x), oFont, Brushes.Black, (oStartPoint.X + (x * 2 * dScale) + (x * 2 * dTotalSpaceWidth)) + dTotalSpaceWidth + dTextBarOffset + 10 + m_LabelOffset, oStartPoint.Y - (m_oElements2(x) * dYScaleFactor) + yTranslationForAngle(dRenderAngle, dDepthOffset) - 1)
                End If
            End If
        Next
        oBorderPath.Dispose()
    End Sub

    ''' <summary>
    ''' Draws one bar and returns its hit rectangle. With no depth translation it draws a flat
    ''' rectangle growing from oOrigin. Otherwise it draws a 3D box whose back face is shifted by
    ''' TranslatePoint(oOrigin, dAngle, dDepth), filled with a vertical gradient from oColor to a
    ''' darker shade. In both drawn cases the hit rectangle runs from y = 0 down to the baseline, so
    ''' a click above a short bar still selects it.
    ''' </summary>
    Private Function DrawRect(ByVal dHeight As Double, ByVal dWidth As Double, ByVal oColor As Color, ByVal oOrigin As Point, ByVal dAngle As Double, ByVal dDepth As Double, ByRef oGraphics As Graphics) As Rectangle
        ' Create a path that consists of a single rectangle, and close the figure.

        Dim oSecondPoint As Point = New Point
        Dim oBottomPoint As Point = New Point
        Dim oTopPoint As Point = New Point
        Dim oPoint As Point = New Point
        Dim oTopPoint2 As Point
        Dim oBottomPoint2 As Point
        Dim oBackTopPoint As Point

        Dim oPath As New GraphicsPath
        Dim oBrush As LinearGradientBrush
        Dim oBorderPen As Pen
        Dim oPoints() As System.Drawing.PointF
        Dim oRect As RectangleF
        Dim oRet As Rectangle

        ' The side shade keeps 70% of each channel; for example, 128 becomes 89.6, stored as 90.
        Dim cIconGray As Color = New Color

        ' create darker gray color to color 3d edge
        cIconGray = Color.FromArgb(oColor.R * 0.7, oColor.G * 0.7, oColor.B * 0.7)

        oPoint = oOrigin
        ' Only a non-zero angle or depth moves the back point, so unchanged coordinates below mean
        ' a flat bar.
        If dAngle <> 0.0 Or dDepth <> 0.0 Then
            oPoint = TranslatePoint(oOrigin, dAngle, dDepth)
        End If

        If oPoint.X = oOrigin.X AndAlso oPoint.Y = oOrigin.Y Then
            If Me.Height <> 0 Then
                ' must be 2D, dHeight is actually the height of the rectangle
                If bFlip Then
                    ' Corners in path order: the origin at bottom-left, then bottom-right,
                    ' top-right and top-left; with bFlip the top is dHeight pixels above.
                    oSecondPoint = New Point(oOrigin.X + dWidth, oOrigin.Y)
                    oTopPoint = New Point(oOrigin.X + dWidth, oOrigin.Y - dHeight)
                    oBottomPoint = New Point(oOrigin.X, oOrigin.Y - dHeight)
                Else
                    oSecondPoint = New Point(oOrigin.X + dWidth, oOrigin.Y)
                    oTopPoint = New Point(oOrigin.X + dWidth, oOrigin.Y + dHeight)
                    oBottomPoint = New Point(oOrigin.X, oOrigin.Y + dHeight)
                End If
            Else
                ' must be 2D, dHeight is actually the height of the rectangle
                If bFlip Then
                    oSecondPoint = New Point(oOrigin.X + Me.Width, oOrigin.Y)
                End If
            End If
            oRect = New RectangleF(oBottomPoint.X, oBottomPoint.Y, oTopPoint.X - oBottomPoint.X, oSecondPoint.Y - oTopPoint.Y)
            ' A zero-height bar is drawn only as a 2 px line in the bar colour, so an answer
            ' nobody chose still marks its place on the baseline.
            If oRect.Height = 0 Then
                oPoints = New PointF() {oOrigin, oSecondPoint, oTopPoint, oBottomPoint, oOrigin}
                oPath.AddLines(oPoints)
                'add line to top 
                oBorderPen = New Pen(oColor, 2)
                oGraphics.DrawPath(oBorderPen, oPath)
            Else
                ' Both gradient ends use oColor, so the fill is solid. The black outline is
                ' stroked first, and the fill then covers its inner half.
                oBrush = New LinearGradientBrush(oRect, oColor, oColor, LinearGradientMode.Vertical)

                oPoints = New PointF() {oOrigin, oSecondPoint, oTopPoint, oBottomPoint, oOrigin}
                oPath.AddLines(oPoints)
                oBorderPen = New Pen(Color.Black, 2)
                ' old code, mimicking TTC
                oGraphics.DrawPath(oBorderPen, oPath)

                ' fil in with gradient
                oGraphics.FillPath(oBrush, oPath)
            End If

            ' Hit area: the bar's x and width, from the top of the panel down to the baseline.
            oRet = New Rectangle(oOrigin.X, 0, dWidth, oOrigin.Y)

        ElseIf bFlip Then ' Must be 3D
            ' set the co-ords of the front bottom right
            oSecondPoint = New Point(CInt(oOrigin.X + dWidth), oOrigin.Y)

            ' set the co-ords of the back bottom right
            oBottomPoint2 = New Point(CInt(oPoint.X + dWidth), oPoint.Y)

            ' set the co-ords of the top back right
            oBackTopPoint = New Point(CInt(oPoint.X + dWidth), CInt(oPoint.Y - dHeight))

            ' set the co-ords of the top back left
            oTopPoint2 = New Point(oPoint.X, CInt(oPoint.Y - dHeight))

            ' set the co-ords of the top front left
            oBottomPoint = New Point(CInt(oOrigin.X), CInt(oOrigin.Y - dHeight))

            ' set the co-ords of the top front right
            oTopPoint = New Point(CInt(oOrigin.X + dWidth), CInt(oOrigin.Y - dHeight))

            ' create the gradient brush for the 3D box
            oRect = New RectangleF(oBottomPoint.X, oTopPoint2.Y, oBackTopPoint.X - oBottomPoint.X, oSecondPoint.Y - oBackTopPoint.Y)
            ' The gradient spans from the back top edge to the front bottom, fading from oColor to
            ' the darker shade.
            oBrush = New LinearGradientBrush(oRect, oColor, cIconGray, LinearGradientMode.Vertical)

            ' Outline order: front bottom-left, front bottom-right, back bottom-right, back
            ' top-right, back top-left, front top-left, then back to the start. It is filled
            ' before it is outlined.
            oPoints = New PointF() {oOrigin, oSecondPoint, oBottomPoint2, oBackTopPoint, oTopPoint2, oBottomPoint, oOrigin}
            oPath.AddLines(oPoints)
            oBorderPen = New Pen(Color.Black, 2)
            If _UseAntiAliasing = True Then
                oBorderPen.Width = 1
            End If

            ' fill in with gradient
            oGraphics.FillPath(oBrush, oPath)

            oGraphics.DrawPath(oBorderPen, oPath)

            ' The path is reused for three edges the outer outline lacks: the front top edge, the
            ' front right edge and the slanted top-right edge.
            oPath.Reset()

            oPath.AddLine(oBottomPoint, oTopPoint)

            oPath.AddLine(oSecondPoint, oTopPoint)
            oPath.AddLine(oTopPoint, oBackTopPoint)

            oGraphics.DrawPath(oBorderPen, oPath)
            ' The 3D hit area also covers the depth edge's horizontal projection.
            oRet = New Rectangle(oOrigin.X, 0, dWidth + (oPoint.X - oOrigin.X), oOrigin.Y)
        End If

        oPath.Dispose()
        ' In the 3D case with bFlip False neither branch runs, so the pen and brush can be Nothing
        ' and an empty rectangle is returned.
        If oBorderPen IsNot Nothing Then oBorderPen.Dispose()
        If oBrush IsNot Nothing Then oBrush.Dispose()

        Return oRet

    End Function

    ''' <summary>
    ''' Moves oPoint dLength pixels along a line dAngle degrees above the horizontal. dHyp is
    ''' sin(180 - a - (90 - a)) = sin 90, about 1, so dx is about cos(a) * dLength and dy about
    ''' sin(a) * dLength. For example, 45 degrees and 100 px give about 70.7 each way, rounded when
    ''' stored in the Integer point. With bFlip, y is subtracted because screen y grows downward.
    ''' </summary>
    Private Function TranslatePoint(ByVal oPoint As Point, ByVal dAngle As Single, ByVal dLength As Double) As Point
        Dim dx, dy, dHyp As Double
        Dim dAngle2 As Single

        ' calculate angle2 from angle1
        dAngle2 = 90.0 - dAngle

        dHyp = System.Math.Sin(Math.PI - DegreesToRadians(dAngle) - DegreesToRadians(dAngle2))
        dy = System.Math.Sin(DegreesToRadians(dAngle))
        dx = System.Math.Sin(DegreesToRadians(dAngle2))
        ' hypotenuse * sin(dAngle2) = dx
        dx = (dx / dHyp) * dLength
        ' hypotenuse * sin(dAngle1) = dy
        dy = (dy / dHyp) * dLength
        If bFlip Then
            Return New Point(oPoint.X + dx, oPoint.Y - dy)
        Else
            Return New Point(oPoint.X + dx, oPoint.Y + dy)
        End If
    End Function

    ''' <summary>
    ''' Horizontal part of a slanted edge relative to oZeroPoint; an angle of 0 returns 0, so 2D
    ''' layouts add no depth terms.
    ''' </summary>
    Private Function xTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double
        Dim dx As Double

        If dAngle <> 0.0 Then
            dx = TranslatePoint(oZeroPoint, dAngle, dLength).X

        Else
            dx = 0
        End If

        Return dx
    End Function
    ''' <summary>
    ''' Vertical part of the same edge, relative to oZeroPoint; with bFlip it points upward, so the
    ''' value is subtracted from oZeroPoint's y.
    ''' </summary>
    Private Function yTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double
        Dim dy As Double
        If dAngle <> 0.0 Then
            dy = TranslatePoint(oZeroPoint, dAngle, dLength).Y
        Else
            dy = 0
        End If

        Return dy
    End Function

    ''' <summary>
    ''' The result is Single, so angles lose precision before the trigonometry in TranslatePoint.
    ''' </summary>
    Private Function DegreesToRadians(ByVal siDegree As Single) As Single
        Return (Math.PI / 180.0) * siDegree
    End Function

    ''' <summary>
    ''' Builds the table view in pnlFIBDisplay. Columns 0 and 4 hold answer text and columns 1 and 5
    ''' hold counts, five rows each, so answers 0 to 4 fill the left pair and answers 5 to 9 the
    ''' right pair. Each cell is a docked label inside a docked panel, and rows alternate white and
    ''' WhiteSmoke. The labels are kept in oAnswerLabels and oCountLabels for UpdateText.
    ''' </summary>
    Private Sub DrawText()
        Dim iAnswerCount As Integer = 0
        Dim iAnswerUsage As Integer = 0

        'go by columns, left to right

        For j = 0 To 5
            ' Column 2 jumps straight to 4, so the loop visits columns 0, 1, 4 and 5.
            If j = 2 Then
                j = 4
            End If
            For i = 0 To 4
                Dim oBottomPanel As Panel
                If i = 0 Or i Mod 2 = 0 Then

                    oBottomPanel = New Panel
                    oBottomPanel.BackColor = Color.White
                    oBottomPanel.Dock = DockStyle.Fill

                    Dim oLabel As New Label
                    oLabel.Dock = DockStyle.Fill

                    ' Even columns take answer text and advance iAnswerCount; odd columns take
                    ' counts and advance iAnswerUsage. Cells past the data stay empty.
                    If j Mod 2 = 0 Then
                        'Answer columns
                        oAnswerLabels(iAnswerCount) = oLabel
                        oLabel.TextAlign = ContentAlignment.MiddleLeft
                        If iAnswerCount <= m_oAxisLabels.Length - 1 Then
                            oLabel.Text = Trim(m_oAxisLabels(iAnswerCount))
                        End If
                    Else
                        'Count columns
                        oCountLabels(iAnswerUsage) = oLabel
                        oLabel.TextAlign = ContentAlignment.MiddleRight
                        If iAnswerUsage <= m_oElements.Length - 1 Then
                            oLabel.Text = m_oElements(iAnswerUsage)
                        End If
                    End If

                    oLabel.Font = TableFont
                    oBottomPanel.Controls.Add(oLabel)
                    ' Places the cell at column j, row i of the table layout.
                    pnlFIBDisplay.Controls.Add(oBottomPanel, j, i)

                Else

                    oBottomPanel = New Panel
                    oBottomPanel.BackColor = Color.WhiteSmoke
                    oBottomPanel.Dock = DockStyle.Fill
                    Dim oLabel As New Label
                    oLabel.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Bottom) _
                        Or AnchorStyles.Left) _
                        Or AnchorStyles.Right), AnchorStyles)
                    oLabel.Dock = DockStyle.Fill

                    If j Mod 2 = 0 Then
                        'Answer columns
                        oAnswerLabels(iAnswerCount) = oLabel
                        oLabel.TextAlign = ContentAlignment.MiddleLeft
                        If iAnswerCount <= m_oAxisLabels.Length - 1 Then
                            oLabel.Text = Trim(m_oAxisLabels(iAnswerCount))
                        End If
                    Else
                        'Count columns
                        oCountLabels(iAnswerUsage) = oLabel
                        oLabel.TextAlign = ContentAlignment.MiddleRight
                        If iAnswerUsage <= m_oElements.Length - 1 Then
                            oLabel.Text = m_oElements(iAnswerUsage)
                        End If
                    End If

                    oLabel.Font = TableFont
                    oBottomPanel.Controls.Add(oLabel)
                    pnlFIBDisplay.Controls.Add(oBottomPanel, j, i)
                End If

                If j Mod 2 = 0 Then
                    'answer so inc answer count
                    iAnswerCount = iAnswerCount + 1
                Else
                    iAnswerUsage = iAnswerUsage + 1
                End If
            Next i
        Next j
    End Sub

    ''' <summary>
    ''' Refreshes the ten table rows in place and blanks rows past the answer count. Each count is
    ''' read at its answer's index, so m_oElements needs at least as many entries as m_oAxisLabels,
    ''' and DrawText must have created the labels first.
    ''' </summary>
    Private Sub UpdateText()
        For i = 0 To 9
            oAnswerLabels(i).Font = TableFont
            oCountLabels(i).Font = TableFont
            If i < m_oAxisLabels.Length Then
                oAnswerLabels(i).Text = m_oAxisLabels(i)
                oCountLabels(i).Text = m_oElements(i)
            Else
                oAnswerLabels(i).Text = ""
                oCountLabels(i).Text = ""
            End If
        Next i
    End Sub
    ' displays controls according to properties set
    Public Sub DisplayControls()
        ' Each mode sets the menu checks and shows one of the chart, the table, the no-data label
        ' or the leaderboard panel.
        Select Case LeaderBoard
            Case TPLeaderBoard.None
                ' take care of menu stuff
                mnuNone.Checked = True
                mnuTeamLeaderboard.Checked = False
                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = False

                ' short answer and essay questions show the table, software-control questions
                ' show the no-data label, and every other type shows the chart.
                If m_oQuestion Is Nothing = False Then
                    ' ok so there's a question
                    If m_oQuestion.TPQuestionType = eQuestionType.ShortAnswer _
                        OrElse m_oQuestion.TPQuestionType = eQuestionType.Essay Then
                        pnlChartDisplay.Visible = False
                        pnlLeaderBoard.Visible = False
                        pnlFIBDisplay.Visible = True
                        lblNoData.Visible = False
                        lblNoData.SendToBack()
                        cmsRightClick.Enabled = False
                        cmsToggle.Enabled = False
                        btnEditMode.Visible = False
                        lblChartToggle.Visible = False
                        btnToggle.Visible = False
                        cboLink.Visible = False
                        lblComparative.Visible = False
                        ' The table is filled from the arrays loaded by the last PopulateChartData
                        ' call.
                        UpdateText()
                    ElseIf m_oQuestion.TPQuestionType = eQuestionType.SoftwareControl Then
                        ' Software-control questions show only the no-data label, with every chart
                        ' control hidden and both menus disabled.
                        pnlFIBDisplay.Visible = False
                        pnlLeaderBoard.Visible = False
                        pnlChartDisplay.Visible = False
                        lblNoData.Visible = True
                        lblNoData.BringToFront()
                        cmsRightClick.Enabled = False
                        cmsToggle.Enabled = False
                        btnEditMode.Visible = False
                        lblChartToggle.Visible = False
                        btnToggle.Visible = False
                        cboLink.Visible = False
                        lblComparative.Visible = False
                    Else
                        ' ok so there's a question
                        pnlFIBDisplay.Visible = False
                        pnlLeaderBoard.Visible = False
                        pnlChartDisplay.Visible = True
                        lblNoData.Visible = False
                        lblNoData.SendToBack()
                        ' Link index 0 or -1 means no comparison and enables the chart buttons.
                        ' Any other index disables editing, the right-click menu and the display
                        ' button.
                        If cboLink.SelectedIndex = 0 OrElse cboLink.SelectedIndex = -1 Then
                            cmsToggle.Enabled = True
                            cmsRightClick.Enabled = True
                            btnToggle.Visible = True
                            btnEditMode.Visible = True
                            btnEditMode.Enabled = True
                            ' The display button is available only outside edit mode.
                            btnChangeDisplay.Enabled = Not m_bEditMode
                        Else
                            cmsToggle.Enabled = True
                            cmsRightClick.Enabled = False
                            btnEditMode.Enabled = False
                            btnChangeDisplay.Enabled = False
                            btnToggle.Enabled = True
                            btnEditMode.Selected = False
                        End If
                    End If
                Else
                    ' ok there is no question
                    pnlChartDisplay.Visible = False
                    ' Without a question only the no-data label shows, and the link combo is
                    ' disabled rather than hidden.
                    pnlFIBDisplay.Visible = False
                    pnlLeaderBoard.Visible = False
                    lblNoData.Visible = True
                    lblNoData.BringToFront()
                    cmsRightClick.Enabled = False
                    cmsToggle.Enabled = False
                    btnEditMode.Visible = False
                    lblChartToggle.Visible = False
                    btnToggle.Visible = False
                    cboLink.Enabled = False
                End If
            ' Leaderboard modes also retitle the control through Me.Text and hide the link combo
            ' and chart buttons.
            Case TPLeaderBoard.TeamLeaderBoard
                ' take care of menu stuff
                Me.Text = "Team Leaderboard"

                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = True
                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = False

                ' display leaderboard stuff
                pnlChartDisplay.Visible = False
                pnlFIBDisplay.Visible = False
                pnlLeaderBoard.Visible = True
                pnlLeaderBoard.BringToFront()
                btnToggle.Visible = False
                btnEditMode.Visible = False
                lblChartToggle.Visible = False
                cboLink.Visible = False

            Case TPLeaderBoard.ParticipantLeaderBoard
                ' take care of menu stuff
                Me.Text = "Participant Leaderboard"

                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = False
                mnuFastestResponders.Checked = False
                mnuPartLeaderBoard.Checked = True

                ' display leaderboard Stuff
                pnlChartDisplay.Visible = False
                pnlFIBDisplay.Visible = False
                pnlLeaderBoard.Visible = True
                pnlLeaderBoard.BringToFront()
                mnuPartLeaderBoard.Checked = True
                btnToggle.Visible = False
                btnEditMode.Visible = False
                lblChartToggle.Visible = False
                cboLink.Visible = False
            Case TPLeaderBoard.FastestResponders
                ' take care of menu stuff
                Me.Text = "Fastest Responders"

                mnuNone.Checked = False
                mnuTeamLeaderboard.Checked = False
                mnuFastestResponders.Checked = True
                mnuPartLeaderBoard.Checked = False

                ' display leaderboard Stuff
                pnlChartDisplay.Visible = False
                pnlFIBDisplay.Visible = False
                pnlLeaderBoard.Visible = True
                pnlLeaderBoard.BringToFront()
                mnuFastestResponders.Checked = True
                btnToggle.Visible = False
                btnEditMode.Visible = False
                lblChartToggle.Visible = False
                cboLink.Visible = False
        End Select
    End Sub


    Private Sub PopulateParticipantLeaderboard()

    End Sub

    ' changes the leaderboard control data to that of the top 5 fastest responders, non functional right now
    Private Sub PopulateFastestResponders()

    End Sub

    ' changes the leaderboard control data to that of the top 5 scoring teams, non functional right now
    Private Sub PopulateTeamLeaderBoard()

    End Sub

    ''' <summary>
    ''' Selecting the first entry puts DisplayControls back in its no-comparison state; an empty
    ''' combo is left alone.
    ''' </summary>
    Private Sub ResetLinkComboIndex()
        If cboLink.Items.Count > 0 Then
            cboLink.SelectedIndex = 0
        End If
    End Sub


    ''' <summary>
    ''' Resets the chart type, fonts and label flags, and sets all ten bar colours to one grey with
    ''' equal red, green and blue.
    ''' </summary>
    Private Sub SetDefaults()
        ChartType = ZENRODORChartType.Chart2D
        DisplayFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        TableFont = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        ShowAxisLabels = False
        AngleAxisLabels = False
        ChartColors(0) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(1) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(2) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(3) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(4) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(5) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(6) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(7) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(8) = Color.FromArgb(&H80, &H80, &H80)
        ChartColors(9) = Color.FromArgb(&H80, &H80, &H80)
    End Sub

    ' trims long answers down to 12 letters followed by an ellipsis
    Private Sub TrimAnswers()
        Dim iLen As Integer

        If m_oAxisLabels Is Nothing = False Then
            For iIndex As Integer = 0 To m_oAxisLabels.Length - 1
                iLen = m_oAxisLabels(iIndex).Length

                ' Only labels over 15 characters are cut, and the result is exactly 15 characters
                ' long. The change is made in m_oAxisLabels itself, which the table view also
                ' shows.
                If iLen > 15 Then
                    ' trim away
                    m_oAxisLabels(iIndex) = m_oAxisLabels(iIndex).Substring(0, 12) & "..."
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Flips the last clicked answer between Correct and Incorrect, turns every NoValue answer into
    ''' Incorrect, re-scores the question and repaints. The repaint reuses ChartColors, so bar
    ''' colours change only after PopulateChartData runs again.
    ''' </summary>
    Private Sub ToggleCorIncor()

        Dim oMCQuestion As ITTMultiChoiceQuestion

        ' The implicit conversion to the multiple-choice interface raises an exception for a
        ' question that does not implement it.
        oMCQuestion = m_oQuestion

        ' iAnswerCorrect is one-based, so iAnswerCorrect - 1 must lie within Answers.
        If oMCQuestion Is Nothing = False AndAlso Not (oMCQuestion.Answers(iAnswerCorrect - 1) Is Nothing) Then
            If oMCQuestion.Answers(iAnswerCorrect - 1).ValueType = eValueType.Correct Then
                oMCQuestion.Answers(iAnswerCorrect - 1).ValueType = eValueType.Incorrect
            Else
                oMCQuestion.Answers(iAnswerCorrect - 1).ValueType = eValueType.Correct
            End If

            For i = 0 To oMCQuestion.AnswerCount - 1
                If oMCQuestion.Answers(i).ValueType = eValueType.NoValue Then
                    oMCQuestion.Answers(i).ValueType = eValueType.Incorrect
                End If
            Next

            oMCQuestion.Score()
            Me.Refresh()
        End If
    End Sub

    ' removes any special characters from a string and replaces them with a white space.
    Private Function ReplaceSpecialChars(ByVal SpecialCharString As String) As String
        Dim i As Integer
        Dim sb As New StringBuilder()

        ' Control characters such as tab or newline become single spaces, so the length is kept;
        ' for example, A, a tab and B become 'A B'.
        For i = 0 To SpecialCharString.Length - 1
            If Char.IsControl(SpecialCharString(i)) = False Then
                sb.Append(SpecialCharString.Chars(i).ToString())
            Else
                sb.Append(" ")
            End If
        Next i

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Fills oDataLabels with one label per element in the current format; the caller must size the
    ''' array to oElements. Edit mode writes '0' everywhere. Counts are padded to the digit count of
    ''' dElementMaxValue. Percentages are rounded, scaled by 100 and padded to a fixed width before
    ''' '%' is added, with no missing decimals filled in: 1 of 8 in Per1Dec gives ' 12.5%', while 1
    ''' of 2 gives '   50%'.
    ''' </summary>
    Public Sub DetermineDataLabels(ByRef oDataLabels() As String, ByVal oElements() As Double, ByRef dElementMaxValue As Double, ByVal oDivisor As Integer)
        Dim i As Integer

        ' populate the first arrays
        Dim iEstimatedStringLength As Integer
        Dim iRoundToPlace As Integer

        If m_bEditMode Then
            For i = 0 To oElements.Length - 1
                oDataLabels(i) = "0"
            Next
        Else

            ' data label setup
            Select Case m_sChartInfo.eDataLabelFormat
                Case DataLabelFormat.AbsCount
                    ' For example, with a maximum of 120 every count is padded to three
                    ' characters.
                    iEstimatedStringLength = CInt(dElementMaxValue).ToString().Length

                    For i = 0 To oElements.Length - 1
                        oDataLabels(i) = CInt(oElements(i))
                        oDataLabels(i) = oDataLabels(i).PadLeft(iEstimatedStringLength, " ")
                    Next
                Case Else
                    Select Case m_sChartInfo.eDataLabelFormat
                        ' Pad widths fit a three-digit whole percent: '100' for Per0Dec, and
                        ' '100.0' and '100.00' for the decimal formats. Rounding to 2, 3 and 4
                        ' places keeps 0, 1 and 2 decimals after scaling by 100.
                        Case DataLabelFormat.Per0Dec
                            iEstimatedStringLength = 3
                            iRoundToPlace = 2
                        Case DataLabelFormat.Per1Dec
                            iEstimatedStringLength = 5
                            iRoundToPlace = 3
                        Case DataLabelFormat.Per2Dec
                            iEstimatedStringLength = 6
                            iRoundToPlace = 4
                    End Select


                    For i = 0 To oElements.Length - 1
                        ' A zero divisor gives '0', padded and suffixed like any other value.
                        If oDivisor = 0 Then
                            oDataLabels(i) = "0"
                        Else
                            oDataLabels(i) = Math.Round(Val((oElements(i) / oDivisor)), iRoundToPlace) * 100
                        End If

                        ' PadLeft only adds spaces; a longer string is left as it is.
                        oDataLabels(i) = oDataLabels(i).PadLeft(iEstimatedStringLength, " ")

                        oDataLabels(i) = oDataLabels(i) & "%"
                    Next
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Turns on user painting and double buffering for the whole control.
    ''' </summary>
    Private Sub TTChart_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

    ''' <summary>
    ''' Returns at once when there is no question or the type is not chartable. Otherwise it marks
    ''' the last clicked answer Correct without toggling, turns remaining NoValue answers into
    ''' Incorrect and re-scores. It neither repaints nor recolours.
    ''' </summary>
    Private Sub SetAsCorrectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsCorrectToolStripMenuItem.Click
        Dim oMCQuestion As ITTMultiChoiceQuestion

        If m_oQuestion Is Nothing OrElse CanGraphData(m_oQuestion.TPQuestionType) = False Then
            Exit Sub
        End If

        oMCQuestion = m_oQuestion

        If Not (oMCQuestion.Answers(iAnswerCorrect - 1) Is Nothing) Then
            oMCQuestion.Answers(iAnswerCorrect - 1).ValueType = eValueType.Correct

            For i = 0 To oMCQuestion.AnswerCount - 1
                If oMCQuestion.Answers(i).ValueType = eValueType.NoValue Then
                    oMCQuestion.Answers(i).ValueType = eValueType.Incorrect
                End If
            Next

            oMCQuestion.Score()

        End If
    End Sub

    ''' <summary>
    ''' Opens the toggle menu directly below the button's left edge.
    ''' </summary>
    Private Sub btnToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggle.Click
        cmsToggle.Show(Me, New Point(btnToggle.Location.X, btnToggle.Location.Y + btnToggle.Height), ToolStripDropDownDirection.BelowRight)
    End Sub

    Private Sub btnChangeDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDisplay.Click
        cmsChangeDisplay.Show(Me, New Point(btnChangeDisplay.Location.X, btnChangeDisplay.Location.Y + btnChangeDisplay.Height), ToolStripDropDownDirection.BelowRight)

    End Sub

    ''' <summary>
    ''' Flips edit mode and disables the toggle and display buttons while editing. Re-populating
    ''' with the current question alone clears any linked question and participant filter, so the
    ''' single chart returns.
    ''' </summary>
    Private Sub btnEditMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMode.Click
        If m_bEditMode = True Then
            btnToggle.Enabled = True
            btnChangeDisplay.Enabled = True
            btnEditMode.Selected = False
            m_bEditMode = False
        Else
            btnToggle.Enabled = False
            btnChangeDisplay.Enabled = False
            btnEditMode.Selected = True
            m_bEditMode = True
        End If

        If m_oQuestion Is Nothing = False Then
            PopulateChartData(m_oQuestion)
        End If

    End Sub

    Private Sub PercentageNoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageNoDecimalPlacesToolStripMenuItem.Click
        'forces the percentage used to be no decimal places

        m_sChartInfo.eDataLabelFormat = DataLabelFormat.Per0Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = False
        ' Labels are rebuilt on every paint, so a repaint is all a format change needs; the checks
        ' keep exactly one format ticked.
        pnlChartDisplay.Refresh()
    End Sub

    Private Sub PercentageOneDecimalPlaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageOneDecimalPlaceToolStripMenuItem.Click
        'forces the percentage used to be one decimal place

        m_sChartInfo.eDataLabelFormat = DataLabelFormat.Per1Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = False
        pnlChartDisplay.Refresh()
    End Sub

    Private Sub PercentageTwoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageTwoDecimalPlacesToolStripMenuItem.Click
        'forces the percentage used to be two decimal places

        m_sChartInfo.eDataLabelFormat = DataLabelFormat.Per2Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True
        AbsoluteCountToolStripMenuItem.Checked = False
        pnlChartDisplay.Refresh()
    End Sub

    Private Sub AbsoluteCountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteCountToolStripMenuItem.Click
        'drops the percentage and displays the actual count
        m_sChartInfo.eDataLabelFormat = DataLabelFormat.AbsCount
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = True
        ' Switching to counts also changes the pad widths and label offsets at the next paint.
        pnlChartDisplay.Refresh()
    End Sub

    ''' <summary>
    ''' Clicks are ignored in linked mode. In edit mode, a left or right click on a bar toggles its
    ''' correctness. Otherwise only a right click on a bar opens the context menu, labelled with
    ''' that answer's number. A click outside every hit area does nothing.
    ''' </summary>
    Private Sub pnlChartDisplay_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlChartDisplay.MouseDown
        Dim b As Boolean = False
        Dim i As Integer

        ' if there is a linked question, disable
        If Not (m_oLinkedQuestion Is Nothing) Then
            Exit Sub
        End If

        Dim oMCQuestion As ITTMultiChoiceQuestion

        If m_bEditMode Then
            If e.Button = Windows.Forms.MouseButtons.Right OrElse e.Button = Windows.Forms.MouseButtons.Left Then
                ' Exit For leaves i at the matching index; without a match b stays False and i is
                ' not used.
                For i = 0 To oSeriesPaths.Count - 1
                    If oSeriesPaths(i).Contains(e.X, e.Y) = True Then
                        b = True
                        Exit For
                    End If
                Next

                If b = True Then
                    ' Stored one-based for ToggleCorIncor.
                    iAnswerCorrect = i + 1
                    Call ToggleCorIncor()
                End If
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Right Then

                For i = 0 To oSeriesPaths.Count - 1
                    If oSeriesPaths(i).Contains(e.X, e.Y) = True Then
                        b = True
                        Exit For
                    End If
                Next

                If b = True Then
                    ' determine if the answer at the current point is correct or incorrect
                    oMCQuestion = m_oQuestion

                    ' Also read by SetAsCorrectToolStripMenuItem_Click.
                    iAnswerCorrect = i + 1

                    If Not (oMCQuestion Is Nothing) Then
                        If oMCQuestion.Answers(i).IsCorrect = True Then
                            cmsRightClick.Items(0).Text = "Mark answer " & i + 1 & " as correct."
                        Else
                            cmsRightClick.Items(0).Text = "Mark answer " & i + 1 & " as correct."
                        End If
                    Else
                        cmsRightClick.Items(0).Text = "Mark answer " & i + 1 & " as correct."
                    End If

                    cmsRightClick.Show(Me, New Point(e.X, e.Y))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing is drawn until a chartable question has been populated; the linked-question field
    ''' then decides between the single and the dual chart.
    ''' </summary>
    Private Sub pnlChartDisplay_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlChartDisplay.Paint
        If m_oQuestion Is Nothing = False Then
            If Me.CanGraphData(m_oQuestion.TPQuestionType) Then
                ' if there is a linked question
                If m_oLinkedQuestion Is Nothing Then
                    DrawChart(e.Graphics)
                Else
                    DrawDualCharts(e.Graphics)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fits the no-data text to 80 to 90 percent of the label width. The font grows 1 px at a time
    ''' while the text is under 80% of the width, then shrinks while it is over 90%. Each step
    ''' creates a new pixel-unit Font and remeasures with the height constraint set to the font
    ''' size.
    ''' </summary>
    Private Sub lblNoData_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim objSize As SizeF
        Dim objGraphics As Graphics = e.Graphics
        Dim objText As String = lblNoData.Text
        Dim objFont As Font = lblNoData.Font
        Dim objConstraints As SizeF

        objConstraints = New SizeF(2000, lblNoData.Font.Size)
        objSize = objGraphics.MeasureString(objText, objFont, objConstraints)

        While (objSize.Width / lblNoData.Width) < 0.8
            ' rescale the font up
            lblNoData.Font = New Font(lblNoData.Font.FontFamily, lblNoData.Font.Size + 1, _
             lblNoData.Font.Style, System.Drawing.GraphicsUnit.Pixel)

            objSize = e.Graphics.MeasureString(lblNoData.Text, lblNoData.Font, New SizeF(2000, lblNoData.Font.Size))
        End While

        While (objSize.Width / lblNoData.Width) > 0.9
            ' rescale the font down
            lblNoData.Font = New Font(lblNoData.Font.FontFamily, lblNoData.Font.Size - 1, _
             lblNoData.Font.Style, System.Drawing.GraphicsUnit.Pixel)

            objSize = e.Graphics.MeasureString(lblNoData.Text, lblNoData.Font, New SizeF(2000, lblNoData.Font.Size))
        End While
    End Sub

    ''' <summary>
    ''' Each leaderboard handler batches its changes between SuspendLayout and ResumeLayout: it
    ''' ticks its own menu item, marks the display button as selected, stores the mode and calls
    ''' DisplayControls.
    ''' </summary>
    Private Sub mnuFastestResponders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFastestResponders.Click
        Me.SuspendLayout()

        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = True

        btnChangeDisplay.Selected = True

        LeaderBoard = TPLeaderBoard.FastestResponders
        Call PopulateFastestResponders()
        Call DisplayControls()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returning to no leaderboard re-populates the current question without any link or
    ''' participant filter, so the chart is redrawn from fresh results.
    ''' </summary>
    Private Sub mnuNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNone.Click
        Me.SuspendLayout()

        mnuNone.Checked = True
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = False

        btnChangeDisplay.Selected = False

        LeaderBoard = TPLeaderBoard.None
        Call DisplayControls()
        If m_oQuestion Is Nothing = False Then
            PopulateChartData(m_oQuestion)
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub mnuPartLeaderBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPartLeaderBoard.Click
        Me.SuspendLayout()

        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = False
        mnuPartLeaderBoard.Checked = True
        mnuFastestResponders.Checked = False

        btnChangeDisplay.Selected = True

        LeaderBoard = TPLeaderBoard.ParticipantLeaderBoard
        Call PopulateParticipantLeaderboard()
        Call DisplayControls()
        Me.ResumeLayout()
    End Sub

    Private Sub mnuTeamLeaderboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeamLeaderboard.Click
        Me.SuspendLayout()

        mnuNone.Checked = False
        mnuTeamLeaderboard.Checked = True
        mnuPartLeaderBoard.Checked = False
        mnuFastestResponders.Checked = False

        btnChangeDisplay.Selected = True

        LeaderBoard = TPLeaderBoard.TeamLeaderBoard
        Call PopulateTeamLeaderBoard()
        Call DisplayControls()

        Me.ResumeLayout()
    End Sub

#End Region

End Class
