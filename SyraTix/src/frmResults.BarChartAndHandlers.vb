' Draws flat or three-dimensional bars for the form and handles its window, panel, mouse and menu
' events. DrawBarChart builds each bar as a GDI+ path from a baseline origin, using a depth vector
' from TranslatePoint. When m_bRightToLeft is set it mirrors x against pnlChart's width, and it
' returns a column rectangle of the kind pnlChart_MouseDown hit-tests in oSeriesPaths. A bar click
' stores a 1-based answer number in iAnswerCorrect, which ToggleCorIncor uses to flip that
' answer's correctness and rescore. The format menu items keep one check mark in step with
' m_Settings.AWChartValueFormat, and TogglePercentCount cycles them unless edit mode has cleared
' m_CanToggleResultType. bFlip and m_bRightToLeft are shared by the drawing code and
' TranslatePoint, and decide whether bars grow up or down and which side they start from.
#Region "Imports"

Imports System.Threading.Thread
Imports Lorvonia.TTSessionLibrary
Imports Lorvonia.Anywhere.TTUtils
Imports Lorvonia.Anywhere.TTUtils.FileUtils
Imports SyraTix.Common

#End Region

Partial Public Class frmResults
    Inherits System.Windows.Forms.Form

#Region "Methods"

    ''' <summary>
    ''' Corners are integer Points, so each Double size is rounded when a Point or Rectangle is
    ''' built. With bFlip set the bar rises toward smaller Y values. The flat or 3D case is chosen
    ''' by whether the depth vector moves the origin by at least one pixel after rounding.
    ''' </summary>
    Public Function DrawBarChart(ByVal dHeight As Double, ByVal dWidth As Double, _
                             ByVal oColor As Color, ByVal oOrigin As Point, _
                             ByVal dAngle As Double, ByVal dDepth As Double, _
                             ByRef e As System.Windows.Forms.PaintEventArgs) _
    As System.Drawing.Rectangle
        'Draw a bar chart of the requested dimensions,from 0,0 at the requested color

        Dim oBottomLeft As New Point()
        Dim oTopLeft As New Point()
        Dim oTopRight As New Point()
        Dim oSideBottomRight As New Point
        Dim oSideTopRight As New Point
        Dim oTopEllipse As New Point
        Dim oPath As New System.Drawing.Drawing2D.GraphicsPath
        Dim oTranslatedPoint As New Point
        Dim oSideColor As New Color

        ' The darker colour is 70% of each channel, e.g. (200,100,50) gives (140,70,35). The
        ' three-argument FromArgb makes it fully opaque whatever oColor's alpha is.
        oSideColor = Color.FromArgb(oColor.R * 0.7, oColor.G * 0.7, oColor.B * 0.7)

        oTranslatedPoint = oOrigin
        ' Zero angle with zero depth skips translation. A nonzero depth at angle 0 still shifts
        ' the point right by the full depth, since cos 0 is 1.
        If dAngle <> 0 Or dDepth <> 0 Then
            oTranslatedPoint = TranslatePoint(oOrigin, dAngle, dDepth)
        End If
        ' The test compares the rounded point, not dDepth. At angle 45 with depth 0.5 each offset
        ' is about 0.35, which rounds to 0, so the flat bar is drawn.
        If oTranslatedPoint.X = oOrigin.X AndAlso oTranslatedPoint.Y = oOrigin.Y Then
            If m_bRightToLeft Then
                ' When Me.Height is 0, at most oBottomLeft is set and the other corners stay at
                ' their (0,0) default.
                If Me.Height <> 0 Then
                    If bFlip Then
                        ' Mirrored x is pnlChart.Width minus the left-to-right x. With panel width
                        ' 400, origin X 50 and dWidth 30, the bar spans x 320 to 350.
                        oBottomLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y)
                        oTopLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y - dHeight)
                        oTopRight = New Point(pnlChart.Width - oOrigin.X, oOrigin.Y - dHeight)
                    Else
                        ' Without bFlip the bar grows downward, toward larger Y.
                        oBottomLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y)
                        oTopLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y + dHeight)
                        oTopRight = New Point(pnlChart.Width - oOrigin.X, oOrigin.Y + dHeight)
                    End If
                Else
                    If bFlip Then
                        oBottomLeft = New Point(pnlChart.Width - (oOrigin.X + Me.Width), oOrigin.Y)
                    End If

                End If

                'The rectangle
                Dim oRectangle As New RectangleF(oTopRight.X, oTopRight.Y, oTopRight.X - oTopLeft.X, oBottomLeft.Y - oTopLeft.Y)
                'if the height is zero at least draw blank lines 
                If oRectangle.Height = 0 Then
                    ' A zero height leaves a degenerate path along the baseline. It is stroked
                    ' with a 2-pixel pen in the bar's own colour, so an empty answer still shows a
                    ' mark.
                    oPath.AddLines(New PointF() {New Point(pnlChart.Width - oOrigin.X, oOrigin.Y), oBottomLeft, oTopLeft, oTopRight, New Point(pnlChart.Width - oOrigin.X, oOrigin.Y)})
                    Dim p As New Pen(oColor, 2)
                    e.Graphics.DrawPath(p, oPath)
                    p.Dispose()
                Else
                    ' Both gradient ends are oColor, so the brush paints a solid fill.
                    Dim oFill As New Drawing2D.LinearGradientBrush(oRectangle, oColor, oColor, Drawing2D.LinearGradientMode.Vertical)
                    oPath.AddLines(New PointF() {New Point(pnlChart.Width - oOrigin.X, oOrigin.Y), oBottomLeft, oTopLeft, oTopRight, New Point(pnlChart.Width - oOrigin.X, oOrigin.Y)})

                    Dim p As New Pen(Color.Black, 2)
                    ' The outline is stroked before the fill, so the fill covers the inner half of
                    ' the 2-pixel border. The 3D branch strokes after filling instead.
                    e.Graphics.DrawPath(p, oPath)
                    e.Graphics.FillPath(oFill, oPath)
                    p.Dispose()
                    oFill.Dispose()
                End If
                oPath.Dispose()

                ' The rectangle runs from the panel top (Y 0) down to the baseline. Here Left is
                ' the bar's right edge, which is why the right-to-left test in pnlChart_MouseDown
                ' accepts X from Left minus Width up to Left. With the numbers above, Left is 350
                ' and a click at X 330 is inside.
                Return New Rectangle(pnlChart.Width - oOrigin.X, 0, dWidth, oOrigin.Y)
            Else
                If Me.Height <> 0 Then
                    If bFlip Then
                        oBottomLeft = New Point(oOrigin.X + dWidth, oOrigin.Y)
                        oTopLeft = New Point(oOrigin.X + dWidth, oOrigin.Y - dHeight)
                        oTopRight = New Point(oOrigin.X, oOrigin.Y - dHeight)
                    Else
                        oBottomLeft = New Point(oOrigin.X + dWidth, oOrigin.Y)
                        oTopLeft = New Point(oOrigin.X + dWidth, oOrigin.Y + dHeight)
                        oTopRight = New Point(oOrigin.X, oOrigin.Y + dHeight)
                    End If
                Else
                    If bFlip Then
                        oBottomLeft = New Point(oOrigin.X + Me.Width, oOrigin.Y)
                    End If

                End If

                'The rectangle
                Dim oRectangle As New RectangleF(oTopRight.X, oTopRight.Y, oTopRight.X - oTopLeft.X, oBottomLeft.Y - oTopLeft.Y)
                'if the height is zero at least draw blank lines 
                If oRectangle.Height = 0 Then
                    oPath.AddLines(New PointF() {oOrigin, oBottomLeft, oTopLeft, oTopRight, oOrigin})
                    Dim p As New Pen(oColor, 2)
                    e.Graphics.DrawPath(p, oPath)
                    p.Dispose()
                Else
                    Dim oFill As New Drawing2D.LinearGradientBrush(oRectangle, oColor, oColor, Drawing2D.LinearGradientMode.Vertical)
                    oPath.AddLines(New PointF() {oOrigin, oBottomLeft, oTopLeft, oTopRight, oOrigin})

                    Dim p As New Pen(Color.Black, 2)
                    e.Graphics.DrawPath(p, oPath)
                    e.Graphics.FillPath(oFill, oPath)
                    p.Dispose()
                    oFill.Dispose()
                End If
                oPath.Dispose()

                ' The column spans from the panel top to the baseline with the bar's width, so a
                ' click above a short bar still falls inside it.
                Return New Rectangle(oOrigin.X, 0, dWidth, oOrigin.Y)
            End If
        Else
            ' The 3D bar is built here only when bFlip is set. The front face stays at the origin,
            ' while the side and top are offset by oTranslatedPoint minus oOrigin.
            If bFlip Then
                If m_bRightToLeft Then
                    oBottomLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y)
                    oSideBottomRight = New Point(pnlChart.Width - (oTranslatedPoint.X + dWidth), oTranslatedPoint.Y)
                    oSideTopRight = New Point(pnlChart.Width - (oTranslatedPoint.X + dWidth), oTranslatedPoint.Y - dHeight)
                    oTopEllipse = New Point(pnlChart.Width - oTranslatedPoint.X, oTranslatedPoint.Y - dHeight)
                    oTopRight = New Point(pnlChart.Width - oOrigin.X, oOrigin.Y - dHeight)
                    oTopLeft = New Point(pnlChart.Width - (oOrigin.X + dWidth), oOrigin.Y - dHeight)
                Else
                    ' Example: origin (50,300), dWidth 30, dHeight 100, translation (+17,-10). The
                    ' front corners are (50,300), (80,300), (80,200) and (50,200); the back edge
                    ' runs from (97,290) to (97,190); the top's far-left corner is (67,190).
                    oBottomLeft = New Point(oOrigin.X + dWidth, oOrigin.Y)
                    oSideBottomRight = New Point(oTranslatedPoint.X + dWidth, oTranslatedPoint.Y)
                    oSideTopRight = New Point(oTranslatedPoint.X + dWidth, oTranslatedPoint.Y - dHeight)
                    oTopEllipse = New Point(oTranslatedPoint.X, oTranslatedPoint.Y - dHeight)
                    oTopRight = New Point(oOrigin.X, oOrigin.Y - dHeight)
                    oTopLeft = New Point(oOrigin.X + dWidth, oOrigin.Y - dHeight)
                End If

                'The rectangle
                Dim oRectangle As RectangleF
                Dim oBrush As Drawing2D.LinearGradientBrush
                If m_bRightToLeft Then
                    ' The gradient box spans the whole silhouette: width is dWidth plus the x
                    ' offset, height is dHeight plus the upward offset. In the example that is 47
                    ' by 110, and the width comes out positive in both directions.
                    oRectangle = New RectangleF(oTopRight.X, oTopEllipse.Y, oTopRight.X - oSideTopRight.X, oBottomLeft.Y - oSideTopRight.Y)
                    ' In vertical mode the colour fades from oColor at the top to the darker
                    ' oSideColor at the bottom.
                    oBrush = New Drawing2D.LinearGradientBrush(oRectangle, oColor, oSideColor, Drawing2D.LinearGradientMode.Vertical)
                Else
                    oRectangle = New RectangleF(oTopRight.X, oTopEllipse.Y, oSideTopRight.X - oTopRight.X, oBottomLeft.Y - oSideTopRight.Y)
                    oBrush = New Drawing2D.LinearGradientBrush(oRectangle, oColor, oSideColor, Drawing2D.LinearGradientMode.Vertical)
                End If

                If m_bRightToLeft Then
                    ' The outline traces the silhouette only: front bottom, side bottom, back
                    ' edge, top back edge and front left edge, closing at the origin.
                    oPath.AddLines(New PointF() {New Point(pnlChart.Width - oOrigin.X, oOrigin.Y), _
                               oBottomLeft, oSideBottomRight, _
                               oSideTopRight, _
                               oTopEllipse, _
                               oTopRight, _
                               New Point(pnlChart.Width - oOrigin.X, oOrigin.Y)})

                Else

                    'Draw the shape from the origin to bottom left,-ve x,-ve y
                    oPath.AddLines(New PointF() {oOrigin, _
                               oBottomLeft, oSideBottomRight, _
                               oSideTopRight, _
                               oTopEllipse, _
                               oTopRight, _
                               oOrigin})

                End If

                Dim p As New Pen(Color.Black, 2)
                ' Filling first keeps the full 2-pixel black outline visible over the fill.
                e.Graphics.FillPath(oBrush, oPath)
                e.Graphics.DrawPath(p, oPath)
                'Side 
                oPath.Reset()
                ' These are the interior edges between front, top and side. Consecutive AddLine
                ' calls in one figure are joined end to start, and each line here starts where the
                ' last ended or retraces it. Reordering them could add a stray segment.
                oPath.AddLine(oTopRight, oTopLeft)
                oPath.AddLine(oBottomLeft, oTopLeft)
                oPath.AddLine(oTopLeft, oSideTopRight)
                e.Graphics.DrawPath(p, oPath)
                p.Dispose()
                oBrush.Dispose()
                oPath.Dispose()

                If m_bRightToLeft Then
                    ' The width includes the side's x depth, e.g. 30 + 17 = 47, so clicks on the
                    ' side also hit.
                    Return New Rectangle(pnlChart.Width - oOrigin.X, 0, dWidth + (oTranslatedPoint.X - oOrigin.X), oOrigin.Y)
                Else
                    Return New Rectangle(oOrigin.X, 0, dWidth + (oTranslatedPoint.X - oOrigin.X), oOrigin.Y)
                End If

            End If
        End If
        ' Reached only when the point moved and bFlip is False. Nothing is drawn, and the function
        ' ends with an empty Rectangle.
        oPath.Dispose()

    End Function


    ''' <summary>
    ''' Splits dLength into x and y legs by the law of sines. The triangle's angles are dAngle, 90
    ''' minus dAngle and the right angle, so the divisor is sin 90, about 1. That makes dX about
    ''' cos(dAngle)·dLength and dY about sin(dAngle)·dLength. At 30 degrees and length 20 these are
    ''' 17.32 and 10, rounded to 17 and 10 in the Point. A Double angle from a caller is narrowed to
    ''' Single.
    ''' </summary>
    Private Function TranslatePoint(ByVal oPoint As Point, ByVal dAngle As Single, ByVal dLength As Double) As Point
        'Input :  oPoint the point to be translated
        '         dAngle the angle - in degrees clockwise from the positive x axis
        '                that we should translate the point
        'Output : A translated point - in the shape of a point

        Dim dPerpAngle As Single
        Dim dHypotenuseAngle As Double
        Dim dOppositeAngle As Double
        Dim dRightAngle As Double

        dPerpAngle = 90 - dAngle

        ' This is sin(pi/2) apart from Single rounding in DegreesToRadians, so dividing by it
        ' barely changes the other terms.
        dHypotenuseAngle = Math.Sin(Math.PI - DegreesToRadians(dAngle) - DegreesToRadians(dPerpAngle))

        dOppositeAngle = Math.Sin(DegreesToRadians(dAngle))

        dRightAngle = Math.Sin(DegreesToRadians(dPerpAngle))

        'Find the length of the perpendicular x component of the line
        'From oPoint to the translated point where dLength is the hypotenuse
        Dim dX As Double = (dRightAngle / dHypotenuseAngle) * dLength
        Dim dY As Double = (dOppositeAngle / dHypotenuseAngle) * dLength

        ' With bFlip the y offset is subtracted, so depth points up the screen to match upward
        ' bars: (50,300) at 30 degrees and length 20 becomes (67,290).
        If bFlip Then
            Return (New Point(oPoint.X + dX, oPoint.Y - dY))
        Else
            Return (New Point(oPoint.X + dX, oPoint.Y + dY))
        End If


    End Function

    ''' <summary>
    ''' Returns the X of oZeroPoint after translation. At angle 0 it returns 0, whereas DrawBarChart
    ''' shifts by the full depth at angle 0 through TranslatePoint.
    ''' </summary>
    Private Function xTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double
        If dAngle <> 0 Then
            Return TranslatePoint(oZeroPoint, dAngle, dLength).X
        Else : Return 0
        End If

    End Function


    ''' <summary>
    ''' Returns the translated point's Y, which includes oZeroPoint's own Y, with a sign that
    ''' follows bFlip. Angle 0 again short-circuits to 0.
    ''' </summary>
    Private Function yTranslationForAngle(ByVal dAngle As Double, ByVal dLength As Double) As Double
        If dAngle <> 0 Then
            Return TranslatePoint(oZeroPoint, dAngle, dLength).Y
        Else : Return 0
        End If

    End Function


    ''' <summary>
    ''' The result is narrowed to Single, roughly 7 significant digits, which is the rounding seen
    ''' in TranslatePoint's trigonometry.
    ''' </summary>
    Private Function DegreesToRadians(ByVal siDegree As Single) As Single
        Return 0.017453292519943295 * siDegree
        'degree * pi / 180
    End Function

