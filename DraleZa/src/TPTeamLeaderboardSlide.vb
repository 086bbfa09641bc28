' Sets up a team leaderboard slide on top of the shared leaderboard slide class. Its display
' count, score calculation and negative-points choice are stored as slide tags. They come from the
' global settings when a slide is populated or converted, or one at a time through ApplySetting.
' When the show advances, those tags go with a team leaderboard request over the pipe client, and
' the base class draws the reply.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe.Messages
Public Class TPTeamLeaderboardSlide
    Inherits TPLeaderBoardSlide

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Team Leaderboard"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.TeamLeaderboardSlide
        End Get
    End Property

    Public Overrides Sub ApplySetting(ByVal Setting As String, ByVal Value As String)
        ' Setting names match case-insensitively, and Value is converted with CInt or CBool, so a
        ' value of the wrong form throws here; unknown names go to the base class.
        Select Case LCase(Setting)
            Case "tpteamdisplaycount"
                _Slide.Tags.Add("NumberToDisplay", CInt(Value))
            Case "tpincludeteamswithnegativepoints"
                _Slide.Tags.Add("DisplayPointsLessThanOne", CBool(Value))
            Case "tpscorecalculation_teamscores"
                SetScoringCalculation(CInt(Value))
            Case Else
                MyBase.ApplySetting(Setting, Value)
        End Select
    End Sub


    Public Overrides Sub HandleSlideOpen()
        MyBase.HandleSlideOpen()
    End Sub

    Public Overrides Sub HandleSlideShowNextSlide()
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.GetTeamLeaderboard)
        ' Count asks for kDataPoints results, not the NumberToDisplay tag; the other two values
        ' are read back from tags written during setup.
        oMsg.Value("Count") = kDataPoints
        oMsg.Value("ScoreCalculation") = _Slide.Tags.Item("ScoreCalculation")
        oMsg.Value("DisplayPointsLessThanOne") = _Slide.Tags.Item("DisplayPointsLessThanOne")
        ' The reply replaces the request message, and its Results value is parsed by GetResults
        ' before the base class draws it.
        oMsg = g_oPipeClient.GetData(oMsg, 2000)
        Dim oResults As TTResults = GetResults(oMsg.Value("Results"))
        DisplayResults(oResults)
        RefreshTable()
    End Sub

    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        _Slide = oSlide
        oSlide.Tags.Add("Type", ITPSlide.TPSlideType.TeamLeaderboardSlide)

        ' Walks the shapes from last to first, so deleting one does not shift the indices of
        ' shapes not yet visited.
        For iShape As Integer = oSlide.Shapes.Count To 1 Step -1
            ' Renames the old title so lookups by TPLeaderBoardTitle find it; shapes with a
            ' non-empty IsScores tag are removed before AddTable adds the table.
            If oSlide.Shapes.Item(iShape).Name = "TPBoardTitle" Then
                oSlide.Shapes.Item(iShape).Name = "TPLeaderBoardTitle"
            ElseIf oSlide.Shapes.Item(iShape).Tags.Item("IsScores") <> "" Then
                oSlide.Shapes.Item(iShape).Delete()
            End If
        Next

        AddTable(ITPSlide.TPSlideType.TeamLeaderboardSlide, oSlide)
        oSlide.Tags.Add("NumberToDisplay", g_oSettings.TeamDisplayCount)
        SetScoringCalculation(g_oSettings.ScoreCalculation_TeamScores)
        oSlide.Tags.Add("DisplayPointsLessThanOne", g_oSettings.IncludeTeamsWithNegativePoints)
    End Sub

    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        MyBase.PopulateSlide(oSlide)
        Dim oShape As PowerPoint.Shape
        ' Assumes the base population leaves the title as the first shape; the second shape is
        ' then deleted and the table added in its place.
        oShape = oSlide.Shapes(1)
        oShape.TextFrame.TextRange.Text = "Team Scores"
        oShape.Name = "TPLeaderBoardTitle"

        oSlide.Shapes(2).Delete()

        AddTable(ITPSlide.TPSlideType.TeamLeaderboardSlide, oSlide)
        oSlide.Tags.Add("NumberToDisplay", g_oSettings.TeamDisplayCount)
        SetScoringCalculation(g_oSettings.ScoreCalculation_TeamScores)
        oSlide.Tags.Add("DisplayPointsLessThanOne", g_oSettings.IncludeTeamsWithNegativePoints)

    End Sub

    Public Overrides Sub ResetSlide()
        MyBase.ResetSlide()
    End Sub

    Public Overrides Sub ValidateSlide()
        Dim bReturn As Boolean

        Dim oShape As PowerPoint.Shape
        oShape = Common.GetShape(_Slide, "TPLeaderBoardTable")
        If oShape IsNot Nothing Then bReturn = True

        ' Only a missing TPLeaderBoardTable shape triggers the prompt; answering No demotes the
        ' slide, and any other answer re-adds the table.
        If bReturn = False Then
            Dim iResult As DialogResult = CYVIRO.DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                "-must contain table" & vbCrLf & vbCrLf & _
                                                "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa")
            If iResult = DialogResult.No Then
                DemoteSlide()
            Else
                AddTable(ITPSlide.TPSlideType.TeamLeaderboardSlide, _Slide)
            End If
        End If
    End Sub

End Class
