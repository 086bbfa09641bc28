' Binds a PowerPoint slide to a polling question, keeps the two in step while the user edits, and
' runs polling for that slide during a slide show. The question is kept as XML in the slide's
' TPQuestionXML tag. LoadSlide rebuilds it from there, together with the chart strategy and slide
' objects found by shape name. SaveSlide writes it back after edits, setting changes and question
' property events. In the show, HandleSlideShowNextSlide arms invisible start and end marker
' shapes, and CheckAnimationTimeline maps click steps to shape names. HandleNextAnimation uses
' that map to call StartPolling and EndPolling, which exchange messages with the polling client
' through g_oPipeClient and pass the results to ShowResults.
Imports Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Office.Core
Imports Lorvonia
Imports Lorvonia.TTSessionLibrary
Imports CYVIRO
Imports System.ComponentModel

Imports System.Windows.Forms

''' <summary>
''' Base class for every question-bearing polling slide. Subclasses supply SlideType and Name and
''' may override the capability flags, PopulateSlide, LoadSlide, UpdateAnswers and the slide-show
''' handlers. Every shape lookup goes by a fixed shape name such as TPQuestion, TPAnswers, TPChart,
''' TPCountdown or TPPrompt, so renaming a shape on the slide detaches it from this code. Settings
''' that must be stored with the presentation are kept in PowerPoint tags on the slide or on those
''' shapes, not in fields.
''' </summary>
Public MustInherit Class TPPollingSlide
    Implements ITPSlide

#Region " Declarations "

    'Class variables
    Protected _Slide As Slide               'PowerPoint slide that this object represents
    ''' <summary>
    ''' Declared WithEvents so that its PropertyChanged and TTPropertyChanged events reach the
    ''' handlers near the end of the class, both of which call SaveSlide. Assigning another question
    ''' object to this field moves those handlers to the new object.
    ''' </summary>
    Protected WithEvents _Question As TTQuestion
    Protected _PollingShape As Microsoft.Office.Interop.PowerPoint.Shape
    ''' <summary>
    ''' Helper objects that are either created by LoadSlide from existing shapes or added by the Add
    ''' methods when the user inserts them. LoadSlide appends to this list without clearing it, so
    ''' each object appears once only when LoadSlide runs once per instance. GetSlideObject and
    ''' HasSlideObject filter the list by SlideObjectType.
    ''' </summary>
    Protected oSlideObjects As New List(Of iTPSlideObject)
    ''' <summary>
    ''' Snapshot of the previous window selection: its type, the names of the selected shapes and
    ''' the selected slide indexes. HandleWindowSelectionChanged compares each new selection with it
    ''' to detect that the user has left TPAnswers, TPQuestion or a picture group and that those
    ''' edits must be copied into the question. It is Nothing when nothing was selected.
    ''' </summary>
    Protected oLastSelection As LastSelection
    ''' <summary>
    ''' Chart strategy that matches the TPChart shape, chosen from that shape's Type tag in
    ''' LoadSlide or from AddChart. It stays Nothing when the slide has no chart or the tag names an
    ''' unlisted type, and ChartType then reports None.
    ''' </summary>
    Protected _Chart As ITPChart
    ''' <summary>
    ''' Value format used when results are drawn. LoadSlide reads it from the chart's NumberFormat
    ''' tag, ToggleChartValue flips it between counts and percentages, and ShowOriginalChartValue
    ''' restores it from the tag or from the global setting.
    ''' </summary>
    Protected _NumberFormat As TTTPSettings.DataValueFormat
    ''' <summary>
    ''' Read in LoadSlide from the chart's LabelFormat tag, which holds the enum as an integer
    ''' string.
    ''' </summary>
    Protected _LabelFormat As TTTPSettings.LabelFormat
    ''' <summary>
    ''' One-shot timer. StartSlideShowNextSlideTimer creates it with a 500 ms interval, and the Tick
    ''' handler stops it on the first tick and then checks whether the slide show has ended.
    ''' </summary>
    Private WithEvents tmrSlideShowNextSlide As Timer  'Timer used to do multiple things when slide show is started

    ''' <summary>
    ''' One string per click step of the slide's main animation sequence, holding the names of the
    ''' shapes animated on that step joined by "+", for example "TPStartPoll+TPPrompt".
    ''' CheckAnimationTimeline fills it and HandleNextAnimation looks up the current step in it.
    ''' </summary>
    Protected _Animations As New ArrayList   'Internal ArrayList containing the animations on the slide
    ''' <summary>
    ''' Number of upcoming next-animation events that HandleNextAnimation must ignore because
    ''' RefreshGraph has replayed clicks with GotoClick. RefreshGraph sets it to the current click
    ''' index and HandleNextAnimation counts it down to zero.
    ''' </summary>
    Protected _iIgnoreAnimationIndex As Integer
    ''' <summary>
    ''' Step counter used only on PowerPoint versions below 12, where HandleNextAnimation indexes
    ''' _Animations with it instead of the view's click index. It is reset to 0 when the slide
    ''' starts and incremented after each handled step.
    ''' </summary>
    Protected _i2003BuildIndex As Integer
    ''' <summary>
    ''' Re-entry guard shared by ShowOriginalChartValue and ToggleChartValue, so a redraw triggered
    ''' while one of them is running cannot start a second format change.
    ''' </summary>
    Protected _IsTogglingChartValue As Boolean = False

#End Region

#Region " Polling Events "

    Public Event PollingClosed As ITPSlide.PollingClosedEventHandler Implements ITPSlide.PollingClosed
    Public Event PollingOpened As ITPSlide.PollingOpenedEventHandler Implements ITPSlide.PollingOpened

#End Region

#Region " Components "

    ''' <summary>
    ''' Set to True at the end of StartPolling and to False near the start of EndPolling.
    ''' HandleNextAnimation reads it so that a repeated start or end marker does not open or close
    ''' polling twice.
    ''' </summary>
    Private _IsPolling As Boolean
    Public Property IsPolling() As Boolean
        Get
            Return _IsPolling
        End Get
        Set(ByVal value As Boolean)
            _IsPolling = value
        End Set
    End Property

    ''' <summary>
    ''' Last result set drawn on the slide. LoadSlide fills it from the Results tag, ShowResults
    ''' replaces it with each set it draws, and ToggleChartValue redraws from it. While it is
    ''' Nothing, ShowResults returns without drawing.
    ''' </summary>
    Private Property _Results As TTResults = Nothing

#End Region

#Region " Properties "

    ''' <summary>
    ''' SaveSlide writes the enum name of this value into the slide's Type tag, and ValidateSlide
    ''' uses it to decide which shapes the slide must contain.
    ''' </summary>
    Public MustOverride ReadOnly Property SlideType() As ITPSlide.TPSlideType Implements ITPSlide.SlideType

    Public MustOverride ReadOnly Property Name() As String Implements ITPSlide.Name

    ''' <summary>
    ''' Capability flags whose base defaults are: no correct-answer indicator, no statistics, and
    ''' slide objects allowed. Derived slide classes override them to switch those features on or
    ''' off.
    ''' </summary>
    Public Overridable ReadOnly Property SupportsCorrectAnswerIndicator() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property SupportsStats() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property SupportsObjects() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Defaults to SlideType. Convert2008Slide passes this value, not SlideType, when it recreates
    ''' countdowns, grids, prompts, counters, indicators and stats, so a subclass can have those
    ''' objects laid out as another slide type.
    ''' </summary>
    Public Overridable ReadOnly Property DisplaySlideType() As ITPSlide.TPSlideType Implements ITPSlide.DisplaySlideType
        Get
            Return SlideType
        End Get
    End Property

    ''' <summary>
    ''' The identifier is stored on the question, so it is serialized into TPQuestionXML. The setter
    ''' calls SaveSlide only when the value actually changes, so assigning the same identifier again
    ''' leaves the tags untouched.
    ''' </summary>
    Public Property SlideGUID() As Guid Implements ITPSlide.SlideGUID
        Get
            Return _Question.GUID
        End Get
        Set(ByVal value As Guid)
            If _Question.GUID <> value Then
                _Question.GUID = value
                SaveSlide()
            End If
        End Set
    End Property

    Public ReadOnly Property NumberFormat() As TTTPSettings.DataValueFormat
        Get
            Return _NumberFormat
        End Get
    End Property

    Public ReadOnly Property Question() As TTQuestion
        Get
            Return _Question
        End Get
    End Property

    Public ReadOnly Property PowerPointSlide() As Slide Implements ITPSlide.PowerPointSlide
        Get
            Return _Slide
        End Get
    End Property

    ''' <summary>
    ''' Builds a one-line label from the slide number and the TPQuestion text, turning vertical
    ''' tabs, tabs and line breaks into spaces. CrLf is replaced before a lone Cr or Lf, so slide 3
    ''' holding "What is" &amp; vbCrLf &amp; "your age?" gives "3 What is your age?" with a single
    ''' space. The shape is looked up with Shapes.Item, so the slide must contain a shape named
    ''' TPQuestion.
    ''' </summary>
    Public ReadOnly Property DisplayTitle() As String
        Get
            Return _Slide.SlideIndex & " " & _
                    _Slide.Shapes.Item("TPQuestion").TextFrame.TextRange.Text.Replace(ControlChars.VerticalTab, " ") _
                    .Replace(ControlChars.Tab, " ").Replace(ControlChars.CrLf, " ").Replace(ControlChars.Cr, " ") _
                    .Replace(ControlChars.Lf, " ")
        End Get
    End Property

    ''' <summary>
    ''' True when the TPAnswers paragraphs no longer match the question's answers, either in count
    ''' or in any text. It reports False when there is no slide, no TPAnswers shape or no question.
    ''' The question is converted to MultiChoiceQuestion, so this applies only to slide types whose
    ''' question is of that class.
    ''' </summary>
    Public ReadOnly Property AnswersNeedUpdated() As Boolean
        Get
            If Not _Slide Is Nothing Then
                Dim sTPAnswers As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPAnswers")
                If Not sTPAnswers Is Nothing Then
                    If Not _Question Is Nothing Then
                        Dim j As Integer
                        Dim iQuestion As MultiChoiceQuestion = _Question
                        ' A count mismatch settles the result without comparing any text; for
                        ' example, 3 stored answers against 4 paragraphs returns True at once.
                        If iQuestion.AnswerCount <> sTPAnswers.TextFrame.TextRange.Paragraphs.Count Then
                            Return True
                        Else
                            ' Paragraphs are numbered from 1 and Answers from 0, hence j - 1. The
                            ' paragraph's trailing carriage return is stripped before comparing,
                            ' because UpdateAnswers stores answer text with carriage returns
                            ' removed.
                            For j = 1 To sTPAnswers.TextFrame.TextRange.Paragraphs.Count
                                If sTPAnswers.TextFrame.TextRange.Paragraphs(j).Text.Replace(ControlChars.Cr, "").Replace( _
                                        ControlChars.CrLf, "") <> iQuestion.Answers(j - 1).Text Then
                                    Return True
                                End If
                            Next
                        End If
                    End If
                End If
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reports None while no chart strategy is set, so callers can test the chart type without
    ''' first checking _Chart for Nothing.
    ''' </summary>
    Public ReadOnly Property ChartType() As ITPChart.TPChartType Implements ITPSlide.ChartType
        Get
            If _Chart Is Nothing Then
                Return ITPChart.TPChartType.None
            Else
                Return _Chart.ChartType
            End If
        End Get
    End Property

    ''' <summary>
    ''' Fixed answers for this branch of ITPSlide: a polling slide is not reported as a plain
    ''' PowerPoint slide, an information slide or a leaderboard slide.
    ''' </summary>
    Public ReadOnly Property IsPowerPointSlide() As Boolean Implements ITPSlide.IsPowerPointSlide
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsInformationSlide() As Boolean Implements ITPSlide.IsInformationSlide
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsLeaderBoardSlide() As Boolean Implements ITPSlide.IsLeaderBoardSlide
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' On a slide that has been deleted from the presentation, reading SlideIndex raises; the
    ''' exception is caught and reported as False. An index of 0 is also reported as False.
    ''' </summary>
    Public Overridable ReadOnly Property IsValid() As Boolean Implements ITPSlide.IsValid
        Get
            Try
                If _Slide.SlideIndex = 0 Then
                    Return False
                Else
                    Return True
                End If
            Catch Exp As Exception
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property IsPollingSlide() As Boolean Implements ITPSlide.IsPollingSlide
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Overridable so that a subclass whose slide polls without a question can report False here
    ''' while IsPollingSlide stays True.
    ''' </summary>
    Public Overridable ReadOnly Property IsQuestionSlide() As Boolean Implements ITPSlide.IsQuestionSlide
        Get
            Return True
        End Get
    End Property

#End Region