#End Region

    Private Sub frmResults_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    ''' <summary>
    ''' While the main form is visible, closing by the user only hides this window. The chart button
    ''' and flag are cleared so they match the hidden state. With no main form, a hidden one, or an
    ''' exit or shutdown, the close goes ahead.
    ''' </summary>
    Private Sub frmResults_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not IsNothing(m_ofrmMain) AndAlso e.CloseReason = CloseReason.UserClosing Then
            If m_ofrmMain.Visible = True Then
                m_ofrmMain.btnCharts.Selected = False
                m_ofrmMain.b_ShowCharts = False
                Me.Visible = False
                e.Cancel = True
            End If
        End If

    End Sub


    Private Sub frmResults_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'These need to be set for flicker free drawing in Xp
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        SetFormDimensions()
        DrawText()

        If Not m_oQuestion Is Nothing Then
            ' Short-answer questions get an extra UpdateText call at load; pnlChart_Paint draws no
            ' bars for them.
            If Me.m_oQuestion.TPQuestionType = eQuestionType.Shortanswer Then UpdateText()
        End If


        'Make the form location every time the same on startup
        Dim x As Integer = Screen.PrimaryScreen.WorkingArea.Width() - Me.Width
        ' The default position is the primary screen's working-area bottom-right corner. A
        ' 1920x1040 area and a 400x300 form give (1520, 740).
        Dim y As Integer = Screen.PrimaryScreen.WorkingArea.Height() - Me.Height

        With Me
            .Location = New Point(x, y)
            ' This runs after the default is set, so any Location it assigns replaces the corner
            ' position.
            m_Settings.LoadFormLocation(Me)
            m_bCaptureChartSize = True
            ToggleMenu(m_Settings.DisplayChartMenu)
        End With

    End Sub

    Private Sub frmResults_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

    End Sub

    Private Sub frmResults_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Refresh invalidates and repaints at once, so the custom-drawn chart is redrawn for the
        ' new size.
        Me.Refresh()

    End Sub

    Private Sub frmResults_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

    End Sub


    ''' <summary>
    ''' Hit-tests clicks against oSeriesPaths, whose index is used as the answer index. In edit
    ''' mode, a left or right click on a bar flips that answer's correctness at once. Otherwise a
    ''' right click opens cmsRightClick, and its menu item applies the change later through the
    ''' stored iAnswerCorrect.
    ''' </summary>
    Private Sub pnlChart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlChart.MouseDown

        Dim bSeriesClicked As Boolean = False

        ' Dual charts for a linked question, and the session editor, take no click edits.
        If Not m_oLinkedQuestion Is Nothing Then Return

        If m_IsSessionEditor Then Return

        Dim iAnswer As Integer

        If m_bEditMode = True Then
            If (e.Button = Windows.Forms.MouseButtons.Right OrElse e.Button = Windows.Forms.MouseButtons.Left) Then
                ' If no bar matches, the loop ends with iAnswer equal to Count, so the index is
                ' used only when bSeriesClicked is set. The left-to-right test uses
                ' Rectangle.Contains, which excludes the right and bottom edges. The right-to-left
                ' test includes both ends.
                For iAnswer = 0 To oSeriesPaths.Count - 1
                    If m_bRightToLeft = False Then
                        If oSeriesPaths.Item(iAnswer).Contains(e.X, e.Y) = True Then
                            bSeriesClicked = True
                            Exit For
                        End If
                    ElseIf (e.X <= oSeriesPaths.Item(iAnswer).Left And e.X >= oSeriesPaths.Item(iAnswer).Left - oSeriesPaths.Item(iAnswer).Width And (e.Y >= oSeriesPaths.Item(iAnswer).Top And e.Y <= oSeriesPaths.Item(iAnswer).Bottom)) Then
                        bSeriesClicked = True
                        Exit For
                    End If
                Next
                If (bSeriesClicked = True) Then
                    ' Stored 1-based: the third bar gives iAnswer 2 and iAnswerCorrect 3, and
                    ' ToggleCorIncor subtracts 1 again.
                    iAnswerCorrect = iAnswer + 1
                    ToggleCorIncor()
                End If
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Right Then
                If m_oQuestion Is Nothing Then Exit Sub
                ' Right-click marking applies only to questions that are neither essay nor summary
                ' and are not group assignments.
                If m_oQuestion.TPQuestionType <> eQuestionType.Essay Then
                    If m_oQuestion.TPQuestionType = eQuestionType.Summary Then
                        Exit Sub
                    Else
                        If m_oQuestion.Base.GroupAssignment Then
                            Exit Sub
                        End If
                        For iAnswer = 0 To oSeriesPaths.Count - 1
                            If m_bRightToLeft = False Then
                                If oSeriesPaths.Item(iAnswer).Contains(e.X, e.Y) = True Then
                                    bSeriesClicked = True
                                    Exit For
                                End If
                            ElseIf (e.X <= oSeriesPaths.Item(iAnswer).Left And e.X >= oSeriesPaths.Item(iAnswer).Left - oSeriesPaths.Item(iAnswer).Width And (e.Y >= oSeriesPaths.Item(iAnswer).Top And e.Y <= oSeriesPaths.Item(iAnswer).Bottom)) Then
                                bSeriesClicked = True
                                Exit For
                            End If
                        Next
                        If (bSeriesClicked = True) Then
                            iAnswerCorrect = iAnswer + 1
                            If Not m_oQuestion Is Nothing Then
                                ' The caption offers the opposite of the answer's current state,
                                ' numbered from 1. DirectCast throws unless the question
                                ' implements ITTMultiChoiceQuestion.
                                If DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(iAnswer).IsCorrect = True Then
                                    cmsRightClick.Items.Item(0).Text = DisplayString(My.Resources.Main.MarkIncorrect, iAnswer + 1)
                                Else
                                    cmsRightClick.Items.Item(0).Text = DisplayString(My.Resources.Main.MarkCorrect, iAnswer + 1)
                                End If
                            Else
                                cmsRightClick.Items.Item(0).Text = DisplayString(My.Resources.Main.MarkCorrect, iAnswer + 1)
                            End If
                            If m_bRightToLeft = False Then
                                cmsRightClick.Show(Me, New Point(e.X, e.Y))
                            Else
                                ' For right-to-left the menu is placed at Me.Width minus the click
                                ' X.
                                cmsRightClick.Show(Me, New Point(Me.Width - e.X, e.Y))
                            End If
                        End If
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Short-answer charts are painted on pnlFIBNumericChart instead, and a linked question
    ''' switches to the dual-chart drawing.
    ''' </summary>
    Private Sub pnlChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlChart.Paint
        If Not Me.m_oQuestion Is Nothing Then
            If Me.m_oQuestion.TPQuestionType <> eQuestionType.Shortanswer Then
                If m_oLinkedQuestion Is Nothing Then
                    Call DrawRect(e, Nothing)
                Else
                    DrawDualCharts(e)
                End If
            End If
        End If
    End Sub

    Private Sub pnlFIBNumericChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFIBNumericChart.Paint
        If Not Me.m_oQuestion Is Nothing Then
            If (Me.m_oQuestion.TPQuestionType = eQuestionType.Shortanswer OrElse Me.m_oQuestion.TPQuestionType = eQuestionType.DemographicQuestionWithText) Then
                ' The panel is passed so DrawRect draws into it; pnlChart_Paint passes Nothing
                ' instead.
                Call DrawRect(e, Me.pnlFIBNumericChart)
            End If
        End If
    End Sub

    Private Sub pnlDemographicsChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlDemographicsChart.Paint
        If Not Me.m_oQuestion Is Nothing Then
            ' This panel is painted for any loaded question, whatever its type.
            Call DrawRect(e, Me.pnlDemographicsChart)
        End If
    End Sub

    Private Sub btnToggle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggle.Click
        If m_bRightToLeft Then

            ' The button's right edge is mirrored across pnlChart's width and the menu opens
            ' BelowLeft. With width 400, button X 10 and button width 24, the anchor is X 366.
            cmsToggle.Show(pnlMenu, New Point(pnlChart.Width - btnToggle.Location.X - btnToggle.Width, btnToggle.Location.Y + btnToggle.Height), System.Windows.Forms.ToolStripDropDownDirection.BelowLeft)
        Else
            cmsToggle.Show(pnlMenu, New Point(btnToggle.Location.X, btnToggle.Location.Y + btnToggle.Height), System.Windows.Forms.ToolStripDropDownDirection.BelowRight)
        End If

    End Sub

    Private Sub btnChangeDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDisplay.Click
        If m_bRightToLeft Then

            cmsChangeDisplay.Show(pnlMenu, New Point(pnlChart.Width - btnChangeDisplay.Location.X - btnChangeDisplay.Width, btnChangeDisplay.Location.Y + btnChangeDisplay.Height), System.Windows.Forms.ToolStripDropDownDirection.BelowLeft)
        Else
            cmsChangeDisplay.Show(pnlMenu, New Point(btnChangeDisplay.Location.X, btnChangeDisplay.Location.Y + btnChangeDisplay.Height), System.Windows.Forms.ToolStripDropDownDirection.BelowRight)
        End If

    End Sub

    Private Sub btnEditMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMode.Click
        ToggleEditMode()
    End Sub

    Public Sub ToggleEditMode()

        ' Entering edit mode disables both menu buttons and clears m_CanToggleResultType, which
        ' TogglePercentCount checks; leaving restores them. UpdateData then reruns with the
        ' current question so the chart reflects the mode.
        If (m_bEditMode = True) Then
            btnToggle.Enabled = True
            m_CanToggleResultType = True
            btnChangeDisplay.Enabled = True
            btnEditMode.Selected = False
            m_bEditMode = False
        Else
            btnToggle.Enabled = False
            m_CanToggleResultType = False
            btnChangeDisplay.Enabled = False
            btnEditMode.Selected = True
            m_bEditMode = True
        End If

        If Not m_oQuestion Is Nothing Then
            UpdateData(m_oQuestion, Nothing, True)
        End If

    End Sub


    Private Sub SetAsCorrectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsCorrectToolStripMenuItem.Click

        ToggleCorIncor()

    End Sub

    ''' <summary>
    ''' Works on the answer chosen by the last bar click. Correct becomes Incorrect, and any other
    ''' value, NoValue included, becomes Correct. Every answer still at NoValue is then set to
    ''' Incorrect, so marking one answer gives all the others an explicit value before rescoring and
    ''' redrawing.
    ''' </summary>
    Private Sub ToggleCorIncor()

        If m_oQuestion Is Nothing Then Return

        ' DirectCast throws unless the question is an ITTMultiChoiceQuestion. A Nothing answer at
        ' the index ends the method without scoring.
        If DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(iAnswerCorrect - 1) Is Nothing Then
            Exit Sub
        End If
        If DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(iAnswerCorrect - 1).ValueType = eValueType.Correct Then
            DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(iAnswerCorrect - 1).ValueType = eValueType.Incorrect
        Else
            DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(iAnswerCorrect - 1).ValueType = eValueType.Correct
        End If

        For index As Integer = 0 To DirectCast(m_oQuestion, ITTMultiChoiceQuestion).AnswerCount - 1
            If DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(index).ValueType = eValueType.NoValue Then
                DirectCast(m_oQuestion, ITTMultiChoiceQuestion).Answers(index).ValueType = eValueType.Incorrect
            End If
        Next

        m_oQuestion.Score()
        Me.Refresh()

    End Sub

    Private Sub PercentageNoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageNoDecimalPlacesToolStripMenuItem.Click

        Call CheckPercentageNoDecimalPlacesToolStripMenuItem()

    End Sub


    ''' <summary>
    ''' Each Check method stores one format in m_Settings and checks only its own item, keeping the
    ''' four items mutually exclusive. Refresh then redraws the values in the new format.
    ''' </summary>
    Private Sub CheckPercentageNoDecimalPlacesToolStripMenuItem()

        m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per0Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = True
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub


    Private Sub PercentageOneDecimalPlaceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageOneDecimalPlaceToolStripMenuItem.Click

        Call CheckPercentageOneDecimalPlaceToolStripMenuItem()

    End Sub


    Private Sub CheckPercentageOneDecimalPlaceToolStripMenuItem()

        m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per1Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = True
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub


    Private Sub PercentageTwoDecimalPlacesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercentageTwoDecimalPlacesToolStripMenuItem.Click

        Call CheckPercentageTwoDecimalPlacesToolStripMenuItem()

    End Sub


    Private Sub CheckPercentageTwoDecimalPlacesToolStripMenuItem()

        m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.Per2Dec
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = True
        AbsoluteCountToolStripMenuItem.Checked = False
        Me.Refresh()

    End Sub

    Private Sub AbsoluteCountToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbsoluteCountToolStripMenuItem.Click

        Call CheckAbsoluteCountToolStripMenuItem()

    End Sub


    Private Sub CheckAbsoluteCountToolStripMenuItem()

        m_Settings.AWChartValueFormat = TTChart.ITTChartSettings.DataValueFormat.AbsCount
        PercentageNoDecimalPlacesToolStripMenuItem.Checked = False
        PercentageOneDecimalPlaceToolStripMenuItem.Checked = False
        PercentageTwoDecimalPlacesToolStripMenuItem.Checked = False
        AbsoluteCountToolStripMenuItem.Checked = True
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Cycles absolute count, then 0, 1 and 2 decimal places, then back to count. If no item is
    ''' checked, the Else branch selects absolute count. Nothing happens while m_CanToggleResultType
    ''' is False, as it is in edit mode.
    ''' </summary>
    Public Sub TogglePercentCount()

        'Control this property from class 
        If m_CanToggleResultType = False Then Exit Sub

        If (Me.AbsoluteCountToolStripMenuItem.Checked = True) Then
            CheckPercentageNoDecimalPlacesToolStripMenuItem()
        ElseIf (Me.PercentageNoDecimalPlacesToolStripMenuItem.Checked = True) Then
            CheckPercentageOneDecimalPlaceToolStripMenuItem()
        ElseIf (Me.PercentageOneDecimalPlaceToolStripMenuItem.Checked = True) Then
            CheckPercentageTwoDecimalPlacesToolStripMenuItem()
        Else
            CheckAbsoluteCountToolStripMenuItem()
        End If

    End Sub

End Class
