Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports System.Collections, System.Windows.Forms, System.IO


''' <summary>
''' BASE FOR COUNTDOWN SLIDE OBJECTS. SUBCLASSES SUPPLY COUNTDOWNTYPE. THIS CLASS ADDS THE TRIGGER
''' SHAPE, RUNS A ONE-SECOND TIMER AND AN OPTIONAL DIRECTSHOW SOUND, AND ENDS THE POLL AT ZERO.
''' </summary>
Public MustInherit Class TPCountdownTimer
    Inherits TPSlideObject
#Region "Variable Declarations"
    Public WithEvents tmrCountdown As New System.Windows.Forms.Timer
    Private iSecondsRemaining As Integer
    Private _CountdownText As PowerPoint.Shape
    ''' <summary>
    ''' KEPT UNTIL STOP OR ZERO SO THAT PAUSE CAN RESUME THE SAME PLAYBACK. NOTHING MEANS NO SOUND
    ''' IS PLAYING.
    ''' </summary>
    Private _SoundPlayer As QuartzTypeLib.FilgraphManager
    Private _IsPaused As Boolean = False
#End Region

#Region "Enums"
    Public Enum TPCountdownType As Long
        None = -1
        Square = 0
        Letter = 1
        Clock = 2
        Gemstone = 3
    End Enum
#End Region

#Region "Properties"
    Public MustOverride ReadOnly Property CountdownType() As TPCountdownType
    Public Overrides ReadOnly Property SlideObjectType() As iTPSlideObject.TPSlideObjectType
        Get
            Return iTPSlideObject.TPSlideObjectType.CountdownTimer
        End Get
    End Property
#End Region