#Region " Loading / Saving Methods "

    ''' <summary>
    ''' Turns a freshly inserted PowerPoint slide into an interactive slide. The first shape is
    ''' assumed to be the title placeholder; it is renamed TPQuestion so that every later GetShape
    ''' lookup finds it, and it receives the question text. _Question must already be set, for
    ''' example through SetQuestion. SaveSlide then writes the Type and TPQuestionXML tags that
    ''' LoadSlide reads back.
    ''' </summary>
    Public Overridable Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide) Implements ITPSlide.PopulateSlide
        Dim iShape As Microsoft.Office.Interop.PowerPoint.Shape

        _Slide = oSlide

        iShape = oSlide.Shapes(1)
        iShape.Name = "TPQuestion"
        iShape.TextFrame.TextRange.Text = _Question.Text

        SaveSlide()

    End Sub

    ''' <summary>
    ''' Rebuilds this object from an existing slide. The question comes from the TPQuestionXML tag
    ''' and any saved results from the Results tag. The chart strategy and slide objects come from
    ''' the named shapes, and the LiveCharting and AutoOpenPoll properties from slide tags. It must
    ''' run before any member that reads _Question or _Chart on a loaded slide.
    ''' </summary>
    Public Overridable Sub LoadSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide) Implements ITPSlide.LoadSlide
        Dim bHasCountDown As Boolean = False

        _Slide = oSlide

        'Load the question XML from the Slide
        Dim oSession As New TTSession(TTSessionType.Unknown)
        ' The tag text is encoded as UTF-8 so it can be fed to LoadQuestionList through a stream.
        ' This mirrors SaveSlide, which decodes the serialized list from UTF-8 before storing it
        ' in the same tag.
        Dim oByteArray() As Byte = System.Text.Encoding.UTF8.GetBytes(oSlide.Tags.Item("TPQuestionXML"))
        Dim oStream As New System.IO.MemoryStream(oByteArray)
        oSession.LoadQuestionList(oStream, Nothing, True)
        ' Only the first question of the loaded list is kept. SaveSlide later serializes whatever
        ' list _Question.Parent refers to, so that parent list is what ends up in the tag again.
        _Question = oSession.Question(0)

        'If the slide has a saved vote load it here
        If _Slide.Tags.Item("Results") <> "" Then
            ' An empty Results tag means no vote was stored. If Load throws, the exception is
            ' discarded and _Results keeps the object created just before the call.
            Try
                _Results = New TTResults()

                _Results.Load(_Slide.Tags.Item("Results"))

            Catch Exp As Exception
                'Probably older results format
            End Try
        End If

        'Loop through shapes and call New methods to populate variables, set event handlers
        Dim iShapeIndex As Integer
        Dim iTPChartType As ITPChart.TPChartType
        Dim iTPCountdownType As TPCountdownTimer.TPCountdownType
        Dim iTPCorrectAnswerIndicatorType As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType
        Dim iTPPromptType As TPPrompts.TPPromptType
        Dim iTPResponseCounterType As TPResponseCounter.TPResponseCounterType
        Dim iTPStatsType As TPStats.TPStatsType
        Dim iTPGridType As TPGrids.TPGridType
        ' Each shape is classified by its name, and its Type tag names an enum member that
        ' Enum.Parse turns into the concrete class. A Type tag that does not name a member of that
        ' enum makes Enum.Parse throw, and nothing here catches it. Shapes with an empty Type tag
        ' are skipped.
        For iShapeIndex = 1 To oSlide.Shapes.Count
            If oSlide.Shapes(iShapeIndex).Name = "TPChart" AndAlso oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                'TTQuestions
                iTPChartType = CType([Enum].Parse(GetType(ITPChart.TPChartType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                ' Graph-based chart classes receive this slide in their constructor, while the
                ' Flash chart classes are created without it. An unlisted type leaves _Chart as
                ' Nothing.
                Select Case iTPChartType
                    Case Is = ITPChart.TPChartType.DistributedPie
                        _Chart = New TPDistributedPieGraph(Me)
                    Case Is = ITPChart.TPChartType.Doughnut
                        _Chart = New TPDoughnutGraph(Me)
                    Case Is = ITPChart.TPChartType.Horizontal
                        _Chart = New TPHorizontalGraph(Me)
                    Case Is = ITPChart.TPChartType.M2M
                        _Chart = New TPM2MGraph(Me)
                    Case Is = ITPChart.TPChartType.Offset
                        _Chart = New TPOffsetGraph(Me)
                    Case Is = ITPChart.TPChartType.Pie
                        _Chart = New TPPieGraph(Me)
                    Case Is = ITPChart.TPChartType.ResponsesOnly
                        _Chart = New TPResponsesOnlyGraph(Me)
                    Case Is = ITPChart.TPChartType.Vertical
                        _Chart = New TPVerticalGraph(Me)
                    Case Is = ITPChart.TPChartType.ThreeDColumn
                        _Chart = New TPThreeDColumnFlash()
                    Case Is = ITPChart.TPChartType.TwoDColumn
                        _Chart = New TPTwoDColumnFlash()
                    Case Is = ITPChart.TPChartType.ThreeDPie
                        _Chart = New TPThreeDPieFlash()
                    Case Is = ITPChart.TPChartType.TwoDPie
                        _Chart = New TPTwoDPieFlash()
                    Case Is = ITPChart.TPChartType.ThreeDDoughnut
                        _Chart = New TPThreeDDoughnutFlash()
                    Case Is = ITPChart.TPChartType.TwoDDoughnut
                        _Chart = New TPTwoDDoughnutFlash()
                    Case Is = ITPChart.TPChartType.TwoDBar
                        _Chart = New TPTwoDBarFlash()
                    Case Else
                        _Chart = Nothing
                End Select

                'Load Value Format
                If oSlide.Shapes(iShapeIndex).Tags.Item("NumberFormat") <> "" Then
                    _NumberFormat = CInt(oSlide.Shapes(iShapeIndex).Tags.Item("NumberFormat"))
                End If

                'Load Label Format
                If oSlide.Shapes(iShapeIndex).Tags.Item("LabelFormat") <> "" Then
                    _LabelFormat = CInt(oSlide.Shapes(iShapeIndex).Tags.Item("LabelFormat"))
                End If

            ElseIf oSlide.Shapes(iShapeIndex).Name = "TPCountdown" AndAlso oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                'Countdown Timers
                bHasCountDown = True
                ' bHasCountDown, set just above, lets the step after the loop tell whether the
                ' slide still has a countdown timer shape.
                iTPCountdownType = CType([Enum].Parse(GetType(TPCountdownTimer.TPCountdownType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                Select Case iTPCountdownType
                    Case Is = TPCountdownTimer.TPCountdownType.Square
                        oSlideObjects.Add(New TPCountdownSquare())
                    Case Is = TPCountdownTimer.TPCountdownType.Letter
                        oSlideObjects.Add(New TPCountdownLetter())
                    Case Is = TPCountdownTimer.TPCountdownType.Clock
                        oSlideObjects.Add(New TPCountdownClock())
                    Case Is = TPCountdownTimer.TPCountdownType.Gemstone
                        oSlideObjects.Add(New TPCountdownGemstone())
                End Select

            ElseIf oSlide.Shapes(iShapeIndex).Name.StartsWith("CAI") AndAlso oSlide.Shapes(iShapeIndex).Tags.Item("IsCAI") = "True" Then
                'Correct Answer Indicators
                If oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                    ' Correct answer indicator shapes are recognized by a name starting with "CAI"
                    ' together with an IsCAI tag of "True". Convert2008Slide writes the same
                    ' pairing when it names converted shapes CAI1, CAI2 and so on.
                    iTPCorrectAnswerIndicatorType = CType([Enum].Parse(GetType(TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                    Select Case iTPCorrectAnswerIndicatorType
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Rectangle
                            oSlideObjects.Add(New TPRectangle())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Checkmark
                            oSlideObjects.Add(New TPCheckmark())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Smiley
                            oSlideObjects.Add(New TPSmiley())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Star
                            oSlideObjects.Add(New TPStar())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Arrow
                            oSlideObjects.Add(New TPArrow())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.BlinkingRectangle
                            oSlideObjects.Add(New TPBlinkingRectangle())
                        Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Custom
                            oSlideObjects.Add(New TPCustom())
                    End Select
                End If

            ElseIf oSlide.Shapes(iShapeIndex).Name = "TPPrompt" Then
                'Prompts
                If oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                    iTPPromptType = CType([Enum].Parse(GetType(TPPrompts.TPPromptType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                    Select Case iTPPromptType
                        Case Is = TPPrompts.TPPromptType.Bevel
                            oSlideObjects.Add(New TPPromptBevel())
                        Case Is = TPPrompts.TPPromptType.Explosion
                            oSlideObjects.Add(New TPPromptExplosion())
                        Case Is = TPPrompts.TPPromptType.Marquis
                            oSlideObjects.Add(New TPPromptMarquis())
                        Case Is = TPPrompts.TPPromptType.Speech
                            oSlideObjects.Add(New TPPromptSpeech())
                    End Select
                End If

            ElseIf oSlide.Shapes(iShapeIndex).Name = "TPStat" Then
                'Stats
                If oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                    iTPStatsType = CType([Enum].Parse(GetType(TPStats.TPStatsType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                    Select Case iTPStatsType
                        Case Is = TPStats.TPStatsType.Mean
                            oSlideObjects.Add(New TPStatsMean())
                        Case Is = TPStats.TPStatsType.Median
                            oSlideObjects.Add(New TPStatsMedian())
                        Case Is = TPStats.TPStatsType.StandardDeviation
                            oSlideObjects.Add(New TPStatsStandardDeviation())
                        Case Is = TPStats.TPStatsType.Variance
                            oSlideObjects.Add(New TPStatsVariance())
                    End Select
                End If

            ElseIf oSlide.Shapes(iShapeIndex).Name = "TPResponseCounter" Then
                'Response Counters
                If oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                    iTPResponseCounterType = CType([Enum].Parse(GetType(TPResponseCounter.TPResponseCounterType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                    Select Case iTPResponseCounterType
                        Case Is = TPResponseCounter.TPResponseCounterType.Oval
                            oSlideObjects.Add(New TPResponseCounterOval())
                    End Select
                End If

            ElseIf oSlide.Shapes(iShapeIndex).Name = "TPGrid" Then
                'Response/NonResponse Grids
                If oSlide.Shapes(iShapeIndex).Tags.Item("Type") <> "" Then
                    iTPGridType = CType([Enum].Parse(GetType(TPGrids.TPGridType), oSlide.Shapes(iShapeIndex).Tags.Item("Type")), Long)
                    Select Case iTPGridType
                        Case Is = TPGrids.TPGridType.NonResponseGrid
                            oSlideObjects.Add(New TPGridNonResponse())
                        Case Is = TPGrids.TPGridType.ResponseGrid
                            oSlideObjects.Add(New TPGridResponse())
                        Case Is = TPGrids.TPGridType.ResponseTable
                            oSlideObjects.Add(New TPGridTable())
                    End Select
                End If
            End If
        Next

        'Remove Countdown Trigger from older slides
        If Not bHasCountDown Then
            ' A TPCountdownTrigger shape on a slide without any countdown timer shape would leave
            ' a click step with nothing to start, so it is deleted.
            Dim oTrigger As Shape = GetShape(_Slide, "TPCountdownTrigger")
            If Not oTrigger Is Nothing Then oTrigger.Delete()
        End If

        'Check for LiveCharting
        If _Slide.Tags.Item("LiveCharting") = "True" Then
            ' The tags are copied into question properties with opposite defaults. LiveCharting is
            ' on only when its tag is exactly "True", while AutoOpenPoll is on unless its tag is
            ' exactly "False". A slide without an AutoOpenPoll tag therefore opens polling
            ' automatically.
            _Question.TTProperty("LiveCharting") = "True"
        Else
            _Question.TTProperty("LiveCharting") = "False"
        End If

        If _Slide.Tags.Item("AutoOpenPoll") = "False" Then
            _Question.TTProperty("AutoOpenPoll") = "False"
        Else
            _Question.TTProperty("AutoOpenPoll") = "True"
        End If

    End Sub

    ''' <summary>
    ''' Checks that the shapes required by this slide type still exist and, for each missing set,
    ''' asks the user whether to rebuild them. Yes runs the matching Repair method; No marks the
    ''' slide for demotion, which is done once after the Select. Essay, numeric and short-answer
    ''' slides need TPQuestion. Multiple choice, ranking, true/false and wager slides need
    ''' TPQuestion and TPAnswers, M2M slides need TPChart, and other types are not checked.
    ''' </summary>
    Public Overridable Sub ValidateSlide() Implements ITPSlide.ValidateSlide
        Dim bDemote As Boolean

        Dim bHasQuestion As Boolean
        Dim bHasAnswers As Boolean
        Dim bHasChart As Boolean

        Dim sTPQuestion As Shape = GetShape(_Slide, "TPQuestion")
        If Not sTPQuestion Is Nothing Then bHasQuestion = True

        Dim sTPAnswers As Shape = GetShape(_Slide, "TPAnswers")
        If Not sTPAnswers Is Nothing Then bHasAnswers = True

        Dim sTPChart As Shape = GetShape(_Slide, "TPChart")
        If Not sTPChart Is Nothing Then bHasChart = True

        Dim iType As ITPSlide.TPSlideType = Me.SlideType
        Select Case iType
            Case Is = ITPSlide.TPSlideType.EssaySlide, ITPSlide.TPSlideType.NumericSlide, ITPSlide.TPSlideType.ShortAnswerSlide
                If Not bHasQuestion Then
                    If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                      "-must contain question text" & vbCrLf & vbCrLf & _
                                                      "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                      "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") _
                                                      = DialogResult.No Then
                        'Demote this slide
                        bDemote = True
                    Else
                        RepairQuestionShape()
                    End If
                End If
            ' The combined case is tested first, so a slide missing both shapes gets a single
            ' prompt and both repairs instead of only the question repair.
            Case Is = ITPSlide.TPSlideType.MultiChoiceSlide, ITPSlide.TPSlideType.RankingDataSlide, ITPSlide.TPSlideType.TrueFalse, ITPSlide.TPSlideType.WagerSlide
                If Not bHasQuestion AndAlso Not bHasAnswers Then
                    If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                       "-must contain question text" & vbCrLf & _
                                                       "-must contain answer text" & vbCrLf & vbCrLf & _
                                                       "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                       "(If you choose No, the slide will be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") _
                                                       = DialogResult.No Then
                        'Demote this slide
                        bDemote = True
                    Else
                        RepairQuestionShape()
                        RepairAnswersShape()
                    End If
                ElseIf Not bHasQuestion Then
                    If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                      "-must contain question text" & vbCrLf & vbCrLf & _
                                                      "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                      "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") _
                                                      = DialogResult.No Then
                        'Demote this slide
                        bDemote = True
                    Else
                        RepairQuestionShape()
                    End If
                ElseIf Not bHasAnswers Then
                    If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                       "-must contain answer text" & vbCrLf & vbCrLf & _
                                                       "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                       "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") _
                                                       = DialogResult.No Then
                        'Demote this slide
                        bDemote = True
                    Else
                        RepairAnswersShape()
                    End If
                End If
            Case Is = ITPSlide.TPSlideType.M2MSlide
                If Not bHasChart Then
                    If DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                      "-must contain chart" & vbCrLf & vbCrLf & _
                                                      "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                      "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa", Nothing, "OK") _
                                                      = DialogResult.No Then
                        'Demote this slide
                        bDemote = True
                    Else
                        RepairM2MChart()
                    End If
                End If
        End Select

        ' Demotion waits until after the Select so that the user's choice is acted on exactly
        ' once.
        If bDemote Then
            DemoteSlide()
        End If
    End Sub

    ''' <summary>
    ''' Removing the Type and TPQuestionXML tags is what demotes the slide, since LoadSlide depends
    ''' on TPQuestionXML to rebuild the question. The slide's shapes are left in place. The global
    ''' edit slide and the settings pane are cleared so they stop referring to this object.
    ''' </summary>
    Public Sub DemoteSlide()
        'Remove Slide Tags
        _Slide.Tags.Delete("Type")
        _Slide.Tags.Delete("TPQuestionXML")
        g_oCurrentEditTPSlide = Nothing
        g_frmQuestionSettingsPane.ShowTPSlide(Nothing)
    End Sub

    ''' <summary>
    ''' Any earlier timer is disposed first, so only one tick is pending when slides change quickly.
    ''' The new timer fires once, 500 ms later.
    ''' </summary>
    Public Sub StartSlideShowNextSlideTimer()
        If tmrSlideShowNextSlide IsNot Nothing Then tmrSlideShowNextSlide.Dispose()
        tmrSlideShowNextSlide = New Timer()
        tmrSlideShowNextSlide.Interval = 500
        tmrSlideShowNextSlide.Start()
    End Sub

#Region " Repair Slide "

    ''' <summary>
    ''' Recreates the missing chart as an M2M chart through AddChart, which also draws it on the
    ''' slide.
    ''' </summary>
    Private Sub RepairM2MChart()
        AddChart(ITPSlide.TPSlideType.M2MSlide, ITPChart.TPChartType.M2M)
    End Sub

    ''' <summary>
    ''' Restores a title placeholder to serve as TPQuestion. AddPlaceholder can throw, for example
    ''' when the layout has no removed title placeholder to bring back. The fallback then deletes
    ''' the first shape whose name contains TITLE, ignoring case, and retries once; a throw from
    ''' that retry is not caught here. If no placeholder results, the user is told and the slide is
    ''' demoted.
    ''' </summary>
    Private Sub RepairQuestionShape()
        Dim i As Integer

        'Attempt to locate first placeholder with Title in the name and add correct placeholder
        Dim iQuestionPlaceholder As Shape = Nothing
        Try
            iQuestionPlaceholder = _Slide.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle)
        Catch exp As Exception
            For i = 1 To _Slide.Shapes.Count
                If _Slide.Shapes(i).Name.ToUpper.Contains("TITLE") Then
                    _Slide.Shapes(i).Delete()
                    iQuestionPlaceholder = _Slide.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderTitle)
                    Exit For
                End If
            Next
        End Try
        ' The default text is copied into the question through UpdateQuestion, so slide and
        ' question agree before anything is saved.
        If Not iQuestionPlaceholder Is Nothing Then
            iQuestionPlaceholder.Name = "TPQuestion"
            iQuestionPlaceholder.TextFrame.TextRange.Text = "Enter Question Text"
            UpdateQuestion()
        Else
            DradaVan.ShowForm("Unable to repair slide automaticaly. The slide will be demoted to a non-interactive slide", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Me.DemoteSlide()
        End If
    End Sub

    ''' <summary>
    ''' Restores a body placeholder to serve as TPAnswers. When AddPlaceholder throws, it reuses the
    ''' first existing shape whose name contains TEXT PLACEHOLDER or CONTENT PLACEHOLDER and has a
    ''' text frame. The shape gets one default answer, numbered bullets and a Zerobased tag of
    ''' False. The question, bullet style, chart and tags are then brought in line with it, or the
    ''' slide is demoted when no shape is found.
    ''' </summary>
    Private Sub RepairAnswersShape()
        Dim i As Integer

        'Attempt to locate first placeholder with text or content in the name and add correct placeholder
        Dim iAnswerPlaceholder As Shape = Nothing
        Try
            iAnswerPlaceholder = _Slide.Shapes.AddPlaceholder(PpPlaceholderType.ppPlaceholderBody)
        Catch exp As Exception
            For i = 1 To _Slide.Shapes.Count
                If _Slide.Shapes(i).Name.ToUpper.Contains("TEXT PLACEHOLDER") OrElse _Slide.Shapes(i).Name.ToUpper.Contains("CONTENT PLACEHOLDER") Then
                    If _Slide.Shapes(i).HasTextFrame Then
                        iAnswerPlaceholder = _Slide.Shapes(i)
                        Exit For
                    End If
                End If
            Next
        End Try
        If Not iAnswerPlaceholder Is Nothing Then
            iAnswerPlaceholder.Name = "TPAnswers"
            iAnswerPlaceholder.TextFrame.TextRange.Text = "Enter Answer Text"
            iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PpBulletType.ppBulletNumbered
            iAnswerPlaceholder.Tags.Add("Zerobased", "False")

            ' UpdateAnswers runs first. Besides matching the answer list to the single default
            ' paragraph, it sets the question's BulletStyle from the shape's numbered bullets and
            ' Zerobased tag, and the Select below reads that value.
            UpdateAnswers()

            Dim iQuestion As MultiChoiceQuestion = _Question
            'Set TPAnswers text box bullet style based on the question settings
            Select Case iQuestion.BulletStyle
                Case eBulletStyle.LowerAlpha
                    iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletAlphaLCPeriod
                Case eBulletStyle.UpperAlpha
                    iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                Case eBulletStyle.LowerRoman
                    iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletRomanLCPeriod
                Case eBulletStyle.UpperRoman
                    iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletRomanUCPeriod
                Case eBulletStyle.Zero
                    iAnswerPlaceholder.Tags.Add("Zerobased", "True")
                    For i = 1 To iAnswerPlaceholder.TextFrame.TextRange.Paragraphs.Count
                        ' Zero-based labels are drawn by setting each paragraph's bullet character
                        ' code to 47 + i, giving 48, 49, 50 and so on, the Unicode digits 0, 1, 2.
                        ' The Zerobased tag tells UpdateAnswers to keep them on later edits.
                        iAnswerPlaceholder.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.Bullet.Character = 47 + i
                    Next
                Case Else
                    'Default to Numbers
                    iAnswerPlaceholder.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletArabicPeriod
            End Select

            ' The chart is repopulated from the updated question before SaveSlide, and the
            ' settings pane is refreshed last so it shows the repaired slide.
            PopulateChart()
            SaveSlide()

            g_frmQuestionSettingsPane.ShowTPSlide(Me)
        Else
            DradaVan.ShowForm("Unable to repair slide automaticaly. The slide will be demoted to a non-interactive slide", MsgBoxStyle.OkOnly, "DraleZa", Nothing, "OK")
            Me.DemoteSlide()
        End If
    End Sub

#End Region

#End Region

#Region " Slide Objects "

    ''' <summary>
    ''' Each branch creates the concrete countdown class, lets AddObject draw it on the slide for
    ''' the given slide type, and records it in oSlideObjects so GetSlideObject can find it during
    ''' polling. The new object is returned. A type with no branch returns Nothing and draws
    ''' nothing.
    ''' </summary>
    Public Overridable Function AddCountdownTimer(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPCountdownType As TPCountdownTimer.TPCountdownType) As TPCountdownTimer Implements ITPSlide.AddCountdownTimer
        Dim oObject As TPCountdownTimer = Nothing
        Select Case iTPCountdownType
            Case Is = TPCountdownTimer.TPCountdownType.Square
                Dim iCountdown As New TPCountdownSquare()
                iCountdown.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCountdown)
                oObject = iCountdown
            Case Is = TPCountdownTimer.TPCountdownType.Letter
                Dim iCountdown As New TPCountdownLetter()
                iCountdown.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCountdown)
                oObject = iCountdown
            Case Is = TPCountdownTimer.TPCountdownType.Clock
                Dim iCountdown As New TPCountdownClock()
                iCountdown.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCountdown)
                oObject = iCountdown
            Case Is = TPCountdownTimer.TPCountdownType.Gemstone
                Dim iCountdown As New TPCountdownGemstone()
                iCountdown.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCountdown)
                oObject = iCountdown
        End Select

        Return oObject
    End Function

    ''' <summary>
    ''' Same pattern as AddCountdownTimer, for correct answer indicators: create the class matching
    ''' the type, draw it with AddObject and track it in oSlideObjects. An unlisted type adds
    ''' nothing and no error is raised.
    ''' </summary>
    Public Overridable Sub AddCorrectAnswerIndicator(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPCAIType As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType) Implements ITPSlide.AddCorrectAnswerIndicator
        Select Case iTPCAIType
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Rectangle
                Dim iCorrectAnswerIndicator As New TPRectangle()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Checkmark
                Dim iCorrectAnswerIndicator As New TPCheckmark()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Smiley
                Dim iCorrectAnswerIndicator As New TPSmiley()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Star
                Dim iCorrectAnswerIndicator As New TPStar()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Arrow
                Dim iCorrectAnswerIndicator As New TPArrow()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.BlinkingRectangle
                Dim iCorrectAnswerIndicator As New TPBlinkingRectangle()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
            Case Is = TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Custom
                Dim iCorrectAnswerIndicator As New TPCustom()
                iCorrectAnswerIndicator.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iCorrectAnswerIndicator)
        End Select
    End Sub

    ''' <summary>
    ''' Only the Oval response counter exists; any other type adds nothing. StartPolling later shows
    ''' the TPResponseCounter shape and flags it in the poll message.
    ''' </summary>
    Public Overridable Sub AddResponseCounter(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPResponseCounterType As TPResponseCounter.TPResponseCounterType) Implements ITPSlide.AddResponseCounter
        Select Case iTPResponseCounterType
            Case Is = TPResponseCounter.TPResponseCounterType.Oval
                Dim iObject As New TPResponseCounterOval()
                iObject.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iObject)
        End Select
    End Sub

    ''' <summary>
    ''' Adds a mean, median, standard deviation or variance box. EndPolling later fills the TPStat
    ''' shape's text from the results, and ResetSlide clears it back to its label.
    ''' </summary>
    Public Overridable Sub AddStat(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPStatType As TPStats.TPStatsType) Implements ITPSlide.AddStat
        'TPPollingSlides Only
        Select Case iTPStatType
            Case Is = TPStats.TPStatsType.Mean
                Dim oStat As New TPStatsMean()
                oStat.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(oStat)
            Case Is = TPStats.TPStatsType.Median
                Dim oStat As New TPStatsMedian()
                oStat.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(oStat)
            Case Is = TPStats.TPStatsType.StandardDeviation
                Dim oStat As New TPStatsStandardDeviation()
                oStat.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(oStat)
            Case Is = TPStats.TPStatsType.Variance
                Dim oStat As New TPStatsVariance()
                oStat.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(oStat)
        End Select
    End Sub

    ''' <summary>
    ''' Prompt shapes are hidden by EndPolling once polling closes and made visible again by
    ''' ResetSlide.
    ''' </summary>
    Public Overridable Sub AddPrompt(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPPromptType As TPPrompts.TPPromptType) Implements ITPSlide.AddPrompt
        Select Case iTPPromptType
            Case Is = TPPrompts.TPPromptType.Bevel
                Dim iPrompt As New TPPromptBevel()
                iPrompt.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iPrompt)
            Case Is = TPPrompts.TPPromptType.Explosion
                Dim iPrompt As New TPPromptExplosion()
                iPrompt.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iPrompt)
            Case Is = TPPrompts.TPPromptType.Marquis
                Dim iPrompt As New TPPromptMarquis()
                iPrompt.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iPrompt)
            Case Is = TPPrompts.TPPromptType.Speech
                Dim iPrompt As New TPPromptSpeech()
                iPrompt.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iPrompt)
        End Select
    End Sub

    ''' <summary>
    ''' The grid type chosen here also decides which grid message StartPolling sends to the polling
    ''' client, read back from the TPGrid shape's Type tag.
    ''' </summary>
    Public Overridable Sub AddGrid(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPGridType As TPGrids.TPGridType) Implements ITPSlide.AddGrid
        Select Case iTPGridType
            Case Is = TPGrids.TPGridType.NonResponseGrid
                Dim iTPGrid As New TPGridNonResponse()
                iTPGrid.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iTPGrid)
            Case Is = TPGrids.TPGridType.ResponseGrid
                Dim iTPGrid As New TPGridResponse()
                iTPGrid.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iTPGrid)
            Case Is = TPGrids.TPGridType.ResponseTable
                Dim iTPGrid As New TPGridTable()
                iTPGrid.AddObject(_Question, _Slide, iTPSlideType)
                oSlideObjects.Add(iTPGrid)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the chart strategy and draws the chart with it. Horizontal, Offset, ResponsesOnly
    ''' and all Flash types are refused for short-answer and numeric slides: the method returns
    ''' early and leaves the previous _Chart and the slide untouched. For example,
    ''' AddChart(NumericSlide, TwoDBar) changes nothing, while AddChart(NumericSlide, Pie) creates a
    ''' pie chart. None or an unlisted type clears _Chart and draws nothing.
    ''' </summary>
    Public Overridable Sub AddChart(ByVal iTPSlideType As ITPSlide.TPSlideType, ByVal iTPChartType As ITPChart.TPChartType) Implements ITPSlide.AddChart
        Select Case iTPChartType
            Case Is = ITPChart.TPChartType.None
                _Chart = Nothing
            Case Is = ITPChart.TPChartType.Vertical
                _Chart = New TPVerticalGraph(Me)
            Case Is = ITPChart.TPChartType.Horizontal
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        _Chart = New TPHorizontalGraph(Me)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.Offset
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        _Chart = New TPOffsetGraph(Me)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.Pie
                _Chart = New TPPieGraph(Me)
            Case Is = ITPChart.TPChartType.DistributedPie
                _Chart = New TPDistributedPieGraph(Me)
            Case Is = ITPChart.TPChartType.Doughnut
                _Chart = New TPDoughnutGraph(Me)
            Case Is = ITPChart.TPChartType.ResponsesOnly
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        _Chart = New TPResponsesOnlyGraph(Me)
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.M2M
                _Chart = New TPM2MGraph(Me)

            Case Is = ITPChart.TPChartType.ThreeDColumn
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPThreeDColumnFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.TwoDColumn
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPTwoDColumnFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.ThreeDPie
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPThreeDPieFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.TwoDPie
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPTwoDPieFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.ThreeDDoughnut
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPThreeDDoughnutFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.TwoDDoughnut
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPTwoDDoughnutFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Is = ITPChart.TPChartType.TwoDBar
                If Not iTPSlideType = ITPSlide.TPSlideType.ShortAnswerSlide Then
                    If Not iTPSlideType = ITPSlide.TPSlideType.NumericSlide Then
                        'create chart
                        _Chart = New TPTwoDBarFlash()
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Case Else
                _Chart = Nothing
        End Select
        ' Only a chart strategy actually created above is asked to add its shape, which is why
        ' None and unlisted types end with no chart drawn.
        If Not _Chart Is Nothing Then _Chart.AddChart(_Question, _Slide, iTPSlideType)
    End Sub

#End Region

#Region " Apply Setting "

    ''' <summary>
    ''' Applies one named setting from the settings pane. The name is compared in lower case and
    ''' every value arrives as a string. Chart settings update the TPChart tags and then redraw the
    ''' embedded chart, countdown and prompt settings write to their shapes, and the last four
    ''' change question properties. Unknown names are ignored.
    ''' </summary>
    Public Overridable Sub ApplySetting(ByVal Setting As String, ByVal Value As String) Implements ITPSlide.ApplySetting
        Dim oTPShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim j As Integer
        Select Case LCase(Setting)
            ' Value holds the color type on its first line and, for defined colors, the color list
            ' on its second line, separated by vbCrLf. Only the six graph-based chart types are
            ' redrawn; for other types only the tags change. _Chart must be set whenever a TPChart
            ' shape exists, because its ChartType is read.
            Case Is = "tpchartcolors"
                oTPShape = GetShape(_Slide, "TPChart")
                If Not oTPShape Is Nothing Then
                    Dim ColorType As TTTPSettings.TPChartColorType = Nothing
                    Dim Indices() As String = Split(Value, vbCrLf)
                    ' CType from String converts the numeric text to the enum, so a non-numeric
                    ' first line throws.
                    ColorType = CType(Indices(0), TTTPSettings.TPChartColorType)
                    Select Case ColorType
                        Case Is = TTTPSettings.TPChartColorType.PowerPointScheme
                            oTPShape.Tags.Add("ColorType", "SCHEME")
                        Case Is = TTTPSettings.TPChartColorType.Defined
                            oTPShape.Tags.Add("ColorType", "DEFINED")
                            oTPShape.Tags.Add("DefinedColors", Indices(1))
                        Case Is = TTTPSettings.TPChartColorType.Correct_Incorrect
                            oTPShape.Tags.Add("ColorType", "CORRECTINCORRECT")
                    End Select

                    ' A fresh instance of the matching chart class recolors the embedded Graph
                    ' object, and CloseChartGraph is called after each use. _Chart itself is only
                    ' read for its type.
                    Dim oChart As Microsoft.Office.Interop.Graph.Chart
                    Select Case _Chart.ChartType
                        Case Is = ITPChart.TPChartType.DistributedPie
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oDistributedPieGraph As New TPDistributedPieGraph(Me)
                                oDistributedPieGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oDistributedPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDistributedPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Doughnut
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oDoughnutGraph As New TPDoughnutGraph(Me)
                                oDoughnutGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oDoughnutGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDoughnutGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Horizontal
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oHorizontalGraph As New TPHorizontalGraph(Me)
                                oHorizontalGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oHorizontalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oHorizontalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Offset
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oOffsetGraph As New TPOffsetGraph(Me)
                                oOffsetGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oOffsetGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oOffsetGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Pie
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oPieGraph As New TPPieGraph(Me)
                                oPieGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Vertical
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                Dim oVerticalGraph As New TPVerticalGraph(Me)
                                oVerticalGraph.SetChartColors(_Question, oTPShape, oChart, _Chart.ChartType, 0)
                                oVerticalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oVerticalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                    End Select
                End If
            ' Bullets is stored as "1" and Text as "0", the integer form that LoadSlide reads back
            ' with CInt. The chart is repopulated rather than only recolored, because the category
            ' labels themselves change.
            Case Is = "tpchartlabelformat"
                oTPShape = GetShape(_Slide, "TPChart")
                If Not oTPShape Is Nothing Then
                    Dim Labels As TTTPSettings.LabelFormat = Nothing
                    Labels = CType(Value, TTTPSettings.LabelFormat)
                    Select Case Labels
                        Case Is = TTTPSettings.LabelFormat.Bullets
                            oTPShape.Tags.Add("LabelFormat", "1")
                        Case Is = TTTPSettings.LabelFormat.Text
                            oTPShape.Tags.Add("LabelFormat", "0")
                    End Select

                    Dim oChart As Microsoft.Office.Interop.Graph.Chart
                    Select Case _Chart.ChartType
                        Case Is = ITPChart.TPChartType.DistributedPie
                            Dim oDistributedPieGraph As New TPDistributedPieGraph(Me)
                            oDistributedPieGraph.PopulateChart(_Question, oTPShape)

                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDistributedPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDistributedPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Doughnut
                            Dim oDoughnutGraph As New TPDoughnutGraph(Me)
                            oDoughnutGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDoughnutGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDoughnutGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Horizontal
                            Dim oHorizontalGraph As New TPHorizontalGraph(Me)
                            oHorizontalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oHorizontalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oHorizontalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Offset
                            Dim oOffsetGraph As New TPOffsetGraph(Me)
                            oOffsetGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oOffsetGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oOffsetGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Pie
                            Dim oPieGraph As New TPPieGraph(Me)
                            oPieGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Vertical
                            Dim oVerticalGraph As New TPVerticalGraph(Me)
                            oVerticalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oVerticalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oVerticalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                    End Select
                End If
            ' Stored codes are AbsCount "3", Per0Dec "0", Per1Dec "1" and Per2Dec "2". The
            ' _NumberFormat field is not changed here; LoadSlide and ShowOriginalChartValue read
            ' the tag into it.
            Case Is = "tpchartvalueformat"
                oTPShape = GetShape(_Slide, "TPChart")
                If Not oTPShape Is Nothing Then
                    Dim ValueType As TTTPSettings.DataValueFormat = Nothing
                    ValueType = CType(Value, TTTPSettings.DataValueFormat)
                    Select Case ValueType
                        Case Is = TTTPSettings.DataValueFormat.AbsCount
                            oTPShape.Tags.Add("NumberFormat", "3")
                        Case Is = TTTPSettings.DataValueFormat.Per0Dec
                            oTPShape.Tags.Add("NumberFormat", "0")
                        Case Is = TTTPSettings.DataValueFormat.Per1Dec
                            oTPShape.Tags.Add("NumberFormat", "1")
                        Case Is = TTTPSettings.DataValueFormat.Per2Dec
                            oTPShape.Tags.Add("NumberFormat", "2")
                    End Select

                    Dim oChart As Microsoft.Office.Interop.Graph.Chart
                    Select Case _Chart.ChartType
                        Case Is = ITPChart.TPChartType.DistributedPie
                            Dim oDistributedPieGraph As New TPDistributedPieGraph(Me)
                            oDistributedPieGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDistributedPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDistributedPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Doughnut
                            Dim oDoughnutGraph As New TPDoughnutGraph(Me)
                            oDoughnutGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDoughnutGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDoughnutGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Horizontal
                            Dim oHorizontalGraph As New TPHorizontalGraph(Me)
                            oHorizontalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oHorizontalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oHorizontalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Offset
                            Dim oOffsetGraph As New TPOffsetGraph(Me)
                            oOffsetGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oOffsetGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oOffsetGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Pie
                            Dim oPieGraph As New TPPieGraph(Me)
                            oPieGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Vertical
                            Dim oVerticalGraph As New TPVerticalGraph(Me)
                            oVerticalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oVerticalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oVerticalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                    End Select
                End If
            Case Is = "autoopenpolling"
                ' Turning automatic opening off adds the invisible TPStartPoll marker with a click
                ' effect, so polling waits for the presenter's first click. Turning it on deletes
                ' the marker, and HandleSlideShowNextSlide then opens polling as soon as the slide
                ' appears. The question-property handler for AutoOpenPoll runs the same pair of
                ' actions.
                If Not CBool(Value) Then
                    'Add Start Poll Animation
                    _Slide.Tags.Add("AutoOpenPoll", "False")
                    AddStartPollAnimation()
                Else
                    'Remove Start Poll Animation
                    _Slide.Tags.Add("AutoOpenPoll", "True")
                    RemoveStartPollAnimation()
                End If
            Case Is = "tpdefaultcountdowntime"
                ' The seconds are stored in the tag and also written into the group item named
                ' CountdownText, so the slide shows the new default before the show runs.
                oTPShape = GetShape(_Slide, "TPCountdown")
                If Not oTPShape Is Nothing Then
                    oTPShape.Tags.Add("TPCountdownSeconds", Value)
                    For j = 1 To oTPShape.GroupItems.Count
                        If oTPShape.GroupItems.Item(j).Name = "CountdownText" Then
                            oTPShape.GroupItems.Item(j).TextFrame.TextRange.Text = Value
                            Exit For
                        End If
                    Next
                End If
            Case Is = "countdownsound"
                oTPShape = GetShape(_Slide, "TPCountdown")
                If Not oTPShape Is Nothing Then oTPShape.Tags.Add("TPCountdownSound", Value)
            Case Is = "promptmessage"
                oTPShape = GetShape(_Slide, "TPPrompt")
                If Not oTPShape Is Nothing Then oTPShape.TextFrame.TextRange.Text = Value
            Case Is = "tpshowresults"
                ' CBool expects text such as "True" or "False", and CDbl reads the point values in
                ' the current culture's number format.
                _Question.ShowResults = CBool(Value)
            Case Is = "tpacceptfirstresponseonly"
                _Question.FirstResponseOnly = CBool(Value)
            Case Is = "tpdefaultcorrectpointvalue"
                _Question.ScoringInfo.Correct = CDbl(Value)
            Case Is = "tpdefaultincorrectpointvalue"
                _Question.ScoringInfo.Incorrect = CDbl(Value)
        End Select
    End Sub

#End Region

#Region " Manage Slide "

#Region " Update Question "

    ''' <summary>
    ''' Copies the TPQuestion text into the question, deleting carriage returns and vertical tabs
    ''' and turning tabs into spaces. Unlike DisplayTitle, line breaks are removed rather than
    ''' turned into spaces, so "Who" &amp; vbVerticalTab &amp; "won?" is stored as "Whowon?".
    ''' Nothing happens when the shape is missing.
    ''' </summary>
    Friend Overridable Sub UpdateQuestion()
        Dim sTPQuestion As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPQuestion")
        If Not sTPQuestion Is Nothing Then

            Dim sQuestion As String = sTPQuestion.TextFrame.TextRange.Text.Replace(ControlChars.Cr, "").Replace(ControlChars.CrLf, "") _
                                                              .Replace(ControlChars.VerticalTab, "").Replace(ControlChars.Tab, " ")
            _Question.Text = sQuestion
        End If

    End Sub

    ''' <summary>
    ''' Forces a full sync from the slide into the question and back. Question and answer text are
    ''' read first, so the chart and the saved XML both reflect them, and SaveSlide runs last. The
    ''' settings pane is refreshed only when this object is the slide currently being edited.
    ''' </summary>
    Friend Sub ForceUpdateQuestionObject()
        UpdateQuestion()
        UpdateAnswers()
        PopulateChart()
        SaveSlide()
        If Not g_oCurrentEditTPSlide Is Nothing Then
            If Me Is g_oCurrentEditTPSlide Then
                g_frmQuestionSettingsPane.ShowTPSlide(g_oCurrentEditTPSlide)
            End If
        End If
    End Sub

