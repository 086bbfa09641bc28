' Builds two PowerPoint leaderboard slides from team scores that it requests through the global
' pipe client. The racing board writes its settings as slide tags when it is created or converted.
' On each call to HandleSlideShowNextSlide it reads those tags back, removes every shape except
' the title, fetches the team leaderboard and lays out one column per team: a picture, a name and
' a score. It then adds motion effects that raise each picture in proportion to its score,
' followed by effects that reveal the scores. The winner slide builds its content once, when it is
' populated, and then shows each team tied on the top cumulative score, one per click.
Imports System.IO
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core
Imports Lorvonia

#Region "TP Team Racing Board"
''' <summary>
''' Racing-style team leaderboard. Every shape except the one named TPLeaderBoardTitle is rebuilt on
''' each showing, so any state that must last has to live in the slide tags.
''' </summary>
Public Class TPTeamRacingBoard
    Inherits TPLeaderBoardSlide

#Region " Overriden NOT SHARABLE properties and methods "

#Region " Overriden NOT SHARABLE Properties "
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.RacingSlide
        End Get
    End Property
#End Region

#Region " Overriden NOT SHARABLE Methods "
    ''' <summary>
    ''' Takes over an existing slide and writes the same default tags as PopulateSlide. Enum values
    ''' are stored as integer text, which Enum.Parse in HandleSlideShowNextSlide can read back.
    ''' </summary>
    Public Overrides Sub Convert2008Slide(ByRef oSlide As PowerPoint.Slide)
        _Slide = oSlide
        Call oSlide.Tags.Add("Type", CType(ITPSlide.TPSlideType.RacingSlide, String))
        Call oSlide.Tags.Add("NumberToDisplay", g_oSettings.TeamDisplayCount)
        Call SetScoringCalculation(g_oSettings.ScoreCalculation_TeamScores)
        Call oSlide.Tags.Add("Animation", CStr(CType(Animation.Vertical, Integer)))
        Call oSlide.Tags.Add("AnimatedImage", g_oSettings.AnimatedImage)
        Call oSlide.Tags.Add("AnimationSpeed", CStr(CType(AnimationSpeed.Medium, Integer)))
    End Sub

    Public Overrides Sub ResetSlide()
        ' Runs backwards because each Delete renumbers the shapes after it, and a forward loop
        ' would skip shapes. Only the title shape survives.
        For Count As Integer = _Slide.Shapes.Count To 1 Step -1
            If _Slide.Shapes(Count).Name <> "TPLeaderBoardTitle" Then _Slide.Shapes(Count).Delete()
        Next
    End Sub

    Public Overrides Sub ApplySetting(ByVal [Setting] As String, ByVal Value As String)

        ' LCase makes the match case-insensitive. Only the picture path is stored here, and every
        ' other setting goes to the base class.
        Select Case LCase([Setting])
            Case "tpanimatedimage"
                Call _Slide.Tags.Add("AnimatedImage", Value)
            Case Else
                MyBase.ApplySetting([Setting], Value)
        End Select

    End Sub

#End Region

#End Region

#Region " Overriden SHARABLE properties and methods "

