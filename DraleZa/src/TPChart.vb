' Base class for chart handlers that put a chart on a PowerPoint slide, fill it from a question
' and later show results on it. Derived classes supply the formatting, population, reset and
' results logic, while the base class holds the shared slide work. AddChart deletes any existing
' shape named "TPChart", so an override can call it through MyBase before inserting a new chart.
' AddAnimation, RemoveAnimation and HasAnimation manage a single on-click Appear effect for that
' shape in the slide's main animation sequence, with AddAnimation checking HasAnimation first so
' the effect is never added twice. GetChartBullets turns the answer list's numbering style into
' category labels.
Imports Microsoft.Office.Interop.PowerPoint
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

Imports Lorvonia.TTSessionLibrary


' //=========================================================================================================================================================
' //  NOTE
' //  Parent class for all charts (CAI + polling slides)
' //=========================================================================================================================================================
''' <summary>
''' Base for all chart kinds. Chart shapes are found by the name "TPChart", so the animation
''' helpers assume one chart per slide under that name.
''' </summary>
Public MustInherit Class TPChart
    Implements ITPChart

    ' //=========================================================================================================================================================
    Public MustOverride ReadOnly Property ChartType() As ITPChart.TPChartType Implements ITPChart.ChartType
    ' //=========================================================================================================================================================
    ' //  NOTE:   All derived classes from this one must implement these methods...
    ' //=========================================================================================================================================================
    Public Overridable Sub AddChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide, _
                                    ByVal iTPSlideType As ITPSlide.TPSlideType) Implements ITPChart.AddChart
        ' Remove the current chart object specified from the given slide (if it exists)
        ' This is used if changing the chart style...
        Dim oChartShape As Microsoft.Office.Interop.PowerPoint.Shape
        ' The lookup is by the fixed name "TPChart", so only a shape with that name is removed and
        ' any other chart-like shape on the slide is left alone.
        oChartShape = Common.GetShape(oSlide, "TPChart")
        If Not oChartShape Is Nothing Then
            ' Deleting here leaves the slide with no "TPChart" shape, so whatever a derived class
            ' inserts next is the only one the name-based helpers below will find.
            oChartShape.Delete()
        End If
    End Sub
    ''' <summary>
    ''' The shape is passed ByRef, so an implementation may hand the caller a different shape object
    ''' than the one it received.
    ''' </summary>
    Public MustOverride Sub FormatChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape) Implements ITPChart.FormatChart
    Public MustOverride Sub PopulateChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape) Implements ITPChart.PopulateChart
    ' //=========================================================================================================================================================
    Public MustOverride Sub ResetChart(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape) Implements ITPChart.ResetChart
    ''' <summary>
    ''' Unlike the other members this works from a results set rather than a question, and the
    ''' display format for data values is passed in by the caller.
    ''' </summary>
    Public MustOverride Sub ShowResults(ByVal oResults As Lorvonia.TTSessionLibrary.TTResults, ByRef oChartShape As Microsoft.Office.Interop.PowerPoint.Shape, ByVal NumberFormat As TTTPSettings.DataValueFormat) Implements ITPChart.ShowResults
    ' //=========================================================================================================================================================
    ' //=========================================================================================================================================================
    Public MustOverride ReadOnly Property isFlash() As Boolean Implements ITPChart.isFlash


    ''' <summary>
    ''' Adds an on-click Appear effect for the chart unless one already exists or the slide is
    ''' tagged as live charting, then moves effects on CAI-tagged shapes back behind it so the chart
    ''' appears before them.
    ''' </summary>
    Public Overridable Sub AddAnimation(ByRef oChartShape As PowerPoint.Shape) Implements ITPChart.AddAnimation
        ' //================================================================================
        ' //  NOTE:   We need to make sure that any LiveCharting charts are not overwriten...
        ' //================================================================================
        Dim oSlide As PowerPoint.Slide
        Dim oEffect As PowerPoint.Effect
        Dim iItem As Integer
        Dim iMoved As Integer
        ' The slide is reached through the shape's parent, so the chart shape must sit directly on
        ' a slide for this cast and the timeline calls to work.
        oSlide = CType(oChartShape.Parent, PowerPoint.Slide)

        If Not oSlide Is Nothing Then
            ' HasAnimation checks by shape name and effect type, so a chart that already has an
            ' Appear effect is skipped and repeated calls add nothing.
            If Not HasAnimation(oChartShape) Then
                ' Only the exact tag value "True" blocks the effect; any other value lets the
                ' Appear effect be added.
                If oSlide.Tags("LiveCharting") <> "True" Then
                    ' An index of -1 appends the new effect at the end of the main sequence, so it
                    ' starts out after every CAI effect and the loop below has to reorder them.
                    oEffect = oSlide.TimeLine.MainSequence.AddEffect(oChartShape, PowerPoint.MsoAnimEffect.msoAnimEffectAppear, _
                                                                        PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, _
                                                                        PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick, _
                                                                        -1)


                    ' Walks backwards and moves each CAI effect to the last free slot at the end.
                    ' Example: [CAI1, X, CAI2, Chart] gives CAI2 to 4 = [CAI1, X, Chart, CAI2],
                    ' then CAI1 to 3 = [X, Chart, CAI1, CAI2]. The CAI effects keep their order
                    ' and the chart now comes before them. Going downward works because a move
                    ' only shifts items above the current index.
                    For iItem = oSlide.TimeLine.MainSequence.Count To 1 Step -1
                        ' The test reads a tag on the effect's shape, not on the effect, so every
                        ' effect of a CAI-tagged shape is moved, whatever its type.
                        If (oSlide.TimeLine.MainSequence(iItem)).Shape.Tags.Item("IsCAI") = "True" Then
                            ' Count minus the number already moved is the slot just before the CAI
                            ' effects placed so far, which keeps their original relative order.
                            oSlide.TimeLine.MainSequence(iItem).MoveTo(oSlide.TimeLine.MainSequence.Count - iMoved)
                            iMoved = iMoved + 1
                        End If

                    Next

                End If
            End If
        End If

    End Sub

    ' Remove the appearance animation from the chart
    Public Sub RemoveAnimation(ByRef oChartShape As PowerPoint.Shape) Implements ITPChart.RemoveAnimation
        ' If there is no chart shape then return
        If oChartShape Is Nothing Then Exit Sub

        Dim oSlide As PowerPoint.Slide
        ' The shape is used only to reach its slide; the deletion below matches effects by the
        ' name "TPChart", not by this exact shape object.
        oSlide = CType(oChartShape.Parent, PowerPoint.Slide)

        Dim iItem As Integer
        ' Runs from the end toward 1 because deleting an effect shifts the ones after it down;
        ' going backwards keeps the indices still to be visited valid, and every matching Appear
        ' effect is removed, not only the first.
        For iItem = oSlide.TimeLine.MainSequence.Count To 1 Step -1
            If oSlide.TimeLine.MainSequence(iItem).Shape.Name = "TPChart" Then
                ' Other effect types on the chart, such as emphasis or exit effects, are kept;
                ' only Appear effects are removed.
                If oSlide.TimeLine.MainSequence(iItem).EffectType = PowerPoint.MsoAnimEffect.msoAnimEffectAppear Then
                    oSlide.TimeLine.MainSequence(iItem).Delete()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Exit Function on a Nothing shape returns the Boolean default False. Otherwise this returns
    ''' True as soon as any Appear effect is found on a shape named "TPChart" on the same slide.
    ''' </summary>
    Public Function HasAnimation(ByRef oChartShape As PowerPoint.Shape) As Boolean Implements ITPChart.HasAnimation
        Dim iItem As Integer

        ' If there is no chart shape then return
        If oChartShape Is Nothing Then Exit Function

        Dim oSlide As PowerPoint.Slide
        oSlide = CType(oChartShape.Parent, PowerPoint.Slide)

        For iItem = 1 To oSlide.TimeLine.MainSequence.Count
            If oSlide.TimeLine.MainSequence(iItem).Shape.Name = "TPChart" Then
                ' Only Appear counts, so a chart animated with some other effect reports False,
                ' and AddAnimation would then add an Appear effect alongside it.
                If oSlide.TimeLine.MainSequence(iItem).EffectType = PowerPoint.MsoAnimEffect.msoAnimEffectAppear Then
                    Return True
                End If
            End If
        Next

        ' Must Return Something
        Return False

    End Function

    ''' <summary>
    ''' Returns 26 labels in the form used by the answers text box, so chart categories can match
    ''' the on-slide numbering. Each entry i labels answer i+1, for example entry 2 of the "a)"
    ''' style is "c)". If the answers shape uses another style it falls through to the results-shape
    ''' case. When neither case applies the function ends without a Return, so the caller receives
    ''' Nothing.
    ''' </summary>
    Public Function GetChartBullets(ByRef oSlide As PowerPoint.Slide) As String()
        Dim strAnswerBullets() As String
        Dim oAnswersShape As PowerPoint.Shape
        Dim oResultsShape As PowerPoint.Shape
        oAnswersShape = Common.GetShape(oSlide, "TPAnswers")
        If Not oAnswersShape Is Nothing Then
            ' The style is read from the whole text range of the answers shape, so all its
            ' paragraphs are treated as sharing one numbering style.
            Select Case oAnswersShape.TextFrame.TextRange.ParagraphFormat.Bullet.Style
                Case PpNumberedBulletStyle.ppBulletAlphaLCParenRight
                    ' ReDim with an upper bound of 25 creates 26 slots, indices 0 to 25, one per
                    ' letter; the numeric styles below keep the same size so every style supports
                    ' the same answer count.
                    ReDim strAnswerBullets(25)
                    strAnswerBullets(0) = "a)"
                    strAnswerBullets(1) = "b)"
                    strAnswerBullets(2) = "c)"
                    strAnswerBullets(3) = "d)"
                    strAnswerBullets(4) = "e)"
                    strAnswerBullets(5) = "f)"
                    strAnswerBullets(6) = "g)"
                    strAnswerBullets(7) = "h)"
                    strAnswerBullets(8) = "i)"
                    strAnswerBullets(9) = "j)"
                    strAnswerBullets(10) = "k)"
                    strAnswerBullets(11) = "l)"
                    strAnswerBullets(12) = "m)"
                    strAnswerBullets(13) = "n)"
                    strAnswerBullets(14) = "o)"
                    strAnswerBullets(15) = "p)"
                    strAnswerBullets(16) = "q)"
                    strAnswerBullets(17) = "r)"
                    strAnswerBullets(18) = "s)"
                    strAnswerBullets(19) = "t)"
                    strAnswerBullets(20) = "u)"
                    strAnswerBullets(21) = "v)"
                    strAnswerBullets(22) = "w)"
                    strAnswerBullets(23) = "x)"
                    strAnswerBullets(24) = "y)"
                    strAnswerBullets(25) = "z)"
                    Return strAnswerBullets
                Case PpNumberedBulletStyle.ppBulletAlphaLCPeriod
                    ReDim strAnswerBullets(25)
                    strAnswerBullets(0) = "a."
                    strAnswerBullets(1) = "b."
                    strAnswerBullets(2) = "c."
                    strAnswerBullets(3) = "d."
                    strAnswerBullets(4) = "e."
                    strAnswerBullets(5) = "f."
                    strAnswerBullets(6) = "g."
                    strAnswerBullets(7) = "h."
                    strAnswerBullets(8) = "i."
                    strAnswerBullets(9) = "j."
                    strAnswerBullets(10) = "k."
                    strAnswerBullets(11) = "l."
                    strAnswerBullets(12) = "m."
                    strAnswerBullets(13) = "n."
                    strAnswerBullets(14) = "o."
                    strAnswerBullets(15) = "p."
                    strAnswerBullets(16) = "q."
                    strAnswerBullets(17) = "r."
                    strAnswerBullets(18) = "s."
                    strAnswerBullets(19) = "t."
                    strAnswerBullets(20) = "u."
                    strAnswerBullets(21) = "v."
                    strAnswerBullets(22) = "w."
                    strAnswerBullets(23) = "x."
                    strAnswerBullets(24) = "y."
                    strAnswerBullets(25) = "z."
                    Return strAnswerBullets
                Case PpNumberedBulletStyle.ppBulletAlphaUCPeriod
                    ReDim strAnswerBullets(25)
                    strAnswerBullets(0) = "A."
                    strAnswerBullets(1) = "B."
                    strAnswerBullets(2) = "C."
                    strAnswerBullets(3) = "D."
                    strAnswerBullets(4) = "E."
                    strAnswerBullets(5) = "F."
                    strAnswerBullets(6) = "G."
                    strAnswerBullets(7) = "H."
                    strAnswerBullets(8) = "I."
                    strAnswerBullets(9) = "J."
                    strAnswerBullets(10) = "K."
                    strAnswerBullets(11) = "L."
                    strAnswerBullets(12) = "M."
                    strAnswerBullets(13) = "N."
                    strAnswerBullets(14) = "O."
                    strAnswerBullets(15) = "P."
                    strAnswerBullets(16) = "Q."
                    strAnswerBullets(17) = "R."
                    strAnswerBullets(18) = "S."
                    strAnswerBullets(19) = "T."
                    strAnswerBullets(20) = "U."
                    strAnswerBullets(21) = "V."
                    strAnswerBullets(22) = "W."
                    strAnswerBullets(23) = "X."
                    strAnswerBullets(24) = "Y."
                    strAnswerBullets(25) = "Z."
                    Return strAnswerBullets
                ' Numeric styles produce labels up to "26)", matching the 26 letters of the
                ' alphabetic styles.
                Case PpNumberedBulletStyle.ppBulletArabicParenRight
                    ReDim strAnswerBullets(25)
                    strAnswerBullets(0) = "1)"
                    strAnswerBullets(1) = "2)"
                    strAnswerBullets(2) = "3)"
                    strAnswerBullets(3) = "4)"
                    strAnswerBullets(4) = "5)"
                    strAnswerBullets(5) = "6)"
                    strAnswerBullets(6) = "7)"
                    strAnswerBullets(7) = "8)"
                    strAnswerBullets(8) = "9)"
                    strAnswerBullets(9) = "10)"
                    strAnswerBullets(10) = "11)"
                    strAnswerBullets(11) = "12)"
                    strAnswerBullets(12) = "13)"
                    strAnswerBullets(13) = "14)"
                    strAnswerBullets(14) = "15)"
                    strAnswerBullets(15) = "16)"
                    strAnswerBullets(16) = "17)"
                    strAnswerBullets(17) = "18)"
                    strAnswerBullets(18) = "19)"
                    strAnswerBullets(19) = "20)"
                    strAnswerBullets(20) = "21)"
                    strAnswerBullets(21) = "22)"
                    strAnswerBullets(22) = "23)"
                    strAnswerBullets(23) = "24)"
                    strAnswerBullets(24) = "25)"
                    strAnswerBullets(25) = "26)"
                    Return strAnswerBullets
                Case PpNumberedBulletStyle.ppBulletArabicPeriod
                    ReDim strAnswerBullets(25)
                    strAnswerBullets(0) = "1."
                    strAnswerBullets(1) = "2."
                    strAnswerBullets(2) = "3."
                    strAnswerBullets(3) = "4."
                    strAnswerBullets(4) = "5."
                    strAnswerBullets(5) = "6."
                    strAnswerBullets(6) = "7."
                    strAnswerBullets(7) = "8."
                    strAnswerBullets(8) = "9."
                    strAnswerBullets(9) = "10."
                    strAnswerBullets(10) = "11."
                    strAnswerBullets(11) = "12."
                    strAnswerBullets(12) = "13."
                    strAnswerBullets(13) = "14."
                    strAnswerBullets(14) = "15."
                    strAnswerBullets(15) = "16."
                    strAnswerBullets(16) = "17."
                    strAnswerBullets(17) = "18."
                    strAnswerBullets(18) = "19."
                    strAnswerBullets(19) = "20."
                    strAnswerBullets(20) = "21."
                    strAnswerBullets(21) = "22."
                    strAnswerBullets(22) = "23."
                    strAnswerBullets(23) = "24."
                    strAnswerBullets(24) = "25."
                    strAnswerBullets(25) = "26."
                    Return strAnswerBullets
            End Select
        End If

        ' Fallback when there is no answers shape or its style is not one of the five above: a
        ' slide with a "TPResults" shape gets bare numbers.
        oResultsShape = Common.GetShape(oSlide, "TPResults")
        If Not oResultsShape Is Nothing Then
            ' These labels have no trailing punctuation, unlike those taken from a bullet style.
            ReDim strAnswerBullets(25)
            strAnswerBullets(0) = "1"
            strAnswerBullets(1) = "2"
            strAnswerBullets(2) = "3"
            strAnswerBullets(3) = "4"
            strAnswerBullets(4) = "5"
            strAnswerBullets(5) = "6"
            strAnswerBullets(6) = "7"
            strAnswerBullets(7) = "8"
            strAnswerBullets(8) = "9"
            strAnswerBullets(9) = "10"
            strAnswerBullets(10) = "11"
            strAnswerBullets(11) = "12"
            strAnswerBullets(12) = "13"
            strAnswerBullets(13) = "14"
            strAnswerBullets(14) = "15"
            strAnswerBullets(15) = "16"
            strAnswerBullets(16) = "17"
            strAnswerBullets(17) = "18"
            strAnswerBullets(18) = "19"
            strAnswerBullets(19) = "20"
            strAnswerBullets(20) = "21"
            strAnswerBullets(21) = "22"
            strAnswerBullets(22) = "23"
            strAnswerBullets(23) = "24"
            strAnswerBullets(24) = "25"
            strAnswerBullets(25) = "26"
            Return strAnswerBullets
        End If


    End Function


End Class