#End Region

#Region " Update Answers "

    ''' <summary>
    ''' Makes the question's answer list match the TPAnswers text. Empty paragraphs are cleared and
    ''' the text is cut to at most 10 paragraphs, then answers are removed from or added to the end
    ''' until the counts agree. The bullet style is read back from the shape, and each answer's text
    ''' is copied from its paragraph. The question must be a MultiChoiceQuestion.
    ''' </summary>
    Protected Overridable Sub UpdateAnswers()
        Dim oTPAnswers As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPAnswers")
        If Not oTPAnswers Is Nothing Then

            ClearEmptyParagraphs(oTPAnswers.TextFrame.TextRange.Paragraphs())
            Dim i As Integer
            Dim iQuestion As MultiChoiceQuestion = _Question     'Question object attached to this slide

            'check if the slide is a picture choice slide
            If _Slide.Tags.Item("IsPictureSlide").ToUpper = "TRUE" Then
                ' On picture-choice slides, the global current edit slide, which need not be this
                ' object, is converted to TPMultichoiceSlide to refresh the pictures, so that
                ' global must hold a slide of that class at this point.
                Dim PictureChoiceSlide As TPMultichoiceSlide
                PictureChoiceSlide = g_oCurrentEditTPSlide
                PictureChoiceSlide.UpdatePictureSlide(_Slide)
            End If

            'Update Question Object
            If iQuestion.AnswerCount > oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs.Count Then
                'Remove answers from the TTSession Question object
                For i = 1 To iQuestion.AnswerCount - oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs.Count
                    ' Answers are removed from the end: with 5 answers and 3 paragraphs the loop
                    ' runs twice, removing index 4 and then index 3. Answers added in the other
                    ' branch start blank and get their text in the final loop.
                    iQuestion.RemoveAnswer(iQuestion.AnswerCount - 1)
                Next
            ElseIf iQuestion.AnswerCount < oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs.Count Then
                'Add Answer to the TTSession Question object
                For i = 1 To oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs.Count - iQuestion.AnswerCount
                    iQuestion.AddAnswer("")
                Next
            End If

            ' If the counts agree at zero, one placeholder answer is added to both the question
            ' and the shape, so the slide keeps at least one answer.
            If iQuestion.AnswerCount = 0 Then
                iQuestion.AddAnswer("Enter Answer Text")
                oTPAnswers.TextFrame.TextRange.Paragraphs().Text = "Enter Answer Text"
            End If

            'Check for Zero-based answer labels (uses Paragraph.ParagraphFormat.Bullet.Character -> Char) 
            Dim BulletStyle As String = [Enum].GetName(oTPAnswers.TextFrame.TextRange.ParagraphFormat.Bullet.Style.GetType(), oTPAnswers.TextFrame.TextRange.ParagraphFormat.Bullet.Style)

            ' The name of the PowerPoint bullet style enum member is searched for a marker; for
            ' example, ppBulletRomanUCPeriod contains "RomanUC" and sets UpperRoman. Any letter or
            ' roman style also resets the Zerobased tag to False.
            If BulletStyle.Contains("RomanUC") Then
                iQuestion.BulletStyle = eBulletStyle.UpperRoman
                oTPAnswers.Tags.Add("Zerobased", "False")
            ElseIf BulletStyle.Contains("RomanLC") Then
                iQuestion.BulletStyle = eBulletStyle.LowerRoman
                oTPAnswers.Tags.Add("Zerobased", "False")
            ElseIf BulletStyle.Contains("AlphaUC") Then
                iQuestion.BulletStyle = eBulletStyle.UpperAlpha
                oTPAnswers.Tags.Add("Zerobased", "False")
            ElseIf BulletStyle.Contains("AlphaLC") Then
                iQuestion.BulletStyle = eBulletStyle.LowerAlpha
                oTPAnswers.Tags.Add("Zerobased", "False")
            Else
                ' For arabic and other styles the Zerobased tag decides, and a missing tag is
                ' first written as False. When it is True, the digit bullets 0, 1, 2 are reapplied
                ' to every paragraph so added answers continue the sequence, and the question's
                ' BulletStyle is left as it was. Otherwise the question is set to Normal
                ' numbering.
                If oTPAnswers.Tags.Item("Zerobased") = "" Then oTPAnswers.Tags.Add("Zerobased", "False")
                If CBool(oTPAnswers.Tags.Item("Zerobased")) Then
                    For i = 1 To oTPAnswers.TextFrame.TextRange.Paragraphs.Count
                        oTPAnswers.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.Bullet.Character = 47 + i
                    Next
                Else
                    iQuestion.BulletStyle = eBulletStyle.Normal
                    oTPAnswers.Tags.Add("Zerobased", "False")
                End If
            End If

            ' Paragraph i supplies the text of answer i - 1, with carriage returns and vertical
            ' tabs removed and tabs turned into spaces, the same cleaning as UpdateQuestion.
            For i = 1 To oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs.Count
                iQuestion.Answers(i - 1).Text = oTPAnswers.TextFrame.TextRange.Paragraphs.Paragraphs(i).Text.Replace(ControlChars.Cr, "").Replace(ControlChars.CrLf, "") _
                                                        .Replace(ControlChars.VerticalTab, "").Replace(ControlChars.Tab, " ")
            Next
        End If
    End Sub

