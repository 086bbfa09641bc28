' Sets up a team MVP slide on top of the shared leaderboard slide class. Setup stores the
' participant display, number to display and score calculation as slide tags. When the show
' advances, those tags go with a team MVP request over the pipe client. The results are then
' written straight into the named table, one row per result. ValidateSlide re-adds the table or
' demotes the slide when the table shape is gone.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Lorvonia.TTNamedPipe
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.TTNamedPipe.Messages
Public Class TPTeamMVPSlide
    Inherits TPLeaderBoardSlide

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Team MVP"
        End Get
    End Property

    Public Overrides ReadOnly Property SlideType() As ITPSlide.TPSlideType
        Get
            Return ITPSlide.TPSlideType.TeamMVPSlide
        End Get
    End Property


    Public Overrides Sub HandleSlideOpen()
        MyBase.HandleSlideOpen()
    End Sub


    Public Overrides Sub HandleSlideShowNextSlide()
        Dim oMsg As TTMessage = g_oPipeClient.CreateMessage(Messages.ClientMessages.GetTeamMVP)
        ' Asks for kDataPoints results; how many rows are shown is decided separately, from the
        ' NumberToDisplay tag below.
        oMsg.Value("Count") = kDataPoints
        oMsg.Value("ScoreCalculation") = _Slide.Tags.Item("ScoreCalculation")
        oMsg.Value("DisplayPointsLessThanOne") = _Slide.Tags.Item("DisplayPointsLessThanOne")
        oMsg.Value("ParticipantDisplay") = _Slide.Tags.Item("ParticipantDisplay")
        oMsg = g_oPipeClient.GetData(oMsg, 2000)
        Dim oResults As TTResults = GetResults(oMsg.Value("Results"))

        Dim iNumToDisplay As Integer
        ' An empty NumberToDisplay tag falls back to 10 rows.
        If _Slide.Tags.Item("NumberToDisplay") <> "" Then
            iNumToDisplay = CInt(_Slide.Tags.Item("NumberToDisplay"))
        Else
            iNumToDisplay = 10
        End If
        Dim oTable As PowerPoint.Table
        Dim oShape As PowerPoint.Shape
        oShape = Common.GetShape(_Slide, "TPLeaderBoardTable")
        ' If the table shape is missing or holds no table, nothing is written and only
        ' RefreshTable runs.
        If oShape IsNot Nothing Then
            If oShape.HasTable = True Then
                oTable = oShape.Table
                Dim iLoop As Integer
                ' Result iLoop goes to row iLoop + 2, leaving row 1 untouched, so the table needs
                ' at least NumberToDisplay + 1 rows. Column 1 gets Count, column 2 SecondaryName
                ' and column 3 Name.
                For iLoop = 0 To iNumToDisplay - 1
                    ' This block of code handles team scores
                    If oResults.Results.Count > iLoop Then
                        oTable.Cell(iLoop + 2, 1).Shape.TextFrame.TextRange.Text =
                            CStr(oResults.Result(iLoop).Count)
                        Dim sName As String
                        sName = oResults.Result(iLoop).SecondaryName
                        ' Names over 26 characters are cut to 24 plus an ellipsis, so a
                        ' 30-character name shows as 27 characters.
                        If sName.Length > 26 Then
                            sName = sName.Substring(0, 24) & "..."
                        End If
                        oTable.Cell(iLoop + 2, 2).Shape.TextFrame.TextRange.Text =
                            sName
                        sName = oResults.Result(iLoop).Name
                        ' Here the limit is 24, cut to 20 plus an ellipsis, so a 25-character name
                        ' becomes 23 characters.
                        If sName.Length > 24 Then
                            sName = sName.Substring(0, 20) & "..."
                        End If
                        oTable.Cell(iLoop + 2, 3).Shape.TextFrame.TextRange.Text =
                            sName
                    Else
                        ' Rows past the returned results are blanked so values from an earlier
                        ' showing do not remain.
                        oTable.Cell(iLoop + 2, 1).Shape.TextFrame.TextRange.Text = ""
                        oTable.Cell(iLoop + 2, 2).Shape.TextFrame.TextRange.Text = ""
                        oTable.Cell(iLoop + 2, 3).Shape.TextFrame.TextRange.Text = ""
                    End If

                Next
            End If
        End If
        RefreshTable()
    End Sub

    Public Overrides Sub Convert2008Slide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)
        _Slide = oSlide
        oSlide.Tags.Add("Type", ITPSlide.TPSlideType.TeamMVPSlide)

        ' Goes from the last shape down so deletions do not shift unvisited indices. The old MVP
        ' title gets the shared title name, and IsScores-tagged shapes are removed.
        For iShape As Integer = oSlide.Shapes.Count To 1 Step -1
            If oSlide.Shapes.Item(iShape).Name = "TPMVPTitle" Then
                oSlide.Shapes.Item(iShape).Name = "TPLeaderBoardTitle"
            ElseIf oSlide.Shapes.Item(iShape).Tags.Item("IsScores") <> "" Then
                oSlide.Shapes.Item(iShape).Delete()
            End If
        Next

        AddTable(ITPSlide.TPSlideType.TeamMVPSlide, oSlide)
        ' Count, display and score calculation all come from the participant-score settings, not
        ' the team ones.
        SetParticipantDisplay(g_oSettings.ParticipantInfo_ParticipantScores)
        oSlide.Tags.Add("NumberToDisplay", g_oSettings.ParticipantCount_ParticipantScores)
        SetScoringCalculation(g_oSettings.ScoreCalculation_ParticipantScores)
    End Sub

    Public Overrides Sub PopulateSlide(ByRef oSlide As Microsoft.Office.Interop.PowerPoint.Slide)

        MyBase.PopulateSlide(oSlide)
        Dim oShape As PowerPoint.Shape
        ' Expects the title as the first shape after the base population, then removes the second
        ' shape and adds the table in its place.
        oShape = oSlide.Shapes(1)
        oShape.TextFrame.TextRange.Text = "Team MVP"
        oShape.Name = "TPLeaderBoardTitle"

        oSlide.Shapes(2).Delete()

        AddTable(ITPSlide.TPSlideType.TeamMVPSlide, oSlide)
        SetParticipantDisplay(g_oSettings.ParticipantInfo_ParticipantScores)
        oSlide.Tags.Add("NumberToDisplay", g_oSettings.ParticipantCount_ParticipantScores)
        SetScoringCalculation(g_oSettings.ScoreCalculation_ParticipantScores)
    End Sub

    Public Overrides Sub ResetSlide()
        MyBase.ResetSlide()
    End Sub

    Public Overrides Sub ValidateSlide()
        Dim bReturn As Boolean

        Dim oShape As PowerPoint.Shape = Common.GetShape(_Slide, "TPLeaderBoardTable")
        If oShape IsNot Nothing Then bReturn = True

        If bReturn = False Then
            Dim iResult As DialogResult = CYVIRO.DradaVan.ShowForm("DraleZa requires the following corrections to be made to slide " & _Slide.SlideIndex & " for it to remain an interactive slide." & vbCrLf & vbCrLf & _
                                                "-must contain table" & vbCrLf & vbCrLf & _
                                                "Would you like DraleZa to automatically fix this slide?" & vbCrLf & _
                                                "(If you choose No, the slide will  be demoted to a non-interactive slide.", MsgBoxStyle.YesNo, "DraleZa")

            ' A No answer demotes the slide; any other answer re-adds the table.
            If iResult = DialogResult.No Then
                DemoteSlide()
            Else
                AddTable(ITPSlide.TPSlideType.TeamMVPSlide, _Slide)
            End If
        End If

    End Sub

End Class
