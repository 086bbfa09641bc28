' Adds correct answer indicators, prompts, response counters, stats, countdown timers, grids and
' charts to the add-in's own slides. Each Insert routine picks the target slides and hands each
' one to a private Add helper. The helper loads the slide with TPSlides.LoadSlide and goes on only
' for a polling slide that reports support for that kind of object. InsertChart differs: it can
' first convert ordinary PowerPoint slides, asking once before converting any slide whose layout
' is not a text or object layout. It also opens the settings pane when exactly one slide is
' selected and no slide is being edited.
Imports Microsoft.Office.Interop

Module TPSlideObjects
    ''' <summary>
    ''' Target choice, shared by every Insert routine. When no slide show is running, a given slide
    ''' is used alone, otherwise each slide in the current selection is used. During a show, a given
    ''' slide is used, otherwise the slide on view in the first slide show window.
    ''' </summary>
    Public Sub InsertCorrectAnswerIndicator(ByVal iTPCAIType As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddCAI(iTPCAIType, oSlide)
            Else
                ' oSlide is ByRef and serves as the loop variable. The caller's variable therefore
                ' ends up holding the last selected slide.
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddCAI(iTPCAIType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddCAI(iTPCAIType, oSlide)
            Else
                AddCAI(iTPCAIType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub

    ''' <summary>
    ''' LoadSlide returns Nothing for a slide the add-in does not manage. Such slides, and managed
    ''' slides that are not polling slides, are passed over without error. The indicator is added
    ''' with the slide's own slide type.
    ''' </summary>
    Private Sub AddCAI(ByVal iTPCAIType As TPCorrectAnswerIndicator.TPCorrectAnswerIndicatorType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            ' Unlike prompts, counters, timers and grids, indicators are gated by their own
            ' support flag rather than SupportsObjects.
            If oTPPollingSlide.SupportsCorrectAnswerIndicator Then
                oTPPollingSlide.AddCorrectAnswerIndicator(oTPPollingSlide.SlideType, iTPCAIType)
            End If
        End If
    End Sub

    Public Sub InsertPrompt(ByVal iTPPromptType As TPPrompts.TPPromptType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddPrompt(iTPPromptType, oSlide)
            Else
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddPrompt(iTPPromptType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddPrompt(iTPPromptType, oSlide)
            Else
                AddPrompt(iTPPromptType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub

    Private Sub AddPrompt(ByVal iTPPromptType As TPPrompts.TPPromptType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            ' Prompts, response counters, countdown timers and grids all share the SupportsObjects
            ' check.
            If oTPPollingSlide.SupportsObjects Then
                oTPPollingSlide.AddPrompt(oTPPollingSlide.SlideType, iTPPromptType)
            End If
        End If
    End Sub

    Public Sub InsertResponseCounters(ByVal iResponserCounterType As TPResponseCounter.TPResponseCounterType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddResponseCounter(iResponserCounterType, oSlide)
            Else
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddResponseCounter(iResponserCounterType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddResponseCounter(iResponserCounterType, oSlide)
            Else
                AddResponseCounter(iResponserCounterType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub

    Private Sub AddResponseCounter(ByVal iResponserCounterType As TPResponseCounter.TPResponseCounterType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            If oTPPollingSlide.SupportsObjects Then
                oTPPollingSlide.AddResponseCounter(oTPPollingSlide.SlideType, iResponserCounterType)
            End If
        End If
    End Sub

    Public Sub InsertStats(ByVal iStatsType As TPStats.TPStatsType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddStat(iStatsType, oSlide)
            Else
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddStat(iStatsType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddStat(iStatsType, oSlide)
            Else
                AddStat(iStatsType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub
    Private Sub AddStat(ByVal iStatsType As TPStats.TPStatsType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            ' Stats have a separate SupportsStats flag, so a slide can accept other objects yet
            ' refuse stats.
            If oTPPollingSlide.SupportsStats Then
                oTPPollingSlide.AddStat(oTPPollingSlide.SlideType, iStatsType)
            End If
        End If
    End Sub


    Public Sub InsertCountdownTimer(ByVal iTPCountdownType As TPCountdownTimer.TPCountdownType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddTimer(iTPCountdownType, oSlide)
            Else
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddTimer(iTPCountdownType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddTimer(iTPCountdownType, oSlide)
            Else
                AddTimer(iTPCountdownType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub

    Private Sub AddTimer(ByVal iTPCountdownType As TPCountdownTimer.TPCountdownType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            If oTPPollingSlide.SupportsObjects Then
                oTPPollingSlide.AddCountdownTimer(oTPPollingSlide.SlideType, iTPCountdownType)
            End If
        End If
    End Sub

    Public Sub InsertGrid(ByVal iTPGridType As TPGrids.TPGridType, ByRef oSlide As PowerPoint.Slide)
        If Common.PPApp.SlideShowWindows.Count = 0 Then
            If Not oSlide Is Nothing Then
                AddGrid(iTPGridType, oSlide)
            Else
                For Each oSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
                    AddGrid(iTPGridType, oSlide)
                Next
            End If
        Else
            If Not oSlide Is Nothing Then
                AddGrid(iTPGridType, oSlide)
            Else
                AddGrid(iTPGridType, Common.PPApp.SlideShowWindows.Item(1).View.Slide)
            End If
        End If
    End Sub

    Private Sub AddGrid(ByVal iTPGridType As TPGrids.TPGridType, ByRef oSlide As PowerPoint.Slide)
        Dim oTPSlide As DraleZa.ITPSlide
        Dim oTPPollingSlide As DraleZa.TPPollingSlide

        oTPSlide = TPSlides.LoadSlide(oSlide, False)

        If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
            oTPPollingSlide = oTPSlide
            If oTPPollingSlide.SupportsObjects Then
                oTPPollingSlide.AddGrid(oTPPollingSlide.SlideType, iTPGridType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works only on the current selection, with no single-slide parameter. bAllShow ensures the
    ''' warning dialog appears at most once per call. bCancel records a No answer so later non-text
    ''' slides are skipped.
    ''' </summary>
    Public Sub InsertChart(ByVal iChartType As ITPChart.TPChartType)
        Dim oPSlide As PowerPoint.Slide = Nothing
        Dim oTPSlide As ITPSlide
        Dim bConvert As Boolean
        Dim bAllShow As Boolean = True
        Dim bCancel As Boolean = False
        Dim oForm As frmInsertChartWarning
        Dim oTPPollingSlide As TPPollingSlide
        Dim oMCQuestion As Lorvonia.TTSessionLibrary.MultiChoiceQuestion

        For Each oPSlide In Common.PPApp.ActiveWindow.Selection.SlideRange
            bConvert = False

            oTPSlide = DraleZa.TPSlides.LoadSlide(oPSlide, False)

            ' A slide the add-in does not yet manage must be converted first. Example with three
            ' selected slides, two title-only and one text layout. The first title-only slide
            ' raises the dialog; on Yes it is converted and the second is converted silently. On
            ' No both are skipped, but the text-layout slide is still converted, because that
            ' branch does not check bCancel.
            If oTPSlide Is Nothing Then
                If oPSlide.Layout <> PowerPoint.PpSlideLayout.ppLayoutText AndAlso oPSlide.Layout <> PowerPoint.PpSlideLayout.ppLayoutObject Then
                    If Not bCancel Then
                        If bAllShow Then
                            bAllShow = False
                            oForm = New frmInsertChartWarning()
                            If oForm.ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                bConvert = TPSlides.ConvertPowerPointSlide(oPSlide, iChartType)
                            Else
                                bCancel = True
                            End If
                            oForm.Dispose()
                        Else
                            bConvert = TPSlides.ConvertPowerPointSlide(oPSlide, iChartType)
                        End If
                    End If
                Else
                    ' Text and object layouts are converted without any warning.
                    bConvert = TPSlides.ConvertPowerPointSlide(oPSlide, iChartType)
                End If
                ' The slide is reloaded so a successful conversion yields a polling slide; after a
                ' skip or failed conversion it stays Nothing.
                oTPSlide = DraleZa.TPSlides.LoadSlide(oPSlide, False)
            End If

            If Not oTPSlide Is Nothing AndAlso oTPSlide.IsPollingSlide Then
                oTPPollingSlide = oTPSlide
                ' Only multiple choice, true/false, short answer and numeric slides get a chart,
                ' whether they were just converted or already existed.
                If oTPPollingSlide.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide OrElse oTPPollingSlide.SlideType = ITPSlide.TPSlideType.TrueFalse OrElse oTPPollingSlide.SlideType = ITPSlide.TPSlideType.ShortAnswerSlide OrElse oTPPollingSlide.SlideType = ITPSlide.TPSlideType.NumericSlide Then
                    oTPPollingSlide.AddChart(oTPPollingSlide.SlideType, iChartType)
                End If
                ' Only slides converted in this pass get the default bullet style. The style is
                ' set both on the question and on the slide, then saved, so the two agree.
                If bConvert Then
                    If oTPPollingSlide.SlideType = ITPSlide.TPSlideType.MultiChoiceSlide OrElse oTPPollingSlide.SlideType = ITPSlide.TPSlideType.TrueFalse Then
                        oMCQuestion = oTPPollingSlide.Question
                        oMCQuestion.BulletStyle = ControlModule.g_oSettings.DefaultBulletStyle
                        oTPPollingSlide.SetBulletStyle(ControlModule.g_oSettings.DefaultBulletStyle)
                        oTPPollingSlide.SaveSlide()
                    End If
                End If
            End If
        Next
        ' Nothing is opened in the settings pane when a slide is already being edited or when
        ' several slides are selected.
        If TPSlides.g_oCurrentEditTPSlide Is Nothing Then
            If Common.PPApp.ActiveWindow.Selection.SlideRange.Count = 1 Then
                TPSlides.g_oCurrentEditTPSlide = DraleZa.TPSlides.LoadSlide(Common.PPApp.ActiveWindow.Selection.SlideRange(1), False)
                If Not TPSlides.g_oCurrentEditTPSlide Is Nothing Then
                    Common.g_frmQuestionSettingsPane.ShowTPSlide(TPSlides.g_oCurrentEditTPSlide)
                End If
            End If
        End If
    End Sub

End Module