#End Region

#Region " Chart "

    ''' <summary>
    ''' Shows the TPChart shape again, which HandleSlideShowNextSlide hides when the question is set
    ''' not to show results.
    ''' </summary>
    Public Sub MakeChartVisible()
        Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
        If Not oTPChart Is Nothing Then oTPChart.Visible = MsoTriState.msoTrue
    End Sub

    ''' <summary>
    ''' Like PopulateChart below, does nothing unless the slide has a TPChart shape and a chart
    ''' strategy is set.
    ''' </summary>
    Protected Sub ResetChart()
        Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
        If Not oTPChart Is Nothing AndAlso Not _Chart Is Nothing Then _Chart.ResetChart(_Question, oTPChart)
    End Sub

    ''' <summary>
    ''' Rebuilds the chart data from the question's current answers. Callers run it after
    ''' UpdateAnswers so that the chart labels match the new answer list.
    ''' </summary>
    Protected Sub PopulateChart()
        Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
        If Not oTPChart Is Nothing AndAlso Not _Chart Is Nothing Then _Chart.PopulateChart(_Question, oTPChart)
    End Sub

    ''' <summary>
    ''' Recolors only charts whose ColorType tag is CORRECTINCORRECT; other color types are left
    ''' alone. Unlike ApplySetting, it reuses _Chart cast to its concrete class, so _Chart must
    ''' really be of the class its ChartType names. Flash chart types are not recolored here.
    ''' </summary>
    Public Sub UpdateChartColors()
        Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
        If Not oTPChart Is Nothing Then
            If oTPChart.Tags.Item("ColorType").ToString.ToUpper = "CORRECTINCORRECT" Then
                Dim oChart As Microsoft.Office.Interop.Graph.Chart = oTPChart.OLEFormat.Object
                If Not oChart Is Nothing AndAlso Not _Chart Is Nothing Then
                    Select Case _Chart.ChartType
                        Case Is = ITPChart.TPChartType.DistributedPie
                            Dim oDPChart As TPDistributedPieGraph = _Chart
                            oDPChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oDPChart.CloseChartGraph(oChart)
                        Case Is = ITPChart.TPChartType.Doughnut
                            Dim oDChart As TPDoughnutGraph = _Chart
                            oDChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oDChart.CloseChartGraph(oChart)
                        Case Is = ITPChart.TPChartType.Horizontal
                            Dim oHChart As TPHorizontalGraph = _Chart
                            oHChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oHChart.CloseChartGraph(oChart)
                        Case Is = ITPChart.TPChartType.Offset
                            Dim oOChart As TPOffsetGraph = _Chart
                            oOChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oOChart.CloseChartGraph(oChart)
                        Case Is = ITPChart.TPChartType.Pie
                            Dim oPChart As TPPieGraph = _Chart
                            oPChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oPChart.CloseChartGraph(oChart)
                        Case Is = ITPChart.TPChartType.Vertical
                            Dim oVChart As TPVerticalGraph = _Chart
                            oVChart.SetChartColors(_Question, oTPChart, oChart, _Chart.ChartType, 0)
                            oVChart.CloseChartGraph(oChart)
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the number format saved on the chart, or the global setting when the chart has no
    ''' NumberFormat tag. It reloads results from the Results tag when HasData is True, and then
    ''' redraws. The guard flag stops a nested call from running while this one is active.
    ''' </summary>
    Public Sub ShowOriginalChartValue()
        If Not _IsTogglingChartValue Then
            _IsTogglingChartValue = True
            Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
            If Not oTPChart Is Nothing AndAlso oTPChart.Tags.Item("NumberFormat") <> "" Then
                _NumberFormat = CInt(oTPChart.Tags.Item("NumberFormat"))
            Else
                _NumberFormat = g_oSettings.TPChartValueFormat
            End If

            If HasData Then
                _Results = New TTResults()
                _Results.Load(_Slide.Tags.Item("Results"))
            End If
            ShowResults(_Results)
            _IsTogglingChartValue = False
        End If
    End Sub

    ''' <summary>
    ''' Flips the displayed values between counts and percentages, then redraws from the cached
    ''' results. Showing counts while the global default is also counts switches to Per0Dec. Showing
    ''' counts while the default is a percentage switches to the chart's saved format or to that
    ''' default, and showing any percentage switches to AbsCount. For example, with a default of
    ''' Per1Dec and no tag, Per1Dec goes to AbsCount and a second toggle returns to Per1Dec.
    ''' </summary>
    Public Sub ToggleChartValue()
        If Not _IsTogglingChartValue Then
            _IsTogglingChartValue = True
            If _NumberFormat = TTTPSettings.DataValueFormat.AbsCount Then
                If g_oSettings.TPChartValueFormat = TTTPSettings.DataValueFormat.AbsCount Then
                    _NumberFormat = TTTPSettings.DataValueFormat.Per0Dec
                Else
                    Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
                    If Not oTPChart Is Nothing AndAlso oTPChart.Tags.Item("NumberFormat") <> "" Then
                        _NumberFormat = CInt(oTPChart.Tags.Item("NumberFormat"))
                    Else
                        _NumberFormat = g_oSettings.TPChartValueFormat
                    End If
                End If
            Else
                _NumberFormat = TTTPSettings.DataValueFormat.AbsCount
            End If
            ' ShowResults returns at once while _Results is Nothing, so toggling before any
            ' results exist only changes the format used for the next drawing.
            ShowResults(_Results)
            _IsTogglingChartValue = False
        End If
    End Sub

    ''' <summary>
    ''' Draws a result set on the slide: the text results table, the keyword table, the graph chart
    ''' and, for Flash charts, the Flash chart form. The static flag is kept per instance; a call
    ''' made while drawing is already under way returns at once, and the Finally block clears the
    ''' flag. Any exception inside is discarded, so a failure leaves the slide partly updated
    ''' without notice.
    ''' </summary>
    Public Overridable Sub ShowResults(ByVal oResults As TTResults)
        Static bShowingResults As Boolean = False
        If oResults Is Nothing Then Exit Sub
        If bShowingResults Then Exit Sub
        Try
            bShowingResults = True

            Dim iChartType As ITPChart.TPChartType = ITPChart.TPChartType.None
            ' Stored first, so ToggleChartValue can redraw these results later even if the drawing
            ' below stops early.
            _Results = oResults

            'Results Table
            Dim oTPShape As Microsoft.Office.Interop.PowerPoint.Shape
            oTPShape = GetShape(_Slide, "TPResults")
            If Not oTPShape Is Nothing AndAlso oTPShape.HasTable Then
                Dim i As Integer
                Dim iDenominator As Double = 1
                Select Case g_oSettings.TPResponseDivisor
                    Case Is = TTTPSettings.TTResponseDivisor.Participants
                        iDenominator = oResults.Participants
                    Case Is = TTTPSettings.TTResponseDivisor.Responses
                        iDenominator = oResults.Responses
                    Case Else
                        iDenominator = oResults.Responders
                End Select
                If iDenominator = 0 Then iDenominator = 1
                Dim oTable As Table = oTPShape.Table
                Dim sResultName As String
                ' Rows 2 up to the second-to-last row hold ranks 1, 2 and so on with the matching
                ' result name, or a blank name when there are fewer results. Names over 14
                ' characters are cut to 12 characters plus "...", so a 20-character name shows as
                ' 15 characters.
                For i = 2 To oTable.Rows.Count - 1
                    If oResults.Results.Count > i - 2 Then
                        oTable.Cell(i, 1).Shape.TextFrame.TextRange.Text = i - 1
                        sResultName = oResults.Result(i - 2).Name
                        If sResultName.Length > 14 Then sResultName = sResultName.Substring(0, 12) & "..."
                        oTable.Cell(i, 2).Shape.TextFrame.TextRange.Text = sResultName
                    Else
                        oTable.Cell(i, 1).Shape.TextFrame.TextRange.Text = i - 1
                        oTable.Cell(i, 2).Shape.TextFrame.TextRange.Text = ""
                    End If
                Next
                Dim iOtherValue As Double = 0
                For i = oTable.Rows.Count - 2 To oResults.Results.Count - 1
                    iOtherValue += oResults.Results(i).Count
                Next
                ' Row 7 is addressed directly, matching the seven-row layout built by
                ' AddResultsTable: a header, ranks 1 to 5, and the Other row numbered 6.
                oTable.Cell(7, 1).Shape.TextFrame.TextRange.Text = "6"
                oTable.Cell(7, 2).Shape.TextFrame.TextRange.Text = "Other"
                oTPShape = Nothing
            End If

            'Keywords Table
            oTPShape = GetShape(_Slide, "TPKeywords")
            If Not oTPShape Is Nothing AndAlso oTPShape.HasTable Then
                ' The keyword table is filled only when the question uses a correct answer
                ' indicator. The correct-values text is truncated the same way as the result
                ' names.
                If _Question.UseCorrectAnswerIndicator Then
                    Dim oTable As Table = oTPShape.Table
                    Dim sAnswerText As String = oResults.CorrectValues
                    If sAnswerText.Length > 14 Then sAnswerText = sAnswerText.Substring(0, 12) & "..."
                    oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Values: " & sAnswerText
                    oTable.Cell(2, 1).Shape.TextFrame.TextRange.Text = "Value Matches: " & oResults.TotalCorrect
                End If
                oTPShape = Nothing
            End If

            'Chart
            Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
            If Not oTPChart Is Nothing Then
                If oTPChart.Tags.Item("Type") <> "" Then iChartType = CType([Enum].Parse(GetType(ITPChart.TPChartType), oTPChart.Tags.Item("Type")), Long)
                ' Graph charts draw directly into the TPChart shape with the current number
                ' format; Flash charts are handled in the block further down.
                If Not _Chart.isFlash Then
                    _Chart.ShowResults(oResults, oTPChart, _NumberFormat)

                    'Move PowerPoint animation when chart becomes visible
                    If oTPChart.Visible Then
                        ' When the chart is already visible during the show, RefreshGraph forces
                        ' PowerPoint to repaint it. On versions below 14, a ResponsesOnly chart
                        ' also advances the show one step.
                        Me.RefreshGraph(oTPChart)
                        If Me.ChartType = ITPChart.TPChartType.ResponsesOnly Then
                            If PowerPointVersion < 14 Then PPApp.SlideShowWindows(1).View.Next()
                        End If
                    End If
                End If
            End If

            oTPChart = Nothing
            If Not _Chart Is Nothing Then
                ' Flash charts are drawn by the frmFlashCharts form. The form shows the results
                ' and records a navigation choice; that choice moves the slide show back or
                ' forward. The show window is then reactivated and the form disposed.
                If _Chart.isFlash Then
                    Dim frm As frmFlashCharts = frmFlashCharts.GetForm

                    If Not frm Is Nothing Then
                        If Not frm.IsDisposed Then
                            frm.TakeScreenShot = True
                            frm.ShowForm(oResults, _Chart.ChartType, True, _Slide, _NumberFormat)
                            Select Case frm.eNavigation
                                Case Is = frmFlashCharts.Navigation.Back
                                    PPApp.SlideShowWindows(1).View.Previous()
                                Case Is = frmFlashCharts.Navigation.Forward
                                    PPApp.SlideShowWindows(1).View.Next()
                            End Select
                            PPApp.SlideShowWindows(1).Activate()
                            frm.Dispose() : frm = Nothing
                        End If
                    End If

                End If
            End If

        Catch exp As Exception

        Finally
            bShowingResults = False
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The question is passed through CopyQuestion of a new session, and later saves serialize the
    ''' parent list of the returned question.
    ''' </summary>
    Public Sub SetQuestion(ByVal oQuestion As TTQuestion)
        Dim oSession As New TTSession(TTSessionType.Unknown)
        _Question = oSession.CopyQuestion(oQuestion)
    End Sub

    ''' <summary>
    ''' Builds the TPResults table that ShowResults and ResetSlide fill. It has two columns and
    ''' seven rows: a header, then ranks 1 to 6 in column 1, with Other in the last row. It sits 10
    ''' points from the left, and its top is the slide height minus 415 points. Column widths depend
    ''' on the PowerPoint version, and versions above 12 get white cell fills.
    ''' </summary>
    Protected Function AddResultsTable(ByRef oSlide As Slide) As Microsoft.Office.Interop.PowerPoint.Shape
        Dim s As Shape = oSlide.Shapes.AddTable(1, 1)
        Dim oTable As Table = s.Table()
        s.Fill.Visible = MsoTriState.msoFalse
        s.Left = 10
        s.Top = PPApp.ActivePresentation.PageSetup.SlideHeight - 415
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoTrue
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(0, 0, 0)
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = ""
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignLeft
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Size = 24

        Dim iColumn As Column = oTable.Columns.Item(1)
        If PowerPointVersion = 11 Then
            iColumn.Width = 100
        Else
            iColumn.Width = 200
        End If

        iColumn = oTable.Columns.Add()
        If PowerPointVersion = 11 Then
            iColumn.Width = 270
        Else
            iColumn.Width = 250
        End If
        oTable.Rows.Item(1).Height = 25

        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderBottom).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderTop).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderLeft).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderRight).Visible = MsoTriState.msoFalse

        Dim i As Integer, j As Integer
        ' A header plus six added rows gives the seven rows that ShowResults and ResetSlide
        ' address as row 7.
        For i = 1 To 6
            oTable.Rows.Add()
        Next

        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Rank"
        oTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Responses"
        oTable.Cell(7, 2).Shape.TextFrame.TextRange.Text = "Other"
        For i = 2 To oTable.Rows.Count
            oTable.Cell(i, 1).Shape.TextFrame.TextRange.Text = i - 1
            oTable.Cell(i, 1).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoFalse
            oTable.Cell(i, 2).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoFalse
        Next

        If PowerPointVersion > 12 Then
            'Set backgroundcolors to white
            For i = 1 To oTable.Rows.Count
                For j = 1 To oTable.Columns.Count
                    oTable.Cell(i, j).Shape.Fill.ForeColor.RGB = RGB(255, 255, 255)
                    oTable.Cell(i, j).Shape.Fill.BackColor.RGB = RGB(255, 255, 255)
                Next
            Next
        End If

        s.Name = "TPResults"
        Return s
    End Function

    ''' <summary>
    ''' Builds the two-row TPKeywords table that ShowResults fills with the correct values and the
    ''' match count. It is placed 10 points below TPResults; when that shape does not exist the
    ''' lookup throws and the table goes to the top of the slide.
    ''' </summary>
    Protected Function AddKeywordsTable(ByRef oSlide As Slide, Optional ByVal iNumColumns As Integer = -1, Optional ByVal iNumRows As Integer = -1) As Microsoft.Office.Interop.PowerPoint.Shape
        Dim TPShape As Shape = oSlide.Shapes.AddTable(1, 1)
        Dim oTable As Table = TPShape.Table
        TPShape.Fill.Visible = MsoTriState.msoFalse
        TPShape.Left = 10
        TPShape.Width = 350
        Try
            TPShape.Top = oSlide.Shapes("TPResults").Top + oSlide.Shapes("TPResults").Height + 10
        Catch
            TPShape.Top = 0
        End Try
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoTrue
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Color.RGB = RGB(0, 0, 0)
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = ""
        oTable.TableDirection = PpDirection.ppDirectionLeftToRight
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.ParagraphFormat.Alignment = PpParagraphAlignment.ppAlignLeft
        oTable.Cell(1, 1).Shape.TextFrame.TextRange.Font.Size = 24

        Dim iColumn As Column = oTable.Columns.Item(1)
        iColumn.Width = 350
        oTable.Rows.Item(1).Height = 25

        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderBottom).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderTop).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderLeft).Visible = MsoTriState.msoFalse
        oTable.Rows.Item(1).Cells.Borders(PpBorderType.ppBorderRight).Visible = MsoTriState.msoFalse

        Dim oRow As Microsoft.Office.Interop.PowerPoint.Row = oTable.Rows.Add()
        oRow.Height = 25

        If PowerPointVersion > 12 Then
            'Set backgroundcolors to white
            For i As Integer = 1 To oTable.Rows.Count
                For j As Integer = 1 To oTable.Columns.Count
                    oTable.Cell(i, j).Shape.Fill.ForeColor.RGB = RGB(255, 255, 255)
                    oTable.Cell(i, j).Shape.Fill.BackColor.RGB = RGB(255, 255, 255)
                Next
            Next
        End If

        TPShape.Name = "TPKeywords"
        Return TPShape
    End Function

    ''' <summary>
    ''' Applies a bullet style to TPAnswers, then to picture-choice captions and to the chart
    ''' labels. The Zerobased tag is reset to False first, so only the Zero style sets it. Letter
    ''' and roman styles restart numbering at 1. The Zero style uses arabic numbering with each
    ''' bullet character replaced by the digits 0, 1, 2, and any other style falls back to arabic
    ''' numbering from 1.
    ''' </summary>
    Public Sub SetBulletStyle(ByVal bulletStyle As TTSessionLibrary.eBulletStyle)
        'sets the bulletstyle of the Question Object, the display of the slide and the values on the graph
        Dim i As Integer, j As Integer
        Dim oTPShape As Shape = GetShape(_Slide, "TPAnswers")
        If Not oTPShape Is Nothing Then
            oTPShape.Tags.Add("Zerobased", "False")
            Select Case bulletStyle
                'for every bulletstyle set the bullet propertys of the shape in the slidedisplay
                'set the label on the chart
                Case Is = eBulletStyle.LowerAlpha
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletAlphaLCPeriod
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1
                Case Is = eBulletStyle.UpperAlpha
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1
                Case Is = eBulletStyle.LowerRoman
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletRomanLCPeriod
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1
                Case Is = eBulletStyle.UpperRoman
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletRomanUCPeriod
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1
                Case Is = eBulletStyle.Zero
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PpBulletType.ppBulletNumbered
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletArabicPeriod
                    oTPShape.Tags.Add("Zerobased", "True")
                    For i = 1 To oTPShape.TextFrame.TextRange.Paragraphs.Count
                        oTPShape.TextFrame.TextRange.Paragraphs(i).ParagraphFormat.Bullet.Character = 47 + i
                    Next
                Case Else
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Type = PpBulletType.ppBulletNumbered
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style = PpNumberedBulletStyle.ppBulletArabicPeriod
                    oTPShape.TextFrame.TextRange.ParagraphFormat.Bullet.StartValue = 1
            End Select

            'Update bullets of any picture screens
            If _Slide.Tags.Item("IsPictureSlide") = "True" Then
                ' Each group whose name starts with TPPictureChoice takes the next label, in shape
                ' order, from GetBullets applied to the question's BulletStyle. The label goes
                ' into its grouped items named PSText, so the nth picture group reads bullets(n -
                ' 1).
                Dim bullets() As String = GetBullets(DirectCast(_Question, MultiChoiceQuestion).BulletStyle)
                Dim iCount As Integer
                For i = 1 To _Slide.Shapes.Count
                    If _Slide.Shapes(i).Name.StartsWith("TPPictureChoice") Then
                        iCount += 1
                        For j = 1 To _Slide.Shapes(i).GroupItems.Count
                            If _Slide.Shapes(i).GroupItems(j).Name.StartsWith("PSText") AndAlso _Slide.Shapes(i).GroupItems(j).HasTextFrame Then
                                _Slide.Shapes(i).GroupItems(j).TextFrame.TextRange.Text = bullets(iCount - 1)
                            End If
                        Next
                    End If
                Next
            End If

            oTPShape = Nothing

            ' Chart labels are rebuilt only when the chart shows bullets rather than answer text,
            ' taken from the chart's LabelFormat tag or the global default. The redraw uses a
            ' fresh instance of the matching graph class, as ApplySetting does.
            oTPShape = GetShape(_Slide, "TPChart")
            If Not oTPShape Is Nothing Then
                Dim LabelType As TTTPSettings.LabelFormat
                If oTPShape.Tags.Item("LabelFormat") <> "" Then
                    LabelType = CType(oTPShape.Tags.Item("LabelFormat"), TTTPSettings.LabelFormat)
                Else
                    LabelType = g_oSettings.TPChartLabelFormat
                End If
                If LabelType = TTTPSettings.LabelFormat.Bullets Then

                    Dim oChart As Microsoft.Office.Interop.Graph.Chart
                    Select Case _Chart.ChartType
                        Case Is = ITPChart.TPChartType.DistributedPie
                            Dim oDistributedPieGraph As New TPDistributedPieGraph(Me)
                            oDistributedPieGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDistributedPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDistributedPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Doughnut
                            Dim oDoughnutGraph As New TPDoughnutGraph(Me)
                            oDoughnutGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oDoughnutGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oDoughnutGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Horizontal
                            Dim oHorizontalGraph As New TPHorizontalGraph(Me)
                            oHorizontalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oHorizontalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oHorizontalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Offset
                            Dim oOffsetGraph As New TPOffsetGraph(Me)
                            oOffsetGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oOffsetGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oOffsetGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Pie
                            Dim oPieGraph As New TPPieGraph(Me)
                            oPieGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oPieGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oPieGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                        Case Is = ITPChart.TPChartType.Vertical
                            Dim oVerticalGraph As New TPVerticalGraph(Me)
                            oVerticalGraph.PopulateChart(_Question, oTPShape)
                            oChart = oTPShape.OLEFormat.Object
                            If Not oChart Is Nothing Then
                                oVerticalGraph.SetLabelColors(oTPShape, oChart, _Chart.ChartType)
                                oVerticalGraph.CloseChartGraph(oChart)
                                oChart = Nothing
                            End If
                    End Select
                End If
                oTPShape = Nothing
            End If

        End If
    End Sub