#Region " Overriden SHARABLE Properties "
    ''' <summary>
    ''' Rebuilds the racing display from live data each time it is called. The effects it adds make
    ''' a first click raise all pictures together and a second click reveal all the scores together.
    ''' </summary>
    Public Overrides Sub HandleSlideShowNextSlide()
        Dim bFirst As Boolean
        Dim dWeightedResultForScale As Double
        Dim dDefaultSize As Double = 30

        ' Clears the shapes left by a previous showing so that new ones do not pile up on top of
        ' them. The title is kept because the layout below measures from it.
        For Count As Integer = _Slide.Shapes.Count To 1 Step -1
            If _Slide.Shapes(Count).Name <> "TPLeaderBoardTitle" Then _Slide.Shapes(Count).Delete()
        Next

        Dim oAni As Animation
        Dim oAniSpeed As AnimationSpeed
        Dim iMaxDisplay As Integer
        Dim Results As TTSessionLibrary.TTResults

        ' Each tag falls back to a default when it is empty, which covers slides whose tags were
        ' never written.
        If _Slide.Tags.Item("NumberToDisplay") <> "" Then
            iMaxDisplay = CInt(_Slide.Tags.Item("NumberToDisplay"))
        Else
            iMaxDisplay = g_oSettings.TeamDisplayCount
        End If

        If _Slide.Tags.Item("Animation") <> "" Then
            oAni = CType([Enum].Parse(GetType(TPLeaderBoardSlide.Animation), _Slide.Tags.Item("Animation")), TPLeaderBoardSlide.Animation)
        Else
            oAni = TPLeaderBoardSlide.Animation.Vertical
        End If

        If _Slide.Tags.Item("AnimationSpeed") <> "" Then
            oAniSpeed = CType([Enum].Parse(GetType(TPLeaderBoardSlide.AnimationSpeed), _Slide.Tags.Item("AnimationSpeed")), TPLeaderBoardSlide.AnimationSpeed)
        Else
            oAniSpeed = TPLeaderBoardSlide.AnimationSpeed.Medium
        End If

        Dim oResult As TTSessionLibrary.TTResult

        Dim ImagePath As String

        Dim Message As TTNamedPipe.TTMessage

        Dim iTeamSizeOffset As Integer

        Dim sngWidth As Double
        Dim iTitleBarHeight As Integer

        Dim e As PowerPoint.Effect
        Dim shpImage As PowerPoint.Shape


        ' Uses the tagged picture only if the file exists. Otherwise it falls back to
        ' HotAirBalloon.png in the Resources folder next to the running assembly.
        If _Slide.Tags.Item("AnimatedImage") <> "" Then
            If File.Exists(_Slide.Tags.Item("AnimatedImage")) Then
                ImagePath = _Slide.Tags.Item("AnimatedImage")
            Else
                ImagePath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\Resources\HotAirBalloon.png"
            End If
        Else
            ImagePath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\HotAirBalloon.png"
        End If

        Dim oResults As TTSessionLibrary.TTResults

        ' Asks for kDataPoints team entries using the score calculation stored on the slide.
        Message = g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.GetTeamLeaderboard)
        Message.Value("Count") = kDataPoints
        Message.Value("ScoreCalculation") = _Slide.Tags.Item("ScoreCalculation")
        Message.Value("DisplayPointsLessThanOne") = "True"

        ' 2000 is passed as the wait for the reply, and the reply's Results value is then parsed
        ' into result objects.
        Message = g_oPipeClient.GetData(Message, 2000)
        oResults = GetResults(Message.Value("Results"))

        ' Example: if 5 teams are requested but only 3 come back, iMaxDisplay becomes 3, so the
        ' layout and the indexing below stay within the returned list.
        If oResults.Results.Count < iMaxDisplay Then iMaxDisplay = oResults.Results.Count 'Handle the case where not enough results returned
        Results = oResults.ShowTopResults(iMaxDisplay, False)
        If Results Is Nothing Then Exit Sub

        ' The highest count becomes the denominator for the rise heights, so the leading team
        ' rises the full available distance.
        Results.SortByName()
        oResult = Results.Highest

        If oResult IsNot Nothing Then dWeightedResultForScale = oResult.Count
        oResult = Results.Lowest
        If oResult IsNot Nothing Then sngWidth = oResult.Count
        Select Case oAni
            Case TPLeaderBoardSlide.Animation.Horizontal
                Select Case iMaxDisplay
                    Case 1
                    Case 2
                    Case 3
                    Case 4
                    Case 5
                End Select
            Case TPLeaderBoardSlide.Animation.Vertical
                ' The gap between columns shrinks as teams are added. A count above 5 matches no
                ' case and leaves the gap at 0.
                Select Case iMaxDisplay
                    Case 1
                        iTeamSizeOffset = 250
                    Case 2
                        iTeamSizeOffset = 100
                    Case 3
                        iTeamSizeOffset = 30
                    Case 4
                        iTeamSizeOffset = 20
                    Case 5
                        iTeamSizeOffset = 10
                End Select
                iTitleBarHeight = 10
                Dim sngImageHeight As Double
                Dim slHeight As Double
                Dim TitleShape As PowerPoint.Shape
                Dim iImageOffsetFromTitle As Double
                Dim TeamTextBox As PowerPoint.Shape
                Dim ScoreTextBox As PowerPoint.Shape

                ' The slide width is split into n columns with n+1 gaps. Example: for a slide 720
                ' wide with 3 teams, (720 - 4*30) / 3 = 200 per column.
                sngWidth = (PPApp.ActivePresentation.PageSetup.SlideWidth - ((iMaxDisplay + 1) * iTeamSizeOffset)) / iMaxDisplay
                ' Pictures are square: each one is as tall as its column is wide.
                sngImageHeight = sngWidth
                ' This is the top of each picture, which leaves room beneath it for the two text
                ' rows and the title-bar allowance.
                slHeight = PPApp.ActivePresentation.PageSetup.SlideHeight - (2 * dDefaultSize) - iTitleBarHeight - sngImageHeight

                TitleShape = Common.GetShape(_Slide, "TPLeaderBoardTitle")

                If TitleShape IsNot Nothing Then
                    ' This is how far a picture can rise before it reaches the bottom of the
                    ' title. Without a title shape, it may rise to the top of the slide.
                    iImageOffsetFromTitle = slHeight - (TitleShape.Top + TitleShape.Height)
                Else
                    iImageOffsetFromTitle = slHeight
                End If

                ' Column iCounter starts at iCounter*gap + (iCounter-1)*width. For iCounter = 1
                ' that is just the gap, so both branches place shapes by the same formula.
                For iCounter As Integer = 1 To iMaxDisplay
                    If iCounter = 1 Then
                        ScoreTextBox = _Slide.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, iTeamSizeOffset, PPApp.ActivePresentation.PageSetup.SlideHeight - (dDefaultSize), sngWidth, dDefaultSize)
                        ' The score box sits at SlideHeight - 30 and the team box at SlideHeight -
                        ' (60 - 10), that is SlideHeight - 50.
                        TeamTextBox = _Slide.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, iTeamSizeOffset, PPApp.ActivePresentation.PageSetup.SlideHeight - ((2 * dDefaultSize) - iTitleBarHeight), sngWidth, dDefaultSize)
                        shpImage = _Slide.Shapes.AddPicture(ImagePath, Office.MsoTriState.msoTrue, Office.MsoTriState.msoTrue, iTeamSizeOffset, slHeight, sngWidth, sngImageHeight)
                    Else
                        ScoreTextBox = _Slide.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, (iCounter * iTeamSizeOffset) + (iCounter - 1) * sngWidth, PPApp.ActivePresentation.PageSetup.SlideHeight - (dDefaultSize), sngWidth, dDefaultSize)
                        TeamTextBox = _Slide.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, (iCounter * iTeamSizeOffset) + (iCounter - 1) * sngWidth, PPApp.ActivePresentation.PageSetup.SlideHeight - ((2 * dDefaultSize) - iTitleBarHeight), sngWidth, dDefaultSize)
                        shpImage = _Slide.Shapes.AddPicture(ImagePath, Office.MsoTriState.msoTrue, Office.MsoTriState.msoTrue, (iCounter * iTeamSizeOffset) + (iCounter - 1) * sngWidth, slHeight, sngWidth, sngImageHeight)
                    End If
                    'Standard stuff names and colour and the whole schmick

                    If ScoreTextBox IsNot Nothing Then
                        ScoreTextBox.Name = String.Concat("TPScore", iCounter)
                        ScoreTextBox.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                        ScoreTextBox.TextFrame.TextRange.Font.Bold = Office.MsoTriState.msoTrue
                        ' Scores are shown rounded to two decimal places, and entries are taken in
                        ' the order that SortByName left them.
                        ScoreTextBox.TextFrame.TextRange.Text = Math.Round(Results.Result(iCounter - 1).Count, 2)
                    End If

                    If TeamTextBox IsNot Nothing Then
                        TeamTextBox.Name = String.Concat("TPTeam", iCounter)
                        TeamTextBox.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                        TeamTextBox.TextFrame.TextRange.Font.Bold = Office.MsoTriState.msoTrue
                        TeamTextBox.TextFrame.TextRange.Text = Results.Results(iCounter - 1).Name
                    End If

                    If shpImage IsNot Nothing Then
                        shpImage.Name = String.Concat("TPImage", iCounter)
                        e = Nothing
                        If iCounter = 1 Then
                            ' Only teams with a positive score get a rise. The first column's rise
                            ' starts on a click, and the others start with the previous effect, so
                            ' every rise plays at once.
                            If Results.Results(iCounter - 1).Count > 0 Then e = _Slide.TimeLine.MainSequence.AddEffect(shpImage, PowerPoint.MsoAnimEffect.msoAnimEffectPathUp, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick)
                        Else
                            If Results.Results(iCounter - 1).Count > 0 Then e = _Slide.TimeLine.MainSequence.AddEffect(shpImage, PowerPoint.MsoAnimEffect.msoAnimEffectPathUp, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerWithPrevious)
                        End If

                        If e IsNot Nothing Then
                            ' Effect durations are in seconds, from 5 for Slowest down to 0.5 for
                            ' Fastest.
                            Select Case oAniSpeed
                                Case TPLeaderBoardSlide.AnimationSpeed.Slowest
                                    e.Behaviors.Item(1).Timing.Duration = 5
                                Case TPLeaderBoardSlide.AnimationSpeed.Slow
                                    e.Behaviors.Item(1).Timing.Duration = 3
                                Case TPLeaderBoardSlide.AnimationSpeed.Medium
                                    e.Behaviors.Item(1).Timing.Duration = 2
                                Case TPLeaderBoardSlide.AnimationSpeed.Fast
                                    e.Behaviors.Item(1).Timing.Duration = 1
                                Case TPLeaderBoardSlide.AnimationSpeed.Fastest
                                    e.Behaviors.Item(1).Timing.Duration = 0.5
                            End Select

                            ' The motion path is given as a fraction of the slide height. Example:
                            ' a travel distance of 270 on a 540-high slide gives 0.5; a team
                            ' scoring 40 against a top score of 80 gives 0.5 * 0.5 = 0.25, so it
                            ' rises a quarter of the slide.
                            Dim dHeightScale As Double = iImageOffsetFromTitle / PPApp.ActivePresentation.PageSetup.SlideHeight
                            Dim dWeightedScoreScale As Double = Results.Results(iCounter - 1).Count / dWeightedResultForScale

                            e.Behaviors.Item(1).MotionEffect.Path = String.Concat("M 0 0 L 0", -1 * (dWeightedScoreScale * dHeightScale))
                        End If
                    End If
                Next iCounter

                ' These effects are added after all the rises, so the scores appear on the next
                ' click. The first TPScore shape found is triggered by the click and the rest
                ' appear with it.
                For iCounter As Integer = 1 To _Slide.Shapes.Count
                    If _Slide.Shapes(iCounter).Name.StartsWith("TPScore") Then
                        If bFirst = False Then
                            bFirst = True
                            e = _Slide.TimeLine.MainSequence.AddEffect(_Slide.Shapes(iCounter), PowerPoint.MsoAnimEffect.msoAnimEffectAppear, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick)
                        Else
                            e = _Slide.TimeLine.MainSequence.AddEffect(_Slide.Shapes(iCounter), PowerPoint.MsoAnimEffect.msoAnimEffectAppear, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerWithPrevious)
                        End If
                    End If
                Next iCounter
        End Select

    End Sub

    ''' <summary>
    ''' Sets up a new racing slide. The base class's first shape becomes the title that the other
    ''' methods look up by name, and the default tags are written for HandleSlideShowNextSlide to
    ''' read.
    ''' </summary>
    Public Overrides Sub PopulateSlide(ByRef oSlide As PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)
        Dim shp As PowerPoint.Shape = oSlide.Shapes.Item(1)
        shp.TextFrame.TextRange.Text = "Team Racing Scores"
        shp.Name = "TPLeaderBoardTitle"
        ' The second shape from the base layout is removed, so only the title remains before the
        ' slide is shown.
        oSlide.Shapes.Item(2).Delete()
        Call oSlide.Tags.Add("NumberToDisplay", g_oSettings.TeamDisplayCount)
        Call SetScoringCalculation(g_oSettings.ScoreCalculation_TeamScores)
        Call oSlide.Tags.Add("Animation", CStr(CType(Animation.Vertical, Integer)))
        Call oSlide.Tags.Add("AnimatedImage", g_oSettings.AnimatedImage)
        Call oSlide.Tags.Add("AnimationSpeed", CStr(CType(AnimationSpeed.Medium, Integer)))
    End Sub

#End Region

#End Region

End Class
#End Region

#Region " TPTeamWinnerSlide "
''' <summary>
''' Single-screen winner announcement. All of its shapes and effects are created once, in
''' PopulateSlide.
''' </summary>
Public Class TPTeamWinnerSlide
    Inherits TPLeaderBoardSlide

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Team Winner"
        End Get
    End Property
    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.TeamWinnerSlide
        End Get
    End Property

    ''' <summary>
    ''' Left empty, so whatever PopulateSlide built is shown without being refreshed from new data.
    ''' </summary>
    Public Overrides Sub HandleSlideShowNextSlide()

    End Sub

    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)

        Dim shp As PowerPoint.Shape

        shp = oSlide.Shapes.Item(1)
        shp.TextFrame.TextRange.Text = "Winner!"
        shp.TextFrame.TextRange.Font.Bold = Office.MsoTriState.msoTrue
        shp.Name = "TPLeaderBoardTitle"
        oSlide.Shapes.Item(2).Delete()

        Dim sngImageHeight As Double
        Dim sngImageWidth As Double
        Dim sngHorizontalCenter As Double
        Dim Results As TTSessionLibrary.TTResults

        Dim ImagePath As String

        ' Reads the picture path from the global settings rather than from a slide tag, with the
        ' same fallback file.
        If g_oSettings.AnimatedImage <> "" Then
            If File.Exists(g_oSettings.AnimatedImage) Then
                ImagePath = g_oSettings.AnimatedImage
            Else
                ImagePath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\Resources\HotAirBalloon.png"
            End If
        Else
            ImagePath = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\Resources\HotAirBalloon.png"
        End If


        Dim e As PowerPoint.Effect
        Dim shpImage As PowerPoint.Shape

        Dim sngTopOffset As Double

        Dim vertAllign As Double = 20
        sngImageHeight = 220
        sngImageWidth = 220
        'Center the image on the title

        sngHorizontalCenter = shp.Top + shp.Height + vertAllign
        ' AddPicture takes Left and then Top. Here sngTopOffset is the left edge that centres the
        ' 220-wide picture horizontally (for a slide 720 wide, 360 - 110 = 250), and
        ' sngHorizontalCenter is the top, 20 below the title.
        sngTopOffset = ((PPApp.ActivePresentation.PageSetup.SlideWidth / 2)) - sngImageWidth / 2
        shpImage = _Slide.Shapes.AddPicture(ImagePath, Office.MsoTriState.msoTrue, Office.MsoTriState.msoTrue, sngTopOffset, sngHorizontalCenter, sngImageWidth, sngImageHeight)
        ' The picture appears on the first click.
        e = _Slide.TimeLine.MainSequence.AddEffect(shpImage, PowerPoint.MsoAnimEffect.msoAnimEffectAppear, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick)

        Dim Message As TTNamedPipe.TTMessage

        Message = ControlModule.g_oPipeClient.CreateMessage(TTNamedPipe.Messages.ClientMessages.GetTeamLeaderboard)
        Message.Value("Count") = kDataPoints
        ' Winners are always judged by cumulative score, whatever team score calculation is set
        ' elsewhere.
        Message.Value("ScoreCalculation") = TTSessionLibrary.TTResultScoreCalculation.Cumulative
        Message.Value("DisplayPointsLessThanOne") = "True"

        Message = ControlModule.g_oPipeClient.GetData(Message, 2000)
        Results = ControlModule.GetResults(Message.Value("Results"))
        ' If no results come back, the slide keeps only the title and the picture.
        If Results Is Nothing Then Exit Sub

        Results.SortByName()
        Dim iWinners As Integer

        Dim shpWinner As PowerPoint.Shape
        ' Every team whose score equals the highest gets its own text box, so ties produce several
        ' winners. Example: scores 50, 80 and 80 give Team1 and Team2.
        For iTemp As Integer = 0 To Results.Results.Count - 1
            If Results.Results(iTemp).Count = Results.Highest.Count Then
                iWinners += 1
                ' All winner boxes share one spot: full slide width, 20 below the picture, as tall
                ' as the title and in the title's font.
                shpWinner = _Slide.Shapes.AddTextbox(Office.MsoTextOrientation.msoTextOrientationHorizontal, 0, shpImage.Top + shpImage.Height + vertAllign, PPApp.ActivePresentation.PageSetup.SlideWidth, shp.Height)
                shpWinner.Name = String.Concat("Team", iWinners)
                shpWinner.TextFrame.TextRange.ParagraphFormat.Alignment = PowerPoint.PpParagraphAlignment.ppAlignCenter
                shpWinner.TextFrame.TextRange.Text = String.Concat(Results.Results(iTemp).Name, ": ", System.Math.Round(Results.Results(iTemp).Count, 2))
                shpWinner.TextFrame.TextRange.Font.Name = shp.TextFrame.TextRange.Font.Name
                shpWinner.TextFrame.TextRange.Font.Size = shp.TextFrame.TextRange.Font.Size
                shpWinner.TextFrame.TextRange.Font.Bold = Office.MsoTriState.msoTrue
                ' The first winner appears together with the picture.
                If iWinners = 1 Then
                    e = _Slide.TimeLine.MainSequence.AddEffect(shpWinner, PowerPoint.MsoAnimEffect.msoAnimEffectAppear, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerWithPrevious)
                Else
                    Dim PreviousWinner As PowerPoint.Shape = Common.GetShape(_Slide, String.Concat("Team", iWinners - 1))

                    If PreviousWinner IsNot Nothing Then
                        ' Each later winner takes a click: the previous winner, found by its TeamN
                        ' name, fades out as an exit effect, and then the new one appears after it
                        ' in the same place.
                        e = _Slide.TimeLine.MainSequence.AddEffect(PreviousWinner, PowerPoint.MsoAnimEffect.msoAnimEffectFade, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick)
                        e.Exit = Office.MsoTriState.msoTrue
                        e = Nothing
                        e = _Slide.TimeLine.MainSequence.AddEffect(shpWinner, PowerPoint.MsoAnimEffect.msoAnimEffectAppear, PowerPoint.MsoAnimateByLevel.msoAnimateLevelNone, PowerPoint.MsoAnimTriggerType.msoAnimTriggerAfterPrevious)
                    End If
                End If
            End If
        Next
    End Sub

End Class
#End Region