#Region "Methods"
    Public Overrides Sub AddObject(ByVal oQuestion As Lorvonia.TTSessionLibrary.TTQuestion, ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        ' DELETE ANY EXISTING SHAPES
        Dim oCountdownShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPCountdown")
        ' LOOPS UNTIL NO SHAPE BY THIS NAME REMAINS, SO EVERY DUPLICATE LEFT ON THE SLIDE IS
        ' REMOVED.
        While Not oCountdownShape Is Nothing
            oCountdownShape.Delete()
            oCountdownShape = Common.GetShape(oSlide, "TPCountdown")
        End While

        Dim oCountdownTriggerShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPCountdownTrigger")
        While Not oCountdownTriggerShape Is Nothing
            oCountdownTriggerShape.Delete()
            oCountdownTriggerShape = Common.GetShape(oSlide, "TPCountdownTrigger")
        End While

        ' A 1 X 1 RECTANGLE IN THE TOP-LEFT CORNER. IT ONLY CARRIES THE CLICK EFFECT THAT THE
        ' OTHER ANIMATIONS FOLLOW.
        oCountdownTriggerShape = oSlide.Shapes.AddShape(MsoAutoShapeType.msoShapeRectangle, 0, 0, 1, 1)
        oCountdownTriggerShape.Name = "TPCountdownTrigger"

        AddAnimation(oCountdownTriggerShape, False)
    End Sub
    Public Overrides Sub FormatObject(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
    End Sub
    Public Overrides Sub AddAnimation(ByRef oCountdownTriggerShape As PowerPoint.Shape, ByVal bTriggerWithPrevious As Boolean)
        Dim i, iMovedCount As Int32
        Dim oSlide As PowerPoint.Slide = oCountdownTriggerShape.Parent
        Dim oEffect As PowerPoint.Effect
        Dim oChart As PowerPoint.Shape

        ' ALL OBJECTS SHOULD START AFTER THE COUNTDOWN, SO WE NEED TO ADD AN 'APPEAR'
        ' ON THE COUNTDOWN TO START OTHER ANIMATIONS
        oEffect = oSlide.TimeLine.MainSequence.AddEffect(oCountdownTriggerShape, PowerPoint.MsoAnimEffect.msoAnimEffectAppear, , PowerPoint.MsoAnimTriggerType.msoAnimTriggerOnPageClick)
        oChart = Common.GetShape(oSlide, "TPChart")

        ' IF WE ARE THE FIRST ITEM, SO MOVE BEFORE THE 'CHART'
        If Not oChart Is Nothing Then
            Dim oChartEffect As PowerPoint.Effect
            For Each oChartEffect In oSlide.TimeLine.MainSequence
                If oChartEffect.Shape.Name = "TPChart" Then
                    oEffect.MoveBefore(oChartEffect)
                    Exit For
                End If
            Next
        End If

        ' WALKS BACKWARDS AND MOVES EACH EFFECT WHOSE SHAPE IS TAGGED ISCAI TO THE END, ONE SLOT
        ' BEFORE THE LAST ONE MOVED. E.G. ORDER 1,2,3,4,5 WITH 2 AND 4 TAGGED BECOMES 1,3,5,2,4.
        ' TAGGED EFFECTS END UP LAST AND KEEP THEIR ORDER.
        For i = oSlide.TimeLine.MainSequence.Count To 1 Step -1
            If oSlide.TimeLine.MainSequence(i).Shape.Tags("IsCAI") = "True" Then
                oSlide.TimeLine.MainSequence(i).MoveTo(oSlide.TimeLine.MainSequence.Count - iMovedCount)
                iMovedCount = iMovedCount + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' TOGGLES. THE FIRST CALL PAUSES THE TIMER AND THE SOUND, AND THE NEXT CALL RESUMES BOTH FROM
    ''' WHERE THEY STOPPED.
    ''' </summary>
    Public Overridable Sub PauseCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        If _IsPaused = True Then
            _IsPaused = False
            If Not tmrCountdown Is Nothing Then tmrCountdown.Start()
            If Not _SoundPlayer Is Nothing Then
                _SoundPlayer.Run()
            End If
        Else
            _IsPaused = True
            If Not tmrCountdown Is Nothing Then tmrCountdown.Stop()
            If Not _SoundPlayer Is Nothing Then
                _SoundPlayer.Pause()
            End If
        End If
    End Sub
    ''' <summary>
    ''' RELEASES THE PLAYER, SO THE NEXT START RENDERS THE SOUND FILE AGAIN INSTEAD OF RESUMING IT.
    ''' </summary>
    Public Overridable Sub StopCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        If Not tmrCountdown Is Nothing Then
            tmrCountdown.Stop()
            iSecondsRemaining = 0
            _IsPaused = False
            If Not _SoundPlayer Is Nothing Then
                _SoundPlayer.Stop()
                _SoundPlayer = Nothing
            End If
        End If
    End Sub
    ''' <summary>
    ''' STORES THE TIME IN THE TAG THAT STARTCOUNTDOWNTIMER READS AND SHOWS IT ON THE CLOCK TEXT.
    ''' DOES NOTHING IF THE SLIDE HAS NO TPCOUNTDOWN SHAPE.
    ''' </summary>
    Public Overridable Sub SetTime(ByRef oSlide As PowerPoint.Slide, ByVal iSeconds As Integer)
        Dim i As Integer
        Dim oShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPCountdown")
        If Not oShape Is Nothing Then
            oShape.Tags.Add("TPCountdownSeconds", iSeconds)
            For i = 1 To oShape.GroupItems.Count
                If oShape.GroupItems(i).Name = "CountdownText" Then
                    oShape.GroupItems(i).TextFrame.TextRange.Text = iSeconds
                    Exit For
                End If
            Next
        End If
    End Sub
    Public Overridable Sub StartCountdownTimer(ByRef oSlide As PowerPoint.Slide, ByVal iTPSlideType As ITPSlide.TPSlideType)
        Dim i As Integer
        Dim iSeconds As Integer
        Dim oShape As PowerPoint.Shape = Common.GetShape(oSlide, "TPCountdown")
        Dim oBaseSlide As ITPSlide
        Dim oPollingSlide As TPPollingSlide

        If Not oShape Is Nothing Then
            oShape.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            ' AN EMPTY TAG MEANS NO TIME WAS SET, SO THE DEFAULT FROM SETTINGS IS USED.
            If oShape.Tags("TPCountdownSeconds") <> "" Then
                iSeconds = oShape.Tags("TPCountdownSeconds")
            Else
                iSeconds = ControlModule.g_oSettings.DefaultCountdownTime
            End If


            ' GET THE CLOCK MEMBER NOW, SINCE CHANGING TEXT DOESN'T LIKE OBJECTS BEING SEARCHED
            ' AFTER ANIMATION STARTS
            For i = 1 To oShape.GroupItems.Count
                If oShape.GroupItems(i).Name = "CountdownText" Then
                    _CountdownText = oShape.GroupItems(i)
                    Exit For
                End If
            Next

            If oShape.Tags("TPCountdownSound") <> "" AndAlso _
                File.Exists(oShape.Tags("TPCountdownSound")) Then

                ' CHECKS THAT FILE FORMAT (SOUND).
                If oShape.Tags("TPCountdownSound").ToUpper.EndsWith(".AIFF") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith(".AU") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith("MID") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith("MIDI") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith("MP3") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith("WAV") OrElse _
                    oShape.Tags("TPCountdownSound").ToUpper.EndsWith("WMA") Then

                    ' IF WE HAVEN'T STARTED A SOUND YET, THEN
                    If _SoundPlayer Is Nothing Then
                        Try
                                ' STARTS PLAYING THE SOUND THAT IS THE COUNTDOWN.
                                _SoundPlayer = New QuartzTypeLib.FilgraphManager
                                _SoundPlayer.RenderFile(oShape.Tags("TPCountdownSound"))
                                _SoundPlayer.Run()

                        Catch ex As Exception
                            ' IF THE FILE CANNOT BE RENDERED OR PLAYED, THE COUNTDOWN STILL RUNS,
                            ' WITHOUT SOUND.
                            _SoundPlayer = Nothing
                        End Try
                    End If
                End If
            End If

            ' THE TIMER STARTS ONLY WHEN THE SLIDE LOADS AS A TP SLIDE. OTHERWISE THE SHAPE IS
            ' SHOWN BUT NEVER COUNTS DOWN.
            oBaseSlide = TPSlides.LoadSlide(oSlide, False)
            If Not oBaseSlide Is Nothing Then
                oPollingSlide = oBaseSlide
                iSecondsRemaining = iSeconds
                _IsPaused = False
                ' ONE TICK PER SECOND. EACH TICK REMOVES ONE SECOND.
                tmrCountdown.Interval = 1000
                tmrCountdown.Start()
            End If
        End If
    End Sub
#End Region

#Region "Events"
    Private Sub tmrCountdown_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrCountdown.Tick
        ' THE TIMER STAYS OFF WHILE THE SLIDE IS UPDATED. IT IS TURNED BACK ON ONLY WHILE SECONDS
        ' REMAIN, SO IT STOPS FOR GOOD AT ZERO. E.G. FROM 3 THE TEXT SHOWS 2, THEN 1, AND THE
        ' THIRD TICK ENDS THE COUNTDOWN WITHOUT SHOWING 0.
        tmrCountdown.Enabled = False
        ' ALLOW THREAD SAFE CALL TO DECREMENT ON EACH TICK EVENT.
        System.Threading.Interlocked.Decrement(iSecondsRemaining)

        If iSecondsRemaining > 0 Then
            If Not _CountdownText Is Nothing Then
                ' ONLY NEED TO PREPEND THE ":" FOR THE CLOCK TIME FORMAT.

                If CountdownType = TPCountdownType.Clock Then
                    ' CHECKS IF THE COUNTDOWN HAS ONLY ONE DIGIT REMAINING.

                    If iSecondsRemaining < 10 Then
                        ' ADDS A ZERO TO THE BEGINNING OF THE COUNTDOWN.
                        _CountdownText.TextFrame.TextRange.Text = ":0" & iSecondsRemaining
                    Else
                        ' DISPLAYS THE COUNTDOWN.
                        _CountdownText.TextFrame.TextRange.Text = ":" & iSecondsRemaining
                    End If
                Else
                    ' DISPLAYS THE COUNTDOWN.
                    _CountdownText.TextFrame.TextRange.Text = iSecondsRemaining
                End If

                ' THREE-DIGIT VALUES USE A SMALLER FONT: 99 SHOWS AT 24 POINTS, 100 AND ABOVE AT
                ' 18.
                If (iSecondsRemaining < 100) Then
                    _CountdownText.TextFrame.TextRange.Font.Size = 24
                Else
                    _CountdownText.TextFrame.TextRange.Font.Size = 18
                End If

                If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                    Dim oSlide As TPPollingSlide = CType(TPSlides.g_oCurrentShowTPSlide, TPPollingSlide)
                End If
            End If

            tmrCountdown.Enabled = True
        Else
            ' IF THE COUNTDOWN HAS REACHED ZERO, THEN WE SHOULD CLOSE THE POLL IF APPLICABLE WHILE HIDING THE COUNTDOWN.
            tmrCountdown.Enabled = False

            ' THE POLL, SOUND, END TRIGGER AND COUNTDOWN SHAPE ARE HANDLED ONLY WHEN THE SLIDE NOW
            ' SHOWING IS A POLLING SLIDE.
            If Not TPSlides.g_oCurrentShowTPSlide Is Nothing AndAlso TPSlides.g_oCurrentShowTPSlide.IsPollingSlide Then
                Dim oPollingSlide As TPPollingSlide = CType(TPSlides.g_oCurrentShowTPSlide, TPPollingSlide)

                ' THE POLL MAY ALREADY HAVE ENDED WHEN THE COUNTDOWN TIMER REACHES ZERO.
                ' THIS CHECK PREVENTS ENDING IT TWICE, WHICH WOULD'VE
                ' RESULTED IN AN ERROR.
                If oPollingSlide.IsPolling Then
                    If (ControlModule.g_oSettings.AutoAdvanceAfterObjects = True) Then
                        ' CHECKS IF THE POLL SHOULD AUTO ADVANCE AFTER 
                        ' OBJECTS HAVE COMPLETED ANIMATION.

                        oPollingSlide.EndPolling(False, True)
                    Else
                        ' CLOSES THE CURRENT POLL THAT IS IN PROGRESS.
                        oPollingSlide.EndPolling(False, False)
                    End If
                End If

                If Not _SoundPlayer Is Nothing Then
                    ' IF A SOUND EFFECT IS PLAYING FOR THE COUNTDOWN,
                    ' THEN THE SOUND NEEDS TO BE STOPPED.

                    _SoundPlayer.Stop()
                    _SoundPlayer = Nothing
                End If

                ' RE-ENABLES THE POLL ENDING TRIGGER FOR THE NEXT POLL IN WHICH 
                ' THE COUNTDOWN OCCURRING.
                Dim oPollEndAnimation As PowerPoint.Effect
                Dim oPollEndShape As PowerPoint.Shape

                oPollEndShape = Common.GetShape(TPSlides.g_oCurrentShowTPSlide.PowerPointSlide, "TPEndPoll")
                If Not oPollEndShape Is Nothing Then
                    ' CHECKS IF THE OBJECT ISN'T NULL, WHICH EXISTS IF THERE'S A SMART ANSWER ANIMATION.
                    oPollEndAnimation = TPSlides.g_oCurrentShowTPSlide.PowerPointSlide.TimeLine.MainSequence.FindFirstAnimationFor(oPollEndShape)
                    ' WITH-PREVIOUS LETS THE END-POLL EFFECT PLAY WITHOUT WAITING FOR A CLICK.
                    oPollEndAnimation.Timing.TriggerType = PowerPoint.MsoAnimTriggerType.msoAnimTriggerWithPrevious
                End If

                ' HIDES THE CURRENT COUNTDOWN TO PREVENT INADVERTENT CLICKS.
                Dim oCountdownShape As PowerPoint.Shape = Common.GetShape(TPSlides.g_oCurrentShowTPSlide.PowerPointSlide, "TPCountdown")
                If Not oCountdownShape Is Nothing Then
                    oCountdownShape.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                End If

            End If
        End If
    End Sub
#End Region

End Class