#End Region

#Region " Handle Slide Show Events "

    ''' <summary>
    ''' Feedback is added to the global session with the current time, not to this slide's question.
    ''' </summary>
    Public Overridable Sub HandleFeedback(ByVal sDeviceID As String, ByVal sFeedback As String) Implements ITPSlide.HandleFeedback
        g_oSession.AddFeedback(sDeviceID, sFeedback, Now)
    End Sub

    ''' <summary>
    ''' Prepares the slide when the show reaches it, but only while polling is closed and HasResults
    ''' is False, so revisiting a voted slide leaves it as it is. It resets the click counters,
    ''' starts the end-of-show timer, arms the end-poll marker, and hides the stat, grid and
    ''' response counter. It then rebuilds the click map and clears old chart values. Polling opens
    ''' at once or waits for the TPStartPoll click, and live results are requested when enabled.
    ''' </summary>
    Public Overridable Sub HandleSlideShowNextSlide() Implements ITPSlide.HandleSlideShowNextSlide

        _iIgnoreAnimationIndex = 0
        _i2003BuildIndex = 0

        If Not IsPolling And Not HasResults Then
            StartSlideShowNextSlideTimer()

            Dim iShapeIndex As Integer

            'Handle Chart Animation
            Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
            ' An end-poll marker is added when the question shows results but the chart has no
            ' animation of its own to close polling. It is added unconditionally when results are
            ' hidden, in which case the chart is hidden too.
            If _Question.ShowResults Then
                If oTPChart Is Nothing Then
                    AddEndPollAnimation()
                Else
                    If _Chart Is Nothing OrElse Not _Chart.HasAnimation(oTPChart) Then
                        AddEndPollAnimation()
                    End If
                End If
            Else
                If Not oTPChart Is Nothing Then oTPChart.Visible = MsoTriState.msoFalse
                AddEndPollAnimation()
            End If

            'Remove Visibility of Non-Default Items
            Dim oTPStat As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPStat")
            If Not oTPStat Is Nothing Then oTPStat.Visible = MsoTriState.msoFalse

            Dim oTPGrid As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPGrid")
            If Not oTPGrid Is Nothing Then oTPGrid.Visible = MsoTriState.msoFalse

            Dim oTPResponseCounter As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPResponseCounter")
            If Not oTPResponseCounter Is Nothing Then oTPResponseCounter.Visible = MsoTriState.msoFalse

            ' Runs after AddEndPollAnimation so that the click map includes the new TPEndPoll
            ' step.
            CheckAnimationTimeline()

            'Handle Chart Animation - DEFINE TIMING AND REMOVE VALUES
            If Not oTPChart Is Nothing Then
                ' Multiple-choice questions clear one value per answer and ranking questions clear
                ' six; other question types pass 0.
                Dim AnswerCount As Integer
                If _Question.TPQuestionType = TTSessionLibrary.eQuestionType.SingleResponse Or _Question.TPQuestionType = TTSessionLibrary.eQuestionType.MultiResponse Then
                    Dim iQuestion As MultiChoiceQuestion = _Question
                    AnswerCount = iQuestion.AnswerCount
                ElseIf _Question.TPQuestionType = TTSessionLibrary.eQuestionType.PriorityRanking Then
                    AnswerCount = 6
                End If

                Select Case Me.ChartType
                    Case Is = ITPChart.TPChartType.DistributedPie
                        Dim oDistributedPieGraph As New TPDistributedPieGraph(Me)
                        oDistributedPieGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                    Case Is = ITPChart.TPChartType.Doughnut
                        Dim oDoughnutGraph As New TPDoughnutGraph(Me)
                        oDoughnutGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                    Case Is = ITPChart.TPChartType.Horizontal
                        Dim oHorizontalGraph As New TPHorizontalGraph(Me)
                        oHorizontalGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                    Case Is = ITPChart.TPChartType.Offset
                        Dim oOffsetGraph As New TPOffsetGraph(Me)
                        oOffsetGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                    Case Is = ITPChart.TPChartType.Pie
                        Dim oPieGraph As New TPPieGraph(Me)
                        oPieGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                    Case Is = ITPChart.TPChartType.Vertical
                        Dim oVerticalGraph As New TPVerticalGraph(Me)
                        oVerticalGraph.ClearDataSheetValues(oTPChart, AnswerCount)
                End Select
            End If

            oTPChart = Nothing

            'Arm Start Poll Effect
            Dim oTPStartPoll As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPStartPoll")
            ' Without a TPStartPoll marker, or when its legacy animation flag is off, polling
            ' opens as soon as the slide appears.
            If oTPStartPoll Is Nothing Then
                'Set Polling to True
                StartPolling()
            Else
                If oTPStartPoll.AnimationSettings.Animate = MsoTriState.msoFalse Then
                    'Set Polling to True
                    StartPolling()
                Else

                    'Check if Prompt is set somehow, then add delay
                    Dim oTPPrompt As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPPrompt")
                    ' When the start is click-driven and a prompt exists, an Appear effect for the
                    ' prompt is added with the previous effect and moved directly after the
                    ' TPStartPoll effect, so the prompt shows on the same click that opens
                    ' polling.
                    If Not oTPPrompt Is Nothing Then
                        'This is a work around to get an animation before the StartPoll animation
                        Dim NewAnim As Microsoft.Office.Interop.PowerPoint.Effect = _
                            _Slide.TimeLine.MainSequence.AddEffect(oTPPrompt, MsoAnimEffect.msoAnimEffectAppear, MsoAnimateByLevel.msoAnimateLevelNone, MsoAnimTriggerType.msoAnimTriggerWithPrevious, -1)
                        If Not NewAnim Is Nothing Then
                            For iShapeIndex = 1 To _Slide.TimeLine.MainSequence.Count
                                If _Slide.TimeLine.MainSequence.Item(iShapeIndex).Shape.Name = "TPStartPoll" Then
                                    NewAnim.MoveAfter(_Slide.TimeLine.MainSequence.Item(iShapeIndex))
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                End If
            End If
            oTPStartPoll = Nothing

            'Add the question to the polling client
            If _Slide.Tags.Item("LiveCharting") = "True" Then
                ' Live charting is requested separately after polling is configured, and only when
                ' the slide's LiveCharting tag is exactly "True".
                Dim MessageObject As TTNamedPipe.TTMessage = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.TurnOnLiveResults)
                g_oPipeClient.SendMessage(MessageObject)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stopped on the first tick, so it acts once per slide change. On versions above 11, having no
    ''' slide show window left means the show has ended. The polling client is then told, and the
    ''' ribbon's Reset and PollingSource controls are refreshed.
    ''' </summary>
    Private Sub tmrSlideShowNextSlide_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSlideShowNextSlide.Tick
        tmrSlideShowNextSlide.Stop()
        If PowerPointVersion > 11 Then
            If PPApp.SlideShowWindows.Count = 0 Then
                'slideshow has ended
                g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.SlideShowEnded))
                If Not g_oTPRibbon Is Nothing Then
                    g_oTPRibbon.InvalidateControl("Reset")
                    g_oTPRibbon.InvalidateControl("PollingSource")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stepping backward does not change polling state.
    ''' </summary>
    Public Overridable Sub HandlePreviousAnimation() Implements ITPSlide.HandlePreviousAnimation

    End Sub

    ''' <summary>
    ''' Runs for each forward animation step during the show. It first discards the steps replayed
    ''' by RefreshGraph. It then looks up which shapes animate on this step and opens polling,
    ''' closes it or starts the countdown to match.
    ''' </summary>
    Public Overridable Sub HandleNextAnimation() Implements ITPSlide.HandleNextAnimation
        Dim bCheck As Boolean = False
        If Me.ChartType = ITPChart.TPChartType.ResponsesOnly Then
            If PowerPointVersion = 12 OrElse PowerPointVersion = 14 Then bCheck = True
        Else
            If PowerPointVersion = 12 Then bCheck = True
        End If

        ' The version test matches RefreshGraph's, so steps are ignored only where RefreshGraph
        ' replays clicks. With a click index of 2 when RefreshGraph ran, the next two calls return
        ' early, and the second of them unlocks window drawing. Otherwise drawing is unlocked and
        ' the step is handled.
        If bCheck Then
            If _iIgnoreAnimationIndex > 0 Then
                _iIgnoreAnimationIndex -= 1
                If _iIgnoreAnimationIndex = 0 Then
                    LockWindowUpdate(0)
                End If
                Exit Sub
            Else
                LockWindowUpdate(0)
            End If
        End If

        'Handle Animations
        Dim iClickIndex As Integer
        Dim sAnimations() As String
        ' Below version 12 the class's own counter picks the step; from version 12 on, the view's
        ' click index minus one does. An index outside _Animations throws and the method simply
        ' returns; for example, a click index of 0 looks up item -1.
        If PowerPointVersion < 12 Then
            Try
                sAnimations = Split(_Animations.Item(_i2003BuildIndex), "+")
            Catch exp As Exception
                Exit Sub
            End Try
        Else
            Try
                sAnimations = Split(_Animations.Item(PPApp.SlideShowWindows(1).View.GetClickIndex - 1), "+")
            Catch exp2007 As Exception
                Exit Sub
            End Try
        End If

        'Loop through animations and call start and end poll methods
        For iClickIndex = 0 To sAnimations.Length - 1
            ' Every name on the step is acted on. TPStartPoll opens polling if it is closed, and
            ' TPEndPoll or the chart's own effect closes it if it is open. TPCountdownTrigger
            ' starts the countdown while polling, but only when exactly one countdown object is
            ' tracked.
            Select Case sAnimations(iClickIndex)
                Case Is = "TPStartPoll"
                    If Not IsPolling Then StartPolling()
                Case Is = "TPEndPoll"
                    If IsPolling Then EndPolling()
                Case Is = "TPChart"
                    If IsPolling Then EndPolling()
                Case Is = "TPCountdownTrigger"
                    If IsPolling Then
                        Dim CountdownTriggerList As List(Of iTPSlideObject) = GetSlideObject(iTPSlideObject.TPSlideObjectType.CountdownTimer)
                        If CountdownTriggerList.Count = 1 Then
                            Dim oTPCountdownTimer As TPCountdownTimer = CountdownTriggerList.Item(0)
                            If Not oTPCountdownTimer Is Nothing Then oTPCountdownTimer.StartCountdownTimer(_Slide, Me.SlideType)
                        End If
                    End If
            End Select
        Next
        ' Advanced after every handled step, including on versions that do not read it.
        _i2003BuildIndex += 1
    End Sub

    ''' <summary>
    ''' Opens polling for this slide. The question list is serialized and sent in a PollQuestion
    ''' message together with the slide index. The countdown is hidden, the response counter is
    ''' shown and flagged in the message, and the presentation is registered before sending. Grid
    ''' messages follow, then IsPolling is set and the polling controls are refreshed.
    ''' </summary>
    Protected Overridable Sub StartPolling()

        'Configure polling device for this slide
        Dim oStream As IO.MemoryStream = _Question.Parent.SaveQuestionList()
        ' The array is sized from the stream's current position, taken as the length of what
        ' SaveQuestionList wrote; a position of 1200 gives indexes 0 to 1199. The position is
        ' reset to 0 before the bytes are read back.
        Dim oByteArray(CInt(oStream.Position - 1)) As Byte
        oStream.Position = 0
        oStream.Read(oByteArray, 0, oByteArray.Length)
        Dim sQuestion As String = System.Text.Encoding.UTF8.GetString(oByteArray)

        Dim MessageObject As TTNamedPipe.TTMessage = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.PollQuestion)
        MessageObject.Value("Question") = sQuestion
        MessageObject.Value("SlideIndex") = _Slide.SlideIndex

        Dim oTPCountdown As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPCountdown")
        If Not oTPCountdown Is Nothing Then
            oTPCountdown.Visible = MsoTriState.msoFalse
        End If

        Dim oTPResponseCounter As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPResponseCounter")
        If Not oTPResponseCounter Is Nothing Then
            oTPResponseCounter.Visible = MsoTriState.msoTrue
            MessageObject.Value("ResponseCounter") = "True"
        End If

        ControlModule.AddPolledPresentation(_Slide.Parent)

        g_oPipeClient.SendMessage(MessageObject)
        MessageObject = Nothing


        'Configure polling client for this slide
        Dim oTPGrid As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPGrid")
        If Not oTPGrid Is Nothing Then
            ' The grid's Type tag must name a TPGridType member, since it is parsed without
            ' checking for an empty tag.
            Dim iTPGridType As TPGrids.TPGridType = CType([Enum].Parse(GetType(TPGrids.TPGridType), oTPGrid.Tags.Item("Type")), Long)
            Select Case iTPGridType
                Case Is = TPGrids.TPGridType.NonResponseGrid
                    MessageObject = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.ShowNonResponseGrid)
                    g_oPipeClient.SendMessage(MessageObject)
                Case Is = TPGrids.TPGridType.ResponseGrid
                    MessageObject = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.ShowResponseGrid)
                    g_oPipeClient.SendMessage(MessageObject)
                Case Is = TPGrids.TPGridType.ResponseTable
                    MessageObject = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.ShowResponseTable)
                    g_oPipeClient.SendMessage(MessageObject)
            End Select
        End If
        oStream.Close()

        'Set Slide Polling Property
        Me.IsPolling = True

        'Turn On Polling Buttons in Ribbon/CommandBar
        If PowerPointVersion > 11 Then
            If Not g_oTPRibbon Is Nothing Then
                g_oTPRibbon.InvalidateControl("Reset")
                g_oTPRibbon.InvalidateControl("PollingSource")
            End If
        Else
            TPCommandBar.SetPollingControls()
        End If

    End Sub

    'does not get called from iTPSlide interface this sub is only available in the tpslides classes
    Public Sub EndPolling(Optional ByVal bEndSlideShow As Boolean = False, Optional ByVal bAutoAdvanceAfterObjects As Boolean = False)
        ' Closes polling and collects the results. The client is told to close, IsPolling and the
        ' controls are updated, and the results for this question's GUID are requested with a
        ' timeout value of 2000 and drawn if a reply arrives. Afterwards the countdown is stopped
        ' and hidden, the prompt and counter are hidden, the stat text is filled, branching is
        ' checked and, when requested, the show advances.
        Dim oResults As TTResults = Nothing

        'Close the client polling
        g_oPipeClient.SendMessage(g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.ClosePolling))

        'Set Slide Polling Property
        Me.IsPolling = False

        'Turn Off Polling Buttons in Ribbon/CommandBar
        If PowerPointVersion > 11 Then
            If Not g_oTPRibbon Is Nothing Then
                g_oTPRibbon.InvalidateControl("Reset")
                g_oTPRibbon.InvalidateControl("PollingSource")
            End If
        Else
            TPCommandBar.SetPollingControls()
        End If

        'Get Results from Polling Software
        Dim MessageObject As TTNamedPipe.TTMessage
        MessageObject = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.GetResults)
        MessageObject.Value("QuestionID") = _Question.GUID.ToString


        ' When GetData returns Nothing, oResults stays Nothing. The chart is then not redrawn, the
        ' stat box stays hidden, and CheckBranches receives Nothing.
        MessageObject = g_oPipeClient.GetData(MessageObject, 2000)
        If Not MessageObject Is Nothing Then
            oResults = ControlModule.GetResults(MessageObject.Value("Results"))
            ShowResults(oResults)
        End If

        Dim CountdownTriggerList As List(Of iTPSlideObject) = GetSlideObject(iTPSlideObject.TPSlideObjectType.CountdownTimer)
        If CountdownTriggerList.Count = 1 Then
            Dim oTPCountdownTimer As TPCountdownTimer = CountdownTriggerList.Item(0)
            If Not oTPCountdownTimer Is Nothing Then oTPCountdownTimer.StopCountdownTimer(_Slide, Me.SlideType)
        End If

        Dim oTPCountdown As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPCountdown")
        If Not oTPCountdown Is Nothing Then
            oTPCountdown.Visible = MsoTriState.msoFalse
        End If

        Dim oTPPrompt As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPPrompt")
        If Not oTPPrompt Is Nothing Then
            oTPPrompt.Visible = MsoTriState.msoFalse
        End If

        Dim oTPResponseCounter As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPResponseCounter")
        If Not oTPResponseCounter Is Nothing Then
            oTPResponseCounter.Visible = MsoTriState.msoFalse
        End If

        Dim oTPStat As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPStat")
        ' Stats are shown with two decimals; for example, a mean of 3.456 appears as "Mean =
        ' 3.46".
        If Not oResults Is Nothing AndAlso Not oTPStat Is Nothing Then
            oTPStat.Visible = MsoTriState.msoTrue
            If oTPStat.Tags.Item("Type") <> "" Then
                Dim Stat As TPStats.TPStatsType = CType([Enum].Parse(GetType(TPStats.TPStatsType), oTPStat.Tags.Item("Type")), Long)
                Select Case Stat
                    Case Is = TPStats.TPStatsType.Mean
                        oTPStat.TextFrame.TextRange.Text = "Mean = " & FormatNumber(oResults.Mean, 2)
                    Case Is = TPStats.TPStatsType.Median
                        oTPStat.TextFrame.TextRange.Text = "Median = " & FormatNumber(oResults.Median, 2)
                    Case Is = TPStats.TPStatsType.StandardDeviation
                        oTPStat.TextFrame.TextRange.Text = "Standard Deviation = " & FormatNumber(oResults.StandardDeviation, 2)
                    Case Is = TPStats.TPStatsType.Variance
                        oTPStat.TextFrame.TextRange.Text = "Variance = " & FormatNumber(oResults.Variance, 2)
                End Select
            End If
        End If

        'If the slide is the last slide of the slide show don't bother checking for a branch
        If Not bEndSlideShow Then
            Dim BranchSlide As Integer = 0
            ' Only a branch target above 0 is stored in ControlModule.m_BranchSlide; 0 or less
            ' leaves any earlier value unchanged.
            BranchSlide = Branching.CheckBranches(_Slide, oResults)
            If BranchSlide > 0 Then
                ControlModule.m_BranchSlide = BranchSlide
            End If
        End If

        ' Auto-advance happens only while a slide show window is still open.
        If bAutoAdvanceAfterObjects Then
            If PPApp.SlideShowWindows.Count > 0 Then
                PPApp.SlideShowWindows(1).View.Next()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Responses are added to the global session's current question with the current time, not to
    ''' this slide's _Question.
    ''' </summary>
    Public Overridable Sub HandleResponse(ByVal sDeviceID As String, ByVal sResponse As String) Implements ITPSlide.HandleResponse
        g_oSession.CurrentQuestion.AddResponse(sDeviceID, sResponse, Now)
    End Sub

    Public Overridable Sub HandleSlideClose() Implements ITPSlide.HandleSlideClose

    End Sub

    Public Overridable Sub HandleSlideOpen() Implements ITPSlide.HandleSlideOpen

    End Sub

    ''' <summary>
    ''' Tidies a text range before its paragraphs become answers. Empty paragraphs are deleted, a
    ''' trailing carriage return is removed, and any carriage return left in the last paragraph is
    ''' stripped. The range is then cut to 10 paragraphs. The loop runs from the last paragraph
    ''' down, so a deletion does not shift paragraphs not yet checked.
    ''' </summary>
    Public Sub ClearEmptyParagraphs(ByRef oTextRange As TextRange)

        For i As Integer = oTextRange.Count To 1 Step -1
            If oTextRange.Paragraphs(i).Text.Replace(ControlChars.Cr, "") = "" Then
                oTextRange.Paragraphs(i).Delete()
            ElseIf oTextRange.Paragraphs(i).Text.Replace(ControlChars.CrLf, "") = "" Then
                oTextRange.Paragraphs(i).Delete()
            End If
        Next

        'Remove end of line markers if there are any
        If oTextRange.Text.EndsWith(ControlChars.Cr) Then
            oTextRange.Characters(oTextRange.Characters.Count, 1).Delete()
        ElseIf oTextRange.Text.EndsWith(ControlChars.CrLf) Then
            oTextRange.Characters(oTextRange.Characters.Count, 1).Delete()
        End If

        'Remove return characters, if any
        If oTextRange.Paragraphs(oTextRange.Count).Text.Replace(ControlChars.Cr, "") <> oTextRange.Paragraphs(oTextRange.Count).Text Then
            oTextRange.Paragraphs(oTextRange.Count).Text = oTextRange.Paragraphs(oTextRange.Count).Text.Replace(ControlChars.Cr, "")
        ElseIf oTextRange.Paragraphs(oTextRange.Count).Text.Replace(ControlChars.CrLf, "") <> oTextRange.Paragraphs(oTextRange.Count).Text Then
            oTextRange.Paragraphs(oTextRange.Count).Text = oTextRange.Paragraphs(oTextRange.Count).Text.Replace(ControlChars.CrLf, "")
        End If

        ' With a Count of 13, Paragraphs(11, 3) deletes paragraphs 11 to 13 and leaves 10.
        If oTextRange.Count > 10 Then oTextRange.Paragraphs(11, oTextRange.Count - 10).Delete()

    End Sub

    ''' <summary>
    ''' Runs on every selection change in the editing window and keeps the question in step with the
    ''' slide. When the user leaves TPAnswers, TPQuestion or a picture-choice group, the edits are
    ''' copied into the question, the chart is repopulated and the slide saved. The new selection is
    ''' then recorded, ValidateSlide may run, and the settings pane shows slide or chart properties.
    ''' </summary>
    Public Overridable Sub HandleWindowSelectionChanged(ByRef Sel As Microsoft.Office.Interop.PowerPoint.Selection) Implements ITPSlide.HandleWindowSelectionChanged
        Dim bValidate As Boolean = False
        Dim bShowChartProperties As Boolean = False
        Dim bShowSlideProperties As Boolean = False

        ' A Nothing selection only commits the last edited shape; it does not record a new
        ' selection or touch the pane.
        If Sel Is Nothing Then
            If Not oLastSelection Is Nothing Then
                If oLastSelection.oSlideIndexes.Count = 1 Then
                    If oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                            OrElse oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                        ' Only the first shape of the previous selection is considered. For
                        ' TPAnswers the update runs only when AnswersNeedUpdated reports a
                        ' difference, which avoids a chart rebuild on every click.
                        If oLastSelection.oShapeNames(0) = "TPAnswers" Then
                            If AnswersNeedUpdated Then
                                UpdateAnswers()
                                PopulateChart()
                                SaveSlide()
                            End If
                        ElseIf oLastSelection.oShapeNames(0) = "TPQuestion" Then
                            UpdateQuestion()
                            SaveSlide()
                        ElseIf oLastSelection.oShapeNames(0).StartsWith("TPPictureChoice") Then
                            UpdateAnswers()
                            PopulateChart()
                            SaveSlide()
                        End If
                    End If
                End If
            End If
        Else
            If Not oLastSelection Is Nothing Then
                'This is not the first time the user has selected something or the user has selected something to start
                If Sel.SlideRange.Count = 1 AndAlso oLastSelection.oSlideIndexes.Count = 1 Then
                    'User did not change slide selection
                    If Sel.SlideRange.Item(1).SlideIndex = oLastSelection.oSlideIndexes.Item(0) Then
                        'User did not change slide selection
                        If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                                OrElse Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                            'User has made a text or shape selection
                            If oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                                    OrElse oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                                'The last thing the user did was select a shape
                                If Sel.ShapeRange.Item(1).Name <> oLastSelection.oShapeNames(0) Then
                                    'The shape they last touched is no longer selected
                                    If oLastSelection.oShapeNames(0) = "TPAnswers" Then
                                        ' Leaving TPAnswers also refreshes the settings pane, so
                                        ' answer-dependent settings show the new list.
                                        If AnswersNeedUpdated Then
                                            UpdateAnswers()
                                            PopulateChart()
                                            SaveSlide()
                                        End If
                                        g_frmQuestionSettingsPane.ShowTPSlide(Me)
                                    ElseIf oLastSelection.oShapeNames(0) = "TPQuestion" Then
                                        UpdateQuestion()
                                        SaveSlide()
                                    ElseIf oLastSelection.oShapeNames(0).StartsWith("TPPictureChoice") Then
                                        UpdateAnswers()
                                        PopulateChart()
                                        SaveSlide()
                                    End If
                                    ' Moving from one shape to another on the same slide triggers
                                    ' ValidateSlide below. Staying inside the same shape sets the
                                    ' flag that suppresses the pane refresh.
                                    bValidate = True
                                Else
                                    'The shape they last touched is still selected
                                    'might be that the selection has only changed within a shape
                                    'Dont validate
                                    bShowSlideProperties = True
                                End If
                            End If
                            ' A text click into untouched placeholder text selects the whole text,
                            ' so typing replaces "Enter Question Text" or "Enter Answer Text". A
                            ' text click into the countdown opens its properties and drops the
                            ' selection, and selecting the chart switches the pane to chart
                            ' properties.
                            If Sel.ShapeRange.Item(1).Name = "TPQuestion" Then
                                If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText Then
                                    If Sel.ShapeRange.Item(1).TextFrame.TextRange.Text = "Enter Question Text" Then
                                        Sel.ShapeRange.Item(1).TextFrame.TextRange.Select()
                                    End If
                                End If
                            ElseIf Sel.ShapeRange.Item(1).Name = "TPAnswers" Then
                                If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText Then
                                    If Sel.ShapeRange.Item(1).TextFrame.TextRange.Text = "Enter Answer Text" Then
                                        Sel.ShapeRange.Item(1).TextFrame.TextRange.Select()
                                    End If
                                End If
                            ElseIf Sel.ShapeRange.Item(1).Name = "TPCountdown" Then
                                If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText Then
                                    ShowCountDownProperties()
                                    Sel.Unselect()
                                End If
                            ElseIf Sel.ShapeRange.Item(1).Name = "TPChart" Then
                                bShowChartProperties = True
                            End If
                            'User has not made a selection
                        ElseIf oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                                OrElse oLastSelection.SelectionType = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                            'The user select nothing on the slide
                            If oLastSelection.oShapeNames(0) = "TPAnswers" Then
                                If AnswersNeedUpdated Then
                                    UpdateAnswers()
                                    PopulateChart()
                                    SaveSlide()
                                End If
                                g_frmQuestionSettingsPane.ShowTPSlide(Me)
                            ElseIf oLastSelection.oShapeNames(0) = "TPQuestion" Then
                                UpdateQuestion()
                                SaveSlide()
                            ElseIf oLastSelection.oShapeNames(0).StartsWith("TPPictureChoice") Then
                                UpdateAnswers()
                                PopulateChart()
                                SaveSlide()
                            End If
                            ' Leaving a shape for a selection that is neither text nor shapes on
                            ' the same slide also commits the shape and validates.
                            bValidate = True
                        End If
                    End If
                Else
                    'Slide Selection Changed
                    bValidate = True
                End If
            Else
                'This is the first time the user has selected something
                If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                        OrElse Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                    ' The first selection seen on this slide handles placeholder text, countdown
                    ' and chart the same way as above, and always leads to validation.
                    If Sel.ShapeRange.Item(1).Name = "TPQuestion" Then
                        If Sel.ShapeRange.Item(1).TextFrame.TextRange.Text = "Enter Question Text" Then
                            Sel.ShapeRange.Item(1).TextFrame.TextRange.Select()
                        End If
                    ElseIf Sel.ShapeRange.Item(1).Name = "TPAnswers" Then
                        If Sel.ShapeRange.Item(1).TextFrame.TextRange.Text = "Enter Answer Text" Then
                            Sel.ShapeRange.Item(1).TextFrame.TextRange.Select()
                        End If
                    ElseIf Sel.ShapeRange.Item(1).Name = "TPCountdown" Then
                        If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText Then
                            ShowCountDownProperties()
                            Sel.Unselect()
                        End If
                    ElseIf Sel.ShapeRange.Item(1).Name = "TPChart" Then
                        bShowChartProperties = True
                    End If
                End If
                'Slide Selection Changed
                bValidate = True
            End If

            ' A selection of nothing clears the snapshot; if there was no snapshot either, the
            ' flag set here suppresses the pane refresh. Any other selection becomes a new
            ' snapshot of type, shape names and slide indexes for the next call.
            If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionNone Then
                If oLastSelection Is Nothing Then
                    bShowSlideProperties = True
                End If
                oLastSelection = Nothing
            Else
                oLastSelection = New LastSelection()
                oLastSelection.SelectionType = Sel.Type
                Dim i As Integer
                If Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionText _
                        OrElse Sel.Type = Microsoft.Office.Interop.PowerPoint.PpSelectionType.ppSelectionShapes Then
                    For i = 1 To Sel.ShapeRange.Count
                        oLastSelection.oShapeNames.Add(Sel.ShapeRange.Item(i).Name)
                    Next
                End If
                For i = 1 To Sel.SlideRange.Count
                    oLastSelection.oSlideIndexes.Add(Sel.SlideRange.Item(i).SlideIndex)
                Next
            End If


            ' Validation runs on the global current edit slide, which need not be this object.
            If bValidate Then g_oCurrentEditTPSlide.ValidateSlide()

            ' The pane shows chart properties when the chart was just selected and this slide's
            ' properties otherwise, unless the flag set above suppresses the refresh.
            If Not bShowSlideProperties Then
                If bShowChartProperties Then
                    g_frmQuestionSettingsPane.ShowTPChart(Sel.ShapeRange.Item(1))
                Else
                    g_frmQuestionSettingsPane.ShowTPSlide(Me)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The right-click menu only gets the polling items; Cancel is left unchanged.
    ''' </summary>
    Public Overridable Sub HandleWindowBeforeRightClick(ByVal Sel As Microsoft.Office.Interop.PowerPoint.Selection, ByRef Cancel As Boolean) Implements ITPSlide.HandleWindowBeforeRightClick
        TPRightClick.ShowPollingItems()
    End Sub

    ''' <summary>
    ''' Opens the countdown properties dialog from the TPCountdown shape's tags and writes the
    ''' choices back, and a stored value of 0 seconds is first rewritten as 1. On OK, the sound path
    ''' is trimmed and stored, the seconds are stored, and the CountdownText item shows the seconds,
    ''' with a colon prefix for the Clock type. For example, 30 shows as ":30" at 24 points, while
    ''' 120 shows at 18 points because values of 100 or more use the smaller font. The Type tag must
    ''' name a countdown type.
    ''' </summary>
    Friend Sub DisplayCountdownProperties()
        Dim oTPCountdown As Shape = GetShape(_Slide, "TPCountdown")
        If Not oTPCountdown Is Nothing Then
            Dim eCountdownType As TPCountdownTimer.TPCountdownType = CType([Enum].Parse(GetType(TPCountdownTimer.TPCountdownType), oTPCountdown.Tags.Item("Type")), Long)
            Dim frmCountdownProperties As New frmCountdownProperties()
            'Set Properties Here
            If oTPCountdown.Tags.Item("TPCountdownSeconds") <> "" Then
                If CInt(oTPCountdown.Tags.Item("TPCountdownSeconds")) = 0 Then oTPCountdown.Tags.Add("TPCountdownSeconds", "1")
                frmCountdownProperties.nudSeconds.Value = CInt(oTPCountdown.Tags.Item("TPCountdownSeconds"))
            End If
            If oTPCountdown.Tags.Item("TPCountdownSound") <> "" Then frmCountdownProperties.txtSoundFile.Text = oTPCountdown.Tags.Item("TPCountdownSound")
            If frmCountdownProperties.ShowDialog() = DialogResult.OK Then
                If Trim(frmCountdownProperties.txtSoundFile.Text) <> "" Then
                    oTPCountdown.Tags.Add("TPCountdownSound", Trim(frmCountdownProperties.txtSoundFile.Text))
                Else
                    oTPCountdown.Tags.Add("TPCountdownSound", "")
                End If
                oTPCountdown.Tags.Add("TPCountdownSeconds", Convert.ToInt32(frmCountdownProperties.nudSeconds.Value))
                Dim iCount As Integer

                For iCount = 1 To oTPCountdown.GroupItems.Count
                    If oTPCountdown.GroupItems.Item(iCount).Name = "CountdownText" Then
                        Dim oTPCountdownText As Shape = oTPCountdown.GroupItems.Item(iCount)
                        If eCountdownType = TPCountdownTimer.TPCountdownType.Clock Then
                            oTPCountdownText.TextFrame.TextRange.Text = ":" & Convert.ToInt32(frmCountdownProperties.nudSeconds.Value)
                        Else
                            oTPCountdownText.TextFrame.TextRange.Text = Convert.ToInt32(frmCountdownProperties.nudSeconds.Value)
                        End If
                        If Convert.ToInt32(frmCountdownProperties.nudSeconds.Value) < 100 Then
                            oTPCountdownText.TextFrame.TextRange.Font.Size = 24
                        Else
                            oTPCountdownText.TextFrame.TextRange.Font.Size = 18
                        End If
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

