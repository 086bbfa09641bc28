''' <summary>
''' Adds a Demote Slide button to PowerPoint's Thumbnails right-click command bar, removes it,
''' switches its visibility, and passes its clicks to the slide currently being edited. The
''' WithEvents field links the created button to the Click handler.
''' </summary>
Module TPRightClick

    Public WithEvents btnDemoteSlide As Microsoft.Office.Core.CommandBarButton

    Public Sub BuildRightClickItems()
        ' The new control is cast to CommandBarButton so the WithEvents field can receive its
        ' Click events.
        btnDemoteSlide = CType( _
            PPApp.CommandBars("Thumbnails").Controls.Add( _
            Microsoft.Office.Core.MsoControlType.msoControlButton, , , , ), _
            Microsoft.Office.Core.CommandBarButton)
        With btnDemoteSlide
            .Caption = "Demote Slide"
            .DescriptionText = "Demote Slide"
            .Tag = "Demote Slide"
            .BeginGroup = True
            .FaceId = 4356
            .Visible = True
        End With
    End Sub
    Public Sub DeleteRightClickItems()
        ' Any error raised while removing controls is swallowed.
        Try
            ' With the field set, only that button is deleted; otherwise every Thumbnails control
            ' captioned Demote Slide is removed.
            If Not btnDemoteSlide Is Nothing Then
                btnDemoteSlide.Visible = False
                btnDemoteSlide.Delete()
            Else
                ' Counting down keeps deletions from shifting indexes still to visit.
                For nIndex As Integer = PPApp.CommandBars("Thumbnails").Controls.Count To 1 Step -1
                    If PPApp.CommandBars("Thumbnails").Controls(nIndex).Caption = "Demote Slide" Then
                        PPApp.CommandBars("Thumbnails").Controls(nIndex).Visible = False
                        PPApp.CommandBars("Thumbnails").Controls(nIndex).Delete()
                    End If
                Next
            End If

        Catch pEx As Exception

        End Try
    End Sub

    Public Sub HidePollingItems()
        ' Needs BuildRightClickItems to have set the field, as there is no Nothing check.
        btnDemoteSlide.Visible = False
    End Sub

    Public Sub ShowPollingItems()
        btnDemoteSlide.Visible = True
    End Sub

    Private Sub btnDemoteSlide_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles btnDemoteSlide.Click
        If Not g_oCurrentEditTPSlide Is Nothing Then
            ' Only polling and leaderboard slides are demoted; other slides, or no current slide,
            ' make the click do nothing.
            If (g_oCurrentEditTPSlide.IsPollingSlide = True) Then
                Dim pollSlide As TPPollingSlide = CType(g_oCurrentEditTPSlide, TPPollingSlide)
                pollSlide.DemoteSlide()
            ElseIf (g_oCurrentEditTPSlide.IsLeaderBoardSlide = True) Then
                Dim leaderBoardSlide As TPLeaderBoardSlide = CType(g_oCurrentEditTPSlide, TPLeaderBoardSlide)
                leaderBoardSlide.DemoteSlide()
            End If
        End If
    End Sub
End Module