#End Region

#Region " Results "

    ''' <summary>
    ''' True only when the slide's HasResults tag is exactly "True"; ResetSlide writes "False".
    ''' HandleSlideShowNextSlide skips its setup for slides where this is True.
    ''' </summary>
    Public Overridable ReadOnly Property HasResults() As Boolean Implements ITPSlide.HasResults
        Get
            If Not _Slide Is Nothing Then
                If _Slide.Tags.Item("HasResults") = "True" Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

#End Region

#Region " Branches "

    ''' <summary>
    ''' Any non-empty Branches tag counts as branching; the tag's content is not checked. Requires
    ''' _Slide to be set.
    ''' </summary>
    Public ReadOnly Property HasBranching() As Boolean
        Get
            If _Slide.Tags.Item("Branches") <> "" Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region " iTPSlideObject "

    ''' <summary>
    ''' Linear scan that stops at the first tracked object of the requested type.
    ''' </summary>
    Public ReadOnly Property HasSlideObject(ByVal iObject As iTPSlideObject.TPSlideObjectType) As Boolean
        Get
            'Iterate through slide objects
            Dim iSlideObject As iTPSlideObject
            Dim bHasObject As Boolean = False
            Dim j As Integer
            For j = 0 To oSlideObjects.Count - 1
                iSlideObject = oSlideObjects.Item(j)
                If iSlideObject.SlideObjectType = iObject Then
                    bHasObject = True
                    Exit For
                End If
            Next

            Return bHasObject
        End Get
    End Property

    ''' <summary>
    ''' Returns a new list of all tracked objects of the type, in the order they were added. Callers
    ''' in this class act only when it holds exactly one countdown.
    ''' </summary>
    Public Overridable Function GetSlideObject(ByVal iObject As iTPSlideObject.TPSlideObjectType) As List(Of iTPSlideObject) Implements ITPSlide.GetSlideObject
        Dim Retlist As New List(Of iTPSlideObject)
        Dim iSlideObject As iTPSlideObject
        Dim j As Integer
        For j = 0 To oSlideObjects.Count - 1
            iSlideObject = oSlideObjects.Item(j)
            If iSlideObject.SlideObjectType = iObject Then
                Retlist.Add(iSlideObject)
            End If
        Next
        Return Retlist
    End Function

#End Region

#Region " Reset Slide "

    ''' <summary>
    ''' Returns the slide to its state before polling. The chart is cleared and HasResults set to
    ''' False, the results table gets back its headings and rank numbers with empty names, and the
    ''' keyword cells are emptied. The countdown text is restored to the saved seconds or the global
    ''' default. The countdown, response counter, stat, grid and prompt shapes are made visible
    ''' again after HandleSlideShowNextSlide, StartPolling and EndPolling hid them.
    ''' </summary>
    Public Overridable Sub ResetSlide() Implements ITPSlide.ResetSlide

        ResetChart()

        _Slide.Tags.Add("HasResults", "False")

        Dim oTPResults As Shape = GetShape(_Slide, "TPResults")
        If Not oTPResults Is Nothing AndAlso oTPResults.HasTable Then
            Dim oTable As Table = oTPResults.Table
            Dim i As Integer
            oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = "Rank"
            oTable.Cell(1, 2).Shape.TextFrame.TextRange.Text = "Responses"
            oTable.Cell(7, 2).Shape.TextFrame.TextRange.Text = "Other"
            For i = 2 To oTable.Rows.Count
                oTable.Cell(i, 1).Shape.TextFrame.TextRange.Text = i - 1
                oTable.Cell(i, 1).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoFalse
                oTable.Cell(i, 2).Shape.TextFrame.TextRange.Text = ""
                oTable.Cell(i, 2).Shape.TextFrame.TextRange.Font.Bold = MsoTriState.msoFalse
            Next
        End If

        Dim oTPKeyWords As Shape = GetShape(_Slide, "TPKeywords")
        If Not oTPKeyWords Is Nothing AndAlso oTPKeyWords.HasTable Then
            Dim oTable As Table = oTPKeyWords.Table
            ' The keyword cells are cleared inside Try, so a table with fewer than two rows does
            ' not stop the reset.
            Try
                oTable.Cell(1, 1).Shape.TextFrame.TextRange.Text = ""
                oTable.Cell(2, 1).Shape.TextFrame.TextRange.Text = ""
            Catch exp As Exception
            End Try
        End If

        Dim oTPShape As Shape = GetShape(_Slide, "TPCountdown")
        If Not oTPShape Is Nothing Then
            Dim iCount As Integer
            If oTPShape.Tags.Item("TPCountdownSeconds") <> "" Then
                ' The saved seconds take priority over the global default; CInt throws if the tag
                ' is not numeric.
                iCount = CInt(oTPShape.Tags.Item("TPCountdownSeconds"))
            Else
                iCount = g_oSettings.DefaultCountdownTime
            End If

            Dim i As Integer
            For i = 1 To oTPShape.GroupItems.Count
                If oTPShape.GroupItems.Item(i).Name = "CountdownText" Then
                    oTPShape.GroupItems.Item(i).TextFrame.TextRange.Text = iCount
                    Exit For
                End If
            Next
            oTPShape.Visible = MsoTriState.msoTrue
        End If

        oTPShape = GetShape(_Slide, "TPResponseCounter")
        If Not oTPShape Is Nothing Then
            If oTPShape.HasTextFrame Then
                oTPShape.TextFrame.TextRange.Text = "Response Counter"
            End If
            oTPShape.Visible = MsoTriState.msoTrue
        End If

        oTPShape = GetShape(_Slide, "TPStat")
        If Not oTPShape Is Nothing Then
            If oTPShape.Tags.Item("Type") <> "" Then
                Dim Stat As TPStats.TPStatsType = CType([Enum].Parse(GetType(TPStats.TPStatsType), oTPShape.Tags.Item("Type")), Long)
                Select Case Stat
                    Case Is = TPStats.TPStatsType.Mean
                        oTPShape.TextFrame.TextRange.Text = "Mean = "
                    Case Is = TPStats.TPStatsType.Median
                        oTPShape.TextFrame.TextRange.Text = "Median = "
                    Case Is = TPStats.TPStatsType.StandardDeviation
                        oTPShape.TextFrame.TextRange.Text = "Standard Deviation = "
                    Case Is = TPStats.TPStatsType.Variance
                        oTPShape.TextFrame.TextRange.Text = "Variance = "
                End Select
            End If
            oTPShape.Visible = MsoTriState.msoTrue
        End If

        oTPShape = GetShape(_Slide, "TPGrid")
        If Not oTPShape Is Nothing Then
            oTPShape.Visible = MsoTriState.msoTrue
        End If

        oTPShape = GetShape(_Slide, "TPPrompt")
        If Not oTPShape Is Nothing Then
            oTPShape.Visible = MsoTriState.msoTrue
        End If

    End Sub

#End Region

#Region " ITPSlide Implementation "

    ''' <summary>
    ''' Persists the question. The slide's Type tag gets the enum name of SlideType, and
    ''' TPQuestionXML gets the question's parent list as UTF-8 text. Tags.Add replaces an existing
    ''' tag of the same name, so repeated calls simply overwrite. Both _Slide and _Question must be
    ''' set.
    ''' </summary>
    Public Sub SaveSlide() Implements ITPSlide.SaveSlide
        _Slide.Tags.Add("Type", [Enum].GetName(GetType(ITPSlide.TPSlideType), SlideType))
        Dim oStream As IO.MemoryStream = _Question.Parent.SaveQuestionList()
        ' As in StartPolling, the stream position is taken as the length of what SaveQuestionList
        ' wrote, and the stream is rewound before reading.
        Dim oByteArray(CInt(oStream.Position - 1)) As Byte
        oStream.Position = 0
        oStream.Read(oByteArray, 0, oByteArray.Length)
        Dim sQuestion As String = System.Text.Encoding.UTF8.GetString(oByteArray)
        _Slide.Tags.Add("TPQuestionXML", sQuestion)
        oStream.Close()
    End Sub

    ''' <summary>
    ''' Any change to a question property rewrites the slide tags at once, keeping the saved XML
    ''' current without explicit saves by callers.
    ''' </summary>
    Private Sub _Question_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles _Question.PropertyChanged
        SaveSlide()
    End Sub

    ''' <summary>
    ''' Mirrors two question properties onto the slide. For multiple-choice and true/false slides
    ''' with a chart, turning LiveCharting on removes the chart's own animation and turning it off
    ''' restores it, with the slide tag updated to match. AutoOpenPoll adds or removes the
    ''' start-poll marker as ApplySetting does. The slide is saved afterwards, whatever the property
    ''' name.
    ''' </summary>
    Private Sub _Question_TTPropertyChanged(ByVal Name As String) Handles _Question.TTPropertyChanged
        Select Case Name.ToUpper
            Case Is = "LIVECHARTING"
                Dim oTPChart As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPChart")
                If Not oTPChart Is Nothing Then
                    If Me.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide OrElse Me.SlideType = ITPSlide.TPSlideType.TrueFalse Then
                        Dim oQuestion As MultiChoiceQuestion = _Question
                        If Not _Chart Is Nothing Then
                            If oQuestion.TTProperty("LiveCharting") = "True" Then
                                _Slide.Tags.Add("LiveCharting", "True")
                                _Chart.RemoveAnimation(oTPChart)
                            Else
                                _Slide.Tags.Add("LiveCharting", "False")
                                _Chart.AddAnimation(oTPChart)
                            End If
                        End If
                    End If
                End If
            Case Is = "AUTOOPENPOLL"
                If _Question.TTProperty("AutoOpenPoll") = "False" Then
                    _Slide.Tags.Add("AutoOpenPoll", "False")
                    AddStartPollAnimation()
                Else
                    _Slide.Tags.Add("AutoOpenPoll", "True")
                    RemoveStartPollAnimation()
                End If
        End Select
        SaveSlide()
    End Sub

#End Region

#Region " Animation Timeline "

    ''' <summary>
    ''' Rebuilds _Animations from the main sequence. Below version 12, each effect is its own step.
    ''' From version 12 on, a click-triggered effect starts a new step, effects triggered with or
    ''' after the previous one join the current step, and other trigger types are skipped. For
    ''' example, click TPStartPoll, with-previous TPPrompt, click TPEndPoll, after-previous TPChart
    ''' give "TPStartPoll+TPPrompt" and "TPEndPoll+TPChart". Effects without a shape are named
    ''' Unknown.
    ''' </summary>
    Private Sub CheckAnimationTimeline()
        'Check the animation order
        'This gets checked in several cases
        'Checking the NextAnimation event will verify that iClickIndex is correct
        _Animations.Clear()
        Dim oAnimation As Microsoft.Office.Interop.PowerPoint.Effect
        Dim sShapeName As String
        If PowerPointVersion < 12 Then
            For Each oAnimation In _Slide.TimeLine.MainSequence
                If Not oAnimation.Shape Is Nothing Then
                    sShapeName = oAnimation.Shape.Name
                Else
                    sShapeName = "Unknown"
                End If
                _Animations.Add(sShapeName)
            Next
        Else
            'Build Animation Collection
            For Each oAnimation In _Slide.TimeLine.MainSequence
                If Not oAnimation.Shape Is Nothing Then
                    sShapeName = oAnimation.Shape.Name
                Else
                    sShapeName = "Unknown"
                End If
                Select Case oAnimation.Timing.TriggerType
                    Case Is = MsoAnimTriggerType.msoAnimTriggerOnPageClick, MsoAnimTriggerType.msoAnimTriggerOnShapeClick, MsoAnimTriggerType.msoAnimTriggerOnMediaBookmark
                        _Animations.Add(sShapeName)
                    Case Is = MsoAnimTriggerType.msoAnimTriggerWithPrevious, MsoAnimTriggerType.msoAnimTriggerAfterPrevious
                        ' A with-previous or after-previous effect at the very start has no step
                        ' to join, so it opens one.
                        If _Animations.Count = 0 Then
                            _Animations.Add(sShapeName)
                        Else
                            _Animations.Item(_Animations.Count - 1) += "+" & sShapeName
                        End If
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates an invisible 1 by 1 point rectangle named TPStartPoll at the top-left corner. It
    ''' gets an Appear effect on page click, moved to the first position, so the show's first click
    ''' reaches HandleNextAnimation as TPStartPoll and opens polling. Nothing is added when the
    ''' marker already exists.
    ''' </summary>
    Public Sub AddStartPollAnimation()
        Dim oStartPollEffect As Microsoft.Office.Interop.PowerPoint.Effect
        Dim oTPStartPoll As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPStartPoll")

        'This animation plays on the initial page click
        If oTPStartPoll Is Nothing Then
            oTPStartPoll = _Slide.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, 0, 0, 1, 1)
            oTPStartPoll.Name = "TPStartPoll"
            oTPStartPoll.Fill.Transparency = 1
            oTPStartPoll.Line.Visible = MsoTriState.msoFalse

            oStartPollEffect = _Slide.TimeLine.MainSequence.AddEffect(oTPStartPoll, MsoAnimEffect.msoAnimEffectAppear, MsoAnimateByLevel.msoAnimateLevelNone, MsoAnimTriggerType.msoAnimTriggerOnPageClick, 1)
            oStartPollEffect.MoveTo(1)
        End If

    End Sub

    ''' <summary>
    ''' Deleting the marker shape also removes its effect from the timeline, so polling then opens
    ''' automatically in HandleSlideShowNextSlide.
    ''' </summary>
    Public Sub RemoveStartPollAnimation()
        If Not _Slide Is Nothing Then
            Dim oTPStartPoll As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPStartPoll")
            If Not oTPStartPoll Is Nothing Then oTPStartPoll.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Ensures there is an invisible TPEndPoll marker and appends a click-triggered Appear effect
    ''' for it at the end of the main sequence, so a later click closes polling. Each call appends
    ''' another effect, including when the marker already exists. Correct answer indicator effects
    ''' are then moved behind it, so they play after polling closes.
    ''' </summary>
    Public Sub AddEndPollAnimation()
        Dim iMovedCount As Integer
        Dim oTPEndPoll As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPEndPoll")

        If oTPEndPoll Is Nothing Then
            oTPEndPoll = _Slide.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, 0, 0, 1, 1)
        End If

        'Add the end poll animation effect
        oTPEndPoll.Name = "TPEndPoll"
        oTPEndPoll.Fill.Transparency = 1
        oTPEndPoll.Line.Visible = MsoTriState.msoFalse

        _Slide.TimeLine.MainSequence.AddEffect(oTPEndPoll, MsoAnimEffect.msoAnimEffectAppear, MsoAnimateByLevel.msoAnimateLevelNone, MsoAnimTriggerType.msoAnimTriggerOnPageClick, -1)

        'Move any CAI animations to the end of the sequence
        Dim i As Integer
        ' Scanning backward and moving each indicator to Count minus the number already moved
        ' keeps their order. With A, CAI1, CAI2, EndPoll, CAI2 moves to 4, giving A, CAI1,
        ' EndPoll, CAI2; then CAI1 moves to 3, giving A, EndPoll, CAI1, CAI2.
        For i = _Slide.TimeLine.MainSequence.Count To 1 Step -1
            If _Slide.TimeLine.MainSequence.Item(i).Shape.Tags.Item("IsCAI") = "True" Then
                _Slide.TimeLine.MainSequence.Item(i).MoveTo(_Slide.TimeLine.MainSequence.Count - iMovedCount)
                iMovedCount += 1
            End If
        Next

    End Sub

    Public Sub RemoveEndPollAnimation()
        If _Slide IsNot Nothing Then
            Dim oTPEndPoll As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPEndPoll")
            If Not oTPEndPoll Is Nothing Then oTPEndPoll.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Turns off the prompt's legacy AnimationSettings effect, so the prompt no longer animates in.
    ''' </summary>
    Public Sub RemovePromptAnimation()
        If Not _Slide Is Nothing Then
            Dim oTPPrompt As Microsoft.Office.Interop.PowerPoint.Shape = GetShape(_Slide, "TPPrompt")
            If Not oTPPrompt Is Nothing Then
                If Not oTPPrompt.AnimationSettings.Animate = MsoTriState.msoFalse Then
                    oTPPrompt.AnimationSettings.Animate = MsoTriState.msoFalse
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forces PowerPoint to repaint an embedded chart during the show by nudging it 0.01 points
    ''' right and back. The check passes on version 12, and also on 14 for a ResponsesOnly chart.
    ''' When it passes and the click index is above 0, drawing is locked on the window of class
    ''' screenClass. The code waits up to about 1000 DoEvents passes for the click index to return
    ''' to 0 and nudges again on timeout. It then returns to the original click with GotoClick, and
    ''' _iIgnoreAnimationIndex tells HandleNextAnimation to swallow the replayed steps and unlock
    ''' drawing.
    ''' </summary>
    Public Sub RefreshGraph(ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape)
        ' Static local, kept per instance between calls, holding the window handle found by
        ' FindWindow.
        Static iScreenHwnd As Long
        Dim bCheck As Boolean = False
        If Me.ChartType = ITPChart.TPChartType.ResponsesOnly Then
            If PowerPointVersion = 12 OrElse PowerPointVersion = 14 Then bCheck = True
        Else
            If PowerPointVersion = 12 Then bCheck = True
        End If

        If bCheck AndAlso Not oChartShape Is Nothing Then
            If Not PPApp.SlideShowWindows.Count > 0 Then Exit Sub
            _iIgnoreAnimationIndex = PPApp.SlideShowWindows.Item(1).View.GetClickIndex
            Dim iClickIndex As Integer = PPApp.SlideShowWindows.Item(1).View.GetClickIndex
            Dim iTimeout As Integer
            If iClickIndex = 0 Then
                oChartShape.IncrementLeft(0.01)
                oChartShape.IncrementLeft(-0.01)
            Else
                iScreenHwnd = FindWindow("screenClass", 0)
                LockWindowUpdate(iScreenHwnd)

                oChartShape.IncrementLeft(0.01)
                oChartShape.IncrementLeft(-0.01)
                If iClickIndex <> 0 Then
                    Do While PPApp.SlideShowWindows.Item(1).View.GetClickIndex <> 0
                        If iTimeout > 1000 Then
                            oChartShape.IncrementLeft(0.01)
                            oChartShape.IncrementLeft(-0.01)
                            System.Windows.Forms.Application.DoEvents()
                            Exit Do
                        Else
                            System.Windows.Forms.Application.DoEvents()
                        End If
                        iTimeout += 1
                    Loop
                End If
                PPApp.SlideShowWindows.Item(1).View.GotoClick(iClickIndex)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Upgrades a slide from the older tag scheme. Standards are copied into the question, and the
    ''' chart type, value format, label format and colors are rewritten as current TPChart tags. Old
    ''' countdown, grid, prompt, response counter, correct answer indicator and stat shapes are
    ''' deleted and recreated through the Add methods, carrying over seconds, sound and prompt text.
    ''' </summary>
    Public Overridable Sub Convert2008Slide(ByRef oSlide As Slide) Implements ITPSlide.Convert2008Slide
        Dim bHasStandard As Boolean = False
        Dim bHasStat As Boolean = False
        Dim iShapeCounter As Integer

        Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape
        Dim iChartColorType As TTTPSettings.TPChartColorType
        Dim iDefinedColors() As String
        Dim iChartColorsIndices() As String
        Dim Promptmsg As String = ""

        iChartColorType = TTTPSettings.TPChartColorType.PowerPointScheme
        iDefinedColors = Nothing

        ' Standards are separated by "|smicln|", and each one splits on "|slsh|" into two parts.
        ' Part 1 and then part 0 are passed to TTStandard, so each entry needs at least two parts.
        If Not oSlide.Tags("TPStandards") = "" Then
            Dim Standards() As String = Split(oSlide.Tags("TPStandards"), "|smicln|")
            Dim CurrentStandard As String()
            Dim ptrStandard As Integer
            For ptrStandard = 0 To Standards.Length - 1
                CurrentStandard = Split(Standards(ptrStandard), "|slsh|")
                Dim oStandard As New TTStandard(CurrentStandard(1), CurrentStandard(0), "")
                _Question.Standards.Add(oStandard)
            Next
        End If

        oChartShape = GetShape(oSlide, "TPChart")
        If Not oChartShape Is Nothing Then
            'Get Chart type
            If Not oChartShape.Tags.Item("ChartType") = "" Then
                ' Old numeric codes map to the current types: 0 Vertical, 1 Horizontal, 2 Offset,
                ' 9 Pie, and 50 to 56 the Flash types. Code 3 becomes Horizontal and code 4
                ' becomes Offset, each with an extra chart conversion, and any other code becomes
                ' ResponsesOnly.
                Select Case CInt(oChartShape.Tags.Item("ChartType"))
                    Case 0
                        'Vertical
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Vertical)
                    Case 1
                        'Horizontal
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Horizontal)
                    Case 2
                        'Offset
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Offset)
                    Case 3
                        'Odd Shape Not Supported in 4.x
                        'Defaulting to Horizontal
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Horizontal)
                        Dim iChart As New TPHorizontalGraph(Nothing)
                        iChart.Convert2008Chart(oSlide)
                    Case 4
                        'Polar Shape Not Supported in 4.x
                        'Defaulting to Offset
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Offset)
                        Dim iChart As New TPOffsetGraph(Nothing)
                        iChart.Convert2008Chart(oSlide)
                    Case 9
                        'Pie
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.Pie)
                    Case 50
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.ThreeDColumn)
                    Case 51
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.TwoDColumn)
                    Case 52
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.ThreeDPie)
                    Case 53
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.TwoDPie)
                    Case 54
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.ThreeDDoughnut)
                    Case 55
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.TwoDDoughnut)
                    Case 56
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.TwoDBar)
                    Case Else
                        'Defaulting to %Only
                        oChartShape.Tags.Add("Type", DraleZa.ITPChart.TPChartType.ResponsesOnly)
                End Select
            End If

            'Get Value Format
            If oSlide.Tags.Item("ValueFormat") <> "" Then
                ' Old format strings map to the stored enum: "0" counts, "0%" no decimals, "0.0%"
                ' one decimal, "0.00%" two decimals. Any other string adds no tag.
                Select Case oSlide.Tags.Item("ValueFormat")
                    Case Is = "0"
                        oChartShape.Tags.Add("NumberFormat", TTTPSettings.DataValueFormat.AbsCount)
                    Case Is = "0%"
                        oChartShape.Tags.Add("NumberFormat", TTTPSettings.DataValueFormat.Per0Dec)
                    Case Is = "0.0%"
                        oChartShape.Tags.Add("NumberFormat", TTTPSettings.DataValueFormat.Per1Dec)
                    Case Is = "0.00%"
                        oChartShape.Tags.Add("NumberFormat", TTTPSettings.DataValueFormat.Per2Dec)
                End Select
            End If

            'Get Label Format
            If oSlide.Tags.Item("ChartLabels") = "0" Then
                ' Only a ChartLabels tag of "0" keeps text labels; a missing tag gives bullets.
                oChartShape.Tags.Add("LabelFormat", TTTPSettings.LabelFormat.Text)
            Else
                oChartShape.Tags.Add("LabelFormat", TTTPSettings.LabelFormat.Bullets)
            End If

            'Get Chart Colors
            If Not oSlide.Tags.Item("ChartColors") = "" Then
                ' A ChartColors value of 1 means defined colors when indices are stored and the
                ' theme scheme otherwise, and 2 means correct/incorrect coloring. Any other
                ' non-empty value writes no ColorType tag, and the variable stays on the scheme.
                Dim ChartColors As Double = Val(oSlide.Tags.Item("ChartColors"))
                If ChartColors = 1 Then
                    If Not oSlide.Tags.Item("ChartColorIndices") = "" Then
                        iChartColorType = TTTPSettings.TPChartColorType.Defined
                        oChartShape.Tags.Add("ColorType", "DEFINED")
                    Else
                        iChartColorType = TTTPSettings.TPChartColorType.PowerPointScheme
                        oChartShape.Tags.Add("ColorType", "SCHEME")
                    End If
                ElseIf ChartColors = 2 Then
                    iChartColorType = TTTPSettings.TPChartColorType.Correct_Incorrect
                    oChartShape.Tags.Add("ColorType", "CORRECTINCORRECT")
                End If
            Else
                'Default
                iChartColorType = TTTPSettings.TPChartColorType.PowerPointScheme
                oChartShape.Tags.Add("ColorType", "SCHEME")
            End If

            'Get Chart Color Indices  - MUST BE LOADED AFTER COLOR SCHEME
            If iChartColorType = TTTPSettings.TPChartColorType.Defined Then
                ' The defined list is widened to 11 entries, keeping the stored ones, and entry 10
                ' becomes the label color; 8 stored indices therefore leave entries 8 and 9 empty.
                ' Otherwise, entries 0 to 9 come from the global settings' default indexer and
                ' entry 10 is the label color. Either way, the list is stored joined with commas.
                iChartColorsIndices = Split(oSlide.Tags.Item("ChartColorIndices"), ",")

                'Upgrade check for 8 color array
                ReDim Preserve iChartColorsIndices(10)

                'Default
                iChartColorsIndices(10) = g_oSettings.DefinedLabelColor
            Else
                'Default
                ReDim iChartColorsIndices(10)
                For iShapeCounter = 0 To 9
                    iChartColorsIndices(iShapeCounter) = g_oSettings(iShapeCounter)
                Next iShapeCounter

                iChartColorsIndices(10) = g_oSettings.DefinedLabelColor
            End If
            oChartShape.Tags.Add("DefinedColors", Join(iChartColorsIndices, ","))

        Else
            'Catch to see if the pres is not resaved yet
            oChartShape = GetShape(oSlide, "TPPercentages")
            ' Without a TPChart shape, the slide is converted as a responses-only chart.
            Dim iResponseGraph As New TPResponsesOnlyGraph(Nothing)
            iResponseGraph.Convert2008Chart(oSlide)
        End If


        'Convert Countdown Timer
        oChartShape = GetShape(oSlide, "Countdown")
        ' Old countdowns under either name are replaced by a square countdown. The seconds go into
        ' its tag and into its second group item, and the sound path is carried over.
        If Not oChartShape Is Nothing Then
            oChartShape.Delete()
            AddCountdownTimer(Me.DisplaySlideType, TPCountdownTimer.TPCountdownType.Square)
            oChartShape = GetShape(oSlide, "TPCountdown")
            If Not oChartShape Is Nothing Then
                If Not oSlide.Tags.Item("CountdownSeconds") = "" Then
                    oChartShape.Tags.Add("TPCountdownSeconds", oSlide.Tags.Item("CountdownSeconds"))
                    oChartShape.GroupItems(2).TextFrame.TextRange.Text = oSlide.Tags.Item("CountdownSeconds")
                End If
                If Not oSlide.Tags.Item("CountdownSound") = "" Then
                    oChartShape.Tags.Add("TPCountdownSound", oSlide.Tags.Item("CountdownSound"))
                End If
            End If
        End If
        oChartShape = GetShape(oSlide, "CountdownNew")
        If Not oChartShape Is Nothing Then
            oChartShape.Delete()
            AddCountdownTimer(Me.DisplaySlideType, TPCountdownTimer.TPCountdownType.Square)
            oChartShape = GetShape(oSlide, "TPCountdown")
            If Not oChartShape Is Nothing Then
                If Not oSlide.Tags.Item("CountdownSeconds") = "" Then
                    oChartShape.Tags.Add("TPCountdownSeconds", oSlide.Tags.Item("CountdownSeconds"))
                    oChartShape.GroupItems(2).TextFrame.TextRange.Text = oSlide.Tags.Item("CountdownSeconds")
                End If
                If Not oSlide.Tags.Item("CountdownSound") = "" Then
                    oChartShape.Tags.Add("TPCountdownSound", oSlide.Tags.Item("CountdownSound"))
                End If
            End If
        End If

        'Convert ResponseTable
        oChartShape = GetShape(oSlide, "ResponseTable")
        If Not oChartShape Is Nothing Then
            oChartShape.Delete()
            AddGrid(Me.DisplaySlideType, TPGrids.TPGridType.ResponseTable)
        End If

        'Convert ResponseGrid
        oChartShape = GetShape(oSlide, "ResponseGrid")
        If Not oChartShape Is Nothing AndAlso oChartShape.Tags.Item("IsRespGrid") = "True" Then
            oChartShape.Delete()
            AddGrid(Me.DisplaySlideType, TPGrids.TPGridType.ResponseGrid)
        End If

        'Convert NonResponseGrid
        oChartShape = GetShape(oSlide, "NonResponseGrid")
        If Not oChartShape Is Nothing AndAlso oChartShape.Tags.Item("IsRespGrid") = "True" Then
            oChartShape.Delete()
            AddGrid(Me.DisplaySlideType, TPGrids.TPGridType.NonResponseGrid)
        End If

        'Convert PromptMessage
        oChartShape = GetShape(oSlide, "AnswerNow")
        ' The prompt's text is read from the second group item before the old shape is deleted,
        ' then written into the new bevel prompt.
        If Not oChartShape Is Nothing Then
            Promptmsg = oChartShape.GroupItems(2).TextFrame.TextRange.Text
            oChartShape.Delete()
            AddPrompt(Me.DisplaySlideType, TPPrompts.TPPromptType.Bevel)
            oChartShape = GetShape(oSlide, "TPPrompt")
            If Not oChartShape Is Nothing Then
                If oChartShape.HasTextFrame Then oChartShape.TextFrame.TextRange.Text = Promptmsg
            End If
        End If

        oChartShape = GetShape(oSlide, "ResponseCounter")
        If Not oChartShape Is Nothing Then
            oChartShape.Delete()
            AddResponseCounter(Me.DisplaySlideType, TPResponseCounter.TPResponseCounterType.Oval)
        End If

        'Convert CorrectAnswerIndicators
        Promptmsg = ""
        ' Scanning backward lets shapes be deleted without skipping any. Promptmsg ends up holding
        ' the ShapeType of the last tagged shape visited, which is the lowest-numbered one with
        ' that tag. Old indicators are deleted, except custom pictures, type "7".
        For iShapeCounter = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes.Item(iShapeCounter).Tags.Item("CorShape") = "True" Then
                bHasStandard = True
                If oSlide.Shapes.Item(iShapeCounter).Tags.Item("ShapeType") <> "" Then
                    Promptmsg = oSlide.Shapes(iShapeCounter).Tags("ShapeType")
                End If
                If Promptmsg <> "7" Then
                    oSlide.Shapes.Item(iShapeCounter).Delete()
                End If
            End If
        Next iShapeCounter

        ' One indicator of the recorded type is added. For custom pictures, the kept shapes are
        ' renamed CAI1, CAI2 and so on and tagged IsCAI and Custom so that LoadSlide recognizes
        ' them. The first of them is passed False to AddAnimation and the rest True.
        If bHasStandard Then
            Select Case Promptmsg
                Case Is = "1"
                    'rectangle
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Rectangle)
                Case Is = "2"
                    'checkbox
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Checkmark)
                Case Is = "3"
                    'smilie
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Smiley)
                Case Is = "4"
                    'Star
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Star)
                Case Is = "5"
                    'Arrow
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Arrow)
                Case Is = "6"
                    'Blinking
                    AddCorrectAnswerIndicator(Me.DisplaySlideType, TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.BlinkingRectangle)
                Case Is = "7"
                    'Custom Picture
                    Dim iCounter As Integer = 0
                    Dim iTPInstance As New TPCustom
                    Dim iShapeindex As Integer
                    For iShapeindex = 1 To oSlide.Shapes.Count
                        If oSlide.Shapes.Item(iShapeindex).Tags.Item("CorShape") = "True" Then
                            iCounter = iCounter + 1
                            oSlide.Shapes.Item(iShapeindex).AnimationSettings.Animate = MsoTriState.msoFalse

                            oSlide.Shapes(iShapeindex).Name = "CAI" & iCounter
                            oSlide.Shapes(iShapeindex).Tags.Add("IsCAI", "True")
                            oSlide.Shapes(iShapeindex).Tags.Add("Type", TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType.Custom)

                            If iCounter > 1 Then
                                iTPInstance.AddAnimation(oSlide.Shapes(iShapeindex), True)
                            Else
                                iTPInstance.AddAnimation(oSlide.Shapes(iShapeindex), False)
                            End If
                        End If
                    Next
            End Select
        End If

        Promptmsg = ""
        ' An old stat shape is any whose name minus its last character is StatObject, such as
        ' StatObject1. Its Style tag selects the new stat: "0" mean, "1" median, "2" variance, "3"
        ' standard deviation.
        For iShapeCounter = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes.Item(iShapeCounter).Name.Substring(0, oSlide.Shapes.Item(iShapeCounter).Name.Length - 1) = "StatObject" Then
                bHasStat = True
                Promptmsg = oSlide.Shapes.Item(iShapeCounter).Tags.Item("Style")
                oSlide.Shapes(iShapeCounter).Delete()
            End If
        Next iShapeCounter

        If bHasStat Then
            Select Case Promptmsg
                Case Is = "0"
                    'Mean
                    AddStat(Me.DisplaySlideType, TPStats.TPStatsType.Mean)
                Case Is = "1"
                    'Median
                    AddStat(Me.DisplaySlideType, TPStats.TPStatsType.Median)
                Case Is = "2"
                    'Variance
                    AddStat(Me.DisplaySlideType, TPStats.TPStatsType.Variance)
                Case Is = "3"
                    'StandardDeviation
                    AddStat(Me.DisplaySlideType, TPStats.TPStatsType.StandardDeviation)
            End Select
        End If
    End Sub

#End Region

End Class
